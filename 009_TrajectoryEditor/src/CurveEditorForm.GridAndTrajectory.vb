' Draws the trajectory editor's canvas overlays and applies user edits to the position keyframes
' in MotionData. DrawGrid, DrawAxisLines and DrawTrajectory paint onto a Graphics they are given,
' using OffsetX/OffsetY and ScaleX/ScaleY to map a 0–100 key space to pixels. DrawAxisLines also
' stores the edited box bounds in Column, Row, SelectionStart and SelectionEnd, which DrawGrid's
' deformation branch reads back. DrawAngleMarker draws the rotation circle, spokes and optional
' arrow icon for one rotation segment. MoveTrajectory, ApplyDeformation, NormalizeSegments,
' DistributeSegments and most menu handlers change keys or display flags, then replace Canvas with
' a blank bitmap and refresh CanvasBox so the next paint redraws everything.
Imports System.Drawing.Imaging

Partial Public Class CurveEditorForm
    Inherits Form

    ''' <summary>
    ''' Draws one rotation segment's marker centred on (centerX, centerY). The parameter angle is
    ''' the segment's sweep in degrees; it is later overwritten with the circle radius, so
    ''' totalAngle keeps the original sweep. startAngle is the previous RotateKeys entry's Unit
    ''' wrapped by Mod 360, or 0 for the first segment.
    ''' </summary>
    Private Sub DrawAngleMarker(ByVal segmentIndex As Integer, ByVal angle As Integer, ByVal markerPen As Pen, ByRef canvasGraphics As Graphics, ByVal centerX As Integer, ByVal centerY As Integer, ByVal markerSize As Integer)
        Dim showArrow As Boolean
        Dim totalAngle = angle
        Dim startAngle As Integer '接続直線補正円初期回転角度
        If segmentIndex = 0 Then
            startAngle = 0
        Else
            startAngle = MotionData.RotateKeys(segmentIndex - 1).Unit
            startAngle = startAngle Mod 360
        End If

        Dim endAngle As Integer
        ' VB's Mod keeps the sign of the dividend, so start 350 with sweep 30 gives 20, while
        ' start 10 with sweep -100 gives -90.
        endAngle = (startAngle + angle) Mod 360
        Dim ビット数 As Integer

        ' The radius grows with the number of whole turns in the sweep, symmetrically for negative
        ' sweeps: 0..359 and -1..-360 give 25, one more turn either way gives 30, then 40, then
        ' 45.
        If angle >= 2 * 360 + 360 Then
            angle = 45
            ビット数 = 4
        ElseIf angle >= 2 * 360 Then
            angle = 40
            ビット数 = 3
        ElseIf angle >= 360 Then
            angle = 30
            ビット数 = 2
        ElseIf angle >= 0 Then
            angle = 25
            ビット数 = 1
        ElseIf angle >= -360 Then
            angle = 25
            ビット数 = 1
        ElseIf angle >= -2 * 360 Then
            angle = 30
            ビット数 = 2
        ElseIf angle >= -2 * 360 - 360 Then
            angle = 40
            ビット数 = 3
        Else
            angle = 45
            ビット数 = 4
        End If
        ' Scales the chosen base radius, e.g. a sweep of 500 picks 30 and becomes a 36 pixel
        ' radius; a sweep of 10 picks 25 and becomes 30.
        angle = CInt(angle * 1.2)
        canvasGraphics.DrawEllipse(markerPen, centerX - angle, centerY - angle, angle + angle, angle + angle)

        Dim angleText As String
        ' GDI+ has y pointing down, so positive angles turn clockwise on screen; an angle of 90
        ' draws a spoke straight down from the centre.
        Dim degToRad As Single = 0.017453292F '2π/360
        Dim dx As Integer = CInt(angle * Math.Cos(degToRad * startAngle))
        Dim dy As Integer = CInt(angle * Math.Sin(degToRad * startAngle))
        canvasGraphics.DrawLine(markerPen, centerX, centerY, centerX + dx, centerY + dy)
        ' The second spoke follows the unwrapped sweep end (startAngle + totalAngle); the third
        ' follows the wrapped endAngle.
        dx = CInt(angle * Math.Cos(degToRad * (startAngle + totalAngle)))
        dy = CInt(angle * Math.Sin(degToRad * (startAngle + totalAngle)))
        canvasGraphics.DrawLine(markerPen, centerX, centerY, centerX + dx, centerY + dy)

        dx = CInt(angle * Math.Cos(degToRad * endAngle))
        dy = CInt(angle * Math.Sin(degToRad * endAngle))
        canvasGraphics.DrawLine(markerPen, centerX, centerY, centerX + dx, centerY + dy)

        ' Not binds to the whole comparison here, so only the circle and spokes are drawn unless
        ' the form is resizing, locked, or has handles shown.
        If Not IsResizing _
        And Not IsLocked _
        And Not _showHandles = True Then
            Exit Sub
        End If
        Dim markFlag As Integer
        Dim activeFlag As Integer
        ' The first two branches fall through; the branches that return early stop before the
        ' arrow and label are drawn, e.g. whenever DisplaySettings.IsTrailVisible is set and the
        ' earlier branches did not match.
        If Not IsResizing _
        And Not IsLocked _
        And _showHandles Then

        ElseIf Not IsResizing _
        And IsLocked Then
            '処理なし
        ElseIf SelectedIndex > 0 _
        And Divisor = 7 _
        And Not _showHandles _
        And IsVisible Then
            Exit Sub

        ElseIf DisplaySettings.IsTrailVisible = True Then
            Exit Sub
        ElseIf SelectedIndex > 0 _
        And segmentIndex = SelectedIndex _
        And Not _showHandles _
        And Not IsChanged = True Then
            markFlag = 0
        ElseIf segmentIndex = SelectedIndex _
        And _showHandles Then
            activeFlag = 0
        End If

        ' Comparison binds tighter than Not, and And tighter than Or, so this reads (handles
        ' hidden) Or (handles shown And IsChanged), i.e. handles hidden or a change pending.
        showArrow = Not _showHandles = True Or _showHandles And IsChanged
        ' With nothing selected, the guides toggle IsVisible alone decides; the later branches
        ' refine the default for the selected segment against the others.
        If SelectedIndex = -1 Then
            If IsVisible Then
                showArrow = True
            Else
                showArrow = False
            End If
        ElseIf segmentIndex = SelectedIndex And Not IsChanged And _showHandles = True Then
            showArrow = False
        ElseIf segmentIndex = SelectedIndex And IsChanged And Not _showHandles = True Then
            showArrow = True
        ElseIf segmentIndex <> SelectedIndex And Not IsChanged And Not _showHandles = True Then
            showArrow = False
        ElseIf segmentIndex = SelectedIndex And Not IsChanged And Not _showHandles = True Then
            showArrow = False
        ElseIf Not segmentIndex = SelectedIndex And Not IsChanged And Not _showHandles = True Then
            '処理なし
        End If

        ' These overrides run last and win: locked while not resizing always shows the arrow, and
        ' otherwise a visible trail hides it unless the unselected Divisor 7 case applies.
        If Not IsResizing _
        And IsLocked Then
            showArrow = True
        ElseIf SelectedIndex < 0 _
        And Divisor = 7 _
        And Not _showHandles _
        And IsVisible Then
            showArrow = True
        Else
            If DisplaySettings.IsTrailVisible = True Then
                showArrow = False
            End If
        End If
        If showArrow Then

            '矢印の描画
            Dim baseX As Integer
            Dim baseY As Integer
            baseX = centerX
            baseY = centerY

            Dim savedDx As Integer
            savedDx = dx

            Dim savedDy As Integer
            savedDy = dy

            ' Φ1 and Φ2 sit 135 and 45 degrees behind endAngle; the points ±Φ1 and ±Φ2 on the
            ' circle are the corners of a square whose side between Φ1+180 and Φ2 faces the
            ' endAngle direction.
            Dim Φ1, Φ2, Φ3 As Single
            Φ1 = endAngle * degToRad - 3 * Math.PI / 4
            Φ2 = (endAngle) * degToRad + Math.PI / 2 - 3 * Math.PI / 4
            Φ3 = (0 - endAngle) * degToRad - 3 * Math.PI / 4
            ' centerX, centerY, dx and dy are reused as corner offsets; the originals are kept in
            ' baseX, baseY, savedDx and savedDy and restored after drawing so the label below is
            ' placed at the real centre.
            centerX = CInt(Math.Cos(Φ1) * angle)
            centerY = CInt(Math.Sin(Φ1) * angle)
            dx = CInt(Math.Cos(Φ2) * angle)
            dy = CInt(Math.Sin(Φ2) * angle)

            canvasGraphics.DrawLine(Pens.Red, baseX + centerX, baseY + centerY, baseX + dx, baseY + dy)
            canvasGraphics.DrawLine(Pens.Red, baseX + dx, baseY + dy, baseX - centerX, baseY - centerY)
            canvasGraphics.DrawLine(Pens.Red, baseX - centerX, baseY - centerY, baseX - dx, baseY - dy)
            canvasGraphics.DrawLine(Pens.Red, baseX - dx, baseY - dy, baseX + centerX, baseY + centerY)

            ' The source rectangle is the whole PositionIcon; DrawImage with three points maps its
            ' upper-left, upper-right and lower-left corners onto pointA, pointB and pointC, so
            ' the icon is rotated and stretched onto the red square.
            Dim mx図 As Rectangle = New Rectangle(0, 0, AppState.PositionIcon.Width, AppState.PositionIcon.Height)

            Dim pointA, pointB, pointC As System.Drawing.Point
            pointA = New System.Drawing.Point(baseX + centerX, baseY + centerY)
            pointB = New System.Drawing.Point(baseX + dx, baseY + dy)
            pointC = New System.Drawing.Point(baseX - dx, baseY - dy)

            Dim mx_新しいものが必要なわけは As System.Drawing.Imaging.ImageAttributes
            Dim mx_ColorMatrix1 As System.Drawing.Imaging.ColorMatrix

            Dim checkValue, resizeFlag, outsideFlag As Integer
            If segmentIndex = 0 Then
                If -0.2 < Φ2 And Φ2 < 0.1 Then
                    If Not IsResizing And Not IsLocked Then
                        checkValue = angle + startAngle + endAngle + SelectedIndex + MotionData.RotateKeys(0).KeyCount
                    ElseIf IsResizing And Not IsLocked Then
                        resizeFlag = 0
                    End If
                Else
                    outsideFlag = 0
                End If

            End If

            Dim mx_三点 As System.Drawing.Point() = New System.Drawing.Point(2) {pointA, pointB, pointC}

            mx_新しいものが必要なわけは = New ImageAttributes

            ' Matrix33 scales the alpha channel, so ScaleIcon is drawn at 50% opacity, or 30% for
            ' the selected segment, and PositionIcon is then drawn fully opaque on top with the
            ' same mapping.
            mx_ColorMatrix1 = New ColorMatrix
            mx_ColorMatrix1.Matrix33 = 0.5F '透明度を設定
            If segmentIndex = SelectedIndex Then
                mx_ColorMatrix1.Matrix33 = 0.3F '透明度を設定
            End If

            mx_新しいものが必要なわけは.SetColorMatrix(mx_ColorMatrix1)
            canvasGraphics.DrawImage(AppState.ScaleIcon, mx_三点, mx図, GraphicsUnit.Pixel, mx_新しいものが必要なわけは)
            canvasGraphics.DrawImage(AppState.PositionIcon, mx_三点, mx図, GraphicsUnit.Pixel)
            mx_新しいものが必要なわけは.Dispose()

            centerX = baseX
            centerY = baseY

            dx = savedDx
            dy = savedDy

        End If

        ' The range label appears only when a change is pending and handles are shown, e.g. start
        ' 350 with sweep 30 gives the text "350～20", 30 pixels right of the centre.
        If Not IsChanged Then
            Exit Sub
        End If

        If Not _showHandles Then
            Exit Sub
        End If

        angleText = startAngle & "～" & endAngle

        canvasGraphics.DrawString(angleText, Control.DefaultFont, Brushes.Black, centerX + 30, centerY)

    End Sub

    ''' <summary>
    ''' First pass: each keyframe whose ValueX + ValueY exceeds 20 has the total split evenly
    ''' between the two, e.g. 15 + 11 = 26 gives 13 and 13, while 25 gives CInt(12.5) = 12 each
    ''' because CInt rounds halves to even. Any total of 20 or less marks the set as short and
    ''' triggers the second pass.
    ''' </summary>
    Private Sub NormalizeSegments(ByRef 減る() As MotionData.AnimationKeyframe)
        Dim isShort As Boolean = False
        Dim i, total, j, sum, nextSum As Integer
        For i = 0 To 減る.Length - 1 Step 1
            total = 減る(i).ValueX + 減る(i).ValueY
            If total > 20 Then
                減る(i).ValueX = CInt(total / 2)
                減る(i).ValueY = CInt(total / 2)
            Else
                isShort = True
            End If
        Next
        If isShort Then
            ' Counting down from the end, each inner entry whose sum still exceeds 20 is pooled
            ' with the next entry and each of the four fields gets a quarter, e.g. sums 30 and 10
            ' become 10 in every field. Because j descends, entry j+1 has already been visited
            ' when it is rewritten here. The first and last entries are never the pooling entry.
            For j = 減る.Length - 1 To 0 Step -1
                sum = 減る(j).ValueX + 減る(j).ValueY
                If sum > 20 Then
                    If j <> 0 Then
                        If j <> 減る.Length - 1 Then

                            nextSum = 減る(j + 1).ValueX + 減る(j + 1).ValueY
                            sum += nextSum
                            減る(j).ValueX = CInt(sum / 4)
                            減る(j).ValueY = CInt(sum / 4)
                            減る(j + 1).ValueX = CInt(sum / 4)
                            減る(j + 1).ValueY = CInt(sum / 4)
                        End If
                    End If
                End If
            Next
        End If
        ' After the data is recalculated, the blank Canvas and refreshes make this form and the
        ' host's scale, rotation and transparency views repaint from the new values.
        RefreshData()

        Canvas = New Bitmap(CanvasBox.Width, CanvasBox.Height)
        CanvasBox.Refresh()

        Host.ScalePictureBox.Refresh()
        Host.RotationPictureBox.Refresh()
        Host.TransparencyPictureBox.Refresh()
    End Sub
    ''' <summary>
    ''' Spreads the last position key's Time evenly over the segments: with Time 100 and five
    ''' entries, lastSegment is 4 and each entry after the first gets ValueX 25, the first gets 0.
    ''' It needs at least two entries, since lastSegment 0 makes the division infinite and CInt then
    ''' throws an OverflowException.
    ''' </summary>
    Private Sub DistributeSegments(ByRef 削る() As MotionData.AnimationKeyframe)
        Dim lastKey, lastSegment, unitTime, i, canvasHeight, diff As Integer
        Dim canvasWidth As Integer
        Dim keyTime As Integer
        Dim segmentTime As Integer

        lastKey = MotionData.PositionKeys.Length - 1
        lastSegment = 削る.Length - 1


        unitTime = CInt(MotionData.PositionKeys(lastKey).Time / lastSegment)
        削る(0).ValueX = 0
        削る(0).ValueY = 0
        For i = 1 To lastSegment Step 1
            削る(i).ValueX = unitTime
            削る(i).ValueY = 0
        Next

        ' The last entry's KeyTime is read only after RefreshData, so the correction below
        ' compares against the recalculated value.
        RefreshData()

        keyTime = MotionData.PositionKeys(lastKey).Time
        segmentTime = 削る(lastSegment).KeyTime
        ' diff is how far the last segment ends past the position track, e.g. KeyTime 104 against
        ' Time 100 gives 4, and with at least three position keys the last entry's ValueX drops
        ' from 25 to 21 while its KeyTime and Padding are pinned to 100.
        diff = segmentTime - keyTime
        If lastKey >= 2 Then
            削る(lastSegment).Padding = keyTime
            削る(lastSegment).KeyTime = keyTime
            削る(lastSegment).ValueX = 削る(lastSegment).ValueX - diff
            削る(lastSegment).ValueY = 0
        End If

        canvasWidth = Canvas.Width
        canvasHeight = Canvas.Height
        Canvas = New Bitmap(canvasWidth, canvasHeight)
        CanvasBox.Refresh()

    End Sub
    ''' <summary>
    ''' The box spans OffsetX..OffsetX+ScaleX*100 and OffsetY..OffsetY+ScaleY*100. Only the second
    ''' set of assignments below survives, so Column, Row, SelectionStart and SelectionEnd hold box
    ''' edges relative to the offsets, in pixels.
    ''' </summary>
    Private Sub DrawAxisLines(ByRef 軌跡表示 As Graphics)

        Dim xLeft, yTop, xRight, yBottom As Integer

        xLeft = CInt(OffsetX) 'x左辺
        yTop = CInt(OffsetY) 'y上辺
        xRight = CInt(ScaleX * 100 + OffsetX) 'x右辺
        yBottom = CInt(ScaleY * 100 + OffsetY) 'y下辺

        Column = yTop
        Row = yBottom
        SelectionStart = xLeft
        SelectionEnd = xRight

        Column = 0
        Row = CInt(yBottom - OffsetY)
        SelectionStart = 0
        SelectionEnd = CInt(xRight - OffsetX)

        Using redPen As New Pen(Color.Red, 3), grayPen As New Pen(Color.Gray, 5)
        ' Mode picks the edge being edited: 1 top, 2 bottom, 3 left, 4 right, drawn as a 3 pixel
        ' red line; 5 to 8 are the same edges drawn as a 5 pixel gray line.
        Select Case Mode
            Case 3
                軌跡表示.DrawLine(redPen,
                                      xLeft, yTop, xLeft, yBottom)
            Case 7
                軌跡表示.DrawLine(grayPen,
                                      xLeft, yTop, xLeft, yBottom)
            Case 4
                軌跡表示.DrawLine(redPen,
                                      xRight, yTop, xRight, yBottom)
            Case 8
                軌跡表示.DrawLine(grayPen,
                                      xRight, yTop, xRight, yBottom)
            Case 1
                軌跡表示.DrawLine(redPen,
                                      xLeft, yTop, xRight, yTop)
            Case 5
                軌跡表示.DrawLine(grayPen,
                                      xLeft, yTop, xRight, yTop)
            Case 2
                軌跡表示.DrawLine(redPen,
                                      xLeft, yBottom, xRight, yBottom)
            Case 6
                軌跡表示.DrawLine(grayPen,
                                      xLeft, yBottom, xRight, yBottom)
        End Select

        ' With handles shown, a red line marks Interval on the 0–100 scale, e.g. Interval 30,
        ' ScaleY 4 and OffsetY 10 put it at y = 130. The stored bound becomes 120, so Mode 1 moves
        ' the top to it and Mode 2 moves the bottom.
        If _showHandles Then
            Select Case Mode
                Case 1, 2
                    yBottom = CInt(OffsetY + Interval * ScaleY)

                    軌跡表示.DrawLine(redPen,
                                          xLeft, yBottom, xRight, yBottom)

                    If Mode = 1 Then
                        Column = CInt(yBottom - OffsetY)
                    Else
                        Row = CInt(yBottom - OffsetY)
                    End If

                ' The same for x: Mode 3 stores the new left edge in SelectionStart and Mode 4 the
                ' new right edge in SelectionEnd.
                Case 3, 4

                    xLeft = CInt(OffsetX + Interval * ScaleX)

                    軌跡表示.DrawLine(redPen,
                                          xLeft, yTop, xLeft, yBottom)
                    If Mode = 3 Then
                        SelectionStart = CInt(xLeft - OffsetX)
                    Else
                        SelectionEnd = CInt(xLeft - OffsetX)
                    End If

            End Select
        End If
        End Using
    End Sub
    ''' <summary>
    ''' Draws the light gray grid and guide circles, either over the plain box or, while deforming,
    ''' squeezed into the bounds DrawAxisLines stored.
    ''' </summary>
    Private Sub DrawGrid(ByRef 軌跡表示 As Graphics)

        Dim 座標を調べる As Boolean
        Dim 幅, 線間隔 As Single
        Dim gridLeft As Single = OffsetX
        Dim gridRight As Single
        Dim gridTop As Single = OffsetY
        gridRight = ScaleX * 100 + OffsetX
        Dim gridBottom As Single = ScaleY * 100 + OffsetY
        Dim halfWidth As Single = ScaleX * 100 / 2
        Dim halfHeight As Single = ScaleY * 100 / 2

        Dim stepX As Integer
        Dim spanX As Single
        Dim stepY As Integer
        Dim spanY As Single
        Dim canvasSize As Integer = CanvasBox.Width + CanvasBox.Height

        幅 = AppState.ScreenWidth / 32
        線間隔 = AppState.ScreenWidth / 32 * 16
        spanX = ScaleX * 100 / 2
        spanY = ScaleY * 100 / 2

        stepX = CInt(ScaleX * 100 / 32 * 2)
        ' The factors reduce to ScaleY * 10, so the spacing is one tenth of the box height, e.g.
        ' 40 pixels at ScaleY 4; it is used as the step in both directions.
        stepY = CInt(ScaleY * 100 / 32 * 2 * 2 / 5 * 4)

        Dim x1, x2, y1, y2 As Single
        ' spanX becomes the whole number of steps that fit across the box, e.g. a 400 pixel width
        ' with step 40 gives 10 columns and spanX 400.
        Dim columnCount As Single = Int(ScaleX * 100 / stepY)
        spanX = Int(stepY * columnCount)

        gridLeft = OffsetX - AppState.ScreenWidth / 2 Mod 幅 '位置変換
        gridTop = OffsetY - AppState.ScreenHeight / 2 Mod 幅

        座標を調べる = False
        ' Deformation mode is ActiveGroup 1 with ToolMode 7, the same state ApplyDeformation
        ' requires.
        If ActiveGroup = 1 And ToolMode = 7 Then 座標を調べる = True

        Dim gridX As Single
        Dim gridY As Integer
        Dim twoPi As Single
        Dim radius As Integer
        Dim nearestX As Integer
        Dim firstLineX, secondLineX, lineGap As Single
        Dim center, firstIndex, nearestIndex, limitB, limitA, minDistance, k, candidate As Integer
        Dim lineCount As Single
        Dim columnIndex, rowIndex As Integer
        Dim ring As Integer

        If Not 座標を調べる Then

            If IsGridLineVisible Then
                ' With the example values, gridX runs from -200 to 600, so vertical lines extend
                ' one box width past each side; horizontal lines run from 0 to the box height.
                ' These loops assume the step is at least 1.
                For gridX = halfWidth - spanX To halfWidth + spanX Step stepY
                    x1 = OffsetX + gridX
                    x2 = OffsetX + gridX

                    y1 = 0
                    y2 = CanvasBox.Height
                    軌跡表示.DrawLine(Pens.LightGray, x1, y1, x2, y2)

                Next

                For gridY = CInt(halfHeight - spanY) To CInt(halfHeight + spanY) Step stepY

                    y1 = OffsetY + ScaleY * 100 / 2 * 0 + gridY
                    y2 = OffsetY + ScaleY * 100 / 2 * 0 + gridY

                    x1 = 0
                    x2 = CanvasBox.Width
                    軌跡表示.DrawLine(Pens.LightGray, x1, y1, x2, y2)

                Next
            End If

            If IsGuideCircleVisible Then

                twoPi = 6.2831855F

                x1 = OffsetX + ScaleX * 100 / 2
                y1 = OffsetY + ScaleY * 100 / 2

                ' Concentric circles around the box centre, one step apart, up to half the box
                ' width.
                For radius = 0 To CInt(halfWidth) Step stepY
                    x2 = radius
                    軌跡表示.DrawEllipse(Pens.LightGray, x1 - x2, y1 - x2, x2 + x2, x2 + x2)

                Next
            End If

        Else

            minDistance = 10000
            limitA = 10000
            limitB = 10000
            center = CInt(ScaleX * 50)
            firstIndex = -1
            nearestIndex = -1
            k = 0
            ' Searches 100 candidates stepping left from the box centre for the one closest to
            ' SelectionStart, keeping its position and index.
            Do
                candidate = CInt((-stepY) * k + ScaleX * 50)

                If minDistance > Math.Abs(candidate - SelectionStart) Then
                    minDistance = Math.Abs(candidate - SelectionStart)

                    nearestX = candidate
                    nearestIndex = k
                End If
                k += 1
            Loop While k <= 99

            lineCount = halfWidth * 2 / stepY

            For columnIndex = 0 To CInt(lineCount) Step 1
                ' Interpolates between the stored left and right bounds, e.g. SelectionStart 120,
                ' SelectionEnd 400 and 10 lines put column 5 at 260 + OffsetX, so columns compress
                ' with the moved edge.
                x1 = (SelectionEnd * columnIndex + SelectionStart * (lineCount - columnIndex)) / lineCount + OffsetX
                x2 = x1
                y1 = Column + OffsetY
                y2 = Row + OffsetY
                軌跡表示.DrawLine(Pens.LightGray, x1, y1, x2, y2)
                If columnIndex = 0 Then
                    firstLineX = x1
                End If
                If columnIndex = 1 Then
                    secondLineX = x1
                End If
            Next

            lineGap = secondLineX - firstLineX
            lineCount = halfHeight * 2 / stepY

            For rowIndex = 0 To CInt(lineCount) Step 1

                ' Rows are interpolated the same way between the stored top (Column) and bottom
                ' (Row), spanning only the stored width.
                y1 = (Row * rowIndex + Column * (lineCount - rowIndex)) / lineCount + OffsetY

                y2 = y1

                x1 = SelectionStart + OffsetX
                x2 = SelectionEnd + OffsetX


                軌跡表示.DrawLine(Pens.LightGray, x1, y1, x2, y2)

            Next

            If IsGuideCircleVisible Then
                twoPi = 6.2831855F

                x1 = (SelectionStart + SelectionEnd) / 2 + OffsetX
                y1 = (Column + Row) / 2 + OffsetY

                ' Eleven rings around the selection centre; for Modes 1 and 2 the vertical radius
                ' shrinks with the selected height, for Modes 3 and 4 the horizontal radius scales
                ' by the selected width over the full width, and other modes use plain circles one
                ' step apart.
                For ring = 0 To 5 * 2 Step 1
                    Select Case Mode
                        Case 1, 2
                            x2 = ScaleY * 100 * ring / 5 / 2
                            y2 = (Row - Column) * ring / 5 / 2

                        Case 3, 4
                            y2 = ScaleY * 100 * ring / 5 / 2
                            x2 = (SelectionEnd - SelectionStart) * (ScaleY * 100) / (ScaleX * 100) * ring / 5 / 2

                        Case Else
                            x2 = ScaleY * 100 * ring / 5 / 2
                            y2 = ScaleY * 100 * ring / 5 / 2

                            x2 = stepY * ring
                            y2 = stepY * ring
                    End Select
                    軌跡表示.DrawEllipse(Pens.LightGray, x1 - x2, y1 - y2, x2 + x2, y2 + y2)
                Next
            End If
        End If

    End Sub
    ''' <summary>
    ''' Draws the trajectory preview shifted by FileIndex and FileCount pixels, treating each key's
    ''' StartFrame as x and EndFrame as y. When both offsets are zero nothing is drawn;
    ''' MoveTrajectory resets them to zero after a move.
    ''' </summary>
    Private Sub DrawTrajectory(ByVal 動的軌跡 As Graphics)
        Dim guideX, guideY, guideRight, guideBottom As Integer
        guideX = CInt(OffsetX + 20 * ScaleX)
        guideY = CInt(OffsetY + 20 * ScaleY)

        guideRight = CInt(80 * ScaleX + OffsetX)
        guideBottom = CInt(80 * ScaleY + OffsetY)

        If FileIndex = 0 And FileCount = 0 Then
            Exit Sub
        End If
        Dim 線 As Pen
        線 = New Pen(Color.Blue)

        Dim x1, x2, y1, y2, i As Integer
        ' Joins consecutive keys, so a single key yields no line.
        For i = 0 To MotionData.PositionKeys.Length - 1 - 1 Step 1
            x1 = MotionData.PositionKeys(i).StartFrame
            y1 = MotionData.PositionKeys(i).EndFrame
            x2 = MotionData.PositionKeys(i + 1).StartFrame
            y2 = MotionData.PositionKeys(i + 1).EndFrame

            x1 = CInt(OffsetX + x1 * ScaleX + FileIndex)
            y1 = CInt(OffsetY + y1 * ScaleY + FileCount)
            x2 = CInt(OffsetX + x2 * ScaleX + FileIndex)
            y2 = CInt(OffsetY + y2 * ScaleY + FileCount)

            動的軌跡.DrawLine(線, x1, y1, x2, y2)
        Next

        ' Each key gets a 10 pixel dot filled with translucent blue (alpha 100) and outlined with
        ' the blue pen.
        Dim 濃い色 As SolidBrush = New SolidBrush(Color.FromArgb(100, 0, 100, 255))

        For i = 0 To MotionData.PositionKeys.Length - 1 Step 1
            x1 = MotionData.PositionKeys(i).StartFrame
            y1 = MotionData.PositionKeys(i).EndFrame

            x1 = CInt(OffsetX + x1 * ScaleX + FileIndex)
            y1 = CInt(OffsetY + y1 * ScaleY + FileCount)
            動的軌跡.FillEllipse(濃い色, x1 - 5, y1 - 5, 10, 10)
            動的軌跡.DrawEllipse(線, x1 - 5, y1 - 5, 10, 10)
        Next
        濃い色.Dispose()
        線.Dispose()
    End Sub
    ''' <summary>
    ''' Each drag end point is converted to whole key units before subtracting, e.g. OffsetX 10,
    ''' ScaleX 4, a press at 58 gives 12 and an origin at 31 gives 5, so vx is 7.
    ''' </summary>
    Private Sub MoveTrajectory()
        Dim 単位移動, vx, vy As Single

        単位移動 = Int((_pressX - OffsetX) / ScaleX) - Int((DragOriginX - OffsetX) / ScaleX) '単位移動距離計算　省略表示位置の整数化を解消
        vx = 単位移動

        単位移動 = Int((_pressY - OffsetY) / ScaleY) - Int((DragOriginY - OffsetY) / ScaleY)
        vy = 単位移動

        Dim ヨ変更小数 As String
        ヨ変更小数 = "x = " & vx & " , y = " & vy & "の座標移動を行いますか"

        ' Declining leaves the keys and drag state unchanged.
        If MsgBox(ヨ変更小数, vbYesNo) = vbNo Then Exit Sub

        Dim i, j, k As Integer
        For i = 0 To MotionData.PositionKeys.Length - 1 Step 1
            MotionData.PositionKeys(i).StartFrame += vx
            MotionData.PositionKeys(i).EndFrame += vy
        Next

        Canvas = New Bitmap(CanvasBox.Width, CanvasBox.Height)

        ' Clearing the drag offsets ends the shifted preview in DrawTrajectory.
        _pressX = 0
        _pressY = 0
        DragOriginX = 0
        DragOriginY = 0
        FileIndex = 0
        FileCount = 0
        CanvasBox.Refresh()

        Dim mx_範囲内に持ち込もう As Boolean
        mx_範囲内に持ち込もう = False

        ' Flags the move if any key left the 0–100 range on either axis; the clamp prompt is
        ' skipped when none did.
        For j = 0 To MotionData.PositionKeys.Length - 1 Step 1
            If MotionData.PositionKeys(j).StartFrame < 0 Then
                mx_範囲内に持ち込もう = True
            ElseIf MotionData.PositionKeys(j).StartFrame > 100 Then
                mx_範囲内に持ち込もう = True
            ElseIf MotionData.PositionKeys(j).EndFrame < 0 Then
                mx_範囲内に持ち込もう = True
            ElseIf MotionData.PositionKeys(j).EndFrame > 100 Then
                mx_範囲内に持ち込もう = True
            End If
        Next
        If Not mx_範囲内に持ち込もう Then
            GoTo L1
        End If

        ヨ変更小数 = "画面からはみ出した部分がありますが画面範囲内に修正しますか"

        If MsgBox(ヨ変更小数, vbYesNo) = vbNo Then GoTo L1

        Canvas = New Bitmap(CanvasBox.Width, CanvasBox.Height)
        ' Clamps each coordinate to 0..100 independently.
        For k = 0 To MotionData.PositionKeys.Length - 1 Step 1
            If MotionData.PositionKeys(k).StartFrame < 0 Then
                MotionData.PositionKeys(k).StartFrame = 0
            End If
            If MotionData.PositionKeys(k).StartFrame > 100 Then
                MotionData.PositionKeys(k).StartFrame = 100
            End If
            If MotionData.PositionKeys(k).EndFrame < 0 Then
                MotionData.PositionKeys(k).EndFrame = 0
            End If
            If MotionData.PositionKeys(k).EndFrame > 100 Then
                MotionData.PositionKeys(k).EndFrame = 100
            End If
        Next
        CanvasBox.Refresh()
