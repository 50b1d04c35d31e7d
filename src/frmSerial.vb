''' <summary>
''' Fixed-size dialog that takes a serial code and checks its length and then its validity through
''' AppHelpers. On success it stores the expiration derived from the code and closes with OK; Cancel
''' closes without storing anything.
''' </summary>
Public Class frmSerial
    Private Sub frmSerial_Load(sender As Object, e As EventArgs) Handles Me.Load
        Me.MaximumSize = Me.Size
        Me.MinimumSize = Me.Size
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles CancelButton.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles OkButton.Click
        ' The trimmed text is written back to the box so that both checks and the expiration use
        ' it without surrounding spaces.
        SerialTextBox.Text = Trim(SerialTextBox.Text)
        If AppHelpers.CheckSerialLength(SerialTextBox.Text) = False Then
            MsgBox("シリアルコードを入力してください。", MsgBoxStyle.Critical, "入力エラー")
            Exit Sub
        End If

        If AppHelpers.CheckSerial(SerialTextBox.Text, False) = False Then
            MsgBox("シリアルコードが正しくありません。入力したシリアルコードを確認してください。", MsgBoxStyle.Critical, "入力エラー")
            Exit Sub
        End If

        Dim sdsd = AppHelpers.GetExpiration(SerialTextBox.Text, "SERIAL_KEY_PLACEHOLDER")
        AppHelpers.Write("Software\melrilin\reg", sdsd)
        AppHelpers.availablePeriod = sdsd
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub
End Class
