''' <summary>
''' Modal dialog for a new sample name: Show clears the result, blocks in ShowDialog, and returns
''' the accepted name or an empty string. Both create buttons validate the same way and differ only
''' in the flag passed to createNewSample.
''' </summary>
Public Class frmSampleAdd

    Private _res As String = ""

    Public Function Show(Optional ByVal avOwner As IWin32Window = Nothing) As String
        _res = ""
        If avOwner Is Nothing Then
            ShowDialog()
        Else
            ShowDialog(avOwner)
        End If

        Return _res
    End Function

    Private Sub btnNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NewButton.Click
        Dim sampleName As String = Trim(SampleNameTextBox.Text)
        ' Trimming first makes an all-space entry fail the length check, for example "  " becomes
        ' empty and is rejected.
        If sampleName.Length = 0 OrElse isHankaku(sampleName) = False Then
            MsgBox("半角英数字を入力して下さい。", MsgBoxStyle.Critical, "エラー")
            Return
        End If

        ' A name counts as taken when a folder of that name already exists under sPath.
        If IO.Directory.Exists(sPath & "\" & sampleName) Then
            MsgBox("すでに存在している試料名です。", MsgBoxStyle.Critical, "エラー")
            Return
        End If

        'コピーする
        createNewSample(sampleName, True)

        ' This is set only after createNewSample returns, so every early return leaves Show
        ' returning an empty string.
        _res = sampleName
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CancelButton.Click
        Me.Close()
    End Sub

    Private Sub btnNewNoCopy_Click(sender As Object, e As EventArgs) Handles NewNoCopyButton.Click
        Dim sampleName As String = Trim(SampleNameTextBox.Text)
        If sampleName.Length = 0 OrElse isHankaku(sampleName) = False Then
            MsgBox("半角英数字を入力して下さい。", MsgBoxStyle.Critical, "エラー")
            Return
        End If

        If IO.Directory.Exists(sPath & "\" & sampleName) Then
            MsgBox("すでに存在している試料名です。", MsgBoxStyle.Critical, "エラー")
            Return
        End If

        'コピーしない
        createNewSample(sampleName, False)

        _res = sampleName
        Me.Close()
    End Sub

End Class
