<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AdjustmentDialog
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
        Me.OffsetColorLabel = New System.Windows.Forms.Label()
        Me.OffsetRBar = New System.Windows.Forms.HScrollBar()
        Me.OffsetGBar = New System.Windows.Forms.HScrollBar()
        Me.OffsetBBar = New System.Windows.Forms.HScrollBar()
        Me.RedColorLabel = New System.Windows.Forms.Label()
        Me.RedRBar = New System.Windows.Forms.HScrollBar()
        Me.RedGBar = New System.Windows.Forms.HScrollBar()
        Me.RedBBar = New System.Windows.Forms.HScrollBar()
        Me.GreenColorLabel = New System.Windows.Forms.Label()
        Me.GreenRBar = New System.Windows.Forms.HScrollBar()
        Me.GreenGBar = New System.Windows.Forms.HScrollBar()
        Me.GreenBBar = New System.Windows.Forms.HScrollBar()
        Me.BlueColorLabel = New System.Windows.Forms.Label()
        Me.BlueRBar = New System.Windows.Forms.HScrollBar()
        Me.BlueGBar = New System.Windows.Forms.HScrollBar()
        Me.BlueBBar = New System.Windows.Forms.HScrollBar()
        Me.GrayButton = New System.Windows.Forms.Button()
        Me.SepiaButton = New System.Windows.Forms.Button()
        Me.StandardButton = New System.Windows.Forms.Button()
        Me.CloseButton = New System.Windows.Forms.Button()
        Me.PreviewPictureBox = New System.Windows.Forms.PictureBox()
        Me.ComparePictureBox = New System.Windows.Forms.PictureBox()
        Me.SuspendLayout()
        '
        'OffsetColorLabel
        '
        Me.OffsetColorLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.OffsetColorLabel.Location = New System.Drawing.Point(8, 8)
        Me.OffsetColorLabel.Name = "OffsetColorLabel"
        Me.OffsetColorLabel.Size = New System.Drawing.Size(64, 64)
        Me.OffsetColorLabel.Text = "加算"
        Me.OffsetColorLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'OffsetRBar
        '
        Me.OffsetRBar.Location = New System.Drawing.Point(80, 8)
        Me.OffsetRBar.Maximum = 109
        Me.OffsetRBar.Name = "OffsetRBar"
        Me.OffsetRBar.Size = New System.Drawing.Size(200, 18)
        '
        'OffsetGBar
        '
        Me.OffsetGBar.Location = New System.Drawing.Point(80, 30)
        Me.OffsetGBar.Maximum = 109
        Me.OffsetGBar.Name = "OffsetGBar"
        Me.OffsetGBar.Size = New System.Drawing.Size(200, 18)
        '
        'OffsetBBar
        '
        Me.OffsetBBar.Location = New System.Drawing.Point(80, 52)
        Me.OffsetBBar.Maximum = 109
        Me.OffsetBBar.Name = "OffsetBBar"
        Me.OffsetBBar.Size = New System.Drawing.Size(200, 18)
        '
        'RedColorLabel
        '
        Me.RedColorLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.RedColorLabel.Location = New System.Drawing.Point(8, 80)
        Me.RedColorLabel.Name = "RedColorLabel"
        Me.RedColorLabel.Size = New System.Drawing.Size(64, 64)
        Me.RedColorLabel.Text = "赤成分"
        Me.RedColorLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'RedRBar
        '
        Me.RedRBar.Location = New System.Drawing.Point(80, 80)
        Me.RedRBar.Maximum = 109
        Me.RedRBar.Name = "RedRBar"
        Me.RedRBar.Size = New System.Drawing.Size(200, 18)
        '
        'RedGBar
        '
        Me.RedGBar.Location = New System.Drawing.Point(80, 102)
        Me.RedGBar.Maximum = 109
        Me.RedGBar.Name = "RedGBar"
        Me.RedGBar.Size = New System.Drawing.Size(200, 18)
        '
        'RedBBar
        '
        Me.RedBBar.Location = New System.Drawing.Point(80, 124)
        Me.RedBBar.Maximum = 109
        Me.RedBBar.Name = "RedBBar"
        Me.RedBBar.Size = New System.Drawing.Size(200, 18)
        '
        'GreenColorLabel
        '
        Me.GreenColorLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.GreenColorLabel.Location = New System.Drawing.Point(8, 152)
        Me.GreenColorLabel.Name = "GreenColorLabel"
        Me.GreenColorLabel.Size = New System.Drawing.Size(64, 64)
        Me.GreenColorLabel.Text = "緑成分"
        Me.GreenColorLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'GreenRBar
        '
        Me.GreenRBar.Location = New System.Drawing.Point(80, 152)
        Me.GreenRBar.Maximum = 109
        Me.GreenRBar.Name = "GreenRBar"
        Me.GreenRBar.Size = New System.Drawing.Size(200, 18)
        '
        'GreenGBar
        '
        Me.GreenGBar.Location = New System.Drawing.Point(80, 174)
        Me.GreenGBar.Maximum = 109
        Me.GreenGBar.Name = "GreenGBar"
        Me.GreenGBar.Size = New System.Drawing.Size(200, 18)
        '
        'GreenBBar
        '
        Me.GreenBBar.Location = New System.Drawing.Point(80, 196)
        Me.GreenBBar.Maximum = 109
        Me.GreenBBar.Name = "GreenBBar"
        Me.GreenBBar.Size = New System.Drawing.Size(200, 18)
        '
        'BlueColorLabel
        '
        Me.BlueColorLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.BlueColorLabel.Location = New System.Drawing.Point(8, 224)
        Me.BlueColorLabel.Name = "BlueColorLabel"
        Me.BlueColorLabel.Size = New System.Drawing.Size(64, 64)
        Me.BlueColorLabel.Text = "青成分"
        Me.BlueColorLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BlueRBar
        '
        Me.BlueRBar.Location = New System.Drawing.Point(80, 224)
        Me.BlueRBar.Maximum = 109
        Me.BlueRBar.Name = "BlueRBar"
        Me.BlueRBar.Size = New System.Drawing.Size(200, 18)
        '
        'BlueGBar
        '
        Me.BlueGBar.Location = New System.Drawing.Point(80, 246)
        Me.BlueGBar.Maximum = 109
        Me.BlueGBar.Name = "BlueGBar"
        Me.BlueGBar.Size = New System.Drawing.Size(200, 18)
        '
        'BlueBBar
        '
        Me.BlueBBar.Location = New System.Drawing.Point(80, 268)
        Me.BlueBBar.Maximum = 109
        Me.BlueBBar.Name = "BlueBBar"
        Me.BlueBBar.Size = New System.Drawing.Size(200, 18)
        '
        'GrayButton
        '
        Me.GrayButton.Location = New System.Drawing.Point(296, 264)
        Me.GrayButton.Name = "GrayButton"
        Me.GrayButton.Size = New System.Drawing.Size(88, 28)
        Me.GrayButton.Text = "白黒"
        '
        'SepiaButton
        '
        Me.SepiaButton.Location = New System.Drawing.Point(392, 264)
        Me.SepiaButton.Name = "SepiaButton"
        Me.SepiaButton.Size = New System.Drawing.Size(88, 28)
        Me.SepiaButton.Text = "セピア"
        '
        'StandardButton
        '
        Me.StandardButton.Location = New System.Drawing.Point(488, 264)
        Me.StandardButton.Name = "StandardButton"
        Me.StandardButton.Size = New System.Drawing.Size(88, 28)
        Me.StandardButton.Text = "標準"
        '
        'CloseButton
        '
        Me.CloseButton.Location = New System.Drawing.Point(584, 264)
        Me.CloseButton.Name = "CloseButton"
        Me.CloseButton.Size = New System.Drawing.Size(88, 28)
        Me.CloseButton.Text = "閉じる"
        '
        'PreviewPictureBox
        '
        Me.PreviewPictureBox.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.PreviewPictureBox.Location = New System.Drawing.Point(296, 8)
        Me.PreviewPictureBox.Name = "PreviewPictureBox"
        Me.PreviewPictureBox.Size = New System.Drawing.Size(184, 248)
        Me.PreviewPictureBox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PreviewPictureBox.TabStop = False
        '
        'ComparePictureBox
        '
        Me.ComparePictureBox.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.ComparePictureBox.Location = New System.Drawing.Point(488, 8)
        Me.ComparePictureBox.Name = "ComparePictureBox"
        Me.ComparePictureBox.Size = New System.Drawing.Size(184, 248)
        Me.ComparePictureBox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.ComparePictureBox.TabStop = False
        '
        'AdjustmentDialog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(680, 300)
        Me.Controls.Add(Me.OffsetColorLabel)
        Me.Controls.Add(Me.OffsetRBar)
        Me.Controls.Add(Me.OffsetGBar)
        Me.Controls.Add(Me.OffsetBBar)
        Me.Controls.Add(Me.RedColorLabel)
        Me.Controls.Add(Me.RedRBar)
        Me.Controls.Add(Me.RedGBar)
        Me.Controls.Add(Me.RedBBar)
        Me.Controls.Add(Me.GreenColorLabel)
        Me.Controls.Add(Me.GreenRBar)
        Me.Controls.Add(Me.GreenGBar)
        Me.Controls.Add(Me.GreenBBar)
        Me.Controls.Add(Me.BlueColorLabel)
        Me.Controls.Add(Me.BlueRBar)
        Me.Controls.Add(Me.BlueGBar)
        Me.Controls.Add(Me.BlueBBar)
        Me.Controls.Add(Me.GrayButton)
        Me.Controls.Add(Me.SepiaButton)
        Me.Controls.Add(Me.StandardButton)
        Me.Controls.Add(Me.CloseButton)
        Me.Controls.Add(Me.PreviewPictureBox)
        Me.Controls.Add(Me.ComparePictureBox)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "AdjustmentDialog"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "色合い調整"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents OffsetColorLabel As System.Windows.Forms.Label
    Friend WithEvents OffsetRBar As System.Windows.Forms.HScrollBar
    Friend WithEvents OffsetGBar As System.Windows.Forms.HScrollBar
    Friend WithEvents OffsetBBar As System.Windows.Forms.HScrollBar
    Friend WithEvents RedColorLabel As System.Windows.Forms.Label
    Friend WithEvents RedRBar As System.Windows.Forms.HScrollBar
    Friend WithEvents RedGBar As System.Windows.Forms.HScrollBar
    Friend WithEvents RedBBar As System.Windows.Forms.HScrollBar
    Friend WithEvents GreenColorLabel As System.Windows.Forms.Label
    Friend WithEvents GreenRBar As System.Windows.Forms.HScrollBar
    Friend WithEvents GreenGBar As System.Windows.Forms.HScrollBar
    Friend WithEvents GreenBBar As System.Windows.Forms.HScrollBar
    Friend WithEvents BlueColorLabel As System.Windows.Forms.Label
    Friend WithEvents BlueRBar As System.Windows.Forms.HScrollBar
    Friend WithEvents BlueGBar As System.Windows.Forms.HScrollBar
    Friend WithEvents BlueBBar As System.Windows.Forms.HScrollBar
    Friend WithEvents GrayButton As System.Windows.Forms.Button
    Friend WithEvents SepiaButton As System.Windows.Forms.Button
    Friend WithEvents StandardButton As System.Windows.Forms.Button
    Friend WithEvents CloseButton As System.Windows.Forms.Button
    Friend WithEvents PreviewPictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents ComparePictureBox As System.Windows.Forms.PictureBox

End Class
