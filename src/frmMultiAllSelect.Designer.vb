<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMultiAllSelect
    Inherits System.Windows.Forms.Form

    'Form は Dispose をオーバーライドして、コンポーネントの一覧をクリーンアップします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.AllSelectListBox = New System.Windows.Forms.CheckedListBox()
        Me.ExecButton = New System.Windows.Forms.Button()
        Me.CancelButton = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'AllSelectListBox
        '
        Me.AllSelectListBox.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.AllSelectListBox.FormattingEnabled = True
        Me.AllSelectListBox.Location = New System.Drawing.Point(12, 12)
        Me.AllSelectListBox.Name = "AllSelectListBox"
        Me.AllSelectListBox.Size = New System.Drawing.Size(252, 199)
        Me.AllSelectListBox.TabIndex = 0
        '
        'btnExec
        '
        Me.ExecButton.Location = New System.Drawing.Point(12, 218)
        Me.ExecButton.Name = "btnExec"
        Me.ExecButton.Size = New System.Drawing.Size(123, 35)
        Me.ExecButton.TabIndex = 3
        Me.ExecButton.Text = "連続一括実行"
        Me.ExecButton.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.CancelButton.Location = New System.Drawing.Point(141, 218)
        Me.CancelButton.Name = "btnCancel"
        Me.CancelButton.Size = New System.Drawing.Size(123, 35)
        Me.CancelButton.TabIndex = 4
        Me.CancelButton.Text = "キャンセル"
        Me.CancelButton.UseVisualStyleBackColor = True
        '
        'frmMultiAllSelect
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(277, 260)
        Me.Controls.Add(Me.CancelButton)
        Me.Controls.Add(Me.ExecButton)
        Me.Controls.Add(Me.AllSelectListBox)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMultiAllSelect"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "連続一括実行選択"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents AllSelectListBox As System.Windows.Forms.CheckedListBox
    Friend WithEvents ExecButton As System.Windows.Forms.Button
    Friend Shadows WithEvents CancelButton As System.Windows.Forms.Button
End Class
