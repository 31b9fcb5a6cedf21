<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CropDialog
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
        Me.CropPictureBox = New System.Windows.Forms.PictureBox()
        Me.SelectionLabel = New System.Windows.Forms.Label()
        Me.WholeSizeLabel = New System.Windows.Forms.Label()
        Me.SelectAllButton = New System.Windows.Forms.Button()
        Me.CropButton = New System.Windows.Forms.Button()
        CType(Me.CropPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'CropPictureBox
        '
        Me.CropPictureBox.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.CropPictureBox.Location = New System.Drawing.Point(8, 8)
        Me.CropPictureBox.Name = "CropPictureBox"
        Me.CropPictureBox.Size = New System.Drawing.Size(640, 480)
        Me.CropPictureBox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.CropPictureBox.TabStop = False
        '
        'SelectionLabel
        '
        Me.SelectionLabel.AutoSize = True
        Me.SelectionLabel.Location = New System.Drawing.Point(8, 496)
        Me.SelectionLabel.Name = "SelectionLabel"
        '
        'WholeSizeLabel
        '
        Me.WholeSizeLabel.AutoSize = True
        Me.WholeSizeLabel.Location = New System.Drawing.Point(8, 512)
        Me.WholeSizeLabel.Name = "WholeSizeLabel"
        '
        'SelectAllButton
        '
        Me.SelectAllButton.Location = New System.Drawing.Point(440, 496)
        Me.SelectAllButton.Name = "SelectAllButton"
        Me.SelectAllButton.Size = New System.Drawing.Size(96, 28)
        Me.SelectAllButton.TabIndex = 1
        Me.SelectAllButton.Text = "全体選択"
        '
        'CropButton
        '
        Me.CropButton.Location = New System.Drawing.Point(552, 496)
        Me.CropButton.Name = "CropButton"
        Me.CropButton.Size = New System.Drawing.Size(96, 28)
        Me.CropButton.TabIndex = 0
        Me.CropButton.Text = "切り抜き"
        '
        'CropDialog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(656, 536)
        Me.Controls.Add(Me.CropPictureBox)
        Me.Controls.Add(Me.SelectionLabel)
        Me.Controls.Add(Me.WholeSizeLabel)
        Me.Controls.Add(Me.SelectAllButton)
        Me.Controls.Add(Me.CropButton)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "CropDialog"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "切り抜き  (左ドラッグで範囲を選択)"
        CType(Me.CropPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents CropPictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents SelectionLabel As System.Windows.Forms.Label
    Friend WithEvents WholeSizeLabel As System.Windows.Forms.Label
    Friend WithEvents SelectAllButton As System.Windows.Forms.Button
    Friend WithEvents CropButton As System.Windows.Forms.Button

End Class
