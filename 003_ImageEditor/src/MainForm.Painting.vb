' Shows an editable overlay of EditedImage on top of the canvas bitmap in PreviewPictureBox, lets
' the canvas size be set, and burns the overlay into that bitmap. PaintCanvas paints, in control
' coordinates, letterbox shading and an optional grid. It then paints the overlay rotated by
' _rotationAngle about (_centerX, _centerY), sized from _halfWidth and _halfHeight, and optional
' rotation guides. ComposeImage repeats the same placement, frame and color matrix on
' _previewBitmap itself. MapToScreen turns PictureBox coordinates into bitmap pixels and
' MapToImage does the reverse; both rewrite _fitWidth, which PaintCanvas reads only after calling
' MapToImage. UpdateHalfExtents derives the overlay half extents from the point (_quarterWidth,
' _quarterHeight), while the size presets and the size prompt set _imageWidth and _imageHeight
' before calling CreateCanvas.
Partial Public Class MainForm
    Inherits Form

    '描画の元となるイメージデータ
    '拡大縮小して表示するイメージ
    'BackImage原寸
    '新しいイメージのためのサイズ(横)
    '新しいイメージのためのサイズ(縦)


    Private Sub PaintCanvas(sender As Object, e As PaintEventArgs) Handles PreviewPictureBox.Paint
        ' Painting stops early whenever any of these four flags says so. ComposeImage holds
        ' _isFlipped at True while it writes into the bitmap, so a repaint triggered during that
        ' window shows only the bitmap and no overlay.
        If _isReady = True Then Return
        If _isLocked = True Then Return
        If IsPanelActive = False Then Return
        If _isFlipped = True Then Return
        ' A faint white wash (alpha 40) is laid over the rectangle from (AnchorX, AnchorY) to
        ' (ScaledOffsetX, ScaledOffsetY), and the whole bitmap is then stretched into that same
        ' rectangle.
        If _fillTransparent = True Then
            e.Graphics.FillRectangle(New SolidBrush(Color.FromArgb(40, 255, 255, 255)), AnchorX, AnchorY, ScaledOffsetX - AnchorX, ScaledOffsetY - AnchorY)
            e.Graphics.DrawImage(_previewBitmap, AnchorX, AnchorY, ScaledOffsetX - AnchorX, ScaledOffsetY - AnchorY)
        End If

        Dim w_XX As Integer
        Dim w_Y5 As Integer
        Dim w_XX1 As Integer
        Dim w_Y51 As Integer
        ' Mapping the bitmap's origin and far corner into control space gives the edges of the
        ' letterboxed image. For example, a 400x300 control showing an 800x400 bitmap gives
        ' fit-to-width with ratio 2, so the image spans y 50 to 250 and the corners map to (0,50)
        ' and (400,250).
        MapToImage(0, 0, w_XX, w_Y5)
        MapToImage(_previewBitmap.Width, _previewBitmap.Height, w_XX1, w_Y51)

        ' This nearly transparent black (alpha 20) shades the empty bands outside the image, top
        ' and bottom when fitting width, left and right otherwise.
        Dim sb = New System.Drawing.SolidBrush(System.Drawing.Color.FromArgb(20, 0, 0, 0))
        If _fitWidth Then
            e.Graphics.FillRectangle(sb, 0, 0, w_XX1, w_Y5)
            ' The bottom band starts at the image's lower edge and uses that same value as its
            ' height. Since the band is centered, that height always reaches the control's bottom,
            ' and anything past the edge is clipped.
            e.Graphics.FillRectangle(sb, 0, w_Y51, w_XX1, w_Y51)
        Else
            e.Graphics.FillRectangle(sb, 0, 0, w_XX, w_Y51)
            e.Graphics.FillRectangle(sb, w_XX1, 0, w_XX1, w_Y51)
        End If

        If _isGridOn Then
            Dim w_X As Integer
            Dim w_Y4 As Integer
            Dim w_X1 As Integer
            Dim w_Y41 As Integer
            For gridOffset = 0 To 800 Step 100
                w_X = 0
                w_X1 = 800 * ScaleFactor
                w_Y4 = gridOffset * ScaleFactor
                w_Y41 = gridOffset * ScaleFactor
                e.Graphics.DrawLine(Pens.Gray, w_X, w_Y4, w_X1, w_Y41)
                w_X = gridOffset * ScaleFactor
                w_X1 = gridOffset * ScaleFactor
                w_Y4 = 0
                w_Y41 = 600 * ScaleFactor
                e.Graphics.DrawLine(Pens.Gray, w_X, w_Y4, w_X1, w_Y41)
            Next
            ' The border is drawn one pixel inside the control so its right and bottom edges stay
            ' visible.
            e.Graphics.DrawRectangle(Pens.Gray, 0, 0, Me.PreviewPictureBox.Width - 1, Me.PreviewPictureBox.Height - 1)

            ' The same variables are reused to outline the area the bitmap actually occupies
            ' inside the control.
            MapToImage(0, 0, w_X, w_Y4)
            MapToImage(_previewBitmap.Width, _previewBitmap.Height, w_X1, w_Y41)
            e.Graphics.DrawRectangle(Pens.Gray, w_X, w_Y4, w_X1 - w_X, w_Y41 - w_Y4)
        End If

        ' While previewing, the label text is stamped in all four corners. MeasureString supplies
        ' the size used to pull the right and bottom copies inside the control. msz is an Object,
        ' so .width and .height are resolved late-bound.
        If _isPreviewing = True Then
            Dim w_W2 As Integer = PreviewPictureBox.Width
            Dim w_H2 As Integer = PreviewPictureBox.Height
            Const araw_text As String = "仮画像"
            Dim wrt_clr As System.Drawing.Color = System.Drawing.Color.FromArgb(&H80, 0, 0, 0)
            Using d5 As System.Drawing.Font = New System.Drawing.Font("", 24 * ScaleFactor * FontScale), wrt_br As New SolidBrush(wrt_clr)
            Dim msz As Object = e.Graphics.MeasureString(araw_text, d5)
            e.Graphics.DrawString(araw_text, d5, wrt_br, 0, 0)
            e.Graphics.DrawString(araw_text, d5, wrt_br, 0, (w_H2 - msz.height))
            e.Graphics.DrawString(araw_text, d5, wrt_br, (w_W2 - msz.width), 0)
            e.Graphics.DrawString(araw_text, d5, wrt_br, (w_W2 - msz.width), (w_H2 - msz.height))
            End Using
        End If


        ' From here on, (0,0) is the overlay center and the axes are turned by _rotationAngle
        ' degrees, so the frame and image below are drawn centered on the origin and rotate with
        ' it.
        e.Graphics.TranslateTransform(_centerX, _centerY)
        e.Graphics.RotateTransform(_rotationAngle)


        Dim v_WW As Object = 300
        Dim v_HH As Object = 300
        Dim p_XXY As Object = (-50 * 1)
        Dim p_YYX As Object = (-50 * 1)
        Dim p_XXY1 As Object = (70 * 1)
        Dim p_YYX1 As Object = (-40 * 1)
        Dim p_XXY2 As Object = (90 * 1)
        Dim p_YYX2 As Object = (40 * 1)
        Dim s_1 As Single = (-_rotationAngle / 360.0! * (Math.PI) * 2 - (Math.PI * 2))
        Dim s_2 As Single = s_1 + Math.PI / 2.0#
        Dim s_3 As Single = s_1 + (Math.PI + Math.PI / 2.0#)
        Dim s_4 As Single = s_1 + Math.PI
        v_WW = _centerX
        v_HH = _centerY
        p_XXY = -Math.Cos(s_1) * _halfWidth * ScaleFactor - Math.Sin(s_1) * _halfHeight * ScaleFactor
        p_YYX = -(-Math.Sin(s_1)) * 1 * _halfWidth * ScaleFactor - Math.Cos(s_1) * _halfHeight * ScaleFactor
        p_XXY1 = Math.Cos(s_2) * 1 * _halfHeight * ScaleFactor - (-Math.Sin(s_2)) * 1 * _halfWidth * ScaleFactor
        p_YYX1 = -Math.Sin(s_2) * 1 * _halfHeight * ScaleFactor - (-Math.Cos(s_2)) * 1 * _halfWidth * ScaleFactor
        p_XXY2 = Math.Cos(s_3) * 1 * _halfHeight * ScaleFactor - (-Math.Sin(s_3)) * 1 * _halfWidth * ScaleFactor
        p_YYX2 = -Math.Sin(s_3) * 1 * _halfHeight * ScaleFactor - (-Math.Cos(s_3)) * 1 * _halfWidth * ScaleFactor

        Dim p1 As System.Drawing.Point = New System.Drawing.Point((p_XXY + v_WW), (p_YYX + v_HH))
        Dim p3 As System.Drawing.Point = New System.Drawing.Point((p_XXY1 + v_WW), (p_YYX1 + v_HH))
        Dim B_Ws12_1 As System.Drawing.Point = New System.Drawing.Point((p_XXY2 + v_WW), (p_YYX2 + v_HH))
        Dim ptArray3 As System.Drawing.Point() = {p1, p3, B_Ws12_1}

        ' The frame margin is 5% of the scaled half width plus half height, halved, and never less
        ' than 1. For example, half extents 100 and 50 at ScaleFactor 1 give 3.75, so the frame
        ' spans ±103.75 by ±53.75 around the center.
        If _isFrameOn = True Then
            Dim w_dbWi As Integer = 4
            Dim w_Re_X As Single
            If _fitWidth Then
                w_Re_X = _previewBitmap.Width / PreviewPictureBox.Width
            Else
                w_Re_X = _previewBitmap.Height / PreviewPictureBox.Height
            End If
            Dim uw_east_2 As Single = ((Math.Abs(_halfWidth * ScaleFactor) + Math.Abs(_halfHeight * ScaleFactor)) * 0.05 / 2)
            If uw_east_2 < 1 Then uw_east_2 = 1
            Dim uw_ex0 As Single = Math.Abs(_halfWidth * ScaleFactor) + uw_east_2
            Dim uw_ey0 As Single = Math.Abs(_halfHeight * ScaleFactor) + uw_east_2
            ' The fill and the outline both use _alphaValue, so the frame fades together with the
            ' image.
            e.Graphics.FillRectangle(New SolidBrush(Color.FromArgb(_alphaValue, 255, 255, 255)), _centerX * 0 - uw_ex0, _centerY * 0 - uw_ey0, (uw_ex0 * 2), (uw_ey0 * 2))
            e.Graphics.DrawRectangle(New System.Drawing.Pen(Color.FromArgb(_alphaValue, 0, 0, 0)), _centerX * 0 - uw_ex0 - 0, _centerY * 0 - uw_ey0 - 0, (uw_ex0 * 2) + (0 * 2), (uw_ey0 * 2) + (0 * 2))
            uw_ex0 = (Math.Abs(_halfWidth * ScaleFactor) + uw_east_2 * 0)
            uw_ey0 = (Math.Abs(_halfHeight * ScaleFactor) + uw_east_2 * 0)
        End If

        ' The fresh ColorMatrix starts as identity. Only the RGB 3x3 block and the translation row
        ' are copied from _colorMatrix, and the alpha scale comes from _alphaValue, e.g. 128 gives
        ' about 0.502 opacity.
        Dim cm2 As New System.Drawing.Imaging.ColorMatrix
        cm2.Matrix40 = _colorMatrix.Matrix40
        cm2.Matrix41 = _colorMatrix.Matrix41
        cm2.Matrix42 = _colorMatrix.Matrix42
        cm2.Matrix00 = _colorMatrix.Matrix00
        cm2.Matrix01 = _colorMatrix.Matrix01
        cm2.Matrix02 = _colorMatrix.Matrix02
        cm2.Matrix10 = _colorMatrix.Matrix10
        cm2.Matrix11 = _colorMatrix.Matrix11
        cm2.Matrix12 = _colorMatrix.Matrix12
        cm2.Matrix20 = _colorMatrix.Matrix20
        cm2.Matrix21 = _colorMatrix.Matrix21
        cm2.Matrix22 = _colorMatrix.Matrix22
        cm2.Matrix33 = _alphaValue / 255.0#
        Dim ia2 As New System.Drawing.Imaging.ImageAttributes()
        ia2.SetColorMatrix(cm2)

        Dim v_wi2 As Integer = EditedImage.Width
        Dim v_hi2 As Integer = EditedImage.Height
        Dim w_r2 As New System.Drawing.Rectangle(0, 0, v_wi2, v_hi2)

        ' The destination rectangle is centered on the rotated origin and uses the half extents
        ' unscaled. The Single values are narrowed to Integer when the Rectangle is built.
        Dim w_x2 As Single = _centerX * 0 - _halfWidth
        Dim w_x12 As Single = _centerY * 0 - _halfHeight
        Dim w_x13 As Single = _halfWidth * 2
        Dim w_x14 As Single = _halfHeight * 2

        w_r2 = New System.Drawing.Rectangle(w_x2, w_x12, w_x13, w_x14)
        ' The whole source image is stretched into the destination through the color attributes,
        ' so color change and transparency apply in one pass.
        e.Graphics.DrawImage(EditedImage, w_r2, 0, 0, v_wi2, v_hi2, GraphicsUnit.Pixel, ia2)

        w_r2 = New System.Drawing.Rectangle(0, 0, v_wi2, v_hi2)



        ' And evaluates both operands. Guides are drawn only when both flags are True.
        If _isAntiAliased = True And IsHighlighted = True Then

            ' amari_sou is the half diagonal of the overlay, e.g. half extents 30 and 40 give 50,
            ' and the axis lines reach 1.5 times that (75).
            Dim amari_sou As Integer = Math.Sqrt((_halfWidth ^ 2) + (_halfHeight ^ 2))
            Dim w_Ws11 As Integer = amari_sou * 1.5


            ' The grid is redrawn after the transform is cleared so it lies over the overlay in
            ' unrotated control space.
            If _isGridOn Then
                e.Graphics.ResetTransform()
                Dim w_gX As Integer
                Dim w_gY As Integer
                Dim w_gX1 As Integer
                Dim w_gY1 As Integer
                For gridOffset = 0 To 800 Step 100
                    w_gX = 0
                    w_gX1 = 800 * ScaleFactor
                    w_gY = gridOffset * ScaleFactor
                    w_gY1 = gridOffset * ScaleFactor
                    e.Graphics.DrawLine(Pens.Gray, w_gX, w_gY, w_gX1, w_gY1)
                    w_gX = gridOffset * ScaleFactor
                    w_gX1 = gridOffset * ScaleFactor
                    w_gY = 0
                    w_gY1 = 600 * ScaleFactor
                    e.Graphics.DrawLine(Pens.Gray, w_gX, w_gY, w_gX1, w_gY1)
                Next
            End If

            ' Five spokes at 0, 22.5, 45, 67.5 and 90 are shifted by -180 degrees, which fans them
            ' from pointing left to pointing up, since screen y grows downward. Each spoke gets a
            ' thick white mark on its outer 30% and a thin blue line from the center. At d1 = 0
            ' the tip is (-amari_sou, 0) and the mark starts at -0.7 times that.
            e.Graphics.ResetTransform()
            Dim d1 As Single = 0
            Dim w_pen As New System.Drawing.Pen(Color.White, 5)
            While d1 <= 90
                Dim w_X9 As Integer = Math.Cos(((d1 - 180) / 360.0! * Math.PI * 2.0#)) * amari_sou
                Dim w_Y9 As Integer = Math.Sin(((d1 - 180) / 360.0! * Math.PI * 2.0#)) * amari_sou
                Dim w_X10 As Integer = w_X9 * 0.7
                Dim w_Y10 As Integer = w_Y9 * 0.7

                e.Graphics.DrawLine(w_pen, _centerX + w_X10, _centerY + w_Y10, _centerX + w_X9, _centerY + w_Y9)
                e.Graphics.DrawLine(Pens.Blue, _centerX, _centerY, _centerX + w_X9, _centerY + w_Y9)
                d1 = d1 + 22.5
            End While
            ' Four red spokes at 30-degree steps, shifted by -90 degrees, fan from pointing up to
            ' pointing right, with the same white outer marks.
            For d2 = 0 To 90 Step 30
                Dim w_X9 As Integer = Math.Cos(((d2 - 90) / 360.0# * Math.PI * 2.0#)) * amari_sou
                Dim w_Y9 As Integer = Math.Sin(((d2 - 90) / 360.0# * Math.PI * 2.0#)) * amari_sou
                Dim w_X10 As Integer = w_X9 * 0.7
                Dim w_Y10 As Integer = w_Y9 * 0.7
                e.Graphics.DrawLine(w_pen, _centerX + w_X10, _centerY + w_Y10, _centerX + w_X9, _centerY + w_Y9)
                e.Graphics.DrawLine(Pens.Red, _centerX, _centerY, _centerX + w_X9, _centerY + w_Y9)
            Next
            w_pen.Dispose()

            ' The rotation is reapplied so the black axes and the small circle follow the
            ' overlay's angle.
            e.Graphics.TranslateTransform(_centerX, _centerY)
            e.Graphics.RotateTransform(_rotationAngle)
            e.Graphics.DrawLine(Pens.Black, 0 - w_Ws11, 0, 0 + w_Ws11, 0) 'X軸
            e.Graphics.DrawLine(Pens.Black, 0, 0 - w_Ws11, 0, 0 + w_Ws11) 'Y軸

            ' The 10x10 circle sits just past the negative end of the rotated Y axis, centered on
            ' it.
            e.Graphics.DrawEllipse(Pens.Black, (0 - 5), (0 - w_Ws11 - 10), 10, 10)


        End If
        ' Clearing the transform here leaves the rest of the drawing in plain control coordinates,
        ' whichever branch ran above.
        e.Graphics.ResetTransform()
        ' When not highlighted, the anchor rectangle is outlined and the grid is drawn regardless
        ' of _isGridOn.
        If _isAntiAliased = True And IsHighlighted = False Then

            ' Subtracting 1 keeps the right and bottom edges inside the anchor area.
            e.Graphics.DrawRectangle(Pens.Gray, AnchorX, AnchorY, ScaledOffsetX - AnchorX - 1, ScaledOffsetY - AnchorY - 1)
            Dim w_dline_X As Integer
            Dim w_dline_Y As Integer
            Dim w_dline_X1 As Integer
            Dim w_dline_Y1 As Integer
            For gridOffset = 0 To 800 Step 100
                w_dline_X = 0
                w_dline_X1 = 800 * ScaleFactor
                w_dline_Y = gridOffset * ScaleFactor
                w_dline_Y1 = gridOffset * ScaleFactor
                e.Graphics.DrawLine(Pens.Gray, w_dline_X, w_dline_Y, w_dline_X1, w_dline_Y1)
                w_dline_X = gridOffset * ScaleFactor
                w_dline_X1 = gridOffset * ScaleFactor
                w_dline_Y = 0
                w_dline_Y1 = 600 * ScaleFactor
                e.Graphics.DrawLine(Pens.Gray, w_dline_X, w_dline_Y, w_dline_X1, w_dline_Y1)
            Next
        End If

    End Sub

    ''' <summary>
    ''' This preset gives a 100x50 canvas, since 100 / 4 * 2 is 50.
    ''' </summary>
    Private Sub ApplyHalfRatioPreset(sender As Object, e As EventArgs) Handles BT_500.Click
        _imageWidth = 100
        _imageHeight = _imageWidth / 4 * 2
        CreateCanvas()
        ' The Image property is reassigned so the control shows the bitmap CreateCanvas left in
        ' _previewBitmap.
        PreviewPictureBox.Image = _previewBitmap
    End Sub


    ''' <summary>
    ''' This preset gives a 100x125 canvas, since 100 / 4 * 5 is 125.
    ''' </summary>
    Private Sub ApplyWideRatioPreset(sender As Object, e As EventArgs) Handles BT_1000.Click
        _imageWidth = 100
        _imageHeight = _imageWidth / 4 * 5
        CreateCanvas()
        PreviewPictureBox.Image = _previewBitmap
    End Sub

    ''' <summary>
    ''' Converts a PictureBox point to bitmap pixels by multiplying by bitmap size over control size
    ''' and removing the centered band. For example, a 400x300 control with an 800x400 bitmap gives
    ''' ratio 2 and band 50, so (200,50) maps to (400,0). The result is also left in _frameIndex and
    ''' _frameCount.
    ''' </summary>
    Private Sub MapToScreen(x1 As Single, y1 As Single, ByRef x2 As Single, ByRef y2 As Single)

        ' _fitWidth is True when width limits the zoom, so the image fills the control's width and
        ' the spare space is above and below.
        If PreviewPictureBox.Width / _previewBitmap.Width < PreviewPictureBox.Height / _previewBitmap.Height Then
            _fitWidth = True
        Else
            _fitWidth = False
        End If
        Dim rt As Single
        Dim rw2 As Single 'PictureBox上本来の画像領域の開始X座標（実際にはない領域）
        Dim rh2 As Single 'PictureBox上本来の画像領域の開始Y座標（実際にはない領域）
        Dim x3 As Single
        Dim y3 As Single
        If _fitWidth Then
            rt = (_previewBitmap.Width / PreviewPictureBox.Width)
            rh2 = (PreviewPictureBox.Height - (_previewBitmap.Height / rt)) / 2
            x3 = (x1 * rt)
            y3 = (y1 * rt) - (rh2 * rt)
        Else
            rt = (_previewBitmap.Height / PreviewPictureBox.Height)
            rw2 = (PreviewPictureBox.Width - (_previewBitmap.Width / rt)) / 2
            x3 = (x1 * rt) - (rw2 * rt)
            y3 = (y1 * rt)
        End If
        x2 = x3
        y2 = y3
        _frameIndex = x3
        _frameCount = y3
    End Sub
#Region "リサイズ"
    ''' <summary>
    ''' Does the inverse of MapToScreen, dividing by the same ratio and adding the band. With a
    ''' 400x300 control and an 800x400 bitmap, rh2 is (600 - 400) / 2 = 100 bitmap pixels, so bitmap
    ''' (0,0) lands at control (0,50).
    ''' </summary>
    Private Sub MapToImage(x1 As Single, y1 As Single, ByRef x2 As Single, ByRef y2 As Single)

        If PreviewPictureBox.Width / _previewBitmap.Width < PreviewPictureBox.Height / _previewBitmap.Height Then
            _fitWidth = True
        Else
            _fitWidth = False
        End If
        Dim rt As Single
        Dim rw2 As Single 'PictureBox上本来の画像領域の開始X座標（実際にはない領域）
        Dim rh2 As Single 'PictureBox上本来の画像領域の開始Y座標（実際にはない領域）
        Dim x3 As Single
        Dim y3 As Single
        If _fitWidth Then
            rt = (_previewBitmap.Width / PreviewPictureBox.Width)
            rh2 = (PreviewPictureBox.Height * rt - _previewBitmap.Height) / 2
            x3 = (x1) / rt
            y3 = (y1) / rt + rh2 / rt
        Else
            rt = (_previewBitmap.Height / PreviewPictureBox.Height)
            rw2 = (PreviewPictureBox.Width * rt - _previewBitmap.Width) / 2
            x3 = (x1) / rt + (rw2) / rt
            y3 = (y1) / rt
        End If
        x2 = x3
        y2 = y3
    End Sub

    ''' <summary>
    ''' In fit-to-window mode the half extents are the signed offsets from the center to
    ''' (_quarterWidth, _quarterHeight), with no clamping or scaling. Otherwise the image's aspect
    ''' ratio is kept.
    ''' </summary>
    Private Sub UpdateHalfExtents()
        If _fitToWindow Then
            _halfWidth = _quarterWidth - _centerX
            _halfHeight = _quarterHeight - _centerY
        Else
            Dim w_at As Single
            Dim w_dx As Single = Math.Abs(_quarterWidth - _centerX)
            Dim w_dy As Single = Math.Abs(_quarterHeight - _centerY)
            ' Each offset is clamped to at least 10, which keeps the overlay from collapsing and
            ' keeps w_dx non-zero for the division.
            If w_dx < 10 Then w_dx = 10
            If w_dy < 10 Then w_dy = 10
            ' This compares the angle of the offset with the angle of the image diagonal to decide
            ' which axis drives the size. For a 200x100 image and offsets 60, 40, atan(0.667)
            ' exceeds atan(0.5), so height drives: half height 40 and half width 80, each divided
            ' by ScaleFactor.
            w_at = Math.Atan(w_dy / w_dx) - Math.Atan(EditedImage.Height / EditedImage.Width)
            If w_at > 0 Then
                _halfHeight = w_dy / ScaleFactor
                _halfWidth = w_dy / EditedImage.Height * EditedImage.Width / ScaleFactor
            Else
                _halfWidth = w_dx / ScaleFactor
                _halfHeight = w_dx / EditedImage.Width * EditedImage.Height / ScaleFactor
            End If
        End If
    End Sub


    Private Sub PromptImageSize(sender As Object, e As EventArgs) Handles ToolStripMenuItem1.Click
15:     Dim str = InputBox("画像の横サイズ ( 48 - 8000 )", "サイズ入力")
        ' InputBox returns an empty string on Cancel or empty input, which abandons the whole
        ' prompt.
        If str = "" Then Return
        Dim rt As Integer = Val(str)
        ' Val yields 0 for non-numeric text, so bad input fails the range check and the same
        ' prompt is shown again. The Double is rounded when stored, so 47.6 is accepted as 48.
        If rt < 48 Or rt > 8000 Then GoTo 15
        ' The width is stored before the height is asked for. Cancelling the second prompt
        ' therefore leaves _imageWidth changed without CreateCanvas being called.
        _imageWidth = rt
16:     str = InputBox("画像の縦サイズ ( 48 - 8000 )", "サイズ入力")
        If str = "" Then Return
        rt = Val(str)
        If rt < 48 Or rt > 8000 Then GoTo 16
        _imageHeight = rt
        CreateCanvas()
        PreviewPictureBox.Image = _previewBitmap

    End Sub
#End Region


    Private Sub ComposeImage(sender As Object, e As EventArgs) Handles ActionButton4.Click

        ActionButton10.Enabled = True

        ' The canvas is cloned before anything is drawn, so _backupImage holds the state from
        ' before this composite.
        _backupImage = _previewBitmap.Clone

        ' This flag stays set until after DoEvents below, so PaintCanvas skips the overlay while
        ' the bitmap is being rewritten.
        _isFlipped = True


        Dim g As System.Drawing.Graphics =
            System.Drawing.Graphics.FromImage(_previewBitmap)

        Dim w_s6 As Single
        Dim w_s7 As Single

        ' When _isLoaded is False, the overlay's corners and center in control space are mapped to
        ' bitmap pixels and the image is drawn stretched and rotated to match the on-screen
        ' preview.
        If _isLoaded = False Then

            Dim w_xx As Single
            Dim w_yy As Single
            Dim w_xx2 As Single
            Dim w_yy2 As Single

            MapToScreen((_centerX - _halfWidth), (_centerY - _halfHeight), w_xx, w_yy) 'とりあえず適当
            MapToScreen((_centerX + _halfWidth), (_centerY + _halfHeight), w_xx2, w_yy2)


            ' The mapped corners are kept in these four fields, under their existing names, as
            ' left, top, right and bottom in bitmap pixels, for the frame and image rectangles
            ' below.
            _cornerX1 = w_xx
            _brightnessLevel = w_yy
            _contrastLevel = w_xx2
            _cornerY2 = w_yy2

            Dim w_w0 As Single
            Dim w_h0 As Single
            MapToScreen(_centerX, _centerY, w_w0, w_h0)


            Dim w_aa As Single = _contrastLevel - w_w0

            Dim w_ab As Single = _cornerY2 - w_h0

            g.ResetTransform() '再度初期化
            ' The origin is moved to the mapped center and rotated by the same angle PaintCanvas
            ' uses, so the burned-in result lines up with what was shown.
            g.TranslateTransform(w_w0, w_h0)
            g.RotateTransform(_rotationAngle)

            If _isFrameOn = True Then


                ' The margin is computed from bitmap-pixel half extents, mirroring the preview's
                ' 5% rule with a minimum of 1.
                Dim d1 As Single = (Math.Abs(_contrastLevel - _cornerX1) / 2.0! + Math.Abs(_cornerY2 - _brightnessLevel) / 2.0!) * 0.05 / 2
                If d1 < 1 Then d1 = 1

                w_s6 = Math.Abs(_contrastLevel - _cornerX1) / 2.0! + d1
                w_s7 = Math.Abs(_cornerY2 - _brightnessLevel) / 2.0! + d1

                ' Only the signs of the spans are used. They pick which stored corner is the
                ' minimum on each axis, so (d_ff1, d_ff2) is the top-left and (d_ff3, d_ff4) the
                ' bottom-right, and the frame's width and height come out non-negative. A zero
                ' span takes the Else path.
                w_s6 = Math.Sign(_contrastLevel - _cornerX1)
                w_s7 = Math.Sign(_cornerY2 - _brightnessLevel)

                Dim d_ff1 As Integer
                Dim d_ff2 As Integer
                Dim d_ff3 As Integer
                Dim d_ff4 As Integer


                If w_s6 > 0 Then
                    If w_s7 > 0 Then
                        d_ff1 = _cornerX1
                        d_ff2 = _brightnessLevel
                        d_ff3 = _contrastLevel
                        d_ff4 = _cornerY2
                    Else
                        d_ff1 = _cornerX1
                        d_ff2 = _cornerY2
                        d_ff3 = _contrastLevel
                        d_ff4 = _brightnessLevel
                    End If
                Else
                    If w_s7 > 0 Then
                        d_ff1 = _contrastLevel
                        d_ff2 = _brightnessLevel
                        d_ff3 = _cornerX1
                        d_ff4 = _cornerY2
                    Else
                        d_ff1 = _contrastLevel
                        d_ff2 = _cornerY2
                        d_ff3 = _cornerX1
                        d_ff4 = _brightnessLevel
                    End If
                End If

                ' The corners are made relative to the mapped center because the Graphics origin
                ' now sits there.
                d_ff1 = (d_ff1 - w_w0)
                d_ff2 = (d_ff2 - w_h0)
                d_ff3 = (d_ff3 - w_w0)
                d_ff4 = (d_ff4 - w_h0)

                g.FillRectangle(New SolidBrush(Color.FromArgb(_alphaValue, 255, 255, 255)), d_ff1 - d1, d_ff2 - d1, d_ff3 - d_ff1 + d1 * 2, d_ff4 - d_ff2 + d1 * 2)
                g.DrawRectangle(New System.Drawing.Pen(Color.FromArgb(_alphaValue, 0, 0, 0)), d_ff1 - d1, d_ff2 - d1, d_ff3 - d_ff1 + d1 * 2, d_ff4 - d_ff2 + d1 * 2)
                ' On bitmaps at least 1000 pixels wide, a second outline one pixel further out
                ' thickens the frame so it stays visible.
                If _previewBitmap.Width >= 1000 Then
                    g.DrawRectangle(New System.Drawing.Pen(Color.FromArgb(_alphaValue, 0, 0, 0)), d_ff1 - d1 - 1, d_ff2 - d1 - 1, d_ff3 - d_ff1 + d1 * 2 + 2, d_ff4 - d_ff2 + d1 * 2 + 2)
                End If

            End If


            ' The same matrix as the preview is built so the committed colors and opacity match
            ' what the user saw.
            Dim cm2 As New System.Drawing.Imaging.ColorMatrix

            cm2.Matrix40 = _colorMatrix.Matrix40
            cm2.Matrix41 = _colorMatrix.Matrix41
            cm2.Matrix42 = _colorMatrix.Matrix42
            cm2.Matrix00 = _colorMatrix.Matrix00
            cm2.Matrix01 = _colorMatrix.Matrix01
            cm2.Matrix02 = _colorMatrix.Matrix02
            cm2.Matrix10 = _colorMatrix.Matrix10
            cm2.Matrix11 = _colorMatrix.Matrix11
            cm2.Matrix12 = _colorMatrix.Matrix12
            cm2.Matrix20 = _colorMatrix.Matrix20
            cm2.Matrix21 = _colorMatrix.Matrix21
            cm2.Matrix22 = _colorMatrix.Matrix22
            cm2.Matrix33 = _alphaValue / 255.0#


            Dim ia2 As New System.Drawing.Imaging.ImageAttributes()
            ia2.SetColorMatrix(cm2)

            Dim v_wi2 As Integer = EditedImage.Width
            Dim v_hi2 As Integer = EditedImage.Height

            Dim w_r2 As New System.Drawing.Rectangle(0, 0, v_wi2, v_hi2)

            ' The destination is offset from the center and takes the signed corner spans
            ' unsorted, so the image keeps the same orientation as in the preview.
            Dim w_x2 As Single = _cornerX1 - w_w0
            Dim w_x12 As Single = _brightnessLevel - w_h0

            Dim w_a1 As Single = (_contrastLevel - _cornerX1)
            Dim w_b1 As Single = (_cornerY2 - _brightnessLevel)


            w_r2 = New Rectangle(w_x2, w_x12, w_a1, w_b1)
            If _hasSelection Then
                w_x2 = LeftLimitX
                w_x12 = SelectionTop
                w_a1 = RightLimitX - LeftLimitX - 1
                w_b1 = BottomLimitY - SelectionTop - 1

                w_a1 = RightLimitX - LeftLimitX - 0
                w_b1 = BottomLimitY - SelectionTop - 0

            End If

            g.DrawImage(EditedImage, w_r2, 0, 0, v_wi2, v_hi2, GraphicsUnit.Pixel, ia2)
            ' The transform is cleared before the shared cleanup below.
            g.ResetTransform()

        Else

            ' When _isLoaded is True, the image is drawn at its own pixel size, unrotated and
            ' centered on the mapped center. For example, a center mapped to (400,200) and a
            ' 100x50 image give the top-left corner (350,175).
            MapToScreen(_centerX, _centerY, w_s6, w_s7)
            w_s6 = (w_s6 - (EditedImage.Width / 2))
            w_s7 = (w_s7 - (EditedImage.Height / 2))

            If _isFrameOn = True Then

                ' The margin here comes from the image's own pixel size, with the same 5% rule and
                ' minimum of 1.
                Dim d1 As Single = (Math.Abs(EditedImage.Width) / 2 + Math.Abs(EditedImage.Height) / 2) * 0.05 / 2
                If d1 < 1 Then d1 = 1

                g.FillRectangle(New SolidBrush(Color.FromArgb(_alphaValue, 255, 255, 255)), w_s6 - d1, w_s7 - d1, (EditedImage.Width + d1 * 2), (EditedImage.Height + d1 * 2))
                g.DrawRectangle(New System.Drawing.Pen(Color.FromArgb(_alphaValue, 0, 0, 0)), w_s6 - d1, w_s7 - d1, (EditedImage.Width + d1 * 2), (EditedImage.Height + d1 * 2))

                If _previewBitmap.Width >= 1000 Then
                    g.DrawRectangle(New System.Drawing.Pen(Color.FromArgb(_alphaValue, 0, 0, 0)), w_s6 - d1 - 1, w_s7 - d1 - 1, (EditedImage.Width + d1 * 2) + 2, (EditedImage.Height + d1 * 2) + 2)
                End If
            End If

            Dim cm2 As New System.Drawing.Imaging.ColorMatrix

            cm2.Matrix40 = _colorMatrix.Matrix40
            cm2.Matrix41 = _colorMatrix.Matrix41
            cm2.Matrix42 = _colorMatrix.Matrix42
            cm2.Matrix00 = _colorMatrix.Matrix00
            cm2.Matrix01 = _colorMatrix.Matrix01
            cm2.Matrix02 = _colorMatrix.Matrix02
            cm2.Matrix10 = _colorMatrix.Matrix10
            cm2.Matrix11 = _colorMatrix.Matrix11
            cm2.Matrix12 = _colorMatrix.Matrix12
            cm2.Matrix20 = _colorMatrix.Matrix20
            cm2.Matrix21 = _colorMatrix.Matrix21
            cm2.Matrix22 = _colorMatrix.Matrix22
            cm2.Matrix33 = _alphaValue / 255.0#


            Dim ia2 As New System.Drawing.Imaging.ImageAttributes()
            ia2.SetColorMatrix(cm2)

            Dim v_wi2 As Integer = EditedImage.Width
            Dim v_hi2 As Integer = EditedImage.Height

            Dim w_r2 As New System.Drawing.Rectangle(0, 0, v_wi2, v_hi2)
            Dim w_x2 As Single = w_s6
            Dim w_x12 As Single = w_s7
            Dim w_x13 As Single = EditedImage.Width
            Dim w_x14 As Single = EditedImage.Height
            w_r2 = New Rectangle(w_x2, w_x12, w_x13, w_x14)

            g.DrawImage(EditedImage, w_r2, 0, 0, v_wi2, v_hi2, GraphicsUnit.Pixel, ia2)

        End If

        ' The Graphics is released before SaveUndoSnapshot runs, after all drawing into
        ' _previewBitmap has finished.
        g.Dispose()
        SaveUndoSnapshot()
        ActionButton19.BackColor = DefaultBackColor '選択消し

        _isPreviewing = False '再度消し

        ' The Image property is reassigned so the control repaints from the updated bitmap.
        PreviewPictureBox.Image = _previewBitmap '再度反映



        ' DoEvents lets pending paint messages run while _isFlipped is still True, so the first
        ' repaint shows the composite without the overlay.
        Application.DoEvents()

        _isFlipped = False

        ' The counter is raised before the checks below, so the ActionCount > 0 tests pass unless
        ' the counter was negative beforehand.
        ActionCount = ActionCount + 1

        ' The guide state advances by MenuSelection. Value 1 switches ActiveTool to 6 unless it is
        ' 7. Values 3, 5 and 6 snap any listed intermediate level to its final value (5, 6 or 8)
        ' and then call AdvanceStep and RefreshGuide. For example, ContrastLevel 2 becomes 5,
        ' while an unlisted value such as 0 changes nothing. Values 2 and 7 advance only when
        ' their step is already 8.
        If MenuSelection = 1 Then
            If ActiveTool <> 7 Then
                ActiveTool = 6
                ShowCurrentStep()
            End If
        Else
            If MenuSelection <> 0 Then
                Select Case MenuSelection
                    Case 2
                        If _textStep = 8 Then
                            AdvanceStep()
                            RefreshGuide()
                        End If
                    Case 3
                        If ContrastLevel = 5 Then
                            AdvanceStep()
                            RefreshGuide()
                        Else
                            If ActionCount > 0 Then
                                If ContrastLevel = 2 Then
                                    ContrastLevel = 5
                                    AdvanceStep()
                                    RefreshGuide()
                                ElseIf ContrastLevel = 4 Then
                                    ContrastLevel = 5
                                    AdvanceStep()
                                    RefreshGuide()
                                ElseIf ContrastLevel = 3 Then
                                    ContrastLevel = 5
                                    AdvanceStep()
                                    RefreshGuide()
                                ElseIf ContrastLevel = 1 Then
                                    ContrastLevel = 5
                                    AdvanceStep()
                                    RefreshGuide()
                                End If
                            End If
                        End If
                    Case 5
                        If BlurLevel = 6 Then
                            AdvanceStep()
                            RefreshGuide()
                        Else
                            If ActionCount > 0 Then
                                If BlurLevel = 2 Then
                                    BlurLevel = 6
                                    AdvanceStep()
                                    RefreshGuide()
                                ElseIf BlurLevel = 3 Then
                                    BlurLevel = 6
                                    AdvanceStep()
                                    RefreshGuide()
                                ElseIf BlurLevel = 5 Then
                                    BlurLevel = 6
                                    AdvanceStep()
                                    RefreshGuide()
                                ElseIf BlurLevel = 4 Then
                                    BlurLevel = 6
                                    AdvanceStep()
                                    RefreshGuide()
                                End If
                            End If
                        End If
                    Case 6
                        If EditStep = 8 Then
                            AdvanceStep()
                            RefreshGuide()
                        Else
                            If ActionCount > 0 Then
                                If EditStep = 6 Then
                                    EditStep = 8
                                    AdvanceStep()
                                    RefreshGuide()
                                ElseIf EditStep = 7 Then
                                    EditStep = 8
                                    AdvanceStep()
                                    RefreshGuide()
                                End If
                            End If
                        End If
                    Case 7
                        If ToolState = 8 Then
                            AdvanceStep()
                            RefreshGuide()
                        End If
                End Select
            End If
        End If

        ' The pending-filter flag is cleared once the composite is committed.
        _filterPending = False

        ' A system exclamation sound marks the end of the composite.
        My.Computer.Audio.PlaySystemSound(System.Media.SystemSounds.Exclamation)

    End Sub


End Class
