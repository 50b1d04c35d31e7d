''' <summary>
''' Modal picker for the multi-sample batch: setSampleList fills a checked list from combo rows,
''' then Show blocks on the dialog and returns the checked names only if Execute was confirmed,
''' otherwise Nothing.
''' </summary>
Public Class frmMultiAllSelect

    Private _blnClickOK As Boolean = False
    Private _res As New List(Of String)

    Public Sub setSampleList(ByVal list As ComboBox.ObjectCollection)
        For i = 0 To list.Count - 1
            ' Each combo item is read late-bound as a row, and column 1 of that row supplies the
            ' displayed name.
            Me.AllSelectListBox.Items.Add(list.Item(i).row.itemarray(1))
        Next
    End Sub

    Public Function Show(Optional ByVal avOwner As IWin32Window = Nothing) As List(Of String)
        Dim res As List(Of String) = Nothing
        If avOwner Is Nothing Then
            ShowDialog()
        Else
            ShowDialog(avOwner)
        End If

        ' Closing with Cancel or the window box leaves the flag False, so the caller gets Nothing.
        If _blnClickOK = True Then
            res = _res
        End If

        Return res
    End Function

    Private Sub btnExec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExecButton.Click
        If Me.AllSelectListBox.CheckedItems.Count < 1 Then
            MsgBox("選択して下さい。", MsgBoxStyle.Critical, "エラー")
            Return
        End If

        If MessageBox.Show("連続一括処理を実行します。よろしいですか？", "確認", MessageBoxButtons.OKCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = DialogResult.Cancel Then
            Return
        End If


        ' Items are collected in list order, so the result keeps the order shown.
        For i As Integer = 0 To Me.AllSelectListBox.Items.Count - 1
            If Me.AllSelectListBox.GetItemChecked(i) Then
                _res.Add(Me.AllSelectListBox.Items.Item(i).ToString)
            End If
        Next

        _blnClickOK = True
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CancelButton.Click
        Me.Close()
    End Sub

End Class
