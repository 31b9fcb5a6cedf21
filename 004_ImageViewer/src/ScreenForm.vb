''' <summary>
''' A plain window that shows a picture fitted to its size (the preview the viewer leaves open).
''' </summary>
Public Class ScreenForm
    Inherits Form

    Friend WithEvents PictureBox1 As New PictureBox

    Public Sub New()
        Text = "半透明Viewer"
        StartPosition = FormStartPosition.CenterScreen
        PictureBox1.Dock = DockStyle.Fill
        PictureBox1.SizeMode = PictureBoxSizeMode.Zoom
        Controls.Add(PictureBox1)
    End Sub

End Class
