' Shows a full-screen view that prints the current playback settings near the bottom-left corner.
' When the trail option is on, it also draws the stop icon as a rotated, alpha-blended image
' inside a red outline. Each paint first calls MotionData.Tracker to draw, then reads
' DisplaySettings and AppState, and finally sets DisplaySettings.IsDirty. Clicking the picture box
' marks playback as done and stopped early, then hides the form, so the same instance can be shown
' again.
Partial Public Class EnlargedViewForm

    Public Sub New()
        InitializeComponent()
        AddHandler Me.Load, AddressOf EnlargedViewForm_Load
    End Sub

    ''' <summary>
    ''' Both flags are set before hiding, so any code that checks them after the form disappears
    ''' sees the stop. Hide, unlike Close, keeps this instance reusable.
    ''' </summary>
    Private Sub ピクチャーボックス_Click(sender As Object, e As EventArgs) Handles PictureBoxLarge.Click
        DisplaySettings.IsPlaybackDone = True
        AppState.IsStoppedEarly = True
        Me.Hide()
    End Sub

    Private Sub ピクチャーボックス_Paint(sender As Object, e As PaintEventArgs) Handles PictureBoxLarge.Paint
        Dim グラ As Graphics = e.Graphics
        MotionData.Tracker.システムから描画()
        With グラ
            ' The scale is truncated, not rounded, to two decimals: a PlayScale of 1.239 gives
            ' Int(123.9)/100 = 1.23. The offsets are also cut to whole numbers by Int.
            Dim s表示文字 As String = vbCrLf & "角度     " & DisplaySettings.PlayAngle & vbCrLf & _
                                     "拡大率   " & Int(DisplaySettings.PlayScale * 100) / 100 & vbCrLf & _
                                     "透明度   " & DisplaySettings.IconAlpha & vbCrLf & _
                                     "位置     (" & Int(DisplaySettings.OffsetX) & "," & Int(DisplaySettings.OffsetY) & ")"
            Using f文字 As New Font("ＭＳ 明朝", 15)
            Dim SL文字 As SizeF = .MeasureString(s表示文字, f文字)
            Dim x文字 As Integer = 32
            ' Measuring the text first puts the bottom of the block 32 pixels above the bottom of
            ' the working area, so a taller text block still stays above a taskbar.
            Dim y文字 As Integer = CInt(My.Computer.Screen.WorkingArea.Height - 32 - SL文字.Height)
            .DrawString(s表示文字, f文字, Brushes.Black, x文字, y文字)
            End Using
            If DisplaySettings.IsTrailVisible = True Then
                ' The loop runs only once, so only Case 1 applies and the outline is centred on
                ' EnlargedX, EnlargedY.
                For I色 = 1 To 1
                    ' Half-extents of the outline. Example: EnlargedScale 100, ImageDesktopRatio 100 and
                    ' ScreenHeight 64 give w = 32. h also scales by the icon's height over width, so
                    ' a 40x20 icon gives h = 16.
                    Dim w As Single = DisplaySettings.EnlargedScale / 100 * DisplaySettings.ImageDesktopRatio / 100 * AppState.StopIcon.Width / AppState.StopIcon.Width * AppState.ScreenHeight / 2
                    Dim h As Single = DisplaySettings.EnlargedScale / 100 * DisplaySettings.ImageDesktopRatio / 100 * AppState.StopIcon.Height / AppState.StopIcon.Width * AppState.ScreenHeight / 2
                    Dim x中 As Single
                    Dim y中 As Single
                    Select Case I色
                        Case 1
                            x中 = DisplaySettings.EnlargedX
                            y中 = DisplaySettings.EnlargedY
                        Case 2
                            x中 = DisplaySettings.EnlargedX
                            y中 = DisplaySettings.PanY
                        Case 3
                            x中 = DisplaySettings.PanX
                            y中 = DisplaySettings.PanY
                        Case 4
                            x中 = DisplaySettings.PanX
                            y中 = DisplaySettings.EnlargedY
                    End Select
                    Dim r As Single = DisplaySettings.EnlargedAngle
                    Dim r1 As Single = 2.0 * Math.PI * r / 360 - 1.5 * Math.PI / 2
                    Dim r2 As Single = 2.0 * Math.PI * r / 360 + Math.PI / 2 - 1.5 * Math.PI / 2
                    Dim x1 As Single = Math.Cos(r1) * w
                    Dim y1 As Single = Math.Sin(r1) * h
                    Dim x2 As Single = Math.Cos(r2) * w
                    Dim y2 As Single = Math.Sin(r2) * h
                    ' These lines turn the half-extents (-w,-h), (w,-h) and (-w,h) by the angle.
                    ' At 0 degrees, p1, p2 and p3 are the top-left, top-right and bottom-left
                    ' corners. At 90 degrees, p1 becomes (-h, w), so a positive EnlargedAngle
                    ' turns the box counterclockwise on screen.
                    r1 = 2.0 * Math.PI * r / 360 + 0.0
                    r2 = r1 + Math.PI / 2
                    Dim r3 As Single = r1 + 1.5 * Math.PI
                    Dim r4 As Single = r1 + Math.PI
                    Dim x1回 As Single
                    Dim y1回 As Single
                    x1回 = w
                    y1回 = h
                    x1 = -Math.Cos(r1) * 1 * x1回 - Math.Sin(r1) * y1回
                    y1 = -(-Math.Sin(r1)) * 1 * x1回 - Math.Cos(r1) * 1 * y1回
                    x2 = Math.Cos(r2) * 1 * y1回 - (-Math.Sin(r2) * 1 * x1回)
                    y2 = -Math.Sin(r2) * 1 * y1回 - (-Math.Cos(r2) * 1 * x1回)
                    Dim x3 As Single
                    Dim y3 As Single
                    Dim x4 As Single
                    Dim y4 As Single
                    x3 = Math.Cos(r3) * 1 * y1回 - (-Math.Sin(r3) * 1 * x1回)
                    y3 = -Math.Sin(r3) * 1 * y1回 - (-Math.Cos(r3) * 1 * x1回)
                    x4 = -Math.Cos(r1) * 1 * y1回 - Math.Sin(r1) * x1回
                    y4 = -(-Math.Sin(r1)) * 1 * y1回 - Math.Cos(r1) * 1 * x1回
                    Dim D As New Rectangle(0, 0, AppState.StopIcon.Width, AppState.StopIcon.Height)
                    Dim p1 As Point = New Point(x中 + x1, y中 + y1)
                    Dim p2 As Point = New Point(x中 + x2, y中 + y2)
                    Dim p3 As Point = New Point(x中 + x3, y中 + y3)
                    ' DrawImage with three points maps the top-left, top-right and bottom-left of
                    ' the source rectangle onto them. This rotates and stretches the icon into the
                    ' outline, and the fourth corner follows from the other three.
                    Dim p(2) As Point
                    p(0) = p1
                    p(1) = p2
                    p(2) = p3
                    Dim ia As New System.Drawing.Imaging.ImageAttributes()
                    Dim cm As New System.Drawing.Imaging.ColorMatrix()

                    ' Matrix33 scales alpha, and the other entries stay at identity. EnlargedAlpha 255
                    ' draws opaque, and 128 draws about half transparent.
                    cm.Matrix33 = DisplaySettings.EnlargedAlpha / 255
                    ia.SetColorMatrix(cm)
                    ' The outline joins p1, p2 and their mirrors through the centre, which are the
                    ' other two corners.
                    .DrawLine(Pens.Red, x中 + x1, y中 + y1, x中 + x2, y中 + y2)
                    .DrawLine(Pens.Red, x中 + x2, y中 + y2, x中 - x1, y中 - y1)
                    .DrawLine(Pens.Red, x中 - x1, y中 - y1, x中 - x2, y中 - y2)
                    .DrawLine(Pens.Red, x中 - x2, y中 - y2, x中 + x1, y中 + y1)
                    .DrawImage(AppState.StopIcon, p, D, GraphicsUnit.Pixel, ia)
                    ia.Dispose()
                    ' Drawing the outline again after the image keeps the red edges on top of the
                    ' icon's pixels.
                    .DrawLine(Pens.Red, x中 + x1, y中 + y1, x中 + x2, y中 + y2)
                    .DrawLine(Pens.Red, x中 + x2, y中 + y2, x中 - x1, y中 - y1)
                    .DrawLine(Pens.Red, x中 - x1, y中 - y1, x中 - x2, y中 - y2)
                    .DrawLine(Pens.Red, x中 - x2, y中 - y2, x中 + x1, y中 + y1)
                Next
            End If

        End With
        ' This is set at the end of every paint, whether or not the trail was drawn.
        DisplaySettings.IsDirty = True
    End Sub

    ''' <summary>
    ''' The large view covers the whole screen: the positions it draws are screen pixels.
    ''' </summary>
    Private Sub EnlargedViewForm_Load(sender As Object, e As EventArgs)
        Me.Bounds = My.Computer.Screen.Bounds
        PictureBoxLarge.Size = Me.ClientSize
    End Sub

    Private Sub EnlargedViewForm_Paint(sender As Object, e As PaintEventArgs)

    End Sub
End Class
