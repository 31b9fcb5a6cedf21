' Computes where the four corners of a rotated image land, scales them to fit one of several
' target areas, and renders the image through those corners into a new bitmap plus a thumbnail 200
' pixels wide. ComputeGeometry turns the current angle into a snapped rotation, builds corner
' offsets around a pivot, picks a scale, and publishes the corners, DestinationPoints and integer
' bounds as form fields. RenderSimple and RenderDetailed call it twice: first around the view
' centre to learn the bounding size, then around half that size so the rotated image fills a
' canvas that starts near the origin. MapCoordinates reads those published bounds, the click
' handlers flip or set ViewerState fields, and RefreshPreview redraws with ImageHover temporarily
' swapped out.
Imports System.Math
Imports System.Drawing.Imaging

Partial Public Class MainForm2
Inherits System.Windows.Forms.Form

    '*****************************************************************************
    'GetMinMaxPoint
    '*****************************************************************************
    Public Sub ComputeGeometry()

        ' Local flag that is True on every call, so the pixel-corner and edge-length block near
        ' the end runs whatever IsLegacyMode holds.
        Dim alwaysComputeEdges As Boolean = True

        ' While an animation runs, its current angle replaces the user-driven terms: AngleDelta
        ' and BaseAngle are zeroed so that only PageOffset counts.
        If ViewerState.AnimationInstance.IsRunning Then
            AngleDelta = 0
            BaseAngle = 0
            ViewerState.PageOffset = (ViewerState.AnimationInstance.CurrentAngle)

            ' Adding 1080 keeps the sum non-negative for inputs down to -1080, so Mod yields a
            ' value from 0 up to below 360; for example, AngleDelta -30, BaseAngle 0 and
            ' PageOffset 0 give 1050 Mod 360 = 330.
            ViewerState.HistoryCursor = (AngleDelta - BaseAngle + ViewerState.PageOffset + 360 + 360 + 360) Mod 360
        Else
            ViewerState.HistoryCursor = (AngleDelta - BaseAngle + ViewerState.PageOffset + 360 + 360 + 360) Mod 360
        End If

        ' With a step of 5 or more, the angle is rounded to the nearest multiple of PageSize;
        ' smaller steps fall through to truncation below.
        If ViewerState.PageSize >= 5 Then

            Dim snapTolerance As Integer
            Dim snappedAngle As Integer


            snapTolerance = 3
            ' This rounds half up to a PageSize multiple: PageSize 10 and cursor 44 give
            ' Int(49/10)*10 = 40. Cursor 355 gives 360, which is not wrapped and acts like 0 in
            ' the trigonometry below.
            snappedAngle = CInt(Int((ViewerState.HistoryCursor + (ViewerState.PageSize / 2)) / ViewerState.PageSize) * ViewerState.PageSize)

            ' If rounding landed near a diagonal, a cursor within 3 degrees of 45, 135, 225 or 315
            ' is pulled onto the diagonal itself, so diagonals are reachable with step sizes that
            ' do not divide them. In the example above, 40 lies in 40..50 and 44 lies within
            ' 42..48, so the result becomes 45.
            If (40 <= snappedAngle And snappedAngle <= 50) Then
                If 45 - snapTolerance <= ViewerState.HistoryCursor And ViewerState.HistoryCursor <= 45 + snapTolerance Then
                    snappedAngle = 45
                End If
            ElseIf (130 <= snappedAngle And snappedAngle <= 140) Then
                If 135 - snapTolerance <= ViewerState.HistoryCursor And ViewerState.HistoryCursor <= 135 + snapTolerance Then
                    snappedAngle = 135
                End If
            ElseIf (220 <= snappedAngle And snappedAngle <= 230) Then
                If 225 - snapTolerance <= ViewerState.HistoryCursor And ViewerState.HistoryCursor <= 225 + snapTolerance Then
                    snappedAngle = 225
                End If
            ElseIf (310 <= snappedAngle And snappedAngle <= 320) Then
                If 315 - snapTolerance <= ViewerState.HistoryCursor And ViewerState.HistoryCursor <= 315 + snapTolerance Then
                    snappedAngle = 315
                End If
            End If

            ViewerState.HistoryCursor = snappedAngle
        Else
            ' Steps below 5 truncate down to a multiple instead of rounding; for example, PageSize
            ' 2 and cursor 7 give Int(3.5)*2 = 6.
            ViewerState.HistoryCursor = Int(ViewerState.HistoryCursor / ViewerState.PageSize) * ViewerState.PageSize
        End If

        ' HistoryRatio is the angle actually fed to the trigonometry below; HistoryCursor keeps
        ' the wrapped or snapped value.
        ViewerState.HistoryRatio = ViewerState.HistoryCursor

        ' When PasteDepth is non-negative, the snapping result is discarded. The cursor becomes
        ' StepIndex wrapped into 0..359, and the ratio keeps Rotation's offset from StepIndex; for
        ' example, StepIndex 370 and Rotation 372 give cursor 10 and ratio 12.
        If ViewerState.PasteDepth >= 0 Then
            ViewerState.HistoryCursor = ((AppState.StepIndex + 36000) Mod 360)
            ViewerState.HistoryRatio = AppState.Rotation - AppState.StepIndex + ViewerState.HistoryCursor
        End If

        Dim baseRadian, radian90, radian270, radian180 As Single
        ' The angle is negated so that, with y growing downward on screen, a positive HistoryRatio
        ' turns the image clockwise. The extra -2π leaves sine and cosine unchanged, and the three
        ' further angles feed the corner formulas below.
        baseRadian = -ViewerState.HistoryRatio / 360.0F * Math.PI * 2 - Math.PI * 2
        radian90 = baseRadian + (Math.PI * 0.5) ' 90
        radian270 = baseRadian + (Math.PI * 1.5) '270
        radian180 = baseRadian + Math.PI '180

        Dim halfColumns, halfRows As Integer
        ' These are the half extents of the unrotated layout. CInt uses banker's rounding, so 5
        ' columns give 2 and 7 give 4.
        halfColumns = CInt(ViewerState.LayoutColumns / 2)
        halfRows = CInt(ViewerState.LayoutRows / 2)

        Dim pivotX, pivotY As Single
        Dim offsetAX, offsetAY As Single
        Dim offsetBX, offsetBY As Single
        Dim offsetCX, offsetCY As Single
        Dim offsetDX, offsetDY As Single

        pivotX = CType(CenterX, Single)
        pivotY = CType(CenterY, Single)

        ' Corner offsets are the layout corners rotated by the angle. At angle 0, A is
        ' (-halfColumns, -halfRows) at top-left, B is top-right, C is bottom-left and D is
        ' bottom-right, the upper-left, upper-right, lower-left order DrawImage expects. At ratio
        ' 90 with halves 100 and 50, A=(50,-100), B=(50,100), C=(-50,-100) and D=(-50,100), a box
        ' 100 wide and 200 tall.
        offsetAX = -Math.Cos(baseRadian) * halfColumns - Math.Sin(baseRadian) * halfRows
        offsetAY = -(-Math.Sin(baseRadian)) * 1 * halfColumns - Math.Cos(baseRadian) * halfRows

        offsetBX = Math.Cos(radian90) * 1 * halfRows - -Math.Sin(radian90) * 1 * halfColumns
        offsetBY = -Math.Sin(radian90) * 1 * halfRows - -Math.Cos(radian90) * 1 * halfColumns

        offsetCX = Math.Cos(radian270) * 1 * halfRows - -Math.Sin(radian270) * 1 * halfColumns
        offsetCY = -Math.Sin(radian270) * 1 * halfRows - -Math.Cos(radian270) * 1 * halfColumns

        offsetDX = -Math.Cos(radian180) * 1 * halfColumns - Math.Sin(radian180) * 1 * halfRows
        offsetDY = -(-Math.Sin(radian180)) * 1 * halfColumns - Math.Cos(radian180) * 1 * halfRows

        ' The first pass places the unscaled corners around the caller's centre; only their
        ' bounding box is used, to size the fit calculations below.
        OriginX = pivotX
        OriginY = pivotY
        CornerAX = offsetAX + pivotX
        CornerAY = offsetAY + pivotY
        CornerBX = offsetBX + pivotX
        CornerBY = offsetBY + pivotY
        CornerCX = offsetCX + pivotX
        CornerCY = offsetCY + pivotY
        CornerDX = offsetDX + pivotX
        CornerDY = offsetDY + pivotY

        ' The bounding box starts from corner A and is widened by B, C and D in turn.
        MinX = CornerAX
        MinY = CornerAY
        MaxX = CornerAX
        MaxY = CornerAY

        If MinX > CornerBX Then MinX = CornerBX
        If MinX > CornerCX Then MinX = CornerCX
        If MinX > CornerDX Then MinX = CornerDX

        If MinY > CornerBY Then MinY = CornerBY
        If MinY > CornerCY Then MinY = CornerCY
        If MinY > CornerDY Then MinY = CornerDY

        If MaxX < CornerBX Then MaxX = CornerBX
        If MaxX < CornerCX Then MaxX = CornerCX
        If MaxX < CornerDX Then MaxX = CornerDX

        If MaxY < CornerBY Then MaxY = CornerBY
        If MaxY < CornerCY Then MaxY = CornerCY
        If MaxY < CornerDY Then MaxY = CornerDY

        Dim rotatedWidth, rotatedHeight As Single
        rotatedWidth = MaxX - MinX
        rotatedHeight = MaxY - MinY

        Dim fitScale As Single
        ' This default scale is kept when PasteDepth is non-negative or when none of the mode
        ' flags tested below is set.
        fitScale = ViewerState.PanX / ViewerState.LayoutColumns

        Dim extentWidth, extentHeight As Integer
        extentWidth = CInt(MaxX - MinX)
        extentHeight = CInt(MaxY - MinY)

        ' The rounded bounding size is also published into ViewerState as MinScale and MaxScale.
        ViewerState.MinScale = extentWidth
        ViewerState.MaxScale = extentHeight

        Dim margin As Integer

        Dim fitWidth, fitHeight As Single

        Dim minRatio, maxRatio As Single

        Dim spanWidth, spanHeight As Single

        Dim roundedWidth, roundedHeight As Integer

        Const RatioTolerance As Single = 5S

        Dim layoutRatio As Single
        layoutRatio = CSng(ViewerState.LayoutColumns / ViewerState.LayoutRows)
        Dim inverseLayoutRatio As Single
        inverseLayoutRatio = CSng(ViewerState.LayoutRows / ViewerState.LayoutColumns)

        ' The accepted aspect range is SelectedIndex:PreviousIndex with ±5 on the width. For
        ' example, 1920 and 1080 give about 1.7731 to 1.7824, so a 1600x900 layout (1.7778) falls
        ' inside, in either orientation via inverseLayoutRatio.
        maxRatio = (ViewerState.SelectedIndex + RatioTolerance) / ViewerState.PreviousIndex
        minRatio = (ViewerState.SelectedIndex - RatioTolerance) / ViewerState.PreviousIndex

        spanWidth = CSng(rotatedWidth)
        roundedWidth = CInt(rotatedWidth)
        spanHeight = CSng(rotatedHeight)
        roundedHeight = CInt(rotatedHeight)

        ' This gap is subtracted from each available dimension in the fits below.
        margin = 24

        ' Fitting happens only while PasteDepth is negative. Each branch sets a target width or
        ' height, derives the other from the bounding box's aspect, clamps it against the second
        ' limit, and turns the result into fitScale.
        If ViewerState.PasteDepth < 0 Then
            ' With IsModifierDown or IsKeyDown, the box is fitted into half of one dimension. That
            ' is half of SearchEnd wide when not windowed, or half of ReplaceCount tall when
            ' windowed, each clamped to the full other dimension minus the margin.
            If ViewerState.IsModifierDown = True Or ViewerState.IsKeyDown = True Then

                If ViewerState.IsWindowed = False Then
                    fitWidth = CType(ViewerState.SearchEnd / 2 - margin, Single)
                    fitHeight = CSng(extentHeight / extentWidth * fitWidth)
                    If fitHeight > ViewerState.ReplaceCount - margin Then
                        fitHeight = ViewerState.ReplaceCount - margin
                        fitWidth = CSng(extentWidth / extentHeight * fitHeight)
                    End If
                Else
                    fitHeight = CType(ViewerState.ReplaceCount / 2 - margin, Single)
                    fitWidth = CSng(extentWidth / extentHeight * fitHeight)
                    fitScale = fitHeight / spanHeight
                    If fitWidth > ViewerState.SearchEnd - margin Then
                        fitWidth = ViewerState.SearchEnd - margin
                        fitHeight = CSng(extentHeight / extentWidth * fitWidth)
                        fitScale = fitWidth / spanWidth
                    End If
                End If

                ' The final scale in this branch comes from the box's longer side and replaces the
                ' values set above. Because fitWidth and fitHeight keep the box's aspect, the two
                ' choices differ only by the rounding in extentWidth and extentHeight.
                If extentWidth < extentHeight Then
                    fitScale = fitHeight / spanHeight
                Else
                    fitScale = fitWidth / spanWidth
                End If
            ElseIf ViewerState.IsHistoryFull = True Then

                ' With IsHistoryFull, the box is fitted into half of ReplaceCount tall and, if too
                ' wide, into half of SearchEnd wide. The orientation of ViewerState.ImageHover,
                ' not of the box, then decides which side sets the scale.
                fitHeight = CSng(ViewerState.ReplaceCount / 2 - margin)
                fitWidth = CSng(extentWidth / extentHeight * fitHeight)
                fitScale = fitHeight / spanHeight
                If fitWidth > ViewerState.SearchEnd / 2 - margin Then
                    fitWidth = CSng(ViewerState.SearchEnd / 2 - margin)
                    fitHeight = CSng(extentHeight / extentWidth * fitWidth)
                    fitScale = fitWidth / spanWidth
                End If

                If ViewerState.ImageHover.Width < ViewerState.ImageHover.Height Then

                    fitScale = fitHeight / spanHeight
                Else
                    fitScale = fitWidth / spanWidth
                End If

            ElseIf ViewerState.IsPointerMoved = True Then

                ' Under IsPointerMoved, canFit holds when IsExportOverwrite is off and IsEditable
                ' is on, or when IsExportOverwrite and IsConfirmDelete are both on.
                Dim canFit As Boolean
                canFit = False

                If ViewerState.IsExportOverwrite = False And ViewerState.IsEditable = True Then
                    canFit = True
                End If

                If ViewerState.IsExportOverwrite = True And ViewerState.IsConfirmDelete = True Then
                    canFit = True
                End If

                If canFit = True Then
                    ' If the layout aspect matches SelectedIndex:PreviousIndex in either
                    ' orientation, the box is fitted into a SelectedIndex by PreviousIndex area:
                    ' width first, with height as the fallback. Otherwise it is fitted to
                    ' ReplaceCount and SearchEnd less the margin.
                    If (layoutRatio >= minRatio And layoutRatio <= maxRatio) Or (inverseLayoutRatio >= minRatio And inverseLayoutRatio <= maxRatio) Then
                        If Abs(roundedWidth - ViewerState.SelectedIndex) <= 5 And Abs(roundedHeight - ViewerState.PreviousIndex) <= 5 Or 1 = 1 Then
                            ' For example, a 1920x1080 layout into a 1920x1080 area gives scale 1
                            ' at angle 0. At 45 degrees the box is about 2121 square, so fitHeight
                            ' 1920 exceeds 1080 and clamps, giving a scale of about 1080/2121 =
                            ' 0.509.
                            fitWidth = ViewerState.SelectedIndex

                            fitHeight = CType(spanHeight / spanWidth, Single) * ViewerState.SelectedIndex

                            fitScale = fitHeight / spanHeight

                            If fitHeight > ViewerState.PreviousIndex Then
                                fitHeight = ViewerState.PreviousIndex
                                fitWidth = CType(spanWidth / spanHeight, Single) * ViewerState.PreviousIndex

                                fitScale = fitWidth / spanWidth
                            End If
                            ' The pivot moves to the centre of the target area, so the scaled
                            ' corners land in that area rather than around CenterX and CenterY,
                            ' and the mouse offsets are zeroed.
                            pivotX = CType(ViewerState.SelectedIndex / 2, Single)
                            pivotY = CType(ViewerState.PreviousIndex / 2, Single)

                            ViewerState.MouseY = 0
                            ViewerState.MouseX = 0
                        End If
                    Else
                        ' With a mismatched aspect, the box is fitted to the full ReplaceCount
                        ' height less the margin, clamped to the SearchEnd width, and scaled from
                        ' whichever fitted side is larger.
                        fitHeight = CType(ViewerState.ReplaceCount - margin, Single)
                        fitWidth = CSng(extentWidth / extentHeight * fitHeight)
                        If fitWidth >= fitHeight Then
                            fitScale = fitWidth / spanWidth
                        Else
                            fitScale = fitHeight / spanHeight
                        End If
                        If fitWidth > ViewerState.SearchEnd - margin Then
                            fitWidth = ViewerState.SearchEnd - margin
                            fitHeight = CSng(extentHeight / extentWidth * fitWidth)
                            If fitWidth >= fitHeight Then
                                fitScale = fitWidth / spanWidth
                            Else
                                fitScale = fitHeight / spanHeight
                            End If
                        End If
                    End If
                Else
                    ' For example, a 100x200 box with ReplaceCount 824 and SearchEnd 1024 gives
                    ' fitHeight 800, fitWidth 400 and scale 4, with no clamp because 400 ≤ 1000.
                    fitHeight = ViewerState.ReplaceCount - margin
                    fitWidth = CSng(extentWidth / extentHeight * fitHeight)
                    fitScale = fitHeight / spanHeight
                    If fitWidth > ViewerState.SearchEnd - margin Then
                        fitWidth = ViewerState.SearchEnd - margin
                        fitHeight = CSng(extentHeight / extentWidth * fitWidth)
                        fitScale = fitWidth / spanWidth
                        If fitHeight > ViewerState.ReplaceCount - margin Then
                            fitHeight = ViewerState.ReplaceCount - margin
                            fitWidth = CSng(extentWidth / extentHeight * fitHeight)
                            fitScale = fitHeight / spanHeight
                        End If
                    End If
                End If
            End If
        End If

        ' Scaling the offsets rather than the corners keeps the rotation centred on the pivot.
        ' Corners and bounds are then rebuilt as in the first pass, around the pivot, which may
        ' have moved.
        offsetAX *= fitScale
        offsetAY *= fitScale
        offsetBX *= fitScale
        offsetBY *= fitScale
        offsetCX *= fitScale
        offsetCY *= fitScale
        offsetDX *= fitScale
        offsetDY *= fitScale

        OriginX = pivotX
        OriginY = pivotY
        CornerAX = offsetAX + pivotX
        CornerAY = offsetAY + pivotY
        CornerBX = offsetBX + pivotX
        CornerBY = offsetBY + pivotY
        CornerCX = offsetCX + pivotX
        CornerCY = offsetCY + pivotY
        CornerDX = offsetDX + pivotX
        CornerDY = offsetDY + pivotY

        MinX = CornerAX
        MinY = CornerAY
        MaxX = CornerAX
        MaxY = CornerAY

        If MinX > CornerBX Then MinX = CornerBX
        If MinX > CornerCX Then MinX = CornerCX
        If MinX > CornerDX Then MinX = CornerDX

        If MinY > CornerBY Then MinY = CornerBY
        If MinY > CornerCY Then MinY = CornerCY
        If MinY > CornerDY Then MinY = CornerDY

        If MaxX < CornerBX Then MaxX = CornerBX
        If MaxX < CornerCX Then MaxX = CornerCX
        If MaxX < CornerDX Then MaxX = CornerDX

        If MaxY < CornerBY Then MaxY = CornerBY
        If MaxY < CornerCY Then MaxY = CornerCY
        If MaxY < CornerDY Then MaxY = CornerDY

        Dim pointA, pointB, pointC As Point
        ' Only A, B and C are passed on: DrawImage maps the source rectangle onto the
        ' parallelogram they define, and the fourth corner follows from them.
        pointA = New Point(CInt(offsetAX + pivotX), CInt(offsetAY + pivotY))
        pointB = New Point(CInt(offsetBX + pivotX), CInt(offsetBY + pivotY))
        pointC = New Point(CInt(offsetCX + pivotX), CInt(offsetCY + pivotY))

        Dim points() As Point = {pointA, pointB, pointC}

        ' DestinationPoints receives a separate array, so it no longer shares storage with the
        ' local points array.
        DestinationPoints = CType(points.Clone, Point())


        Dim edgeAB, edgeAC As Integer
        ' This block runs on every call because alwaysComputeEdges is True. The pixel corners
        ' round the offset and the sum in two steps, so they can differ by one from the rounded
        ' DestinationPoints.
        If ViewerState.IsLegacyMode = True Or alwaysComputeEdges = True Then
            PixelAX = CInt(offsetAX)
            PixelAY = CInt(offsetAY)
            PixelBX = CInt(offsetBX)
            PixelBY = CInt(offsetBY)
            PixelCX = CInt(offsetCX)
            PixelCY = CInt(offsetCY)
            PixelDX = CInt(offsetDX)
            PixelDY = CInt(offsetDY)

            PixelAX = CInt(PixelAX + pivotX)
            PixelBX = CInt(PixelBX + pivotX)
            PixelCX = CInt(PixelCX + pivotX)
            PixelDX = CInt(PixelDX + pivotX)

            PixelAY = CInt(PixelAY + pivotY)
            PixelBY = CInt(PixelBY + pivotY)
            PixelCY = CInt(PixelCY + pivotY)
            PixelDY = CInt(PixelDY + pivotY)

            ' These are the lengths of the rotated top edge (A to B) and left edge (A to C), and
            ' the smaller one is kept; for example, 1920x1080 at scale 0.5 gives 960 and 540, so
            ' ShortestEdgeLength is 540.
            edgeAB = CInt(Sqrt(Pow((offsetBX - offsetAX), 2) + Pow((offsetBY - offsetAY), 2)))

            edgeAC = CInt(Sqrt(Pow((offsetCX - offsetAX), 2) + Pow((offsetCY - offsetAY), 2)))

            If edgeAB >= edgeAC Then

                ShortestEdgeLength = edgeAC
            Else
                ShortestEdgeLength = edgeAB

            End If

        End If


        ' The centre used for this pass is remembered before the bounds are published.
        PreviousCenterX = CenterX
        PreviousCenterY = CenterY

        ' These are the final rounded bounds of the scaled box; both renderers size their canvas
        ' from them, and MapCoordinates divides by their width and height.
        BoundsLeft = CInt(MinX)
        BoundsTop = CInt(MinY)
        BoundsRight = CInt(MaxX)
        BoundsBottom = CInt(MaxY)

        ScaleFactor = fitScale

        ViewerState.ScaleFactor = fitScale
        ' ViewerState's DpiScale and RotationAngle receive the bounds width and height, the same
        ' values as BoundsWidth and BoundsHeight.
        ViewerState.DpiScale = BoundsRight - BoundsLeft
        ViewerState.RotationAngle = BoundsBottom - BoundsTop

        BoundsWidth = (BoundsRight - BoundsLeft)
        BoundsHeight = (BoundsBottom - BoundsTop)

    End Sub

    ''' <summary>
    ''' Maps a point by scaling its distance from CenterX and CenterY by the source extent over the
    ''' bounds extent, then adding the offset; with Object parameters the arithmetic is late-bound
    ''' and the result is rounded into Integer. For example, pointX 150, CenterX 100, a source span
    ''' of 1000, a bounds span of 500 and offsetX 10 give 50*1000/500+10 = 110. It needs non-zero
    ''' bounds from ComputeGeometry.
    ''' </summary>
    Private Sub MapCoordinates(ByVal pointX As Object, ByVal pointY As Object, ByVal offsetX As Object, ByVal offsetY As Object, ByRef mappedX As Object, ByRef mappedY As Object)

        Dim resultX, resultY As Integer
        resultX = (((pointX - CenterX) * (SourceMaxX - SourceMinX)) / (BoundsRight - BoundsLeft)) + (offsetX * 1)

        resultY = (((pointY - CenterY) * (SourceMaxY - SourceMinY)) / (BoundsBottom - BoundsTop)) + (offsetY * 1)
        mappedX = resultX
        mappedY = resultY

    End Sub

    ''' <summary>
    ''' SwapArguments True selects RenderSimple and anything else selects RenderDetailed; both
    ''' images are passed through unchanged.
    ''' </summary>
    Public Function RenderPair(ByRef primaryImage As System.Drawing.Bitmap, ByRef secondaryImage As System.Drawing.Bitmap) As System.Drawing.Bitmap
        If SwapArguments = True Then Return RenderSimple(primaryImage, secondaryImage) Else Return RenderDetailed(primaryImage, secondaryImage)

    End Function

    ''' <summary>
    ''' Draws primaryImage or secondaryImage, rotated and scaled, into a canvas the size of the
    ''' bounding box, applying ColorTables.ColorTransform to the main draw. It stores an
    ''' alpha-scaled thumbnail in ThumbnailImage and returns the canvas, or Nothing when a step
    ''' throws.
    ''' </summary>
    Public Function RenderSimple(ByRef primaryImage As Object, ByRef secondaryImage As Object) As Bitmap

        Dim result As Bitmap

        ' The first pass around the view's centre yields the bounding size at the current angle
        ' and scale.
        CenterX = CInt(ViewX + (ViewWidth / 2))
        CenterY = CInt(ViewY + (ViewHeight / 2))
        ComputeGeometry()

        Dim previewImage As Bitmap

        Dim originLeft, originTop As Integer
        Dim canvasWidth, canvasHeight As Integer
        originLeft = BoundsLeft
        originTop = BoundsTop
        canvasWidth = BoundsRight - BoundsLeft
        canvasHeight = BoundsBottom - BoundsTop

        ' Re-centring on half the box size (the origin term is multiplied by zero) lets the second
        ' pass place the box at roughly 0..canvasWidth and 0..canvasHeight, matching a canvas
        ' whose top-left is the origin.
        CenterX = CInt((originLeft * 0) + (canvasWidth / 2))
        CenterY = CInt((originTop * 0) + (canvasHeight / 2))

        ComputeGeometry()

        originLeft = BoundsLeft
        originTop = BoundsTop
        canvasWidth = BoundsRight - BoundsLeft
        canvasHeight = BoundsBottom - BoundsTop

        previewImage = ViewerState.CanvasInstance.MainPicture.Image.Clone
        previewImage.Dispose()

        ' stepNo records the last stage reached and is shown in the failure message; a zero-sized
        ' canvas makes the Bitmap constructor throw while it is still -1.
        Dim stepNo As Integer = -1
        Try

            Dim ppCanvas As Bitmap

            ' A new Bitmap starts fully transparent, so the area outside the rotated parallelogram
            ' stays clear unless a background is filled below.
            ppCanvas = New Bitmap(canvasWidth, canvasHeight)

            Dim ppGraphics As Graphics = Graphics.FromImage(ppCanvas)

            stepNo = 1
            SetInterpolationMode(ppGraphics, ViewerState.ActionPriority)

            Dim baseMatrix As New ColorMatrix()

            stepNo = 2
            baseMatrix = ColorTables.ColorTransform

            ' With IsSettingsLocked, BorderWidth 0, 1 or 2 selects a white, black or light gray
            ' background; any other value leaves the canvas transparent.
            If ViewerState.IsSettingsLocked = True Then
                Select Case ViewerState.BorderWidth
                    Case 0
                        ppGraphics.FillRectangle(New SolidBrush(Color.White), 0, 0, canvasWidth, canvasHeight)

                    Case 1
                        ppGraphics.FillRectangle(New SolidBrush(Color.Black), 0, 0, canvasWidth, canvasHeight)

                    Case 2
                        ppGraphics.FillRectangle(New SolidBrush(Color.LightGray), 0, 0, canvasWidth, canvasHeight)
                End Select
            End If

            Dim baseAttributes As New ImageAttributes()
            Dim sourceRect As Rectangle

            stepNo = 3
            sourceRect = New Rectangle(0, 0, primaryImage.Width, primaryImage.Height)

            baseAttributes.SetColorMatrix(baseMatrix)

            Dim alternateRect As Rectangle
            stepNo = 4
            ' The primary image is drawn when PanX and PanY are within SelectedIndex and
            ' PreviousIndex. Otherwise the secondary image is drawn with its own full source
            ' rectangle, and both go through DestinationPoints.
            If ViewerState.PanX <= ViewerState.SelectedIndex And ViewerState.PanY <= ViewerState.PreviousIndex Then
                ppGraphics.DrawImage(primaryImage, DestinationPoints, sourceRect, GraphicsUnit.Pixel, baseAttributes)
            Else
                alternateRect = New Rectangle(0, 0, secondaryImage.Width, secondaryImage.Height)
                ppGraphics.DrawImage(secondaryImage, DestinationPoints, alternateRect, GraphicsUnit.Pixel, baseAttributes)
            End If

            Dim ppColorMatrix As New ColorMatrix()
            Dim ppImageAttributes As New ImageAttributes()

            stepNo = 5
            ppColorMatrix = ColorTables.ColorTransform
            ' Matrix33 scales alpha, so the thumbnail's opacity is AlphaMax/255; for example, 128
            ' gives about 0.50.
            ppColorMatrix.Matrix33 = CType(ViewerState.AlphaMax / 255, Single)
            ppImageAttributes.SetColorMatrix(ppColorMatrix)

            Dim thumbWidth As Integer
            Dim thumbHeight As Integer

            stepNo = 6
            ' The thumbnail is 200 wide, up to rounding, and its height keeps the canvas aspect;
            ' for example, a 400x800 canvas gives 200x400. From here sourceRect serves as the
            ' destination rectangle.
            thumbWidth = CInt(200 / ppCanvas.Width * ppCanvas.Width) : thumbHeight = CInt(200 / ppCanvas.Width * ppCanvas.Height)

            sourceRect = New Rectangle(0, 0, thumbWidth, thumbHeight)

            previewImage = New Bitmap(thumbWidth, thumbHeight)

            ppGraphics.Dispose()
            ppGraphics = Graphics.FromImage(previewImage)

            ' The thumbnail uses the fixed mode 4, while the main draw used ActionPriority.
            SetInterpolationMode(ppGraphics, 4)

            stepNo = 7
            ' The whole canvas is scaled into the thumbnail through the alpha-adjusted attributes.
            ppGraphics.DrawImage(ppCanvas, sourceRect, 0, 0, ppCanvas.Width, ppCanvas.Height, GraphicsUnit.Pixel, ppImageAttributes)
            ppGraphics.Dispose()


            ThumbnailImage = previewImage.Clone

            result = ppCanvas

        Catch ex As Exception
            ' On failure the step number is shown and the display is reset; result was never
            ' assigned, so the caller receives Nothing.
            ViewerState.ShowMessage("No " & stepNo & "  画像の加工に失敗しました")
            ResetDisplay()
        End Try

        Return result

    End Function

    ''' <summary>
    ''' Follows the same pipeline as RenderSimple, except the main draw uses a fresh ColorMatrix,
    ''' which is the identity, so only the thumbnail passes through ColorTables.ColorTransform.
    ''' </summary>
    Public Function RenderDetailed(ByRef primaryImage As Object, ByRef secondaryImage As Object) As Bitmap


        Dim result As Bitmap

        CenterX = CInt(ViewX + (ViewWidth / 2))
        CenterY = CInt(ViewY + (ViewHeight / 2))
        ComputeGeometry()

        Dim previewImage As Bitmap
        Dim originLeft, originTop As Integer
        Dim canvasWidth, canvasHeight As Integer
        originLeft = BoundsLeft
        originTop = BoundsTop
        canvasWidth = BoundsRight - BoundsLeft
        canvasHeight = BoundsBottom - BoundsTop

        CenterX = CInt((originLeft * 0) + (canvasWidth / 2))
        CenterY = CInt((originTop * 0) + (canvasHeight / 2))

        ComputeGeometry()

        originLeft = BoundsLeft
        originTop = BoundsTop
        canvasWidth = BoundsRight - BoundsLeft
        canvasHeight = BoundsBottom - BoundsTop

        previewImage = ViewerState.CanvasInstance.MainPicture.Image.Clone
        previewImage.Dispose()

        Dim stepNo As Integer = -1
        Try

            Dim ppCanvas As Bitmap

            ppCanvas = New Bitmap(canvasWidth, canvasHeight)

            Dim ppGraphics As Graphics = Graphics.FromImage(ppCanvas)

            stepNo = 1
            SetInterpolationMode(ppGraphics, ViewerState.ActionPriority)

            Dim baseMatrix As New ColorMatrix()

            stepNo = 2
            If ViewerState.IsSettingsLocked = True Then
                Select Case ViewerState.BorderWidth
                    Case 0
                        ppGraphics.FillRectangle(New SolidBrush(Color.White), 0, 0, canvasWidth, canvasHeight)

                    Case 1
                        ppGraphics.FillRectangle(New SolidBrush(Color.Black), 0, 0, canvasWidth, canvasHeight)

                    Case 2
                        ppGraphics.FillRectangle(New SolidBrush(Color.LightGray), 0, 0, canvasWidth, canvasHeight)
                End Select
            End If

            Dim baseAttributes As New ImageAttributes()
            Dim sourceRect As Rectangle

            stepNo = 3
            sourceRect = New Rectangle(0, 0, primaryImage.Width, primaryImage.Height)

            ' baseMatrix is still the identity here, so this draw keeps the source colours.
            baseAttributes.SetColorMatrix(baseMatrix)

            Dim alternateRect As Rectangle
            stepNo = 4
            If ViewerState.PanX <= ViewerState.SelectedIndex And ViewerState.PanY <= ViewerState.PreviousIndex Then
                ppGraphics.DrawImage(primaryImage, DestinationPoints, sourceRect, GraphicsUnit.Pixel, baseAttributes)
            Else
                alternateRect = New Rectangle(0, 0, secondaryImage.Width, secondaryImage.Height)
                ppGraphics.DrawImage(secondaryImage, DestinationPoints, alternateRect, GraphicsUnit.Pixel, baseAttributes)
            End If

            Dim ppColorMatrix As New ColorMatrix()
            Dim ppImageAttributes As New ImageAttributes()

            stepNo = 5
            ppColorMatrix = ColorTables.ColorTransform
            ppColorMatrix.Matrix33 = CType(ViewerState.AlphaMax / 255, Single)
            ppImageAttributes.SetColorMatrix(ppColorMatrix)

            Dim thumbWidth As Integer
            Dim thumbHeight As Integer

            stepNo = 6
            thumbWidth = CInt(200 / ppCanvas.Width * ppCanvas.Width) : thumbHeight = CInt(200 / ppCanvas.Width * ppCanvas.Height)
            sourceRect = New Rectangle(0, 0, thumbWidth, thumbHeight)
            previewImage = New Bitmap(thumbWidth, thumbHeight)
            ppGraphics.Dispose()
            ppGraphics = Graphics.FromImage(previewImage)


            SetInterpolationMode(ppGraphics, 4)

            stepNo = 7
            ppGraphics.DrawImage(ppCanvas, sourceRect, 0, 0, ppCanvas.Width, ppCanvas.Height, GraphicsUnit.Pixel, ppImageAttributes)
            ppGraphics.Dispose()

            ThumbnailImage = previewImage.Clone
            result = ppCanvas

        Catch ex As Exception
            ' Unlike RenderSimple's message, this one also reports canvasWidth and canvasHeight.
            ViewerState.ShowMessage("No " & stepNo & "  " & "ppSizeXp  " & canvasWidth & "ppSizeyp  " & canvasHeight & vbCrLf & "  画像の加工に失敗しました")
            ResetDisplay()
        End Try

        Return result

    End Function

    Public Sub ValidateLayoutSize()

    End Sub

    ''' <summary>
    ''' The toggle button and its menu item share this handler, which flips IsPagingEnabled and
    ''' redraws at once.
    ''' </summary>
    Private Sub OnToggleClicked(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToggleButton.Click, MenuItem033.Click

        ViewerState.IsPagingEnabled = Not ViewerState.IsPagingEnabled

        RedrawImage()
    End Sub

    ''' <summary>
    ''' Sets PageRatio to 5 rather than adding to it (the decrease handler sets -5), and triggers no
    ''' redraw.
    ''' </summary>
    Private Sub OnIncreaseClicked(ByVal sender As Object, ByVal e As System.EventArgs) Handles IncreaseButton.Click, MenuItem042.Click

        ViewerState.PageRatio = 5
    End Sub

    Private Sub OnDecreaseClicked(ByVal sender As Object, ByVal e As System.EventArgs) Handles DecreaseButton.Click, MenuItem053.Click

        ViewerState.PageRatio = -5
    End Sub

    ''' <summary>
    ''' Shows the colour picker, hides its three extra buttons while IsCursorLoading is set, and
    ''' lays it out. It then moves the picker 40 right and 10 down from where it stood after
    ''' ArrangeControls.
    ''' </summary>
    Private Sub OnShowPanelClicked(ByVal sender As Object, ByVal e As System.EventArgs) Handles ShowPanelButton.Click, MenuItem07.Click

        ViewerState.ColorPickerInstance.Show()

        If ViewerState.IsCursorLoading = True Then
            ViewerState.ColorPickerInstance.ExtraButton2.Visible = False
            ViewerState.ColorPickerInstance.ExtraButton3.Visible = False
            ViewerState.ColorPickerInstance.ExtraButton1.Visible = False
        End If

        ViewerState.ColorPickerInstance.ArrangeControls()

        Dim panelLeft, panelTop As Integer
        panelLeft = ViewerState.ColorPickerInstance.Left : panelTop = ViewerState.ColorPickerInstance.Top
        ViewerState.ColorPickerInstance.Refresh()
        ViewerState.ColorPickerInstance.MoveWindowTo(panelLeft + 40, panelTop + 10)
    End Sub

    ''' <summary>
    ''' Redraws once with IsCommandCancelled set and ImageHover temporarily replaced by an empty
    ''' bitmap of the same size, then restores the original. It does nothing while IsPasteLocked is
    ''' set and stops PreviewTimer first.
    ''' </summary>
    Public Sub RefreshPreview()

        If ViewerState.IsPasteLocked = True Then
            Exit Sub
        End If


        PreviewTimer.Enabled = False

        Dim savedImage As Bitmap


        savedImage = ViewerState.ImageHover

        ' Keeping the same size leaves the ImageHover orientation test in ComputeGeometry's
        ' IsHistoryFull branch unchanged during the redraw.
        ViewerState.ImageHover = New Bitmap(ViewerState.ImageHover.Width, ViewerState.ImageHover.Height)

        ' IsCursorCustom is cleared only for the redraw and set again right after it.
        If ViewerState.IsCursorCustom = True Then
            ViewerState.IsCommandCancelled = True
            ViewerState.IsCursorCustom = False

            RedrawImage()
            ViewerState.IsCursorCustom = True

        Else
            ViewerState.IsCommandCancelled = True
            RedrawImage()

        End If

        ' The temporary bitmap is disposed and the saved one restored before the cancel flag is
        ' cleared.
        ViewerState.ImageHover.Dispose()
        ViewerState.ImageHover = savedImage
        ViewerState.IsCommandCancelled = False


    End Sub


End Class
