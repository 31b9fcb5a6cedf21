''' <summary>
''' Crops SourceImage. A left drag on the picture marks the part to keep; the mark starts on the
''' main form's limits. 切り抜き leaves the crop in MainForm._cachedImage and its place in the limits;
''' closing without it leaves both as they were.
''' </summary>
Public Class CropDialog

    ''' <summary>
    ''' Set by the caller before the window loads; Load, the view mapping and the crop all read it.
    ''' </summary>
    Public SourceImage As Bitmap
    ''' <summary>
    ''' Inclusive pixel limits of the mark in SourceImage coordinates; SetSelection keeps left ≤
    ''' right and top ≤ bottom.
    ''' </summary>
    Private _left, _top, _right, _bottom As Integer
    ''' <summary>
    ''' Image pixel where the current left drag began; each MouseMove pairs the new point with it.
    ''' </summary>
    Private _startX, _startY As Integer

    Private Sub CropDialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        CropPictureBox.Image = SourceImage
        WholeSizeLabel.Text = "画像全体 (" & SourceImage.Width & " × " & SourceImage.Height & ") ピクセル"
        ' The mark starts on the main form's current limits, so reopening shows the last crop.
        SetSelection(MainForm.LeftLimitX, MainForm.SelectionTop, MainForm.RightLimitX, MainForm.BottomLimitY)
    End Sub

    ' The box shows the image zoomed and centred: rt is its scale and (ox, oy) its corner.
    Private Sub GetView(ByRef rt As Single, ByRef ox As Single, ByRef oy As Single)
        ' Example: a 400 by 300 box and an 800 by 400 image give rt = min(0.5, 0.75) = 0.5, ox = 0
        ' and oy = 50.
        rt = Math.Min(CropPictureBox.Width / SourceImage.Width, CropPictureBox.Height / SourceImage.Height)
        ox = (CropPictureBox.Width - SourceImage.Width * rt) / 2
        oy = (CropPictureBox.Height - SourceImage.Height * rt) / 2
    End Sub

    Private Sub ToImage(ByVal x As Integer, ByVal y As Integer, ByRef ix As Integer, ByRef iy As Integer)
        Dim rt, ox, oy As Single
        GetView(rt, ox, oy)
        ' Int floors the scaled offset, and the clamp maps a point in the letterbox margin to the
        ' nearest edge pixel, e.g. y = 20 with oy = 50 and rt = 0.5 gives -60, then 0.
        ix = Math.Max(0, Math.Min(SourceImage.Width - 1, CInt(Int((x - ox) / rt))))
        iy = Math.Max(0, Math.Min(SourceImage.Height - 1, CInt(Int((y - oy) / rt))))
    End Sub

    ''' <summary>
    ''' Limits are inclusive pixel indexes, in either order.
    ''' </summary>
    Private Sub SetSelection(ByVal x1 As Integer, ByVal y1 As Integer, ByVal x2 As Integer, ByVal y2 As Integer)
        _left = Math.Min(x1, x2)
        _right = Math.Max(x1, x2)
        _top = Math.Min(y1, y2)
        _bottom = Math.Max(y1, y2)
        SelectionLabel.Text = "選択部分 (" & _left & "," & _top & ")～(" & _right & "," & _bottom & ")  " & (_right - _left + 1) & " × " & (_bottom - _top + 1)
        CropPictureBox.Invalidate()
    End Sub

    Private Sub CropPictureBox_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles CropPictureBox.MouseDown
        If e.Button <> MouseButtons.Left Then Exit Sub
        ToImage(e.X, e.Y, _startX, _startY)
        SetSelection(_startX, _startY, _startX, _startY)
    End Sub

    Private Sub CropPictureBox_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles CropPictureBox.MouseMove
        ' A move with the left button up leaves the mark as it is.
        If e.Button <> MouseButtons.Left Then Exit Sub
        Dim x, y As Integer
        ToImage(e.X, e.Y, x, y)
        SetSelection(_startX, _startY, x, y)
    End Sub

    Private Sub CropPictureBox_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles CropPictureBox.Paint
        Dim rt, ox, oy As Single
        GetView(rt, ox, oy)
        ' The +1 makes the frame reach the far side of the last included pixel.
        e.Graphics.DrawRectangle(Pens.Red, ox + _left * rt, oy + _top * rt, (_right - _left + 1) * rt, (_bottom - _top + 1) * rt)
    End Sub

    Private Sub SelectAllButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SelectAllButton.Click
        SetSelection(0, 0, SourceImage.Width - 1, SourceImage.Height - 1)
    End Sub

    Private Sub CropButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CropButton.Click
        ' Inclusive limits give the size, e.g. left 10 and right 19 give 10 pixels.
        Dim w As Integer = _right - _left + 1
        Dim h As Integer = _bottom - _top + 1
        Dim cropped As New Bitmap(w, h)
        Dim g As Graphics = Graphics.FromImage(cropped)
        g.DrawImage(SourceImage, New Rectangle(0, 0, w, h), _left, _top, w, h, GraphicsUnit.Pixel)
        g.Dispose()
        ' SourceImage is left as it was; the crop is a new bitmap, and the limits stay in source
        ' coordinates.
        MainForm._cachedImage = cropped
        MainForm.LeftLimitX = _left
        MainForm.SelectionTop = _top
        MainForm.RightLimitX = _right
        MainForm.BottomLimitY = _bottom
        Me.Close()
    End Sub

End Class
