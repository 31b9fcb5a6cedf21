' Crops the shown image and makes its edges transparent, driven by options stored on ViewerState,
' and checks a command-line option's target name. ParseTrimOption reads a rectangle option (edge
' percentages) or a circle option (centre and size percentages) into ViewerState. ApplyCrop later
' reads those values to cut ImageHover and rescale the layout to the same display ratio.
' ApplyVignetteAlpha, ApplyEdgeMask and ApplyEdgeFade edit the alpha bytes of a bitmap in place,
' start from a copy of ImagePressed unless IsApplyingEffect is set, and record which effect ran in
' SelectedStarIndex. WaitThenClose and ValidateArgument end the program.
Option Strict Off
Option Explicit On

Imports System.Drawing.Imaging

Partial Public Class ViewerForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Checks the character just after offset in optionText (Mid is 1-based, so offset + 1 reads
    ''' zero-based index offset). Only when it is 専 does targetName matter. An empty name or one of
    ''' the listed spellings passes; any other name shows a warning with the option text and the
    ''' executable's file name, then ends the program.
    ''' </summary>
    Private Sub ValidateArgument(ByVal optionText As String, ByVal targetName As String, ByVal offset As Integer)
        Dim marker As String
        marker = Mid(optionText, offset + 1, 1)
        If marker = "専" Then
            ' Accepted names fall into the empty branch and leave the method with no change.
            If targetName = "" OrElse targetName = "専用半透明VIEWER" OrElse targetName = "専用半VIEWER" OrElse targetName = "専用半Ｖ" OrElse targetName = "専用半V" OrElse targetName = "専半Ｖ" OrElse targetName = "専半V" OrElse targetName = "専V" OrElse targetName = "専Ｖ" Then
            Else
                Dim exeName As String
                exeName = System.IO.Path.GetFileName(Application.ExecutablePath)
                RefreshTimer.Interval = 5000
                RefreshTimer.Enabled = True
                ViewerState.ShowWarning(optionText & vbCrLf & "このコマンドラインオプションは" & vbCrLf & "「" & exeName & "」専用でないのが明白なので使用できません")
                ' End stops the whole process at once, so no code after this call runs.
                Me.Close()
                End
            End If
        End If
    End Sub

    Private Sub WaitThenClose()
        ' This first EndLoading call happens before any time has passed, so it counts as the first
        ' of the calls the loop comment describes.
        ViewerState.ViewerWindowInstance.EndLoading()

        Dim lastTime As Date
        lastTime = Now
        Dim count As Integer
        Dim limit As Integer
        Dim current As Date
        count = 2
        limit = ViewerState.PasteRowOffset
        ' EndLoading is called once before the loop, then once each time the clock's second
        ' changes, polling every 100 ms, until count passes PasteRowOffset. With PasteRowOffset 5
        ' that makes five calls over about four seconds; below 2, only the first call runs.
        Do Until count > limit
            current = Now
            If lastTime.Second = current.Second Then
                System.Threading.Thread.Sleep(100)
            Else
                lastTime = current
                ViewerState.ViewerWindowInstance.EndLoading()
                count = count + 1
            End If
        Loop
        ' Closing the form alone is not relied on to end the program; ShutdownApp runs right after
        ' it.
        Me.Close()
        ShutdownApp()
    End Sub

    '上下左右透過処理１
    Private Sub ParseTrimOption(ByVal optionText As String)
        ' _isDragging is set to True below and never cleared in this method, so any later call
        ' returns here at once.
        If _isDragging Then Exit Sub
        If ViewerState.ImageHover.Width <= 1 Then Exit Sub
        _isDragging = True
        ViewerState.ViewerWindowInstance.jat.Enabled = False
        ViewerState.ViewerWindowInstance.jau.Enabled = False
        ViewerState.ViewerWindowInstance.jaw.Enabled = False

        Dim head As String
        head = Mid(optionText, 1, 1)
        ViewerState.IsLayerMuted = False
        ViewerState.IsLayerGrouped = False

        Dim side, position, scan, number, index, upperSwap, sideSwap, axis As Integer
        Dim edges() As Integer
        Dim digit As String
        ' The first character picks the mode: 上, U or u parses rectangle edges, 幅 parses circle
        ' values, and anything else leaves both mode flags False.
        If head = "上" Or head = "U" Or head = "u" Then
            ViewerState.IsLayerMuted = True
            ViewerState.IsCursorWrapped = False
            ViewerState.IsAutoSave = False
            side = 0
            ' Slots 1 to 4 hold top, bottom, left and right percentages; slot 0 is unused, and a
            ' side missing from the text stays 0.
            ReDim edges(4)
            If optionText = "" Then Exit Sub
            ' The trailing space makes sure every digit run ends on a non-digit, so the branch
            ' that moves position always runs.
            optionText = optionText & " "
            ' Each side letter is followed by its digits; "U10D90L5R95" gives top 10, bottom 90,
            ' left 5, right 95. A letter with no digits gives 0, and a repeated letter keeps its
            ' last value.
            For position = 1 To Len(optionText)
                head = Mid(optionText, position, 1)
                side = 0
                Select Case head
                    Case "上", "U", "u" : side = 1
                    Case "下", "D", "d" : side = 2
                    Case "左", "L", "l" : side = 3
                    Case "右", "R", "r" : side = 4
                End Select
                If side > 0 Then
                    number = 0
                    digit = ""
                    For scan = position + 1 To Len(optionText)
                        digit = Mid(optionText, scan, 1)
                        ' Digits are compared as one-character strings, so only the characters 0
                        ' to 9 pass.
                        If "0" <= digit And digit <= "9" Then
                            number = number * 10 + Val(digit)
                        ElseIf "０" <= digit And digit <= "９" Then
                            ' Full-width digits are narrowed first so Val can read them; "Ｕ２０"
                            ' gives the same 20 as "U20".
                            digit = StrConv(digit, VbStrConv.Narrow)
                            number = number * 10 + Val(digit)
                        Else
                            ' Setting position to scan - 1 makes the outer loop's Next resume on
                            ' the character that ended the number, which may be the next side
                            ' letter; scan = 10000 ends the inner loop.
                            position = scan - 1
                            scan = 10000
                        End If
                    Next
                    edges(side) = number
                End If
            Next
            ' Values above 100 become 100, so each edge is a percentage from 0 to 100.
            For index = 1 To 4
                If edges(index) < 0 Then
                    edges(index) = 0
                ElseIf edges(index) > 100 Then
                    edges(index) = 100
                End If
            Next
            ' Swapping makes top no greater than bottom and left no greater than right, so
            ' "U80D20" crops the same band as "U20D80".
            If edges(1) > edges(2) Then
                upperSwap = edges(1)
                edges(1) = edges(2)
                edges(2) = upperSwap
            End If
            If edges(3) > edges(4) Then
                sideSwap = edges(3)
                edges(3) = edges(4)
                edges(4) = sideSwap
            End If
            ' Equal edges would give an empty crop, so they are widened to span at least 1
            ' percent: 0 and 0 become 0 and 1, 100 and 100 become 99 and 100, and 40 and 40 become
            ' 39 and 41.
            If edges(1) = edges(2) Then
                If edges(1) = 0 Then
                    edges(2) = 1
                ElseIf edges(2) = 100 Then
                    edges(1) = 99
                Else
                    edges(1) = edges(1) - 1
                    edges(2) = edges(2) + 1
                End If
            End If
            If edges(3) = edges(4) Then
                If edges(3) = 0 Then
                    edges(4) = 1
                ElseIf edges(4) = 100 Then
                    edges(3) = 99
                Else
                    edges(3) = edges(3) - 1
                    edges(4) = edges(4) + 1
                End If
            End If
            ' ApplyCrop reads these four fields back as the top, bottom, left and right crop
            ' percentages.
            ViewerState.LayerOffset = edges(1)
            ViewerState.LayerOpacity = edges(2)
            ViewerState.LayerShift = edges(3)
            ViewerState.LayerMaxOpacity = edges(4)
        ElseIf head = "幅" Then
            ViewerState.IsLayerGrouped = True
            If optionText = "" Then Exit Sub
            optionText = optionText & " "
            ReDim edges(3)
            For position = 1 To Len(optionText)
                head = Mid(optionText, position, 1)
                axis = 0
                Select Case head
                    ' 幅 is also the size letter, so a leading "幅50" already sets the size to 50.
                    Case "Ｘ", "ｘ", "X", "x", "横" : axis = 1
                    Case "Ｙ", "ｙ", "Y", "y", "縦" : axis = 2
                    Case "Ｓ", "ｓ", "S", "s", "幅" : axis = 3
                End Select
                If axis > 0 Then
                    number = 0
                    digit = ""
                    For scan = position + 1 To Len(optionText)
                        digit = Mid(optionText, scan, 1)
                        ' Only ASCII digits are read in this mode; a full-width digit ends the
                        ' number.
                        If "0" <= digit And digit <= "9" Then
                            number = number * 10 + Val(digit)
                        Else
                            position = scan - 1
                            scan = 10000
                        End If
                    Next
                    edges(axis) = number
                End If
            Next
            ' Each value is kept between 1 and 99, so an axis missing from the text becomes 1
            ' instead of 0.
            For index = 1 To 3
                If edges(index) <= 0 Then
                    edges(index) = 1
                ElseIf edges(index) >= 100 Then
                    edges(index) = 99
                End If
            Next
            ' ApplyCrop's circle branch reads these as centre X, centre Y and diameter
            ' percentages.
            ViewerState.GridColumns = edges(1)
            ViewerState.GridRows = edges(2)
            ViewerState.GridCellSize = edges(3)
        End If

    End Sub
    '上下左右透過処理１

    '上下左右透過処理２
    Friend Sub ApplyCrop()
        ' An image of width 1 or less is left alone. IsLoadingFolders is set below and not cleared
        ' here, so a second call does nothing.
        If ViewerState.ImageHover.Width <= 1 Then Exit Sub
        If IsLoadingFolders Then Exit Sub
        IsLoadingFolders = True

        '縮率
        Dim ratio As Single
        Dim cropTop, cropBottom, cropLeft, cropRight As Integer
        '横縮み比率
        ratio = ViewerState.LayoutColumns / ViewerState.ImageHover.Width

        Dim cropped As Bitmap
        Dim imageWidth, imageHeight, difference, spanX, spanY, circleTop, circleBottom, circleLeft, circleRight As Integer
        Dim circleCrop As Bitmap
        Dim fullWidth, fullHeight As Integer
        Dim centerX, centerY, radius As Single
        Dim area As Rectangle
        Dim source As Bitmap
        Dim circleSource As Bitmap
        If ViewerState.IsLayerMuted Then
            imageWidth = ViewerState.ImageHover.Width
            imageHeight = ViewerState.ImageHover.Height
            ' Percentages become pixel rows and columns. CInt rounds halves to even, so 12.5
            ' becomes 12.
            cropTop = CInt(imageHeight * ViewerState.LayerOffset / 100)
            cropBottom = CInt(imageHeight * ViewerState.LayerOpacity / 100)
            cropLeft = CInt(imageWidth * ViewerState.LayerShift / 100)
            cropRight = CInt(imageWidth * ViewerState.LayerMaxOpacity / 100)
            ' Rounding can make the two edges equal on a small image. With a height of 10, 49 and
            ' 51 percent both round to 5. The edge on the far side from the nearer border then
            ' moves by one pixel, so bottom becomes 6.
            If cropTop = cropBottom Then
                If ViewerState.LayerOffset <= 50 Then
                    cropBottom = cropBottom + 1
                Else
                    cropTop = cropTop - 1
                End If
            End If
            If cropLeft = cropRight Then
                If ViewerState.LayerShift <= 50 Then
                    cropRight = cropRight + 1
                Else
                    cropLeft = cropLeft - 1
                End If
            End If
            ' Trims the longer span by half the difference on each side to make the crop about
            ' square. With spanX 300 and spanY 200, left gains 50 and right loses 50.
            If ViewerState.IsLayerVisible Then
                spanX = cropRight - cropLeft
                spanY = cropBottom - cropTop
                difference = CInt(Math.Abs(spanX - spanY) / 2)
                If spanX <= spanY Then
                    cropTop = cropTop + difference
                    cropBottom = cropBottom - difference
                Else
                    cropLeft = cropLeft + difference
                    cropRight = cropRight - difference
                End If
            End If
            source = ViewerState.ImageHover
            area = New Rectangle(cropLeft, cropTop, cropRight - cropLeft, cropBottom - cropTop)
            ' Bitmap.Clone throws if the rectangle leaves the image; the 0 to 100 clamps in
            ' ParseTrimOption keep these edges inside it.
            cropped = source.Clone(area, PixelFormat.Format32bppArgb)
            ' ImageHover gets its own copy, so the intermediate crop can be disposed at once.
            ViewerState.ImageHover = CType(cropped.Clone, Bitmap)
            cropped.Dispose()
        ElseIf ViewerState.IsLayerGrouped Then
            fullWidth = ViewerState.ImageHover.Width
            fullHeight = ViewerState.ImageHover.Height
            ' The diameter is GridCellSize percent of the longer side, but no more than the shorter
            ' side, so a 1000x600 image with size 50 gets radius 250. The centre is then shifted
            ' off the left or top edge, then off the right or bottom edge, and the second shift wins.
            radius = ViewerState.GridCellSize / 2
            centerX = fullWidth * ViewerState.GridColumns / 100
            centerY = fullHeight * ViewerState.GridRows / 100
            If fullWidth <= fullHeight Then
                radius = fullHeight * radius / 100
            Else
                radius = fullWidth * radius / 100
            End If
            If radius * 2 > Math.Min(fullWidth, fullHeight) Then radius = Math.Min(fullWidth, fullHeight) / 2
            If centerX - radius < 0 Then
                centerX = radius
            End If
            If centerX + radius > fullWidth Then
                centerX = fullWidth - radius
            End If
            If centerY - radius < 0 Then
                centerY = radius
            End If
            If centerY + radius > fullHeight Then
                centerY = fullHeight - radius
            End If
            ' Int floors each value, so the square below never reaches past the right or bottom
            ' edge.
            centerX = Int(centerX)
            centerY = Int(centerY)
            radius = Int(radius)
            circleTop = CInt(centerY - radius)
            circleBottom = CInt(centerY + radius)
            circleLeft = CInt(centerX - radius)
            circleRight = CInt(centerX + radius)
            ' Same one-pixel widening as in the rectangle branch, with GridRows and GridColumns
            ' deciding which edge moves.
            If circleTop = circleBottom Then
                If ViewerState.GridRows <= 50 Then
                    circleBottom = circleBottom + 1
                Else
                    circleTop = circleTop - 1
                End If
            End If
            If circleLeft = circleRight Then
                If ViewerState.GridColumns <= 50 Then
                    circleRight = circleRight + 1
                Else
                    circleLeft = circleLeft - 1
                End If
            End If
            circleSource = ViewerState.ImageHover
            ' Only the circle's bounding square is cut out here; no pixel is made transparent in
            ' this step.
            area = New Rectangle(circleLeft, circleTop, circleRight - circleLeft, circleBottom - circleTop)
            circleCrop = circleSource.Clone(area, PixelFormat.Format32bppArgb)
            ViewerState.ImageHover = CType(circleCrop.Clone, Bitmap)
            circleCrop.Dispose()
        End If

        ' The sprite engine's screen size follows the new image size only when PasteDepth is zero
        ' or more.
        If ViewerState.PasteDepth >= 0 Then
            SpriteData.Engine._screenWidth = ViewerState.ImageHover.Width
            SpriteData.Engine._screenHeight = ViewerState.ImageHover.Height
        End If

        ' Keeps the display scale the same as before the crop. A 2000-pixel-wide image shown at
        ' 1000 has a ratio of 0.5, so an 800-pixel crop is laid out at 400.
        ViewerState.LayoutColumns = CInt(ViewerState.ImageHover.Width * ratio)
        ViewerState.LayoutRows = CInt(ViewerState.ImageHover.Height * ratio)

        ViewerState.PanX = ViewerState.ImageHover.Width
        ViewerState.PanY = ViewerState.ImageHover.Height

    End Sub
    '上下左右透過処理２

#Region "円形"

    '半径ピタゴラスの定理A+B=C
    Private Sub ClearOutsideEllipse()
        Dim centerX As Integer
        Dim centerY As Integer
        ' The rounded half sizes are both the centre and the semi-axes of the ellipse that fills
        ' the image.
        centerX = CInt(ViewerState.ImageHover.Width / 2)
        centerY = CInt(ViewerState.ImageHover.Height / 2)

        Dim transparent As Color
        transparent = Color.FromArgb(0, 0, 0, 0)

        Dim x As Integer
        Dim y As Integer
        Dim distance As Single
        For x = 0 To ViewerState.ImageHover.Width - 1
            For y = 0 To ViewerState.ImageHover.Height - 1

                ' The ellipse equation is normalised by the half sizes, so the result is 1 on the
                ' inscribed ellipse, less than 1 inside it and more than 1 outside it.
                distance = Math.Sqrt((x - centerX) ^ 2 / centerX / centerX + _
                                     (y - centerY) ^ 2 / centerY / centerY)
                If distance > 1 Then

                    ' Pixels outside the ellipse get zero alpha; the pixels inside keep their
                    ' colour.
                    ViewerState.ImageHover.SetPixel(x, y, transparent)

                End If

            Next y
        Next x

    End Sub
    '半径ピタゴラスの定理A+B=C

    '半径ピタゴラスの定理ぼかし
    Private Sub FadeOutsideEllipse()
        Dim centerX As Integer
        Dim centerY As Integer
        centerX = CInt(ViewerState.ImageHover.Width / 2)
        centerY = CInt(ViewerState.ImageHover.Height / 2)

        Dim transparent As Color
        transparent = Color.FromArgb(0, 0, 0, 0)

        Dim x As Integer
        Dim y As Integer
        Dim distance As Single
        Dim pixel As Color
        Dim alpha As Integer
        For x = 0 To ViewerState.ImageHover.Width - 1
            For y = 0 To ViewerState.ImageHover.Height - 1

                distance = Math.Sqrt((x - centerX) ^ 2 / centerX / centerX + _
                                     (y - centerY) ^ 2 / centerY / centerY)
                If distance > 1 Then

                    ViewerState.ImageHover.SetPixel(x, y, transparent)

                Else
                    pixel = ViewerState.ImageHover.GetPixel(x, y)
                    ' Alpha falls off in a straight line from the centre to the ellipse edge: at
                    ' distance 0.5, an alpha of 200 becomes 100.
                    alpha = CInt((1 - distance) * pixel.A)
                    pixel = Color.FromArgb(alpha, pixel.R, pixel.G, pixel.B)

                    ViewerState.ImageHover.SetPixel(x, y, pixel)
                End If
            Next y
        Next x
    End Sub
    '半径ピタゴラスの定理ぼかし

#End Region

    Public Sub ApplyVignetteAlpha(ByRef image As Bitmap)
        Try
            ' image is ByRef, so outside effect mode the caller's variable is replaced with a
            ' fresh copy of ImagePressed and the argument passed in is ignored.
            If Not IsApplyingEffect Then image = CType(ViewerState.ImagePressed.Clone, Bitmap)
            Dim bounds As Rectangle
            bounds = New Rectangle(0, 0, image.Width, image.Height)

            Dim data As BitmapData
            data = image.LockBits(bounds, ImageLockMode.ReadWrite, image.PixelFormat)
            Dim scan0 As System.IntPtr
            scan0 = data.Scan0

            Dim byteCount As Integer
            ' The buffer size and the offsets below assume 4 bytes per pixel and rows with no
            ' padding, as in a 32bpp image whose stride equals width times 4.
            byteCount = image.Width * image.Height * 4
            Dim pixels() As Byte
            ReDim pixels(byteCount - 1)
            System.Runtime.InteropServices.Marshal.Copy(scan0, pixels, 0, byteCount)

            Dim halfWidth, halfHeight As Single
            halfWidth = image.Width / 2
            halfHeight = image.Height / 2

            Dim x, y As Integer
            For x = 0 To image.Width - 1
                For y = 0 To image.Height - 1

                    Dim distance As Single
                    ' The same normalised ellipse distance as above, using unrounded half sizes,
                    ' so odd dimensions centre exactly.
                    distance = Math.Sqrt(((halfWidth - x) / halfWidth) ^ 2 + ((halfHeight - y) / halfHeight) ^ 2)
                    Dim offset As Integer
                    ' Byte 3 of each 4-byte group is alpha, because 32bpp ARGB pixels are laid out
                    ' as blue, green, red, alpha.
                    offset = x * 4 + (y * 4 * image.Width)
                    If distance > 1 Then
                        ' Outside the ellipse, alpha is set to 1, not 0, so the pixels are almost
                        ' but not fully transparent.
                        pixels(offset + 3) = 1
                    Else

                        Dim alpha As Short
                        ' Inside the ellipse, alpha shrinks toward the edge: at distance 0.25, an
                        ' alpha of 255 becomes 191.
                        alpha = CShort(pixels(offset + 3) * (1 - distance))

                        pixels(offset + 3) = CByte(alpha)
                    End If

                Next y
            Next x
            System.Runtime.InteropServices.Marshal.Copy(pixels, 0, scan0, byteCount)
            image.UnlockBits(data)
            If Not IsApplyingEffect Then
                ' The overlay is drawn only on a freshly copied image when IsCursorTrapped is set;
                ' in effect mode the caller's bitmap gets no overlay.
                If ViewerState.IsCursorTrapped Then DrawOverlay(image)
            End If
        Catch ex As Exception
            ' Any failure in the pixel work (the message blames too little free memory) enables
            ' the timer, drops TopMost so the message box can be seen, shows the message and shuts
            ' the app down.
            RefreshTimer.Enabled = True
            ViewerState.ViewerWindowInstance.TopMost = False
            ViewerState.NotYetText = "画像が大きすぎてこの未使用RAM容量では実行できません" & vbCrLf & "強制終了します"
            ViewerState.ShowMessageBox(ViewerState.NotYetText)
            ShutdownApp()
        End Try
        ' SelectedStarIndex records the last effect applied: 1 for this vignette, 2 for the edge
        ' fade and 3 for the elliptical mask.
        ViewerState.IsHelpFileFound = True
        ViewerState.SelectedStarIndex = 1
    End Sub

    '加工境界透過追加
    Private Sub DrawOverlay(ByRef image As Bitmap)
        Dim canvas As Graphics
        canvas = Graphics.FromImage(image)

        Dim matrix As ColorMatrix
        Dim attributes As ImageAttributes

        matrix = New ColorMatrix
        attributes = New ImageAttributes

        ' The identity matrix with Matrix33 set to PasteAlpha / 255 scales only the overlay's
        ' alpha: 128 draws it at about half opacity, and 255 leaves it unchanged.
        matrix.Matrix33 = ViewerState.PasteAlpha / 255
        attributes.SetColorMatrix(matrix)

        Dim area As Rectangle
        With image
            area = New Rectangle(0, 0, .Width, .Height)
            ' The source rectangle is the same size as the target, so the overlay's top-left area
            ' is copied pixel for pixel without scaling.
            canvas.DrawImage(_overlayImage, area, 0, 0, .Width, .Height, GraphicsUnit.Pixel, attributes)
        End With
        attributes.Dispose()
        canvas.Dispose()
    End Sub
    '加工境界透過追加

    '円形透過
    Public Sub ApplyEdgeMask(ByRef image As Bitmap)
        Try
            If Not IsApplyingEffect Then image = CType(ViewerState.ImagePressed.Clone, Bitmap)
            Dim bounds As Rectangle
            bounds = New Rectangle(0, 0, image.Width, image.Height)

            Dim data As BitmapData
            data = image.LockBits(bounds, ImageLockMode.ReadWrite, image.PixelFormat)
            Dim scan0 As System.IntPtr
            scan0 = data.Scan0

            Dim byteCount As Integer
            byteCount = image.Width * image.Height * 4
            Dim pixels() As Byte
            ReDim pixels(byteCount - 1)
            System.Runtime.InteropServices.Marshal.Copy(scan0, pixels, 0, byteCount)

            Dim halfWidth, halfHeight As Single
            halfWidth = image.Width / 2
            halfHeight = image.Height / 2

            Dim x, y As Integer
            For x = 0 To image.Width - 1
                For y = 0 To image.Height - 1

                    Dim distance As Single
                    distance = Math.Sqrt(((halfWidth - x) / halfWidth) ^ 2 + ((halfHeight - y) / halfHeight) ^ 2)

                    ' Unlike the vignette, pixels inside the ellipse keep their alpha; only those
                    ' outside are set to 1.
                    If distance > 1 Then

                        Dim offset As Integer
                        offset = x * 4 + (y * 4 * image.Width)

                        pixels(offset + 3) = 1
                    End If

                Next y
            Next x
            System.Runtime.InteropServices.Marshal.Copy(pixels, 0, scan0, byteCount)
            image.UnlockBits(data)
            If Not IsApplyingEffect Then
                If ViewerState.IsCursorTrapped Then DrawOverlay(image)
            End If
        Catch ex As Exception
            RefreshTimer.Enabled = True
            ViewerState.ViewerWindowInstance.TopMost = False
            ViewerState.NotYetText = "画像が大きすぎてこの未使用RAM容量では実行できません" & vbCrLf & "強制終了します"
            ViewerState.ShowMessageBox(ViewerState.NotYetText)
            ShutdownApp()
        End Try
        ViewerState.IsHelpFileFound = True
        ViewerState.SelectedStarIndex = 3
    End Sub
    '円形透過

    '周辺ぼかし透過
    Public Sub ApplyEdgeFade(ByRef image As Bitmap)
        Try
            If Not IsApplyingEffect Then image = CType(ViewerState.ImagePressed.Clone, Bitmap)
            Dim bounds As Rectangle
            bounds = New Rectangle(0, 0, image.Width, image.Height)

            Dim data As BitmapData
            data = image.LockBits(bounds, ImageLockMode.ReadWrite, image.PixelFormat)
            Dim scan0 As System.IntPtr
            scan0 = data.Scan0

            Dim byteCount As Integer
            byteCount = image.Width * image.Height * 4
            Dim pixels() As Byte
            ReDim pixels(byteCount - 1)
            System.Runtime.InteropServices.Marshal.Copy(scan0, pixels, 0, byteCount)


            Dim edgeX, innerRight, edgeY, innerBottom As Integer
            Dim fadeRate As Single
            fadeRate = 0.1
            ' The fade strip is 10 percent of each side, floored: a 1000 by 600 image gives 100
            ' and 60.
            edgeX = Int(image.Width * fadeRate)
            innerRight = Int(image.Width * (1 - fadeRate))
            edgeY = Int(image.Height * fadeRate)
            innerBottom = Int(image.Height * (1 - fadeRate))

            ' Both strips use the smaller width, so 1000 by 600 fades 60 pixels on every side,
            ' with innerRight at 1000 - 1 - 60 = 939.
            If edgeX > edgeY Then
                edgeX = edgeY
                innerRight = image.Width - 1 - edgeY
            Else
                edgeY = edgeX
                innerBottom = image.Height - 1 - edgeX
            End If

            Dim column, row, offset, alpha As Integer
            Dim factor As Single
            ' The left strip ramps from 0 at column 0 up to full alpha at column edgeX. When edgeX
            ' is 0, factor 1 leaves the column unchanged.
            For column = 0 To edgeX
                If edgeX > 0 Then factor = column / edgeX Else factor = 1
                ' A factor above 1 could push alpha past 255, and CByte would then throw; the cap
                ' keeps strips that start further in from raising alpha.
                If factor > 1 Then factor = 1
                For row = 0 To image.Height - 1
                    offset = column * 4 + (row * 4 * image.Width)
                    alpha = CInt(pixels(offset + 3) * factor)

                    pixels(offset + 3) = CByte(alpha)
                Next row
            Next column
            ' The right strip mirrors the left: the last column gets factor 0.
            For column = innerRight To image.Width - 1
                If edgeX > 0 Then factor = (image.Width - 1 - column) / edgeX Else factor = 1
                If factor > 1 Then factor = 1
                For row = 0 To image.Height - 1

                    offset = column * 4 + (row * 4 * image.Width)
                    alpha = CInt(pixels(offset + 3) * factor)

                    pixels(offset + 3) = CByte(alpha)
                Next row
            Next column
            ' The top and bottom strips run over every column, so corner pixels already faded by
            ' the side strips are multiplied a second time and fade faster.
            For row = 0 To edgeY
                If edgeY > 0 Then factor = row / edgeY Else factor = 1
                If factor > 1 Then factor = 1
                For column = 0 To image.Width - 1

                    offset = column * 4 + (row * 4 * image.Width)
                    alpha = CInt(pixels(offset + 3) * factor)

                    pixels(offset + 3) = CByte(alpha)
                Next column
            Next row
            For row = innerBottom To image.Height - 1
                If edgeY > 0 Then factor = (image.Height - 1 - row) / edgeY Else factor = 1
                If factor > 1 Then factor = 1
                For column = 0 To image.Width - 1

                    offset = column * 4 + (row * 4 * image.Width)
                    alpha = CInt(pixels(offset + 3) * factor)

                    pixels(offset + 3) = CByte(alpha)
                Next column
            Next row
            System.Runtime.InteropServices.Marshal.Copy(pixels, 0, scan0, byteCount)
            image.UnlockBits(data)
            If Not IsApplyingEffect Then
                If ViewerState.IsCursorTrapped Then DrawOverlay(image)
            End If
        Catch ex As Exception
            RefreshTimer.Enabled = True
            ViewerState.ViewerWindowInstance.TopMost = False
            ' This failure shows its own message, then follows the same shutdown path as the other
            ' two effects.
            ViewerState.NotYetText = " 画像のぼかしで異常が検出されたので実行できません" & vbCrLf & "強制終了します"
            ViewerState.ShowMessageBox(ViewerState.NotYetText)
            ShutdownApp()
        End Try
        ViewerState.IsHelpFileFound = True
        ViewerState.SelectedStarIndex = 2
    End Sub
    '周辺ぼかし透過

End Class