L1:
        Canvas = New Bitmap(CanvasBox.Width, CanvasBox.Height)

        ヨ変更小数 = "平行移動モードをやめて位置移動に移行しますか"
        ' Whatever the earlier answers, the user is finally asked whether to switch to ToolMode 1.
        If MsgBox(ヨ変更小数, vbYesNo) = vbYes Then
            ToolMode = 1
        End If

        CanvasBox.Refresh()

    End Sub
    ''' <summary>
    ''' Applies the edge drag shown by DrawAxisLines to every position key. It runs only in
    ''' ActiveGroup 1 with ToolMode 7, a nonzero Mode and an Interval strictly between 0 and 100.
    ''' </summary>
    Private Sub ApplyDeformation()

        If ActiveGroup <> 1 Then
            Exit Sub
        End If
        If ToolMode <> 7 Then
            Exit Sub
        End If
        If Mode = 0 Then
            Exit Sub
        End If
        If Interval = 0 Or Interval = 100 Then
            Exit Sub
        End If
        Dim canvasWidth, canvasHeight As Integer
        Dim backupKeys() As MotionData.PositionKeyframe
        ' A clone of the array is kept so a No answer at the end can put the keys back.
        backupKeys = MotionData.PositionKeys.Clone

        Dim newValue, i As Integer

        If Mode <> 0 Then

            ' Mode 1 maps y from 0..100 into Interval..100, e.g. Interval 30 turns 50 into 65;
            ' Mode 2 maps into 0..Interval, turning 50 into 15. Modes 3 and 4 do the same for x.
            If Mode = 1 Then

                For i = 0 To MotionData.PositionKeys.Length - 1 Step 1
                    newValue = CInt(Interval + MotionData.PositionKeys(i).EndFrame * (100 - Interval) / 100) '相対→絶対座標
                    MotionData.PositionKeys(i).EndFrame = newValue
                Next
            ElseIf Mode = 2 Then


                For i = 0 To MotionData.PositionKeys.Length - 1 Step 1
                    newValue = CInt(MotionData.PositionKeys(i).EndFrame * Interval / 100) '相対→絶対座標
                    MotionData.PositionKeys(i).EndFrame = newValue
                Next
            ElseIf Mode = 3 Then


                For i = 0 To MotionData.PositionKeys.Length - 1 Step 1
                    newValue = CInt(Interval + MotionData.PositionKeys(i).StartFrame * (100 - Interval) / 100)
                    MotionData.PositionKeys(i).StartFrame = newValue
                Next
            ElseIf Mode = 4 Then

                For i = 0 To MotionData.PositionKeys.Length - 1 Step 1
                    newValue = CInt(MotionData.PositionKeys(i).StartFrame * Interval / 100) '相対→絶対座標
                    MotionData.PositionKeys(i).StartFrame = newValue
                Next
            End If

        End If

        canvasWidth = Canvas.Width
        canvasHeight = Canvas.Height

        Canvas = New Bitmap(canvasWidth, canvasHeight)
        RefreshData()


        CanvasBox.Refresh()

        ' On No, Mode is cleared and the saved keys restored; on Yes the new keys stay and Mode
        ' keeps its value.
        If MsgBox("この変形でいいですか？", vbYesNo) = vbNo Then
            Mode = 0
            MotionData.PositionKeys = backupKeys.Clone
            RefreshData()
            CanvasBox.Refresh()
            Exit Sub
        End If

    End Sub
    ''' <summary>
    ''' The new flag is the negation of the current check mark, keeping the flag and the menu check
    ''' in step; the refresh redraws the grid.
    ''' </summary>
    Private Sub OnGridMenuClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem05.Click

        IsGridLineVisible = Not MenuItem05.Checked
        MenuItem05.Checked = IsGridLineVisible
        CanvasBox.Refresh()

    End Sub
    Private Sub OnCircleMenuClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem06.Click

        IsGuideCircleVisible = Not MenuItem06.Checked
        MenuItem06.Checked = IsGuideCircleVisible
        CanvasBox.Refresh()

    End Sub
    ''' <summary>
    ''' Only toggles IsVisible, which DrawAngleMarker reads; there is no refresh here, so it shows
    ''' at the next paint.
    ''' </summary>
    Private Sub OnGuidesMenuClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem112.Click

        IsVisible = Not IsVisible
        MenuItem112.Checked = IsVisible

    End Sub
    ''' <summary>
    ''' AndAlso shows the confirmation only when IsReady is False; when it is True the reset happens
    ''' without asking.
    ''' </summary>
    Private Sub OnNewTrajectoryClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem07.Click
        If IsReady = False AndAlso MsgBox("軌跡を新規に作成しますか", vbYesNo) = vbNo Then Exit Sub

        ' Each track is resized to exactly two entries, which are then overwritten with a default
        ' trajectory from (50, 40) to (50, 60).
        ReDim Preserve MotionData.PositionKeys(1)
        ReDim Preserve MotionData.ScaleKeys(1)
        ReDim Preserve MotionData.RotateKeys(1)
        ReDim Preserve MotionData.AlphaKeys(1)

        SetPositionKey(0, 50, 40, 0, 100)
        SetPositionKey(1, 50, 60, 100, 100)
        SetScaleKey(0, 50, 0, 100)
        SetScaleKey(1, 60, 100, 100)
        SetRotateKey(0, 0, 0, 100)
        SetRotateKey(1, 0, 100, 100)
        SetAlphaKey(0, 80, 0, 100)
        SetAlphaKey(1, 100, 100, 100)

        CursorX = CInt(OffsetX + MotionData.PositionKeys(0).StartFrame * ScaleX)
        CursorY = CInt(OffsetY + MotionData.PositionKeys(0).EndFrame * ScaleY)

        MotionData.RotateKeys(0).Unit = 0
        MotionData.ScaleKeys(0).Easing = 1
        MotionData.RotateKeys(0).Easing = 1
        MotionData.AlphaKeys(0).Easing = 1
        Canvas = New Bitmap(CanvasBox.Width, CanvasBox.Height)
        ' Yes shrinks the position track to one key at (50, 50), selects it and hands over to
        ' ResetCursorToEnd for continuous end point input; the other tracks keep two entries.
        If MsgBox("終点連続入力をはじめますか_", vbYesNo) = vbYes Then
            ReDim Preserve MotionData.PositionKeys(0)

            ToolMode = 0
            ActiveGroup = 1

            SetPositionKey(0, 50, 50, 0, 10)
            CursorX = CInt(OffsetX + MotionData.PositionKeys(0).StartFrame * ScaleX)
            CursorY = CInt(OffsetY + MotionData.PositionKeys(0).EndFrame * ScaleY)
            MotionData.PositionKeys(0).PositionX = 0
            MotionData.PositionKeys(0).Time = 0
            SelectedIndex = 0
            ActiveIndex = 0
            RefreshData()
            ResetCursorToEnd(sender, e)
            Exit Sub
        End If

        ' No keeps the two-key default, restarts the animation counters and selects the first key.
        Canvas = New Bitmap(CanvasBox.Width, CanvasBox.Height)
        AnimStart = 0
        AnimStep = 1
        SelectedIndex = 0
        ActiveIndex = 0
        RefreshData()
        CanvasBox.Refresh()

    End Sub
    ''' <summary>
    ''' All arguments are Object, so index and values are converted late-bound at use, which relies
    ''' on Option Strict being Off.
    ''' </summary>
    Private Sub SetPositionKey(ByVal index As Object, ByVal startFrame As Object, ByVal endFrame As Object, ByVal positionX As Object, ByVal positionY As Object)
        With MotionData.PositionKeys(index)
            .StartFrame = startFrame
            .EndFrame = endFrame
            .PositionX = positionX
            .PositionY = positionY
        End With
    End Sub
    ''' <summary>
    ''' Fills one ScaleKeys entry the same way, with the same late-bound conversions.
    ''' </summary>
    Private Sub SetScaleKey(ByVal index As Object, ByVal keyStart As Object, ByVal valueX As Object, ByVal valueY As Object)
        With MotionData.ScaleKeys(index)
            .KeyStart = keyStart
            .ValueX = valueX
            .ValueY = valueY
        End With
    End Sub
End Class
