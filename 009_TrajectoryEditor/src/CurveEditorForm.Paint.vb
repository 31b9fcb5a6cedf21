' Paints the trajectory editor's canvas on each CanvasBox repaint, layering several passes in a
' fixed order. It first fixes ScaleX, ScaleY, OffsetX and OffsetY, which the helpers and every
' pixel-to-key conversion below depend on. It then draws the grid and bounding box, then either a
' preview of the played object or markers on the first and last position keys. Next comes the
' group's curve from DrawAxisLines, DrawTrajectory, DrawOverlay or DrawSeries, then each position
' key with its segments, and finally the Canvas bitmap composited on top. Last come a status label
' or an old/new value box, the grid again when handles are shown, and the tour overlay.
' ActiveGroup picks the key array (2 ScaleKeys, 3 RotateKeys, 4 AlphaKeys, otherwise
' PositionKeys), and ToolMode, FirstGroupTool, Divisor and KindFourState each choose the tool
' labels for groups 1 to 4.
Imports System.Drawing.Imaging

Partial Public Class CurveEditorForm
    Inherits Form

    ''' <summary>
    ''' Everything is drawn on e.Graphics except what goes through gr_ghost, which lands in the
    ''' Canvas bitmap and only reaches the screen when Canvas is composited after the key loop.
    ''' </summary>
    Private Sub PaintPreview(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles CanvasBox.Paint

        ' While IsEnabled is True this handler draws nothing at all, not even the bounding box.
        If IsEnabled = True Then
            Exit Sub
        End If

        Dim gr, gr_ghost As Graphics
        gr = e.Graphics
        ' gr_ghost draws into the Canvas bitmap rather than onto the screen, so DrawOverlay,
        ' DrawSeries and the yellow key dots become visible only through the single DrawImage of
        ' Canvas further down.
        gr_ghost = Graphics.FromImage(Canvas)

        ' Key coordinates use a 0 to 100 range and are mapped to pixels as key * Scale + Offset.
        ' For example, ScreenWidth 800 gives ScaleX 4, so 100 units span 400 pixels, matching the
        ' rectangle drawn below. If ScreenWidth or ScreenHeight is 0, the later inverse conversions
        ' divide by zero and the Integer assignment overflows.
        ScaleX = AppState.ScreenWidth / 100 / 2
        ScaleY = AppState.ScreenHeight / 100 / 2
        ' A fixed 20-pixel margin, which the inverse conversions of _pressX and _pressY subtract
        ' again; with ScaleX 4, a press at pixel 221 maps back to (221 - 20) / 4 = 50.25 key
        ' units.
        OffsetX = 20
        OffsetY = 20

        ' Group 1 with ToolMode 7 forces the grid even when the grid and guide circle settings are
        ' off; the flag is tested twice so that the grid is drawn once, either here or at the end.
        Dim b0406 As Boolean = False
        If ActiveGroup = 1 And ToolMode = 7 Then
            b0406 = True
        End If

        ' With handles hidden the grid goes under everything; with handles shown the same
        ' condition is checked again at the end, so the grid is drawn over all other layers
        ' instead.
        If _showHandles = False Then
            If IsGridLineVisible = True Or IsGuideCircleVisible = True Or b0406 = True Then
                Call DrawGrid(gr)
            End If
        End If

        ' Outlines the full 0 to 100 key range in both axes, so every key inside that range falls
        ' inside this box.
        gr.DrawRectangle(Pens.Gray, OffsetX, OffsetY, ScaleX * 100, ScaleY * 100)

        ' One branch previews the played object at DisplaySettings.OffsetX and OffsetY with a text
        ' readout, and the other marks the first and last position keys with green crosses.
        If DisplaySettings.IsTrailVisible = True Then '点表示

            ' In group 1 the preview is a 20-pixel disc centred on the display offset, tinted by
            ' the current play alpha.
            If ActiveGroup = 1 Then

                ' Color.FromArgb needs PlayAlpha from 0 to 255 as the alpha, or it throws.
                gr.FillEllipse(New SolidBrush(Color.FromArgb(DisplaySettings.PlayAlpha, 0, 0, 0)), DisplaySettings.OffsetX - 10, DisplaySettings.OffsetY - 10, 20, 20)

            End If

            ' These hold the preview's half-width, half-height and angle in degrees; being
            ' Integers, each assignment rounds its fractional result.
            Dim girew, gireh, girer As Integer

            girew = DisplaySettings.PlayScale
            gireh = DisplaySettings.PlayScale
            girer = DisplaySettings.PlayAngle

            '角度分で１飛ばすので
            girew = girew * 1.5
            gireh = gireh * 1.5

            ' The half-size is PlayScale percent times ImageDesktopRatio percent of the canvas height.
            ' PlayScale 50, ImageDesktopRatio 80 and height 400 give 0.5 * 0.8 * 400 = 160. This value
            ' replaces both earlier assignments.
            girew = DisplaySettings.PlayScale / 100 * DisplaySettings.ImageDesktopRatio / 100 * CanvasBox.Height
            gireh = DisplaySettings.PlayScale / 100 * DisplaySettings.ImageDesktopRatio / 100 * CanvasBox.Height

            ' While IsBusy is True a red ellipse of the computed half-size replaces every icon; a
            ' half-size of 160 gives a 320 by 320 ellipse centred on the display offset.
            If IsBusy = True Then
                gr.DrawEllipse(Pens.Red, DisplaySettings.OffsetX - girew, DisplaySettings.OffsetY - gireh, girew + girew, gireh + gireh)
            Else

                If ActiveGroup = 1 Then

                ElseIf ActiveGroup = 2 Then

                    Dim hansuu As Integer

                    ' The icon is girew wide and starts hansuu pixels left of the offset, so it is
                    ' centred horizontally; the vertical start also uses hansuu, which centres it
                    ' only because girew and gireh are equal here. With girew 160, hansuu is 80
                    ' and the image spans offset - 80 to offset + 80.
                    hansuu = girew / 2

                    gr.DrawImage(AppState.PlayIcon, DisplaySettings.OffsetX - hansuu, DisplaySettings.OffsetY - hansuu, girew, gireh)

                ElseIf ActiveGroup = 4 Then

                    ' The destination rectangle starts 24 pixels up and left of the offset and
                    ' takes the PositionIcon's size, so an icon 48 pixels square is centred
                    ' exactly on the offset point.
                    girew = 24
                    gireh = 24

                    Dim r0, r1 As Rectangle
                    r0 = New Rectangle(0, 0, AppState.PositionIcon.Width, AppState.PositionIcon.Height)

                    r1 = New Rectangle(DisplaySettings.OffsetX - girew, DisplaySettings.OffsetY - gireh,
                    AppState.PositionIcon.Width,
                                AppState.PositionIcon.Height)

                    ' A new ColorMatrix is the identity, so setting only Matrix33 scales the alpha
                    ' channel alone; IconAlpha 128 multiplies every pixel's alpha by about 0.5.
                    Dim imgAttr As New ImageAttributes()
                    Dim cm As New ColorMatrix()

                    'デフォルトをセット
                    cm.Matrix33 = DisplaySettings.IconAlpha / 255

                    'ImageAttributesにColorMatrixを設定
                    imgAttr.SetColorMatrix(cm)

                    ' The source and destination rectangles both use the PositionIcon's size, so
                    ' the image is drawn unscaled and only its alpha is changed by the matrix.
                    gr.DrawImage(AppState.RotateIcon, r1, 0, 0, AppState.PositionIcon.Width, AppState.PositionIcon.Height, GraphicsUnit.Pixel, imgAttr)

                    gr.DrawRectangle(Pens.Gray, r1)

                Else

                    ' This branch serves group 3 and any group other than 1, 2 and 4, drawing a
                    ' rotated red square; group 3 alone gets fixed half-sizes of 49 by 48.
                    If ActiveGroup = 3 Then
                        girew = 49
                        gireh = 48
                        ' This writes 200 into the shared DisplaySettings.IconAlpha, so it
                        ' persists after this paint and changes the alpha used below to 200 / 255,
                        ' about 0.78.
                        DisplaySettings.IconAlpha = 200
                    End If

                    Dim a0, a1 As Single
                    Dim x0, y0, x1, y1 As Single

                    ' The angle is PlayAngle degrees turned back by 135 degrees, and a1 is 90
                    ' degrees past a0. The four corners (x0,y0), (x1,y1), (-x0,-y0) and (-x1,-y1)
                    ' then form a rotated rectangle. For PlayAngle 0 with radius r, a0 is -135
                    ' and a1 is -45 degrees, so the corners are (-0.71r,-0.71r) and
                    ' (0.71r,-0.71r): an upright square with side r times the square root of 2.
                    a0 = 2 * Math.PI * girer / 360 - 135 / 180 * Math.PI
                    a1 = 2 * Math.PI * girer / 360 + Math.PI / 2 - 135 / 180 * Math.PI

                    ' Because a1 is a0 plus a quarter turn, (x1,y1) is (x0,y0) turned 90 degrees
                    ' whenever the two half-sizes are equal; with 49 and 48 the outline is very
                    ' slightly squashed vertically.
                    x0 = Math.Cos(a0) * girew
                    y0 = Math.Sin(a0) * gireh

                    x1 = Math.Cos(a1) * girew
                    y1 = Math.Sin(a1) * gireh

                    ' The four lines run through the corners in the order +0, +1, -0, -1 and back
                    ' to +0, closing the outline.
                    gr.DrawLine(Pens.Red, DisplaySettings.OffsetX + x0, DisplaySettings.OffsetY + y0, DisplaySettings.OffsetX + x1, DisplaySettings.OffsetY + y1)
                    gr.DrawLine(Pens.Red, DisplaySettings.OffsetX + x1, DisplaySettings.OffsetY + y1, DisplaySettings.OffsetX - x0, DisplaySettings.OffsetY - y0)
                    gr.DrawLine(Pens.Red, DisplaySettings.OffsetX - x0, DisplaySettings.OffsetY - y0, DisplaySettings.OffsetX - x1, DisplaySettings.OffsetY - y1)
                    gr.DrawLine(Pens.Red, DisplaySettings.OffsetX - x1, DisplaySettings.OffsetY - y1, DisplaySettings.OffsetX + x0, DisplaySettings.OffsetY + y0)

                    Dim r0 As Rectangle
                    r0 = New Rectangle(0, 0, AppState.PositionIcon.Width, AppState.PositionIcon.Height)

                    ' DrawImage with three points maps the source to a parallelogram with corners
                    ' at upper-left, upper-right and lower-left, here +0, +1 and -1; GDI+ infers
                    ' the fourth corner -0, so the icons rotate with the red square. The Single
                    ' sums are converted implicitly to Integer for each Point.
                    Dim parray0 As Point
                    parray0 = New Point(DisplaySettings.OffsetX + x0, DisplaySettings.OffsetY + y0)
                    Dim parray1 As Point
                    parray1 = New Point(DisplaySettings.OffsetX + x1, DisplaySettings.OffsetY + y1)
                    Dim parray2 As Point
                    parray2 = New Point(DisplaySettings.OffsetX - x1, DisplaySettings.OffsetY - y1)

                    Dim Arrayp() As Point
                    Arrayp = {parray0, parray1, parray2}

                    Dim imgAttr As New ImageAttributes()
                    Dim cm As New ColorMatrix()

                    'デフォルトをセット
                    cm.Matrix33 = DisplaySettings.IconAlpha / 255

                    'ImageAttributesにColorMatrixを設定
                    imgAttr.SetColorMatrix(cm)

                    ' ScaleIcon is drawn with the matrix alpha, then PositionIcon is drawn fully
                    ' opaque into the same parallelogram, both sampled through r0, which is sized
                    ' from the PositionIcon.
                    gr.DrawImage(AppState.ScaleIcon, Arrayp, r0, GraphicsUnit.Pixel, imgAttr)

                    gr.DrawImage(AppState.PositionIcon, Arrayp, r0, GraphicsUnit.Pixel)

                End If

            End If

            ' The readout starts with a line break, so its first line is empty, followed by lines
            ' for angle, scale, alpha and position.
            Dim u10 As String

            u10 = "" & vbCrLf & "角度     " & DisplaySettings.PlayAngle

            ' Int floors, so the scale keeps two decimals rounded downward: 1.2345 becomes
            ' Int(123.45) / 100 = 1.23, and -1.235 becomes -1.24.
            u10 = u10 & vbCrLf & "拡大率   " & Int(DisplaySettings.PlayScale * 100) / 100
            u10 = u10 & vbCrLf & "透明度   " & DisplaySettings.PlayAlpha
            u10 = u10 & vbCrLf & "位置     " & "(" & Int(DisplaySettings.OffsetX) & "," & Int(DisplaySettings.OffsetY) & ")"

            ' The font is created and disposed on every paint; the readout is placed at the left
            ' margin, with its bottom edge 20 pixels above the bottom of CanvasBox.
            Dim u10Font As New Font("ＭＳ 明朝", 15)
            Dim sz0406 As SizeF = gr.MeasureString(u10, u10Font)

            Dim u10x, u10y As Integer
            u10x = OffsetX
            u10y = CanvasBox.Height - OffsetY - sz0406.Height

            gr.DrawString(u10, u10Font, Brushes.Black, u10x, u10y)
            u10Font.Dispose()

        Else

            ' This requires at least one position key, because index 0 is read unconditionally;
            ' with a single key both crosses land on the same point.
            Dim kai As Integer = 0

            Dim xa0407, ya0407 As Integer

            ' Same key-to-pixel mapping as elsewhere: key (50,50) with ScaleX and ScaleY 4 lands
            ' at pixel (220,220).
            xa0407 = ScaleX * MotionData.PositionKeys(kai).X + OffsetX
            ya0407 = ScaleY * MotionData.PositionKeys(kai).Y + OffsetY

            ' A 10 by 30 ellipse and a 30 by 10 ellipse sharing one centre cross to form the
            ' marker.
            gr.DrawEllipse(New Pen(Color.Green, 1), xa0407 - 5, ya0407 - 15, 10, 30)

            gr.DrawEllipse(New Pen(Color.Green, 1), xa0407 - 15, ya0407 - 5, 30, 10)

            kai = MotionData.PositionKeys.Length - 1

            xa0407 = ScaleX * MotionData.PositionKeys(kai).X + OffsetX
            ya0407 = ScaleY * MotionData.PositionKeys(kai).Y + OffsetY

            gr.DrawEllipse(New Pen(Color.Green, 1), xa0407 - 5, ya0407 - 15, 10, 30)

            gr.DrawEllipse(New Pen(Color.Green, 1), xa0407 - 15, ya0407 - 5, 30, 10)

        End If

        ' Group 1 draws by tool: ToolMode 7 draws axis lines, ToolMode 9 draws the trajectory and
        ' all other tools draw the overlay. Groups 2 to 4 pass their own key array to DrawSeries,
        ' along with both surfaces.
        If ActiveGroup = 1 Then

            If ToolMode = 7 Then
                'もし位置変形なら
                Call DrawAxisLines(gr)
            ElseIf ToolMode = 9 Then
                '平行移動を描く
                Call DrawTrajectory(gr)
            Else

                Call DrawOverlay(gr, gr_ghost)

            End If

        ElseIf ActiveGroup = 2 Then

            Call DrawSeries(MotionData.ScaleKeys, gr, gr_ghost)

        ElseIf ActiveGroup = 3 Then

            Call DrawSeries(MotionData.RotateKeys, gr, gr_ghost)

        ElseIf ActiveGroup = 4 Then

            Call DrawSeries(MotionData.AlphaKeys, gr, gr_ghost)

        End If

        ' These pens colour segments inside and outside the RowIndex to ColumnIndex range for
        ' groups other than 0 and 1; they darken when a key is selected and any of IsAligned,
        ' IsLocked or IsGridVisible is set.
        Dim gr1 As Pen = New Pen(Color.Gray)
        Dim gr2 As Pen = New Pen(Color.LightGray)

        If SelectedIndex <> -1 Then

            If IsAligned = True Or IsLocked = True Or IsGridVisible = True Then

                gr1 = New Pen(Color.Black)
                gr2 = New Pen(Color.Gray)

            End If

        End If

        Dim hibut As Integer

        'ポイントを描く
        For hibut = 0 To MotionData.PositionKeys.Length - 1
            Dim x0, y0, x1, y1 As Single
            ' Each position key is drawn in every group, whatever the active group is.
            x0 = MotionData.PositionKeys(hibut).X * ScaleX + OffsetX
            y0 = MotionData.PositionKeys(hibut).Y * ScaleY + OffsetY

            ' Only keys that have a successor draw a segment to the next key, so the last key gets
            ' markers but no line.
            If hibut <= MotionData.PositionKeys.Length - 1 - 1 Then
                x1 = MotionData.PositionKeys(hibut + 1).X * ScaleX + OffsetX
                y1 = MotionData.PositionKeys(hibut + 1).Y * ScaleY + OffsetY

                ' In group 1 with ToolMode 0, the jump skips every segment from index ActiveIndex
                ' - 1 onward but still draws the key markers; with ActiveIndex 3, segments 0-1 and
                ' 1-2 are drawn and those from key 2 on are not.
                If ActiveGroup = 1 And ToolMode = 0 And hibut >= ActiveIndex - 1 Then

                    GoTo kbskoue
                End If

                ' For groups 0 and 1, segments near the selection stay black and others turn gray;
                ' with SelectedIndex 5, segments starting at keys 2 to 7 are black.
                If ActiveGroup = 1 Or ActiveGroup = 0 Then

                    If SelectedIndex = -1 Then

                        gr.DrawLine(Pens.Black, x0, y0, x1, y1)

                    ElseIf SelectedIndex - 3 <= hibut And hibut <= SelectedIndex + 2 Then

                        gr.DrawLine(Pens.Black, x0, y0, x1, y1)
                    Else

                        gr.DrawLine(Pens.Gray, x0, y0, x1, y1)

                    End If

                Else

                    ' For other groups, segments whose start index lies in RowIndex to ColumnIndex
                    ' use gr1 and the rest use gr2, while no selection leaves all of them black.
                    If SelectedIndex = -1 Then

                        gr.DrawLine(Pens.Black, x0, y0, x1, y1)

                    ElseIf RowIndex <= hibut And hibut <= ColumnIndex And SelectedIndex <> -1 Then

                        gr.DrawLine(gr1, x0, y0, x1, y1)

                    Else

                        gr.DrawLine(gr2, x0, y0, x1, y1)

                    End If

                End If

            End If

kbskoue:

            ' In group 1, a key with a positive StopTime gets a black circle whose radius grows
            ' with the time, and rx2 is the arm length of the cross drawn below.
            If ActiveGroup = 1 Then

                Dim st1 As Single = MotionData.PositionKeys(hibut).StopTime
                If st1 > 0 Then

                    Dim rx2, rx As Single
                    rx = 10
                    rx2 = 10

                    ' Up to 1000 ms the radius is st1 / 100 + 10, so 500 gives 15 with rx2 30. Up
                    ' to 5000 ms it is 20 + st1 / 1000 * 4, so 2000 gives 28; st1 already exceeds
                    ' 1000 in that branch, so rx2 ends as 28 * 1.3 = 36.4. Beyond that the radius
                    ' stays at 60 with rx2 78.
                    If st1 <= 1000 Then

                        rx = st1 / 100 + 10
                        rx2 = rx * 2

                    ElseIf st1 <= 1000 * 5 Then

                        rx = 20 + st1 / 1000 * 4
                        rx2 = rx * 2
                        If st1 > 500 Then
                            rx2 = rx * 1.3
                        End If

                    Else

                        rx = 20 + 20 + 20
                        rx2 = rx * 1.3

                    End If

                    gr.DrawEllipse(Pens.Black, x0 - rx, y0 - rx, rx + rx, rx + rx)

                    ' The cross is centred on the display offset, not on the key, and appears only
                    ' for key DisplaySettings.Mode + 1 while IsSelected is True.
                    If hibut = DisplaySettings.Mode + 1 Then

                        If IsSelected = True Then

                            Dim ufu0412, ufu0420 As Integer

                            Dim sakig As Single
                            ' Spacing counts quarter turns: Spacing 0 gives a vertical first arm
                            ' and a horizontal second arm, Spacing 0.5 gives a diagonal X, and
                            ' Spacing 1 swaps the two arms; the arm offsets are rounded to
                            ' Integers.
                            sakig = Math.PI * Spacing / 2
                            ufu0412 = Math.Sin(sakig) * rx2
                            ufu0420 = Math.Cos(sakig) * rx2

                            ' A 3-pixel white line is drawn first and the 1-pixel black line over
                            ' it, so the cross stays readable on dark content.
                            gr.DrawLine(New Pen(Color.White, 3), DisplaySettings.OffsetX - ufu0412, DisplaySettings.OffsetY - ufu0420,
                                DisplaySettings.OffsetX + ufu0412, DisplaySettings.OffsetY + ufu0420)

                            gr.DrawLine(New Pen(Color.White, 3), DisplaySettings.OffsetX + ufu0420, DisplaySettings.OffsetY - ufu0412,
                DisplaySettings.OffsetX - ufu0420, DisplaySettings.OffsetY + ufu0412)

                            gr.DrawLine(Pens.Black, DisplaySettings.OffsetX - ufu0412, DisplaySettings.OffsetY - ufu0420,
                            DisplaySettings.OffsetX + ufu0412, DisplaySettings.OffsetY + ufu0420)

                            gr.DrawLine(Pens.Black, DisplaySettings.OffsetX + ufu0420, DisplaySettings.OffsetY - ufu0412,
                        DisplaySettings.OffsetX - ufu0420, DisplaySettings.OffsetY + ufu0412)
                        End If
                    End If

                End If

            End If

            ' The key index label is pushed down by hibut Mod 6 extra pixels, so neighbouring
            ' labels are staggered from 0 to 5 pixels; key 7, for example, is shifted by 1.
            gr.DrawEllipse(Pens.Black, x0 - 5, y0 - 5, 10, 10)

            Dim ufuos0726 As Integer = hibut Mod 6

            gr.DrawString(hibut, Control.DefaultFont, Brushes.Black, x0 + 5, y0 + 5 + ufuos0726)

            If ActiveGroup = 1 Then

                ' Yellow dots go into the Canvas bitmap and show only after the composite that
                ' follows the loop.
                gr_ghost.FillEllipse(Brushes.Yellow, x0 - 5, y0 - 5, 10, 10)

            End If
        Next

        ' Canvas is drawn last over the key layer with its own alpha, so its opaque pixels cover
        ' the lines and markers already drawn on gr.
        gr.DrawImage(Canvas, 0, 0)

        ' by_jj becomes True once msg1 holds a value readout for the selected key (time, size,
        ' angle or opacity), and it later chooses between the floating label and the old/new box.
        Dim by_jj As Boolean
        by_jj = False

        ' msg1 carries a coordinate or value, and msg2 collects the final label, which for most
        ' tools is finished by prefixing a group title and appending msg1.
        Dim msg1, msg2 As String

        msg1 = ""
        msg2 = ""

        If ActiveGroup = 1 Then

            If _showHandles = True Then

                Dim itx, ity As Integer

                ' Converts the press point back to key units; assigning to an Integer rounds to
                ' the nearest value with halves going to even, so 50.25 gives 50 and 50.5 also
                ' gives 50.
                itx = (_pressX - OffsetX) / ScaleX
                ity = (_pressY - OffsetY) / ScaleY

                msg1 = " (" & itx & "," & ity & ")"

            ElseIf 0 <= SelectedIndex And SelectedIndex <= MotionData.PositionKeys.Length - 1 Then

                msg1 = "(" & MotionData.PositionKeys(SelectedIndex).X & "," & MotionData.PositionKeys(SelectedIndex).Y & ")"

            End If

            ' ToolMode values map to tool labels; 4 and 5 also replace msg1 with the selected
            ' key's stop or move time in milliseconds when the index is in range.
            If ToolMode = 1 Then
                msg2 = "移動"

            ElseIf ToolMode = 3 Then
                msg2 = "削除"

            ElseIf ToolMode = 0 Then

                msg2 = "新規"

            ElseIf ToolMode = 2 Then
                msg2 = "挿入"

            ElseIf ToolMode = 4 Then
                msg2 = "停止時間 "

                If 0 <= SelectedIndex And SelectedIndex <= MotionData.PositionKeys.Length - 1 Then

                    msg1 = msg2 & MotionData.PositionKeys(SelectedIndex).StopTime & "ms"
                    by_jj = True
                End If

            ElseIf ToolMode = 5 Then
                msg2 = "移動時間 "

                If 0 <= SelectedIndex And SelectedIndex <= MotionData.PositionKeys.Length - 1 Then

                    msg1 = msg2 & MotionData.PositionKeys(SelectedIndex).MoveTime & "ms"
                    by_jj = True

                End If

            End If

            ' This second chain overrides msg2 for ToolMode 0, 7 and 9; every other tool gets the
            ' group prefix, plus the selected index and msg1 when a key is selected.
            If ToolMode = 0 Then

                Dim itx, ity As Integer

                itx = (_pressX - OffsetX) / ScaleX
                ity = (_pressY - OffsetY) / ScaleY
                msg2 = "位置" & vbCrLf & msg2 & " (" & itx & "," & ity & ")"

            ElseIf ToolMode = 7 Then

                msg2 = "位置変形"

            ElseIf ToolMode = 9 Then

                Dim iuto, iito As Single

                ' Each end of the drag is floored to whole key units before subtracting, so the
                ' delta is an integer; with a press at 260, an origin at 220, ScaleX 4 and offset
                ' 20, it is Int(60) - Int(50) = 10.
                iuto = Int((_pressX - OffsetX) / ScaleX) - Int((DragOriginX - OffsetX) / ScaleX)

                iito = Int((_pressY - OffsetY) / ScaleY) - Int((DragOriginY - OffsetY) / ScaleY)

                iuto = Fix(iuto * 100) / 100

                iito = Fix(iito * 100) / 100

                Dim msg10, msg20 As String
                msg10 = ""
                msg20 = ""

                ' Non-negative deltas get a full-width plus sign, and negative ones show their own
                ' minus, so 10 and -3 read as ＋10 and -3.
                If iuto >= 0 Then

                    msg10 = "＋"

                End If

                If iito >= 0 Then

                    msg20 = "＋"

                End If

                ' When FileIndex and FileCount are both 0, the label omits the delta.
                If FileIndex = 0 And FileCount = 0 Then
                    msg2 = "平行移動 "

                Else
                    msg2 = "平行移動 ( " & msg10 & iuto & " , " & msg20 & iito & " )"
                End If

            Else

                If SelectedIndex < 0 Then

                    msg2 = "位置" & vbCrLf & msg2

                Else
                    msg2 = "位置 " & SelectedIndex & vbCrLf & msg1

                End If

            End If

        ElseIf ActiveGroup = 2 Then

            If _showHandles = True Then

                Dim itx, ity As Integer

                itx = (_pressX - OffsetX) / ScaleX
                ity = (_pressY - OffsetY) / ScaleY

                msg1 = "(" & itx & "," & ity & ")"

            ElseIf 0 <= SelectedIndex And SelectedIndex <= MotionData.ScaleKeys.Length - 1 Then

                ' IsDirty chooses which end of the selected key is shown, and the label numbers
                ' differ by one: with SelectedIndex 2 the label reads 始 3 when IsDirty is True and
                ' 終 2 otherwise.
                If IsDirty = False Then

                    msg1 = "(" & Int(MotionData.ScaleKeys(SelectedIndex).EndX) & "," & Int(MotionData.ScaleKeys(SelectedIndex).EndY) & ")"

                Else
                    msg1 = "(" & Int(MotionData.ScaleKeys(SelectedIndex).StartX) & "," & Int(MotionData.ScaleKeys(SelectedIndex).StartY) & ")"

                End If

            End If

            ' FirstGroupTool plays the role of ToolMode for group 2, with the same numbering of
            ' tools.
            If FirstGroupTool = 1 Then
                msg2 = "移動 "

                If SelectedIndex >= 0 Then

                    If IsDirty = True Then
                        msg2 = "始 " & SelectedIndex + 1 & vbCrLf & msg2
                    Else

                        msg2 = "終 " & SelectedIndex & vbCrLf & msg2
                    End If

                End If

            ElseIf FirstGroupTool = 0 Then

                msg2 = "新規点 まだ"

            ElseIf FirstGroupTool = 2 Then
                msg2 = "挿入 "

                If SelectedIndex >= 0 Then

                    If IsDirty = True Then
                        msg2 = "始 " & SelectedIndex + 1 & vbCrLf & msg2
                    Else

                        msg2 = "終 " & SelectedIndex & vbCrLf & msg2
                    End If

                End If

            ElseIf FirstGroupTool = 3 Then
                msg2 = "削除 "

                If SelectedIndex >= 0 Then

                    If IsDirty = True Then
                        msg2 = "始 " & SelectedIndex + 1 & vbCrLf & msg2
                    Else

                        msg2 = "終 " & SelectedIndex & vbCrLf & msg2
                    End If

                End If

            ElseIf FirstGroupTool = 7 Then
                msg2 = "大きさ "

                If 0 <= SelectedIndex And SelectedIndex <= MotionData.ScaleKeys.Length - 1 Then

                    If IsDirty = True Then
                        msg2 = "始 " & SelectedIndex + 1 & vbCrLf & msg2
                    Else

                        msg2 = "終 " & SelectedIndex & vbCrLf & msg2
                    End If

                    ' Only the size tool turns msg1 into a value readout, which enables the
                    ' old/new box when handles are shown.
                    msg1 = MotionData.ScaleKeys(SelectedIndex).SizePercent & "%"
                    by_jj = True
                End If

            ElseIf FirstGroupTool = 5 Then
                ' Unlike the other tools, the move-time label appends the start or end index after
                ' the tool name instead of placing it on a line above.
                msg2 = "移動時間 "

                If SelectedIndex >= 0 Then

                    If IsDirty = True Then
                        msg2 = msg2 & " 始 " & SelectedIndex + 1
                    Else

                        msg2 = msg2 & " 終 " & SelectedIndex
                    End If

                End If

            ElseIf FirstGroupTool = 8 Then
                msg2 = "総移動 "

                If SelectedIndex >= 0 Then

                    If IsDirty = True Then
                        msg2 = "始 " & SelectedIndex + 1 & vbCrLf & msg2
                    Else

                        msg2 = "終 " & SelectedIndex & vbCrLf & msg2
                    End If

                End If

            ElseIf FirstGroupTool = 4 Then
                msg2 = "停止時間 "

            ElseIf FirstGroupTool = 6 Then
                msg2 = "動き "
            End If

            ' Without a selection the group title goes on its own line; with one, msg2 and msg1
            ' are joined directly after the title.
            If SelectedIndex < 0 Then

                msg2 = "拡大" & vbCrLf & msg2

            Else

                msg2 = "拡大 " & msg2 & msg1
            End If

        ElseIf ActiveGroup = 3 Then

            If _showHandles = True Then

                Dim itx, ity As Integer

                itx = (_pressX - OffsetX) / ScaleX
                ity = (_pressY - OffsetY) / ScaleY

                msg1 = "(" & itx & "," & ity & ")"

            ElseIf 0 <= SelectedIndex And SelectedIndex <= MotionData.RotateKeys.Length - 1 Then

                If IsDirty = False Then

                    msg1 = "(" & Int(MotionData.RotateKeys(SelectedIndex).EndX) & "," & Int(MotionData.RotateKeys(SelectedIndex).EndY) & ")"

                Else
                    msg1 = "(" & Int(MotionData.RotateKeys(SelectedIndex).StartX) & "," & Int(MotionData.RotateKeys(SelectedIndex).StartY) & ")"

                End If

            End If

            ' Divisor selects the tool for group 3, with the same numbering; tool 7 shows the
            ' selected key's angle and, on a second line, its total angle.
            If Divisor = 1 Then
                msg2 = "移動 "
                If SelectedIndex >= 0 Then

                    If IsDirty = True Then
                        msg2 = "始 " & SelectedIndex + 1 & vbCrLf & msg2
                    Else

                        msg2 = "終 " & SelectedIndex & vbCrLf & msg2
                    End If

                End If

            ElseIf Divisor = 0 Then

                msg2 = "新規点 まだ"

            ElseIf Divisor = 2 Then
                msg2 = "挿入 "
                If SelectedIndex >= 0 Then

                    If IsDirty = True Then
                        msg2 = "始 " & SelectedIndex + 1 & vbCrLf & msg2
                    Else

                        msg2 = "終 " & SelectedIndex & vbCrLf & msg2
                    End If

                End If

            ElseIf Divisor = 3 Then
                msg2 = "削除 "
                If SelectedIndex >= 0 Then

                    If IsDirty = True Then
                        msg2 = "始 " & SelectedIndex + 1 & vbCrLf & msg2
                    Else

                        msg2 = "終 " & SelectedIndex & vbCrLf & msg2
                    End If

                End If

            ElseIf Divisor = 7 Then
                msg2 = "角度 "

                If 0 <= SelectedIndex And SelectedIndex <= MotionData.RotateKeys.Length - 1 Then

                    If IsDirty = True Then
                        msg2 = "始 " & SelectedIndex + 1 & vbCrLf & msg2
                    Else

                        msg2 = "終 " & SelectedIndex & vbCrLf & msg2
                    End If

                    msg1 = MotionData.RotateKeys(SelectedIndex).Angle & "°" & vbCrLf & "総 (" & MotionData.RotateKeys(SelectedIndex).TotalAngle & ")"
                    by_jj = True
                End If

            ElseIf Divisor = 8 Then
                msg2 = "総移動"
                If SelectedIndex >= 0 Then

                    If IsDirty = True Then
                        msg2 = "始 " & SelectedIndex + 1 & vbCrLf & msg2
                    Else

                        msg2 = "終 " & SelectedIndex & vbCrLf & msg2
                    End If

                End If

            ElseIf Divisor = 4 Then
                msg2 = "停止時間"

            ElseIf Divisor = 5 Then
                msg2 = "移動時間"

            ElseIf Divisor = 6 Then
                msg2 = "動き"
            End If

            If SelectedIndex < 0 Then

                msg2 = "回転" & vbCrLf & msg2

            Else
                msg2 = "回転 " & msg2 & msg1
            End If

        ElseIf ActiveGroup = 4 Then

            If _showHandles = True Then

                Dim itx, ity As Integer

                itx = (_pressX - OffsetX) / ScaleX
                ity = (_pressY - OffsetY) / ScaleY

                msg1 = "(" & itx & "," & ity & ")"

            ElseIf 0 <= SelectedIndex And SelectedIndex <= MotionData.AlphaKeys.Length - 1 Then

                If IsDirty = False Then

                    msg1 = "(" & Int(MotionData.AlphaKeys(SelectedIndex).EndX) & "," & Int(MotionData.AlphaKeys(SelectedIndex).EndY) & ")"

                Else
                    msg1 = "(" & Int(MotionData.AlphaKeys(SelectedIndex).StartX) & "," & Int(MotionData.AlphaKeys(SelectedIndex).StartY) & ")"

                End If

            End If

            ' KindFourState selects the tool for group 4 in the same way; tool 7 shows the
            ' selected key's opacity as a percentage.
            If KindFourState = 1 Then
                msg2 = "移動 "
                If SelectedIndex >= 0 Then

                    If IsDirty = True Then
                        msg2 = "始 " & SelectedIndex + 1 & vbCrLf & msg2
                    Else

                        msg2 = "終 " & SelectedIndex & vbCrLf & msg2
                    End If

                End If

            ElseIf KindFourState = 0 Then

                msg2 = "新規点 まだ"

            ElseIf KindFourState = 2 Then
                msg2 = "挿入 "
                If SelectedIndex >= 0 Then

                    If IsDirty = True Then
                        msg2 = "始 " & SelectedIndex + 1 & vbCrLf & msg2
                    Else

                        msg2 = "終 " & SelectedIndex & vbCrLf & msg2
                    End If

                End If

            ElseIf KindFourState = 3 Then
                msg2 = "削除 "
                If SelectedIndex >= 0 Then

                    If IsDirty = True Then
                        msg2 = "始 " & SelectedIndex + 1 & vbCrLf & msg2
                    Else

                        msg2 = "終 " & SelectedIndex & vbCrLf & msg2
                    End If

                End If

            ElseIf KindFourState = 7 Then
                msg2 = "透明度 "

                If 0 <= SelectedIndex And SelectedIndex <= MotionData.AlphaKeys.Length - 1 Then

                    If IsDirty = True Then
                        msg2 = "始 " & SelectedIndex + 1 & vbCrLf & msg2
                    Else

                        msg2 = "終 " & SelectedIndex & vbCrLf & msg2
                    End If

                    msg1 = MotionData.AlphaKeys(SelectedIndex).Opacity & "%"
                    by_jj = True
                End If

            ElseIf KindFourState = 8 Then
                msg2 = "総移動 "
                If SelectedIndex >= 0 Then

                    If IsDirty = True Then
                        msg2 = "始 " & SelectedIndex + 1 & vbCrLf & msg2
                    Else

                        msg2 = "終 " & SelectedIndex & vbCrLf & msg2
                    End If

                End If

            ElseIf KindFourState = 4 Then
                msg2 = "停止時間"

            ElseIf KindFourState = 5 Then
                msg2 = "移動時間"

            ElseIf KindFourState = 6 Then
                msg2 = "動き"
            End If
            If SelectedIndex < 0 Then

                msg2 = "透明" & vbCrLf & msg2

            Else
                msg2 = "透明 " & msg2 & msg1
            End If

        End If

        ' The floating label is used unless handles are shown and a value readout exists. It is
        ' placed 20 pixels right of and 10 pixels above the press point, then clamped into the
        ' box; with the press at x 790, a box 800 wide and text 60 wide, x 810 is pulled back to
        ' 740.
        If _showHandles = False Or by_jj = False Then
            Dim liens, lieneh As Integer
            Dim moji0405 As SizeF = gr.MeasureString(msg2, Control.DefaultFont)

            liens = _pressX + 10 + 10
            lieneh = _pressY - 10

            If lieneh < 0 Then

                lieneh = 0

            End If

            If lieneh > CanvasBox.Height - moji0405.Height Then

                lieneh = CanvasBox.Height - moji0405.Height

            End If

            If liens + moji0405.Width > CanvasBox.Width Then

                liens = CanvasBox.Width - moji0405.Width

            ElseIf liens < 0 Then

                liens = 0

            End If

            ' If the text is wider than the box, the right-edge clamp yields a negative x, which
            ' is reset to 0 here.
            If liens < 0 Then
                liens = 0
            End If

            ' The label is drawn only while the trail is hidden and IsResizing is True, using the
            ' outlined text helper.
            If DisplaySettings.IsTrailVisible = True Then

            ElseIf IsResizing = True Then
                Call DrawOutlinedText(gr, msg2, Control.DefaultFont, Brushes.Black, liens, lieneh)
            End If

        Else
            ' The old/new box shows the selected key's stored value against AnimIndex as the new
            ' value, on a white background sized to the measured text.
            If _showHandles = True Then

                If ActiveGroup = 1 Then

                    ' In group 1 the box flips above the cursor when it would end within 20 pixels
                    ' of the bottom edge, and to the left when it would pass within 20 pixels of
                    ' the right edge; groups 2 to 4 only flip vertically and start at CursorX.
                    If (ToolMode = 4 And SelectedIndex >= 0) Or ToolMode = 5 Then '停止時間

                        Dim haikeix, haikeiy As Integer
                        haikeix = CursorX
                        haikeiy = CursorY + 20

                        Dim msg3 As String
                        msg3 = ""
                        If ToolMode = 4 And SelectedIndex >= 0 Then

                            ' Strings.Right with four leading spaces right-aligns values in five
                            ' characters, so 250 becomes two spaces then 250, while a six-digit
                            ' value such as 123456 loses its first digit.
                            msg3 = "停止時間 " & vbCrLf & "旧　" & Strings.Right("    " & MotionData.PositionKeys(SelectedIndex).StopTime, 5) & "ms" & vbCrLf & "新　" & Strings.Right("    " & AnimIndex, 5) & "ms"

                        ElseIf ToolMode = 5 Then

                            msg3 = "移動時間 " & vbCrLf & "旧　" & Strings.Right("    " & MotionData.PositionKeys(SelectedIndex).MoveTime, 5) & "ms" & vbCrLf & "新　" & Strings.Right("    " & AnimIndex, 5) & "ms"

                        End If
                        Dim moji0405 As SizeF = gr.MeasureString(msg3, Control.DefaultFont)

                        If haikeiy + moji0405.Height >= CanvasBox.Height - 20 Then

                            haikeiy = CursorY - 20 - moji0405.Height

                        End If

                        If haikeix + moji0405.Width > CanvasBox.Width - 20 Then

                            haikeix = CursorX - 20 - moji0405.Width
                        End If
                        gr.FillRectangle(Brushes.White, haikeix, haikeiy, moji0405.Width, moji0405.Height)
                        gr.DrawString(msg3, Control.DefaultFont, Brushes.Black, haikeix, haikeiy)

                    End If

                ElseIf ActiveGroup = 2 Then

                    If FirstGroupTool = 7 Then '大きさは表示

                        If SelectedIndex >= 0 Then

                            Dim haikeiy As Integer
                            haikeiy = CursorY + 20

                            Dim msg3 As String

                            msg3 = "拡大 大きさ " & vbCrLf & "旧　" & Strings.Right("    " & MotionData.ScaleKeys(SelectedIndex).SizePercent, 5) & "%" & vbCrLf & "新　" & Strings.Right("    " & AnimIndex, 5) & "%"

                            Dim moji0405 As SizeF = gr.MeasureString(msg3, Control.DefaultFont)

                            If haikeiy + moji0405.Height >= CanvasBox.Height - 20 Then

                                haikeiy = CursorY - 20 - moji0405.Height

                            End If

                            gr.FillRectangle(Brushes.White, CursorX, haikeiy, moji0405.Width, moji0405.Height)
                            gr.DrawString(msg3, Control.DefaultFont, Brushes.Black, CursorX, haikeiy)

                        End If

                    End If

                ElseIf ActiveGroup = 3 Then
                    If Divisor = 7 Then '回転の大きさは表示

                        If SelectedIndex >= 0 Then

                            Dim haikeiy As Integer
                            haikeiy = CursorY + 20

                            Dim msg3 As String

                            msg3 = "回転 角度 " & vbCrLf & "旧　" & Strings.Right("    " & MotionData.RotateKeys(SelectedIndex).Angle, 5) & "°" & vbCrLf & "新　" & Strings.Right("    " & AnimIndex, 5) & "°"

                            Dim moji0405 As SizeF = gr.MeasureString(msg3, Control.DefaultFont)

                            If haikeiy + moji0405.Height >= CanvasBox.Height - 20 Then

                                haikeiy = CursorY - 20 - moji0405.Height

                            End If

                            gr.FillRectangle(Brushes.White, CursorX, haikeiy, moji0405.Width, moji0405.Height)
                            gr.DrawString(msg3, Control.DefaultFont, Brushes.Black, CursorX, haikeiy)

                        End If

                    End If

                ElseIf ActiveGroup = 4 Then
                    If KindFourState = 7 Then '透明の大きさは表示

                        If SelectedIndex >= 0 Then

                            Dim haikeiy As Integer
                            haikeiy = CursorY + 20

                            Dim msg3 As String

                            msg3 = "透明度 " & vbCrLf & "旧　" & Strings.Right("    " & MotionData.AlphaKeys(SelectedIndex).Opacity, 5) & "%" & vbCrLf & "新　" & Strings.Right("    " & AnimIndex, 5) & "%"

                            Dim moji0405 As SizeF = gr.MeasureString(msg3, Control.DefaultFont)

                            If haikeiy + moji0405.Height >= CanvasBox.Height - 20 Then

                                haikeiy = CursorY - 20 - moji0405.Height

                            End If

                            gr.FillRectangle(Brushes.White, CursorX, haikeiy, moji0405.Width, moji0405.Height)
                            gr.DrawString(msg3, Control.DefaultFont, Brushes.Black, CursorX, haikeiy)

                        End If

                    End If
                End If
            End If

        End If

        ' This is the second half of the grid placement: with handles shown, the grid is drawn
        ' over every earlier layer.
        If _showHandles = True AndAlso (IsGridLineVisible = True Or IsGuideCircleVisible = True Or b0406 = True) Then
            Call DrawGrid(gr)
        End If

        ' The tour step overlay is drawn last so that it sits on top of everything, but only while
        ' handles are hidden and the form is not closing.
        If AppState.IsTourOn = True Then

            If _showHandles = False And IsClosing = False Then

                Call DrawStepOverlay(gr)

            End If
        End If

    End Sub

End Class
