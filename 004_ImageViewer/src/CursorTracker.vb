''' <summary>
''' Builds two complementary key-colored masks from a shape bitmap, uses them to split an image into
''' two layers drawn at separate opacities, and moves a tracked point along a heading that turns to
''' follow the cursor angle. ApplyEdgeEffect must run before ComposeOverlay: it fills _strokeMask
''' and _markMask, and ComposeOverlay returns its input unchanged while they are unset. KeyColor
''' links the two, since mask pixels set to it are cut out later by a color key.
''' UpdateCursorTracking reads and writes shared ViewerState fields and keeps heading, speed cap,
''' timing and Shift state between calls.
''' </summary>
Public Class CursorTracker
    Dim _strokeMask As Bitmap
    Public KeyColor As Color = Color.FromArgb(255, 1, 2, 3)
    Dim _markMask As Bitmap
    Dim _angle As Integer = 0
    Dim _dirX As Single
    Dim _dirY As Single

    Dim _debugText As String = ""

    Dim _lastX As Integer
    Dim _lastY As Integer

    Dim _speedLimit As Integer = 10

    ''' <summary>
    ''' Assumes 32 bits per pixel with no row padding, since buffers hold Width*Height*4 bytes or
    ''' Width*Height Int32 values. Overwrites pixel (0,0) of shape. When keyOutsideEllipse is True, pixels outside
    ''' the inset ellipse become the key in both masks.
    ''' </summary>
    Public Sub ApplyEdgeEffect(ByVal shape As Bitmap, ByVal keyOutsideEllipse As Boolean)
        ' Storing the key at (0,0) before cloning lets the loop read back its exact stored 32-bit
        ' value from the clone as rt.
        shape.SetPixel(0, 0, KeyColor)
        Dim rImg1pxBuf(), fvbn() As Byte
        Dim rImg1pxSize, fImg1pxSize As Integer
        Dim fImg1pxBuf(), fImg22pxBuf() As Integer
        Dim thr As Integer
        Dim cux, ellipseBlue As Integer
        Dim Wtx, gejo As Integer
        Dim shapeBlue, cpju, x, y As Integer
        Dim wco, hfjk As Long
        Dim vcfcvb As Integer

        Dim w, h As Integer
        Dim cg As Graphics
        w = shape.Width
        h = shape.Height
        Dim dstBmp1, dstBmp2 As Bitmap
        dstBmp1 = New Bitmap(shape.Width, shape.Height)
        dstBmp1 = CType(shape.Clone(), Bitmap)
        dstBmp2 = New Bitmap(shape.Width, shape.Height)
        dstBmp2 = CType(shape.Clone(), Bitmap)

        Dim dst1Size As Integer
        Dim fcI2 As Integer
        Dim ff1pxPtr, rImg1pxPtr, fImg1pxPtr, fcI As IntPtr

        '作業用Bitmapをロック
        Dim rcT As New Rectangle(0, 0, shape.Width, shape.Height)
        Dim asF As System.Drawing.Imaging.BitmapData = _
            shape.LockBits(rcT, _
                         System.Drawing.Imaging.ImageLockMode.ReadWrite, _
                         shape.PixelFormat)

        ff1pxPtr = asF.Scan0
        ' The byte view assumes the GDI+ 32-bit layout of blue, green, red, alpha per pixel, so
        ' offset*4 is blue and +3 is alpha.
        rImg1pxSize = shape.Width * shape.Height * 4
        ReDim rImg1pxBuf(rImg1pxSize - 1)

        System.Runtime.InteropServices.Marshal.Copy(ff1pxPtr, rImg1pxBuf, 0, rImg1pxSize)

        Dim avh, sfay As Integer
        Dim rcT1 As New Rectangle(0, 0, dstBmp1.Width, dstBmp1.Height)
        Dim asF1 As System.Drawing.Imaging.BitmapData = _
            dstBmp1.LockBits(rcT1, _
                         System.Drawing.Imaging.ImageLockMode.ReadWrite, _
                         dstBmp1.PixelFormat)

        rImg1pxPtr = asF1.Scan0
        dst1Size = dstBmp1.Width * dstBmp1.Height
        ReDim fImg1pxBuf(dst1Size - 1)
        ' The destination buffers hold one Int32 per pixel, so a whole ARGB value is written in
        ' one store.
        System.Runtime.InteropServices.Marshal.Copy(rImg1pxPtr, fImg1pxBuf, 0, dst1Size)

        Dim rcT2 As New Rectangle(0, 0, dstBmp2.Width, dstBmp2.Height)
        Dim asF2 As System.Drawing.Imaging.BitmapData = _
            dstBmp2.LockBits(rcT2, _
                         System.Drawing.Imaging.ImageLockMode.ReadWrite, _
                         dstBmp2.PixelFormat)

        fImg1pxPtr = asF2.Scan0
        fImg1pxSize = dstBmp2.Width * dstBmp2.Height
        ReDim fImg22pxBuf(fImg1pxSize - 1)
        System.Runtime.InteropServices.Marshal.Copy(fImg1pxPtr, fImg22pxBuf, 0, fImg1pxSize)

        'ピクセルを変換

        thr = 0
        thr = 0
        ' The threshold starts at 1 and, sample by sample, is raised by blues above it on a steep
        ' diagonal and lowered by opaque blues below it on a shallow line; reaching 0 resets it to
        ' 1 and stops the search.
        thr = 1
        For cux = 1 To w - 1

            Dim bend As Long
            Wtx = cux
            ' For w=100, h=50 and cux=50 the row is Int(24.5)=24 and the byte offset is
            ' (50+24*100)*4=9800.
            gejo = CInt(Int((h - 1) * cux / w))
            bend = (Wtx + gejo * w) * 4
            sfay = rImg1pxBuf(bend)
            avh = rImg1pxBuf(bend + 3)

            If sfay > thr Then
                thr = sfay
                If thr <= 0 Then
                    thr = 1
                    cux = 100000
                    Exit For
                End If
            End If

            Wtx = cux
            ' This samples the same column on a line with one tenth the slope: the row is
            ' Int(2.45)=2 and the offset is 1000 for the numbers above. Transparent pixels cannot
            ' lower the threshold.
            gejo = CInt(Int((h - 1) * cux / w / 10))
            bend = (Wtx + gejo * w) * 4
            sfay = rImg1pxBuf(bend)
            avh = rImg1pxBuf(bend + 3)
            If sfay < thr And avh > 0 Then
                thr = sfay
                If thr <= 0 Then
                    thr = 1
                    cux = 100000
                    Exit For
                End If
            End If

        Next cux


        '空の画像を作成
        Dim bg As Bitmap
        bg = New Bitmap(shape.Width, shape.Height)
        'ImageオブジェクトのGraphicsオブジェクトを作成する
        cg = Graphics.FromImage(bg)
        'Bitmapオブジェクトに描画する

        cg.InterpolationMode =
    System.Drawing.Drawing2D.InterpolationMode.NearestNeighbor

        cg.FillRectangle(Brushes.White, 0, 0, shape.Width, shape.Height)
        ' The reference is white outside and black inside an ellipse inset by one pixel, and its
        ' blue byte tells the two apart for each pixel.
        cg.FillEllipse(Brushes.Black, 1, 1, shape.Width - 2, shape.Height - 2)

        'Bitmapをロック
        Dim rc As New Rectangle(0, 0, bg.Width, bg.Height)
        Dim bmd As System.Drawing.Imaging.BitmapData = _
            bg.LockBits(rc, _
                         System.Drawing.Imaging.ImageLockMode.ReadWrite, _
                         bg.PixelFormat)

        fcI = bmd.Scan0
        fcI2 = bg.Width * bg.Height * 4
        ReDim fvbn(fcI2 - 1)

        System.Runtime.InteropServices.Marshal.Copy(fcI, fvbn, 0, fcI2)

        Dim rraB, uk As Color
        rraB = Color.FromArgb(0, 0, 0, 0)
        uk = Color.FromArgb(255, 255, 255, 255)
        uk = KeyColor
        Dim rt As Integer
        rt = &HFF000000 Or (&H10000 * uk.R) Or (&H100 * rraB.G) Or rraB.B
        vcfcvb = &H0
        ' rt becomes the key as stored in the clone's pixel (0,0), read before the loop overwrites
        ' index 0; vcfcvb is 0, which is fully transparent.
        rt = fImg1pxBuf(0)
        vcfcvb = &H0
        For x = 0 To w - 1

            For y = 0 To h - 1

                Dim kafa As Long
                kafa = (x + y * w) * 4
                shapeBlue = rImg1pxBuf(kafa)
                wco = x + y * w
                cpju = fImg1pxBuf(wco)
                hfjk = (x + y * w) * 4
                ellipseBlue = fvbn(hfjk)

                ' Blue above 4 marks the white area outside the ellipse, and that area then
                ' becomes the key in both masks.
                If keyOutsideEllipse = True AndAlso ellipseBlue > 4 Then

                    fImg1pxBuf(wco) = rt
                    fImg22pxBuf(wco) = rt

                Else

                    'マークある所はストローク指定
                    Select Case shapeBlue
                        ' Pixels whose blue is at least thr are keyed in the stroke mask and
                        ' transparent in the mark mask, and darker ones get the reverse, so each
                        ' pixel reaching this Select is keyed in exactly one mask.
                        Case Is >= thr
                            fImg1pxBuf(wco) = rt
                            fImg22pxBuf(wco) = vcfcvb
                        Case Else
                            fImg1pxBuf(wco) = vcfcvb
                            fImg22pxBuf(wco) = rt
                    End Select

                End If
            Next
        Next


        'Bitmapをアンロック
        System.Runtime.InteropServices.Marshal.Copy(rImg1pxBuf, 0, ff1pxPtr, rImg1pxSize)
        shape.UnlockBits(asF)
        System.Runtime.InteropServices.Marshal.Copy(fImg1pxBuf, 0, rImg1pxPtr, dst1Size)
        dstBmp1.UnlockBits(asF1)
        System.Runtime.InteropServices.Marshal.Copy(fImg22pxBuf, 0, fImg1pxPtr, fImg1pxSize)
        dstBmp2.UnlockBits(asF2)
        System.Runtime.InteropServices.Marshal.Copy(fvbn, 0, fcI, fcI2)
        bg.UnlockBits(bmd)

        Me._strokeMask = CType(dstBmp1.Clone(), Bitmap)
        Me._markMask = CType(dstBmp2.Clone(), Bitmap)

    End Sub

    '説明 描画
    Public Function ComposeOverlay(ByVal rImg As Bitmap, ByVal fromX As Single _
        , ByVal fromY As Single) As Bitmap

        Dim re As Bitmap
        Dim scaleX2, scaleY As Single

        Dim strokImg As New Bitmap(rImg.Width, rImg.Height)
        Dim marimg As New Bitmap(rImg.Width, rImg.Height)
        Dim g As Graphics
        Dim aac1 As Integer
        Dim st As Integer
        Dim tx As Integer

        Dim ImageAttr As Imaging.ImageAttributes
        Dim ra As Rectangle
        Dim cm As System.Drawing.Imaging.ColorMatrix
        Try
            ' Reading Width throws while a mask is still Nothing; the catch then returns the
            ' caller's own rImg rather than a new bitmap.
            If rImg.Width >= 2 Then
                aac1 = 0
            End If
            If _strokeMask.Width >= 2 Then
                st = 0
            End If
            If _markMask.Width >= 2 Then
                tx = 0
            End If
        Catch ex As Exception
            strokImg.Dispose() : marimg.Dispose()
            re = rImg
            Return re
        End Try
        scaleY = fromY / 256.0F
        scaleX2 = fromX / 256.0F

        ' Only fromY sets an opacity: normally the mark layer gets its alpha scaled by fromY/256
        ' and the stroke layer keeps full alpha, and IsActionUndoable swaps them; fromY=128 gives
        ' 0.5.
        scaleX2 = 1.0F
        If ViewerState.IsActionUndoable = True Then
            scaleX2 = fromY / 256.0F
            scaleY = 1.0F
        End If

        Dim bg As Bitmap
        bg = New Bitmap(rImg.Width, rImg.Height)
        'ImageオブジェクトのGraphicsオブジェクトを作成する
        g = Graphics.FromImage(bg)
        'Bitmapオブジェクトに描画する

        g.InterpolationMode =
          System.Drawing.Drawing2D.InterpolationMode.NearestNeighbor

        g.DrawImage(rImg, 0, 0, rImg.Width, rImg.Height)
        ' Mask pixels are either the key or transparent, so drawing a mask over rImg replaces only
        ' the keyed pixels; nearest-neighbor stretching keeps those exactly equal to the key.
        g.DrawImage(_strokeMask, 0, 0, rImg.Width, rImg.Height)

        ImageAttr = New Imaging.ImageAttributes
        ra = New Rectangle(0, 0, rImg.Width, rImg.Height)
        ' Every pixel equal to KeyColor becomes transparent, including any that rImg itself
        ' contains.
        ImageAttr.SetColorKey(KeyColor, KeyColor)
        cm = New System.Drawing.Imaging.ColorMatrix()

        g.Dispose()
        g = Graphics.FromImage(strokImg)
        ' strokImg is rImg with the stroke mask's keyed areas cut out; marimg below is the same
        ' for the mark mask.
        g.DrawImage(bg, ra, 0, 0, bg.Width, bg.Height, GraphicsUnit.Pixel, ImageAttr)


        Dim bg2 As Bitmap
        bg2 = New Bitmap(rImg.Width, rImg.Height)
        'ImageオブジェクトのGraphicsオブジェクトを作成する
        g.Dispose()
        g = Graphics.FromImage(bg2)
        'Bitmapオブジェクトに描画する

        g.InterpolationMode =
          System.Drawing.Drawing2D.InterpolationMode.NearestNeighbor

        g.DrawImage(rImg, 0, 0, rImg.Width, rImg.Height)
        g.DrawImage(_markMask, 0, 0, rImg.Width, rImg.Height)

        Dim ImageAttr2 As Imaging.ImageAttributes
        Dim ra2 As Rectangle
        Dim cm2 As System.Drawing.Imaging.ColorMatrix
        ImageAttr2 = New Imaging.ImageAttributes
        ra2 = New Rectangle(0, 0, rImg.Width, rImg.Height)
        ImageAttr2.SetColorKey(KeyColor, KeyColor)
        cm2 = New System.Drawing.Imaging.ColorMatrix()

        g.Dispose()
        g = Graphics.FromImage(marimg)
        g.DrawImage(bg2, ra2, 0, 0, bg2.Width, bg2.Height, GraphicsUnit.Pixel, ImageAttr2)


        'ストロークと把握のマスク

        Dim bg3 As Bitmap
        bg3 = New Bitmap(rImg.Width, rImg.Height)
        'ImageオブジェクトのGraphicsオブジェクトを作成する
        g.Dispose()
        g = Graphics.FromImage(bg3)
        'Bitmapオブジェクトに描画する

        Dim ImageAttr3 As Imaging.ImageAttributes
        Dim ra3 As Rectangle
        Dim cm3 As System.Drawing.Imaging.ColorMatrix
        ImageAttr3 = New Imaging.ImageAttributes
        ra3 = New Rectangle(0, 0, rImg.Width, rImg.Height)
        cm3 = New System.Drawing.Imaging.ColorMatrix()


        ImageAttr3.ClearColorKey()

        ' Matrix33 of an otherwise identity ColorMatrix scales alpha, so each cut-out layer is
        ' drawn into bg3 at its own opacity.
        cm3.Matrix33 = scaleX2
        ImageAttr3.SetColorMatrix(cm3)
        g.DrawImage(strokImg, ra3, 0, 0, rImg.Width, rImg.Height, GraphicsUnit.Pixel, ImageAttr3)

        cm3.Matrix33 = scaleY
        ImageAttr3.SetColorMatrix(cm3)
        g.DrawImage(marimg, ra3, 0, 0, rImg.Width, rImg.Height, GraphicsUnit.Pixel, ImageAttr3)

        ' Only bg3 is kept, and the caller owns the returned bitmap.
        g.Dispose() : bg.Dispose() : bg2.Dispose() : strokImg.Dispose() : marimg.Dispose()
        ImageAttr.Dispose() : ImageAttr2.Dispose() : ImageAttr3.Dispose()
        Return bg3

    End Function

    Public CursorX As Single
    Public CursorY As Single

    Public Sub UpdateCursorTracking()

        Dim re As Point
        Dim mouseX, mouseY, hh As Integer
        Dim wby As Single
        Dim Px, Py As Single
        Dim gh2 As Integer

        '座標
        'Form1のマウス座標
        re = Cursor.Position
        ' The offsets use the window's Left and Top, so the position is relative to the outer
        ' window, not its client area.
        mouseX = re.X - ViewerState.ViewerWindowInstance.Left
        re = Cursor.Position
        mouseY = re.Y - ViewerState.ViewerWindowInstance.Top
        Me.CursorX = mouseX
        Me.CursorY = mouseY

        ' The point is ZoomX/ZoomY shifted by half of PanX/PanY, and the shift is undone when the
        ' point is written back; _lastX/_lastY keep a rounded copy for the movement check.
        Px = ViewerState.ZoomX + ViewerState.PanX / 2
        Py = ViewerState.ZoomY + ViewerState.PanY / 2
        Me._lastX = CInt(Px)
        Me._lastY = CInt(Py)

        ' Exactly (0,0) selects HistoryHead 2, and ±2-pixel windows around (SelectedIndex,0),
        ' (0,PreviousIndex) and (SelectedIndex,PreviousIndex) select 0, 3 and 1. The first
        ' matching branch wins.
        If mouseX = 0 And mouseY = 0 Then
            ViewerState.IsBorderDashed = False
            ViewerState.IsHistoryFull = True
            ViewerState.HistoryHead = 2
            ViewerState.CanvasInstance.RefreshLayout()
            ViewerState.ViewerWindowInstance._isHotZone = False
        ElseIf ViewerState.SelectedIndex - 2 <= mouseX And mouseX <= ViewerState.SelectedIndex + 2 And -2 <= mouseY And mouseY <= 2 Then
            ViewerState.IsBorderDashed = False
            ViewerState.IsHistoryFull = True
            ViewerState.HistoryHead = 0
            ViewerState.CanvasInstance.RefreshLayout()
            ViewerState.ViewerWindowInstance._isHotZone = False
        ElseIf -2 <= mouseX And mouseX <= 2 And ViewerState.PreviousIndex - 2 <= mouseY And mouseY <= ViewerState.PreviousIndex + 2 Then
            ViewerState.IsBorderDashed = False
            ViewerState.IsHistoryFull = True
            ViewerState.HistoryHead = 3
            ViewerState.CanvasInstance.RefreshLayout()
            ViewerState.ViewerWindowInstance._isHotZone = False
        ElseIf ViewerState.SelectedIndex - 2 <= mouseX And mouseX <= ViewerState.SelectedIndex + 2 And ViewerState.PreviousIndex - 2 <= mouseY And mouseY <= ViewerState.PreviousIndex + 2 Then
            ViewerState.IsBorderDashed = False
            ViewerState.IsHistoryFull = True
            ViewerState.HistoryHead = 1
            ViewerState.CanvasInstance.RefreshLayout()
            ViewerState.ViewerWindowInstance._isHotZone = False

        End If

        hh = CInt(ViewerState.ViewerWindowInstance.ComputeAngle(mouseX, mouseY, Px, Py))
        ' This is the shortest signed turn from the heading to the cursor angle, within -180..180;
        ' hh=10 and _angle=350 give -340+360=20.
        gh2 = hh - Me._angle
        If gh2 > 180 Then gh2 = gh2 - 360
        If gh2 < -180 Then gh2 = gh2 + 360
        Try


            ' Turning forward across 180 raises the speed cap by one, up to 30, and turning back
            ' across it lowers the cap by one, down to 3.
            If (hh > 180 And Me._angle < 180 And gh2 > 0) Then
                Me._speedLimit += 1
                If Me._speedLimit >= 30 Then
                    Me._speedLimit = 30
                End If
            End If
            If (hh < 180 And Me._angle > 180 And gh2 < 0) Then
                Me._speedLimit -= 1
                If Me._speedLimit <= 3 Then
                    Me._speedLimit = 3
                End If
            End If
        Catch ex As Exception

        End Try


        Dim curtim As DateTime = Now()
        Dim ltim As Double
        Dim currenttime As Double
        ' The count is in seconds from the start of the month; lastTime starts one second ahead,
        ' so the negative interval on the first call is clamped to 0.001 s, as is the interval at
        ' a month rollover.
        currenttime = CDbl((((curtim.Day * 24 + curtim.Hour) * 60 + curtim.Minute) * 60 + _
                     curtim.Second) + curtim.Millisecond / 1000)
        Static lastTime As Double = currenttime + 1.0
        ltim = currenttime - lastTime
        If ltim <= 0.001 Then
            ltim = 0.001
        End If
        lastTime = currenttime

        ' The heading takes the whole turn on each call and is wrapped into 0..360.
        Me._angle = Me._angle + gh2
        If Me._angle > 360 Then
            Me._angle = Me._angle - 360
        End If
        If Me._angle < 0 Then
            Me._angle = Me._angle + 360
        End If

        ' The step is a fifth of the distance from the point to the cursor, capped at _speedLimit:
        ' a 100-pixel distance gives 20, which the initial cap cuts to 10.
        wby = CSng(Math.Sqrt((mouseX - Px) ^ 2 + (mouseY - Py) ^ 2) / 5)
        If wby > (Me._speedLimit) Then
            wby = (Me._speedLimit)
        End If
        Me._debugText = "LL= " & CStr(Int(wby * 10) / 10) & "    pxx =" & CStr(Int(Px * 10) / 10) & "    tsa = " & CStr(Int(ltim * 100) / 100)


        Dim radian As String
        radian = CStr(Math.PI / 180)
        ' The point moves wby*ltim*20 pixels against the heading's (cos, sin); with heading 0,
        ' wby=10 and ltim=0.05 s, Px drops by 10.
        Px = CSng(Px - Math.Cos(radian * (Me._angle)) * wby * ltim * 20)
        Py = CSng(Py - Math.Sin(radian * (Me._angle)) * wby * ltim * 20)

        ' The check compares against the rounded start, so a fractional start alone can exceed
        ' 0.01; an exit skips everything below, including the Shift toggle and the refresh.
        If Math.Abs(Px - Me._lastX) + Math.Abs(Py - Me._lastY) < 0.01 Then
            Exit Sub
        End If
        Me._dirX = CSng(-Math.Cos(radian * (Me._angle)) * 20)
        Me._dirY = CSng(-Math.Sin(radian * (Me._angle)) * 20)


        ViewerState.ZoomX = Px - ViewerState.PanX / 2
        ViewerState.ZoomY = Py - ViewerState.PanY / 2


        ' The Static locals here keep their values per instance across calls.
        Static autoRotate As Boolean = False

        Static shiftStart As DateTime = Now

        Static shiftHeld As Boolean = False
        ' Holding Shift for one whole second by DateDiff toggles autoRotate and restarts the
        ' timer, so a continued hold toggles about once a second; the hold is only timed while
        ' calls keep coming.
        If App.Settings.Core.SystemInfo.Keyboard.ShiftKeyDown = True Then
            If shiftHeld = False Then
                shiftStart = Now
                shiftHeld = True

            Else

                Dim tu As Long = DateDiff(DateInterval.Second, shiftStart, Now)
                If tu >= 1 Then
                    autoRotate = Not autoRotate
                    shiftHeld = False
                End If
            End If
        Else
            shiftHeld = False
        End If


        If autoRotate = True Then
            Dim sigx As Integer
            sigx = System.Math.Sign(gh2)
            ' AngleDelta moves by 1, 5 or 10 in the direction of the turn for turns of up to 2, 10
            ' or 30 degrees; larger turns add nothing.
            If Math.Abs(gh2) <= 2 Then
                MainForm2.AngleDelta += 1 * sigx
            ElseIf Math.Abs(gh2) <= 10 Then
                MainForm2.AngleDelta += 5 * sigx
            ElseIf Math.Abs(gh2) <= 30 Then
                MainForm2.AngleDelta += 10 * sigx
            End If
            ViewerState.ViewerWindowInstance.ComputeGeometry()

        End If

        If ViewerState.IsCursorCustom = False Then
            ViewerState.SecondViewerInstance.RefreshView()
        End If

    End Sub

End Class
