<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSerial
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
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
        Me.SerialTextBox = New System.Windows.Forms.TextBox()
        Me.OkButton = New System.Windows.Forms.Button()
        Me.PromptLabel = New System.Windows.Forms.Label()
        Me.CancelButton = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'SerialTextBox
        '
        Me.SerialTextBox.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.SerialTextBox.Location = New System.Drawing.Point(47, 42)
        Me.SerialTextBox.Name = "txtSerial"
        Me.SerialTextBox.Size = New System.Drawing.Size(323, 23)
        Me.SerialTextBox.TabIndex = 0
        '
        'OkButton
        '
        Me.OkButton.Location = New System.Drawing.Point(202, 83)
        Me.OkButton.Name = "btnOk"
        Me.OkButton.Size = New System.Drawing.Size(81, 25)
        Me.OkButton.TabIndex = 1
        Me.OkButton.Text = "OK"
        Me.OkButton.UseVisualStyleBackColor = True
        '
        'PromptLabel
        '
        Me.PromptLabel.AutoSize = True
        Me.PromptLabel.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.PromptLabel.Location = New System.Drawing.Point(44, 22)
        Me.PromptLabel.Name = "Label1"
        Me.PromptLabel.Size = New System.Drawing.Size(200, 15)
        Me.PromptLabel.TabIndex = 2
        Me.PromptLabel.Text = "シリアルコードを入力してください。"
        '
        'CancelButton
        '
        Me.CancelButton.Location = New System.Drawing.Point(289, 83)
        Me.CancelButton.Name = "btnCancel"
        Me.CancelButton.Size = New System.Drawing.Size(81, 25)
        Me.CancelButton.TabIndex = 3
        Me.CancelButton.Text = "キャンセル"
        Me.CancelButton.UseVisualStyleBackColor = True
        '
        'frmSerial
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(410, 123)
        Me.Controls.Add(Me.CancelButton)
        Me.Controls.Add(Me.PromptLabel)
        Me.Controls.Add(Me.OkButton)
        Me.Controls.Add(Me.SerialTextBox)
        Me.Name = "frmSerial"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "自動抽出ソフトウェア"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents SerialTextBox As TextBox
    Friend WithEvents OkButton As Button
    Friend WithEvents PromptLabel As Label
    Friend WithEvents CancelButton As Button
End Class
