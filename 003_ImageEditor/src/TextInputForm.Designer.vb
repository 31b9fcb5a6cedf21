<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TextInputForm
    Inherits System.Windows.Forms.Form

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.InstructionTextBox = New System.Windows.Forms.TextBox()
        Me.SizeLabel = New System.Windows.Forms.Label()
        Me.SizeBar = New System.Windows.Forms.HScrollBar()
        Me.TextColorButton = New System.Windows.Forms.Button()
        Me.OutlineColorButton = New System.Windows.Forms.Button()
        Me.BlurOutlineButton = New System.Windows.Forms.Button()
        Me.PreviewBox = New System.Windows.Forms.PictureBox()
        Me.FinishTextButton = New System.Windows.Forms.Button()
        Me.TextColorDialog = New System.Windows.Forms.ColorDialog()
        CType(Me.PreviewBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'InstructionTextBox
        '
        Me.InstructionTextBox.Location = New System.Drawing.Point(8, 8)
        Me.InstructionTextBox.Name = "InstructionTextBox"
        Me.InstructionTextBox.Size = New System.Drawing.Size(400, 19)
        Me.InstructionTextBox.TabIndex = 0
        '
        'SizeLabel
        '
        Me.SizeLabel.AutoSize = True
        Me.SizeLabel.Location = New System.Drawing.Point(8, 40)
        Me.SizeLabel.Name = "SizeLabel"
        Me.SizeLabel.Text = "文字大きさ"
        '
        'SizeBar
        '
        Me.SizeBar.LargeChange = 10
        Me.SizeBar.Location = New System.Drawing.Point(88, 36)
        Me.SizeBar.Maximum = 209
        Me.SizeBar.Minimum = 8
        Me.SizeBar.Name = "SizeBar"
        Me.SizeBar.Size = New System.Drawing.Size(320, 20)
        Me.SizeBar.TabIndex = 1
        Me.SizeBar.Value = 50
        '
        'TextColorButton
        '
        Me.TextColorButton.Location = New System.Drawing.Point(8, 64)
        Me.TextColorButton.Name = "TextColorButton"
        Me.TextColorButton.Size = New System.Drawing.Size(96, 28)
        Me.TextColorButton.TabIndex = 2
        Me.TextColorButton.Text = "文字色"
        '
        'OutlineColorButton
        '
        Me.OutlineColorButton.Location = New System.Drawing.Point(112, 64)
        Me.OutlineColorButton.Name = "OutlineColorButton"
        Me.OutlineColorButton.Size = New System.Drawing.Size(96, 28)
        Me.OutlineColorButton.TabIndex = 3
        Me.OutlineColorButton.Text = "文字囲み色"
        '
        'BlurOutlineButton
        '
        Me.BlurOutlineButton.Location = New System.Drawing.Point(216, 64)
        Me.BlurOutlineButton.Name = "BlurOutlineButton"
        Me.BlurOutlineButton.Size = New System.Drawing.Size(96, 28)
        Me.BlurOutlineButton.TabIndex = 4
        Me.BlurOutlineButton.Text = "囲み色ぼかし"
        '
        'PreviewBox
        '
        Me.PreviewBox.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.PreviewBox.Location = New System.Drawing.Point(8, 100)
        Me.PreviewBox.Name = "PreviewBox"
        Me.PreviewBox.Size = New System.Drawing.Size(400, 160)
        Me.PreviewBox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PreviewBox.TabStop = False
        '
        'FinishTextButton
        '
        Me.FinishTextButton.Location = New System.Drawing.Point(312, 268)
        Me.FinishTextButton.Name = "FinishTextButton"
        Me.FinishTextButton.Size = New System.Drawing.Size(96, 28)
        Me.FinishTextButton.TabIndex = 5
        Me.FinishTextButton.Text = "終了"
        '
        'TextInputForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(416, 304)
        Me.Controls.Add(Me.InstructionTextBox)
        Me.Controls.Add(Me.SizeLabel)
        Me.Controls.Add(Me.SizeBar)
        Me.Controls.Add(Me.TextColorButton)
        Me.Controls.Add(Me.OutlineColorButton)
        Me.Controls.Add(Me.BlurOutlineButton)
        Me.Controls.Add(Me.PreviewBox)
        Me.Controls.Add(Me.FinishTextButton)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "TextInputForm"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "文字の編集"
        CType(Me.PreviewBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents InstructionTextBox As System.Windows.Forms.TextBox
    Friend WithEvents SizeLabel As System.Windows.Forms.Label
    Friend WithEvents SizeBar As System.Windows.Forms.HScrollBar
    Friend WithEvents TextColorButton As System.Windows.Forms.Button
    Friend WithEvents OutlineColorButton As System.Windows.Forms.Button
    Friend WithEvents BlurOutlineButton As System.Windows.Forms.Button
    Friend WithEvents PreviewBox As System.Windows.Forms.PictureBox
    Friend WithEvents FinishTextButton As System.Windows.Forms.Button
    Friend WithEvents TextColorDialog As System.Windows.Forms.ColorDialog

End Class
