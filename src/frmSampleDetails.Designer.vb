<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSampleDetails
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
        Me.SampleImage = New ImageScreen.ImageScreen()
        Me.SampleNameCaptionLabel = New System.Windows.Forms.Label()
        Me.SampleNameLabel = New System.Windows.Forms.Label()
        Me.ProcessInfoLabel = New System.Windows.Forms.Label()
        Me.CompositionTableLabel = New System.Windows.Forms.Label()
        Me.CompositionDiagramLabel = New System.Windows.Forms.Label()
        Me.OtherLabel = New System.Windows.Forms.Label()
        Me.CommentBox = New System.Windows.Forms.TextBox()
        Me.CompositionPanel = New System.Windows.Forms.Panel()
        Me.OkButton = New System.Windows.Forms.Button()
        Me.ItemHeaderLabel = New System.Windows.Forms.Label()
        Me.ValueHeaderLabel = New System.Windows.Forms.Label()
        Me.ImportImageButton = New System.Windows.Forms.Button()
        Me.ImportDetailsButton = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'iscImg
        '
        Me.SampleImage.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SampleImage.Location = New System.Drawing.Point(82, 206)
        Me.SampleImage.Name = "iscImg"
        Me.SampleImage.Size = New System.Drawing.Size(800, 500)
        Me.SampleImage.TabIndex = 34
        '
        'Label67
        '
        Me.SampleNameCaptionLabel.AutoSize = True
        Me.SampleNameCaptionLabel.Location = New System.Drawing.Point(26, 20)
        Me.SampleNameCaptionLabel.Name = "Label67"
        Me.SampleNameCaptionLabel.Size = New System.Drawing.Size(41, 12)
        Me.SampleNameCaptionLabel.TabIndex = 80
        Me.SampleNameCaptionLabel.Text = "試料名"
        '
        'lblSampleName
        '
        Me.SampleNameLabel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SampleNameLabel.Location = New System.Drawing.Point(82, 16)
        Me.SampleNameLabel.Name = "lblSampleName"
        Me.SampleNameLabel.Size = New System.Drawing.Size(800, 21)
        Me.SampleNameLabel.TabIndex = 81
        Me.SampleNameLabel.Text = "Label1"
        Me.SampleNameLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label1
        '
        Me.ProcessInfoLabel.AutoSize = True
        Me.ProcessInfoLabel.Location = New System.Drawing.Point(26, 55)
        Me.ProcessInfoLabel.Name = "Label1"
        Me.ProcessInfoLabel.Size = New System.Drawing.Size(96, 12)
        Me.ProcessInfoLabel.TabIndex = 82
        Me.ProcessInfoLabel.Text = "試料・プロセス情報"
        '
        'Label2
        '
        Me.CompositionTableLabel.AutoSize = True
        Me.CompositionTableLabel.Location = New System.Drawing.Point(80, 76)
        Me.CompositionTableLabel.Name = "Label2"
        Me.CompositionTableLabel.Size = New System.Drawing.Size(120, 12)
        Me.CompositionTableLabel.TabIndex = 83
        Me.CompositionTableLabel.Text = "組成・プロセス条件（表）"
        '
        'Label3
        '
        Me.CompositionDiagramLabel.AutoSize = True
        Me.CompositionDiagramLabel.Location = New System.Drawing.Point(80, 191)
        Me.CompositionDiagramLabel.Name = "Label3"
        Me.CompositionDiagramLabel.Size = New System.Drawing.Size(120, 12)
        Me.CompositionDiagramLabel.TabIndex = 84
        Me.CompositionDiagramLabel.Text = "組成・プロセス条件（図）"
        '
        'Label4
        '
        Me.OtherLabel.AutoSize = True
        Me.OtherLabel.Location = New System.Drawing.Point(80, 721)
        Me.OtherLabel.Name = "Label4"
        Me.OtherLabel.Size = New System.Drawing.Size(36, 12)
        Me.OtherLabel.TabIndex = 85
        Me.OtherLabel.Text = "その他"
        '
        'txtCmt
        '
        Me.CommentBox.Location = New System.Drawing.Point(82, 736)
        Me.CommentBox.Multiline = True
        Me.CommentBox.Name = "txtCmt"
        Me.CommentBox.Size = New System.Drawing.Size(800, 50)
        Me.CommentBox.TabIndex = 86
        '
        'pnlSosei
        '
        Me.CompositionPanel.AutoScroll = True
        Me.CompositionPanel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CompositionPanel.Location = New System.Drawing.Point(82, 91)
        Me.CompositionPanel.Name = "pnlSosei"
        Me.CompositionPanel.Size = New System.Drawing.Size(800, 81)
        Me.CompositionPanel.TabIndex = 87
        '
        'btnOk
        '
        Me.OkButton.Location = New System.Drawing.Point(786, 798)
        Me.OkButton.Name = "btnOk"
        Me.OkButton.Size = New System.Drawing.Size(95, 31)
        Me.OkButton.TabIndex = 88
        Me.OkButton.Text = "OK"
        Me.OkButton.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.ItemHeaderLabel.AutoSize = True
        Me.ItemHeaderLabel.Location = New System.Drawing.Point(47, 117)
        Me.ItemHeaderLabel.Name = "Label5"
        Me.ItemHeaderLabel.Size = New System.Drawing.Size(29, 12)
        Me.ItemHeaderLabel.TabIndex = 89
        Me.ItemHeaderLabel.Text = "項目"
        '
        'Label6
        '
        Me.ValueHeaderLabel.AutoSize = True
        Me.ValueHeaderLabel.Location = New System.Drawing.Point(47, 137)
        Me.ValueHeaderLabel.Name = "Label6"
        Me.ValueHeaderLabel.Size = New System.Drawing.Size(29, 12)
        Me.ValueHeaderLabel.TabIndex = 90
        Me.ValueHeaderLabel.Text = "数値"
        '
        'btnSampleImageImport
        '
        Me.ImportImageButton.Location = New System.Drawing.Point(206, 182)
        Me.ImportImageButton.Name = "btnSampleImageImport"
        Me.ImportImageButton.Size = New System.Drawing.Size(101, 21)
        Me.ImportImageButton.TabIndex = 91
        Me.ImportImageButton.Text = "図面の取り込み"
        Me.ImportImageButton.UseVisualStyleBackColor = True
        '
        'btnSampleDetailImport
        '
        Me.ImportDetailsButton.Location = New System.Drawing.Point(206, 67)
        Me.ImportDetailsButton.Name = "btnSampleDetailImport"
        Me.ImportDetailsButton.Size = New System.Drawing.Size(125, 21)
        Me.ImportDetailsButton.TabIndex = 92
        Me.ImportDetailsButton.Text = "既存データ取り込み"
        Me.ImportDetailsButton.UseVisualStyleBackColor = True
        '
        'frmSampleDetails
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(926, 840)
        Me.Controls.Add(Me.ImportDetailsButton)
        Me.Controls.Add(Me.ImportImageButton)
        Me.Controls.Add(Me.ValueHeaderLabel)
        Me.Controls.Add(Me.ItemHeaderLabel)
        Me.Controls.Add(Me.OkButton)
        Me.Controls.Add(Me.CompositionPanel)
        Me.Controls.Add(Me.CommentBox)
        Me.Controls.Add(Me.OtherLabel)
        Me.Controls.Add(Me.CompositionDiagramLabel)
        Me.Controls.Add(Me.CompositionTableLabel)
        Me.Controls.Add(Me.ProcessInfoLabel)
        Me.Controls.Add(Me.SampleNameLabel)
        Me.Controls.Add(Me.SampleNameCaptionLabel)
        Me.Controls.Add(Me.SampleImage)
        Me.MaximizeBox = False
        Me.Name = "frmSampleDetails"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "試料詳細"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents SampleImage As ImageScreen.ImageScreen
    Friend WithEvents SampleNameCaptionLabel As System.Windows.Forms.Label
    Friend WithEvents SampleNameLabel As System.Windows.Forms.Label
    Friend WithEvents ProcessInfoLabel As System.Windows.Forms.Label
    Friend WithEvents CompositionTableLabel As System.Windows.Forms.Label
    Friend WithEvents CompositionDiagramLabel As System.Windows.Forms.Label
    Friend WithEvents OtherLabel As System.Windows.Forms.Label
    Friend WithEvents CommentBox As System.Windows.Forms.TextBox
    Friend WithEvents CompositionPanel As System.Windows.Forms.Panel
    Friend WithEvents OkButton As System.Windows.Forms.Button
    Friend WithEvents ItemHeaderLabel As System.Windows.Forms.Label
    Friend WithEvents ValueHeaderLabel As System.Windows.Forms.Label
    Friend WithEvents ImportImageButton As System.Windows.Forms.Button
    Friend WithEvents ImportDetailsButton As System.Windows.Forms.Button
End Class
