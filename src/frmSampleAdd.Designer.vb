<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSampleAdd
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
        Me.NewButton = New System.Windows.Forms.Button()
        Me.CancelButton = New System.Windows.Forms.Button()
        Me.SampleNameTextBox = New System.Windows.Forms.TextBox()
        Me.SampleNameLabel = New System.Windows.Forms.Label()
        Me.ExistingSampleLabel = New System.Windows.Forms.Label()
        Me.NewNoCopyButton = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'btnNew
        '
        Me.NewButton.Location = New System.Drawing.Point(25, 137)
        Me.NewButton.Name = "btnNew"
        Me.NewButton.Size = New System.Drawing.Size(72, 35)
        Me.NewButton.TabIndex = 2
        Me.NewButton.Text = "作成"
        Me.NewButton.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.CancelButton.Location = New System.Drawing.Point(217, 137)
        Me.CancelButton.Name = "btnCancel"
        Me.CancelButton.Size = New System.Drawing.Size(72, 35)
        Me.CancelButton.TabIndex = 3
        Me.CancelButton.Text = "キャンセル"
        Me.CancelButton.UseVisualStyleBackColor = True
        '
        'txtSampleName
        '
        Me.SampleNameTextBox.Location = New System.Drawing.Point(58, 75)
        Me.SampleNameTextBox.Name = "txtSampleName"
        Me.SampleNameTextBox.Size = New System.Drawing.Size(194, 19)
        Me.SampleNameTextBox.TabIndex = 0
        '
        'Label1
        '
        Me.SampleNameLabel.AutoSize = True
        Me.SampleNameLabel.Location = New System.Drawing.Point(56, 60)
        Me.SampleNameLabel.Name = "Label1"
        Me.SampleNameLabel.Size = New System.Drawing.Size(41, 12)
        Me.SampleNameLabel.TabIndex = 61
        Me.SampleNameLabel.Text = "試料名"
        '
        'lblExistingSample
        '
        Me.ExistingSampleLabel.AutoSize = True
        Me.ExistingSampleLabel.Location = New System.Drawing.Point(23, 22)
        Me.ExistingSampleLabel.Name = "lblExistingSample"
        Me.ExistingSampleLabel.Size = New System.Drawing.Size(50, 12)
        Me.ExistingSampleLabel.TabIndex = 62
        Me.ExistingSampleLabel.Text = "Message"
        '
        'btnNewNoCopy
        '
        Me.NewNoCopyButton.Location = New System.Drawing.Point(103, 137)
        Me.NewNoCopyButton.Name = "btnNewNoCopy"
        Me.NewNoCopyButton.Size = New System.Drawing.Size(108, 35)
        Me.NewNoCopyButton.TabIndex = 63
        Me.NewNoCopyButton.Text = "コピーせずに作成"
        Me.NewNoCopyButton.UseVisualStyleBackColor = True
        '
        'frmSampleAdd
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(301, 184)
        Me.Controls.Add(Me.NewNoCopyButton)
        Me.Controls.Add(Me.ExistingSampleLabel)
        Me.Controls.Add(Me.SampleNameLabel)
        Me.Controls.Add(Me.SampleNameTextBox)
        Me.Controls.Add(Me.CancelButton)
        Me.Controls.Add(Me.NewButton)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSampleAdd"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "試料名新規作成"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents NewButton As System.Windows.Forms.Button
    Friend Shadows WithEvents CancelButton As System.Windows.Forms.Button
    Friend WithEvents SampleNameTextBox As System.Windows.Forms.TextBox
    Friend WithEvents SampleNameLabel As System.Windows.Forms.Label
    Friend WithEvents ExistingSampleLabel As System.Windows.Forms.Label
    Friend WithEvents NewNoCopyButton As Button
End Class
