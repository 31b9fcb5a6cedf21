' Draws a keyframe array over the position path and works out where each keyframe sits on that
' path. DrawSeries visits every key in turn. It gets the key's exact point from InterpolatePoint,
' which uses Padding on segment KeyCount-1. It gets the previous key's rounded point from
' InterpolatePointRounded, which uses KeyTime on segment Easing-1. It writes both points back into
' the keys, then draws dots, rings, icons, labels and connectors that follow
' MotionData.PositionKeys between them. UnprojectPointForMode and MapPointForMode expose the two
' interpolators for modes 2, 3 and 4, which select ScaleKeys, RotateKeys and AlphaKeys.
Partial Public Class CurveEditorForm
    Inherits Form

    ''' <summary>
    ''' Writes as well as draws: each key gets StartValue/EndValue, and each key before the last
    ''' gets Speed/Weight. The post-loop selection marker reads these values, so they must be
    ''' written first. Also sets LeftBound, TopBound, RowIndex and ColumnIndex. keys must hold at
    ''' least one element, since keys(j1) is read after clamping.
    ''' </summary>
    Private Sub DrawSeries(ByRef keys() As MotionData.AnimationKeyframe, ByRef canvas As Graphics, ByRef backCanvas As Graphics)
        '　すべての軌跡を描く

        Dim os, od As Single    '標的点の座標
        Dim xx, yy As Single
        Dim bx, by2 As Single
        Dim cx, cy As Single
        Dim r As Single '標的点の半径


        ' c1 colours key markers, c3 colours connectors and t1 colours the previous-key points.
        ' ActiveGroup 2, 3 and 4 give red, blue and green; any other group keeps red.
        Dim c1 As Color = Color.Red '標的点の色
        Dim c3 As Color = Color.Red '標的点の色
        Dim t1 As Color = Color.Violet
        If Me.ActiveGroup = 2 Then
            c1 = Color.Red
            c3 = Color.Red
            t1 = Color.Violet
        ElseIf Me.ActiveGroup = 3 Then
            c1 = Color.Blue
            c3 = Color.Blue
            t1 = Color.Violet
        ElseIf Me.ActiveGroup = 4 Then
            c1 = Color.Green
            c3 = Color.Green
            t1 = Color.Violet
        End If


        Dim j1, j2 As Integer
        ' The window runs from SelectedIndex-2 to SelectedIndex+1. For example, SelectedIndex 5
        ' gives j1 = 3 and j2 = 6.
        j1 = Me.SelectedIndex - 2
        j2 = Me.SelectedIndex + 2 - 1

        ' When IsDirty is set, the window moves one key later, matching the +1 shift used by the
        ' highlight tests below.
        If Me.IsDirty = True Then
            j1 += 1
            j2 += 1
        End If

        ' Clamping keeps both ends inside keys. For example, SelectedIndex 0 gives j1 = -2, which
        ' becomes 0.
        If j1 < 0 Then j1 = 0
        If j1 > keys.Length - 1 Then j1 = keys.Length - 1
        If j2 < 0 Then j2 = 0
        If j2 > keys.Length - 1 Then j2 = keys.Length - 1

        Me.LeftBound = j1
        Me.TopBound = j2

        ' Both values are converted to position-key indices and clamped to
        ' 0..PositionKeys.Length-1.
        Me.RowIndex = keys(j1).Easing - 1
        Me.ColumnIndex = keys(j2).KeyCount - 1

        If Me.RowIndex < 0 Then
            Me.RowIndex = 0
        End If
        If Me.RowIndex > MotionData.PositionKeys.Length - 1 Then
            Me.RowIndex = MotionData.PositionKeys.Length - 1
        End If
        If Me.ColumnIndex < 0 Then
            Me.ColumnIndex = 0
        End If
        If Me.ColumnIndex > MotionData.PositionKeys.Length - 1 Then
            Me.ColumnIndex = MotionData.PositionKeys.Length - 1
        End If


        For i As Integer = 0 To keys.Length - 1
            Call Me.InterpolatePoint(i, keys, xx, yy)

            If i >= 0 Then
                ' The exact path point for key i is cached here. The selection marker after the
                ' loop reads it back.
                keys(i).StartValue = xx
                keys(i).EndValue = yy
            End If


            If Me.ActiveGroup = 2 Then
                ' The ring radius grows with the group's value. For example, KeyStart 50 gives
                ' 50/5 + 10 = 20 pixels, and a value of 0 still gives 10.
                r = Convert.ToSingle(keys(i).KeyStart / 5 + 10)
            ElseIf Me.ActiveGroup = 3 Then
                r = Convert.ToSingle(keys(i).KeyEnd / 5 + 10)
            ElseIf Me.ActiveGroup = 4 Then
                r = Convert.ToSingle(keys(i).Step / 5 + 10)
            End If

            Call Me.InterpolatePointRounded(i - 1, keys, bx, by2)


            ' World-to-screen mapping. The same scale and offset are applied to every path point
            ' drawn here.
            os = xx * Me.ScaleX + Me.OffsetX
            od = yy * Me.ScaleY + Me.OffsetY


            ' The 10-pixel dot goes onto both surfaces, so backCanvas gets it even when canvas is
            ' later painted over.
            If (DisplaySettings.IsTrailVisible = False) Then
                Using keyBrush As New SolidBrush(c1)
                    backCanvas.FillEllipse(keyBrush, os - 5, od - 5, 10, 10)

                    canvas.FillEllipse(keyBrush, os - 5, od - 5, 10, 10)
                End Using
            End If



            If Me.ActiveGroup = 3 Then
                ' Cleared before each ordinary marker; it is set True only around the selected
                ' key's marker further down.
                Me.IsChanged = False

                r = keys(i).KeyEnd
                ' And binds tighter than Or. Keys SelectedIndex-1 to SelectedIndex+1 are coloured
                ' when not dirty, and every key is coloured when SelectedIndex is -1. All other
                ' keys are drawn light grey.
                If (Me.SelectedIndex - 2 < i And i < Me.SelectedIndex + 2) And Me.IsDirty = False Or Me.SelectedIndex = -1 Then
                    Me.DrawAngleMarker(i, r, New Pen(c1), canvas, os, od, 1)
                ElseIf (Me.SelectedIndex - 2 + 1 < i And i < Me.SelectedIndex + 2 + 1) And Me.IsDirty = True Then
                    Me.DrawAngleMarker(i, r, New Pen(c1), canvas, os, od, 1)
                Else
                    Me.DrawAngleMarker(i, r, New Pen(Color.LightGray), canvas, os, od, 1)
                End If


            ElseIf Me.ActiveGroup = 2 Then

                Dim showIcon As Boolean = True
                ' The icon always shows when not resizing and IsAligned is set. Otherwise it shows
                ' only with nothing selected, tool 7, handles hidden and IsVisible set. Failing
                ' that, it is hidden by a visible trail, by IsVisible being false or by resizing.
                If Me.IsResizing = False And Me.IsAligned = True Then
                Else
                    If Me.SelectedIndex < 0 And Me.FirstGroupTool = 7 And Me._showHandles = False And Me.IsVisible = True Then

                    ElseIf DisplaySettings.IsTrailVisible = True Then
                        showIcon = False
                    ElseIf (Me.IsVisible = False) Then
                        showIcon = False
                    ElseIf (Me.IsResizing = True) Then
                        showIcon = False
                    End If

                End If


                If showIcon = True Then
                    Dim wa As Single
                    ' wa is half the side of the square inscribed in the ring. For r = 20, the
                    ' side is about 28.28 and its diagonal is 40, the ring's diameter.
                    wa = r * 1.414 / 2
                    canvas.DrawImage(AppState.PlayIcon, os - wa, od - wa, wa + wa, wa + wa)
                End If

                If (Me.SelectedIndex - 2 < i And i < Me.SelectedIndex + 2) And Me.IsDirty = False Or Me.SelectedIndex = -1 Then
                    canvas.DrawEllipse(New Pen(c1), os - r, od - r, r + r, r + r)
                ElseIf (Me.SelectedIndex - 2 + 1 < i And i < Me.SelectedIndex + 2 + 1) And Me.IsDirty = True Then
                    canvas.DrawEllipse(New Pen(c1), os - r, od - r, r + r, r + r)
                Else
                    canvas.DrawEllipse(New Pen(Color.LightGray), os - r, od - r, r + r, r + r)
                End If

            ElseIf Me.ActiveGroup = 4 Then

                Dim showIcon As Boolean = True
                If Me.IsResizing = False And Me.IsGridVisible = True Then
                Else

                    If Me.SelectedIndex < 0 And Me.KindFourState = 7 And (Me._showHandles = False) And Me.IsVisible = True Then

                    ElseIf DisplaySettings.IsTrailVisible = True Then
                        showIcon = False
                    ElseIf (Me.IsVisible = False) Then
                        showIcon = False
                    ElseIf (Me.IsResizing = True) Then
                        showIcon = False
                    End If

                End If


                If showIcon = True Then
                    Dim wa As Single
                    wa = r * 1.414 / 2

                    Using im As New System.Drawing.Imaging.ImageAttributes()
                    Dim cm As System.Drawing.Imaging.ColorMatrix = New System.Drawing.Imaging.ColorMatrix()

                    ' Matrix33 scales the icon's alpha, so opacity follows Step. Step 150 draws it
                    ' opaque and 75 at half opacity.
                    cm.Matrix33 = keys(i).Step / 150
                    im.SetColorMatrix(cm)

                    Dim destRect As New Rectangle(CInt(os - wa), CInt(od - wa), CInt(wa + wa), CInt(wa + wa))

                    canvas.DrawImage(AppState.AlphaIcon, destRect, 0, 0, AppState.AlphaIcon.Width, AppState.AlphaIcon.Height, GraphicsUnit.Pixel, im)
                    canvas.DrawRectangle(Pens.Red, destRect)
                    End Using
                End If


                If (Me.SelectedIndex - 2 < i And i < Me.SelectedIndex + 2) And Me.IsDirty = False Or Me.SelectedIndex = -1 Then
                    canvas.DrawEllipse(New Pen(c1), os - r, od - r, r + r, r + r)
                ElseIf (Me.SelectedIndex - 2 + 1 < i And i < Me.SelectedIndex + 2 + 1) And Me.IsDirty = True Then
                    canvas.DrawEllipse(New Pen(c1), os - r, od - r, r + r, r + r)
                Else
                    canvas.DrawEllipse(New Pen(Color.LightGray), os - r, od - r, r + r, r + r)
                End If

            Else
                ' Groups other than 2, 3 and 4 get a plain ring with no selection dimming.
                canvas.DrawEllipse(New Pen(c1), os - r, od - r, r + r, r + r)
            End If

            ' The "~i" label sits 10 pixels right of the key's point; the "i~" label further down
            ' marks the previous-key point.
            canvas.DrawString("~" & i, Control.DefaultFont, Brushes.Red, os + 10, od)

            ' With tool 7 (FirstGroupTool, Divisor or KindFourState, depending on the group), the
            ' selected key gets a 2-pixel blue ring. Its size comes from AnimIndex instead of the
            ' key's own value.
            If Me.ActiveGroup = 2 Then
                If Me.FirstGroupTool = 7 Then
                    If i = Me.SelectedIndex Then
                        r = Me.AnimIndex / 5 + 10
                        canvas.DrawEllipse(New Pen(Color.Blue, 2), os - r, od - r, r + r, r + r)


                        Dim wa As Single
                        wa = r * 1.414 / 2
                        If Me._showHandles = True Then
                            canvas.DrawImage(AppState.PlayIcon, os - wa, od - wa, wa + wa, wa + wa)
                        Else
                            If (Me.IsVisible = False) Then canvas.DrawImage(AppState.PlayIcon, os - wa, od - wa, wa + wa, wa + wa)
                        End If
                    End If
                End If
            ElseIf Me.ActiveGroup = 3 Then
                If Me.Divisor = 7 Then
                    If i = Me.SelectedIndex Then
                        r = Me.AnimIndex
                        ' The flag stays True after this marker until the next iteration's group-3
                        ' branch clears it.
                        Me.IsChanged = True
                        Call Me.DrawAngleMarker(i, r, New Pen(Color.Blue, 2), canvas, os, od, 0)
                    End If
                End If
            ElseIf Me.ActiveGroup = 4 Then
                If Me.KindFourState = 7 Then
                    If i = Me.SelectedIndex Then
                        r = Me.AnimIndex / 5 + 10
                        canvas.DrawEllipse(New Pen(Color.Blue, 2), os - r, od - r, r + r, r + r)

                        Dim wa As Single
                        wa = r * 1.414 / 2
                        If Me._showHandles = True Then
                            canvas.DrawImage(AppState.AlphaIcon, os - wa, od - wa, wa + wa, wa + wa)
                        Else
                            If (Me.IsVisible = False) Then canvas.DrawImage(AppState.AlphaIcon, os - wa, od - wa, wa + wa, wa + wa)
                        End If
                    End If
                End If
            End If

            If (i >= 0) Then
                ' Rounded point for the previous key. When i = 0, index -1 returns PositionKeys(0)
                ' unchanged. cx and cy receive whole-number values because the parameters are
                ' Integer.
                Call Me.InterpolatePointRounded(i - 1, keys, cx, cy)
                If i >= 1 Then
                    ' Speed/Weight of key i-1 therefore hold the rounded path point, which the
                    ' selection marker uses when IsDirty is set.
                    keys(i - 1).Speed = cx
                    keys(i - 1).Weight = cy
                End If

                If i = 0 Then
                    r = Convert.ToSingle(keys(0).KeyStart / 5 + 10)

                Else
                    r = Convert.ToSingle(keys(i - 1).KeyStart / 5 + 10)
                End If


                Dim fx, fy As Single
                fx = cx * Me.ScaleX + Me.OffsetX
                fy = cy * Me.ScaleY + Me.OffsetY
                ' In group 3 with tool 7, the violet outline is left off canvas, but the filled
                ' dot below still goes to backCanvas.
                If (Me.ActiveGroup = 3 And Me.Divisor = 7) Then
                Else
                    canvas.DrawEllipse(New Pen(t1), fx - 5 + 1, fy - 5, 10, 10)
                End If

                backCanvas.FillEllipse(New SolidBrush(t1), fx - 5, fy - 5, 10, 10)
                backCanvas.FillEllipse(New SolidBrush(c1), os - 5, od - 5, 10, 10)

                Dim d As Integer

                ' This staggers the labels of neighbouring keys so they overlap less. i = 0 gives
                ' 8, i = 2 gives 10 and i = 3 gives 5, repeating every six keys.
                d = (i + 3) Mod 6 + 5
                canvas.DrawString(i & "~", Control.DefaultFont, Brushes.Purple, fx + d, fy + d)


                Dim rb, ra As Integer
                ' rb is the position-key index ending key i's segment; ra is the one ending the
                ' previous key's rounded segment. For key 0, ra comes from its own Easing and rb
                ' is raised from 0 to 1.
                rb = keys(i).KeyCount

                If i = 0 Then
                    ra = keys(0).Easing
                    If rb = 0 Then rb = 1
                Else
                    ra = keys(i - 1).Easing
                End If
                ' Only the upper end is clamped here; both values are used as PositionKeys indices
                ' below.
                If (rb >= MotionData.PositionKeys.Length - 1) Then rb = MotionData.PositionKeys.Length - 1

                If (ra >= MotionData.PositionKeys.Length - 1) Then ra = MotionData.PositionKeys.Length - 1


                Dim bb, ggg As Boolean

                ' bb marks the key one past the DisplaySettings index for this group. It counts
                ' only while the trail is visible.
                bb = (ActiveGroup = 1 And (i = DisplaySettings.Mode + 1)) Or (ActiveGroup = 2 And (i = DisplaySettings.Phase + 1)) Or _
                    (ActiveGroup = 3 And (i = DisplaySettings.Selection + 1)) Or (ActiveGroup = 4 And (i = DisplaySettings.Cursor + 1))

                bb = bb And DisplaySettings.IsTrailVisible

                ' ggg is true when the group's tool is 8. Connectors are then drawn for every key
                ' unless IsMoving is set.
                ggg = (ActiveGroup = 2 And Me.FirstGroupTool = 8) Or (ActiveGroup = 3 And Me.Divisor = 8) Or _
                    (ActiveGroup = 4 And Me.KindFourState = 8)

                ' Connector conditions: the selected key, or the key after it when dirty, a
                ' SelectedIndex below -1000, the bb key, or tool 8 while not moving. The first
                ' test needs SelectedIndex > 0, so key 0 is never matched by it.
                If (Me.SelectedIndex > 0 And i = Me.SelectedIndex And Me.IsDirty = False) Or (Me.SelectedIndex >= 0 And i = Me.SelectedIndex + 1 And Me.IsDirty = True) Or Me.SelectedIndex < -1000 Or bb = True Or (ggg = True And Me.IsMoving = False) Then
                    ' Key 0 has no previous key, so no connector is drawn for it.
                    If i = 0 Then

                    ElseIf ra = rb Then
                        ' Both points lie on the same path segment, so a straight line joins them.
                        Call canvas.DrawLine(New Pen(c3, 3), os, od, fx, fy)
                    ElseIf ra + 1 = rb Then
                        ' The path turns once, at vertex ra between the two segments, so the
                        ' connector has two legs.
                        Dim dx1, dy1 As Single
                        dx1 = MotionData.PositionKeys(ra).X
                        dy1 = MotionData.PositionKeys(ra).Y

                        Call canvas.DrawLine(New Pen(c3, 3), fx, fy, dx1 * Me.ScaleX + Me.OffsetX, dy1 * Me.ScaleY + Me.OffsetY)
                        Call canvas.DrawLine(New Pen(c3, 3), os, od, dx1 * Me.ScaleX + Me.OffsetX, dy1 * Me.ScaleY + Me.OffsetY)
                    ElseIf rb > ra Then

                        Dim dx1, dy1 As Single
                        Dim dx2, dy2 As Single
                        dx1 = MotionData.PositionKeys(ra).X
                        dy1 = MotionData.PositionKeys(ra).Y
                        dx2 = MotionData.PositionKeys(rb - 1).X
                        dy2 = MotionData.PositionKeys(rb - 1).Y
                        Call canvas.DrawLine(New Pen(c3, 3), fx, fy, dx1 * Me.ScaleX + Me.OffsetX, dy1 * Me.ScaleY + Me.OffsetY)
                        Call canvas.DrawLine(New Pen(c3, 3), os, od, dx2 * Me.ScaleX + Me.OffsetX, dy2 * Me.ScaleY + Me.OffsetY)

                        ' For ra = 2 and rb = 5, the legs reach P2 and P4, and this loop adds
                        ' P2-P3 and P3-P4. When rb < ra, no connector is drawn.
                        For ii As Integer = ra To rb - 1 - 1
                            os = MotionData.PositionKeys(ii).X * Me.ScaleX + Me.OffsetX
                            od = MotionData.PositionKeys(ii).Y * Me.ScaleY + Me.OffsetY
                            fx = MotionData.PositionKeys(ii + 1).X * Me.ScaleX + Me.OffsetX
                            fy = MotionData.PositionKeys(ii + 1).Y * Me.ScaleY + Me.OffsetY

                            Call canvas.DrawLine(New Pen(c3, 3), os, od, fx, fy)
                        Next
                    End If
                End If


            End If
        Next
        ' The marker uses the exact point stored in the loop, or the rounded point (Speed/Weight)
        ' when IsDirty is set.
        If Me.SelectedIndex >= 0 Then
            If (Me.IsDirty = False) Then
                os = keys(Me.SelectedIndex).StartValue * Me.ScaleX + Me.OffsetX
                od = keys(Me.SelectedIndex).EndValue * Me.ScaleY + Me.OffsetY
            Else
                os = keys(Me.SelectedIndex).Speed * Me.ScaleX + Me.OffsetX
                od = keys(Me.SelectedIndex).Weight * Me.ScaleY + Me.OffsetY
            End If

            ' The fill colour comes from the group's current tool; tools without a case keep
            ' yellow.
            Dim ks As Color = Color.Yellow
            Dim fillMarker As Boolean = True
            If (Me.ActiveGroup = 2) Then
                Select Case Me.FirstGroupTool
                    Case 1
                        ks = Color.Blue
                    Case 3
                        ks = Color.Purple
                    Case 2
                        ks = Color.Green
                    Case 7
                        ' Tool 7 with handles shown suppresses the filled disc; Exit Select skips
                        ' the orange colour.
                        If (Me._showHandles = True) Then
                            fillMarker = False
                            Exit Select
                        End If
                        ks = Color.Orange
                    Case 8
                        ks = Color.Navy
                End Select

            ElseIf (Me.ActiveGroup = 3) Then
                Select Case Me.Divisor
                    Case 1
                        ks = Color.LightBlue
                    Case 3
                        ks = Color.Red
                    Case 2
                        ks = Color.Green
                    Case 7
                        If (Me._showHandles = True) Then
                            fillMarker = False
                            Exit Select
                        End If
                        ks = Color.Orange
                    Case 8
                        ks = Color.Navy
                End Select

            ElseIf (Me.ActiveGroup = 4) Then
                Select Case Me.KindFourState
                    Case 1
                        ks = Color.Blue
                    Case 3
                        ks = Color.Red
                    Case 2
                        ks = Color.LightGreen
                    Case 7
                        If (Me._showHandles = True) Then
                            fillMarker = False
                            Exit Select
                        End If
                        ks = Color.Orange
                    Case 8
                        ks = Color.Navy
                End Select

            End If
            If fillMarker = True And DisplaySettings.IsTrailVisible = False Then
                canvas.FillEllipse(New SolidBrush(ks), os - 10, od - 10, 20, 20)
            End If

            ' With handles shown, red rings mark PositionKeys(AnimStart) and
            ' PositionKeys(AnimStep). A third ring marks LastEditX/LastEditY, which are already
            ' screen coordinates. The indices are checked only for being non-negative.
            If Me._showHandles = True AndAlso 0 <= Me.AnimStart And 0 <= Me.AnimStep And MotionData.PositionKeys.Length >= 2 Then
                os = MotionData.PositionKeys(Me.AnimStart).X * Me.ScaleX + Me.OffsetX
                od = MotionData.PositionKeys(Me.AnimStart).Y * Me.ScaleY + Me.OffsetY
                canvas.DrawEllipse(New Pen(Color.Red, 3), os - 10, od - 10, 20, 20)

                os = MotionData.PositionKeys(Me.AnimStep).X * Me.ScaleX + Me.OffsetX
                od = MotionData.PositionKeys(Me.AnimStep).Y * Me.ScaleY + Me.OffsetY
                canvas.DrawEllipse(New Pen(Color.Red, 3), os - 10, od - 10, 20, 20)

                Dim q As Color = Color.Red
                ' The last-edit ring turns purple while IsDirty is set.
                If (Me.IsDirty = True) Then
                    q = Color.Purple
                End If
                canvas.DrawEllipse(New Pen(q, 3), Me.LastEditX - 10, Me.LastEditY - 10, 20, 20)
                canvas.FillEllipse(New SolidBrush(Color.Red), Me.LastEditX - 5, Me.LastEditY - 5, 10, 10)
            End If
        End If
    End Sub

    ''' <summary>
    ''' The incoming x and y are copied into p and p1, but InterpolatePoint assigns both on every
    ''' path, so the result depends only on mode and index. Modes other than 2, 3 and 4 leave x and
    ''' y unchanged.
    ''' </summary>
    Public Sub UnprojectPointForMode(ByVal mode As Integer, ByRef index As Integer, ByRef x As Integer, ByRef y As Integer)
        '0～移動：始点番号－終点番号　凡例

        Dim p As Single
        Dim p1 As Single

        If (mode = 2) Then

            p1 = y
            p = x
            Call Me.InterpolatePoint(index, MotionData.ScaleKeys, p, p1)

            ' Convert.ToInt32 rounds halves to even, so 12.5 gives 12 and 13.5 gives 14.
            y = Convert.ToInt32(p1)  'y座標
            x = Convert.ToInt32(p)
        ElseIf (mode = 3) Then

            p = x
            p1 = y
            Call Me.InterpolatePoint(index, MotionData.RotateKeys, p, p1)

            y = Convert.ToInt32(p1)  'y座標
            x = Convert.ToInt32(p)

        ElseIf (mode = 4) Then

            p1 = y
            p = x
            Call Me.InterpolatePoint(index, MotionData.AlphaKeys, p, p1)

            y = Convert.ToInt32(p1)  'y座標
            x = Convert.ToInt32(p)
        End If
    End Sub


    ''' <summary>
    ''' Same mode-to-array mapping as UnprojectPointForMode, but it uses the rounded interpolator,
    ''' which takes KeyTime and Easing and writes straight into the Integer arguments. An index
    ''' below 0 yields PositionKeys(0).
    ''' </summary>
    Public Sub MapPointForMode(ByVal mode As Integer, ByRef index As Integer, ByRef x As Integer, ByRef y As Integer)
        '0～移動：始点番号－終点番号　凡例

        If (mode = 2) Then
            Call Me.InterpolatePointRounded(index, MotionData.ScaleKeys, x, y)
        ElseIf (mode = 3) Then
            Call Me.InterpolatePointRounded(index, MotionData.RotateKeys, x, y)
        ElseIf (mode = 4) Then
            Call Me.InterpolatePointRounded(index, MotionData.AlphaKeys, x, y)
        End If
    End Sub

    ''' <summary>
    ''' Finds the point on the position path for key index. The frame is keys(index).Padding. The
    ''' segment runs from PositionKeys(KeyCount-1) to the next position key, and the point is
    ''' blended linearly by how far Padding lies between the segment's start Time and end Length.
    ''' </summary>
    Private Sub InterpolatePoint(ByRef index As Integer, ByRef keys() As MotionData.AnimationKeyframe, ByRef x As Single, ByRef y As Single)
        '　行と行をつないでいる
        Dim ee1 As Integer = index

        ' A negative index is treated as key 0, which always uses segment 0-1 because i0 stays 0
        ' below.
        If ee1 < 0 Then ee1 = 0

        Dim or1 As Integer
        Dim g5p As Integer
        Dim i0, i2 As Integer
        Dim ax, ay As Single
        Dim ad, ar As Single

        g5p = keys(ee1).Padding
        ''この点を含む、直線の始点
        i0 = 0


        If (index >= 1) Then
            ' ee1 - 1 + 1 is ee1, so this reads the key's own KeyCount.
            i0 = keys(ee1 - 1 + 1).KeyCount - 1
        End If
        If (ee1 > keys.Length - 1 And i0 < 0) Then i0 = keys(ee1 - 1).KeyCount - 1
        ' A key with KeyCount 0 that is neither first nor last borrows its predecessor's segment.
        ' The last key falls through to its own KeyCount, and the clamp below then turns -1 into
        ' 0.
        If (ee1 < keys.Length - 1 And ee1 >= 1 And i0 < 0) Then i0 = keys(ee1 - 1).KeyCount - 1
        If (ee1 >= keys.Length - 1 And i0 < 0) Then i0 = keys(keys.Length - 1).KeyCount - 1

        If i0 < 0 Then i0 = 0
        If i0 > MotionData.PositionKeys.Length - 1 Then i0 = MotionData.PositionKeys.Length - 1

        i2 = MotionData.PositionKeys(i0).Time

        ''直線の始点：座標
        ad = MotionData.PositionKeys(i0).X
        ar = MotionData.PositionKeys(i0).Y

        ''終点：番号
        or1 = i0 + 1
        ' On the final position key, the end clamps onto the start, so the segment collapses to a
        ' single point.
        If or1 > MotionData.PositionKeys.Length - 1 Then or1 = MotionData.PositionKeys.Length - 1

        ''終点：座標
        ax = MotionData.PositionKeys(or1).X
        ay = MotionData.PositionKeys(or1).Y

        '直線の終点：番号
        Dim az As Integer
        ' A frame at or before the start key's Time snaps to the segment start, one at or after az snaps to
        ' the end, and only frames strictly between are interpolated.
        az = MotionData.PositionKeys(or1).Length

        '直線の始点：番号、終点：番号

        If i2 < g5p And g5p < az Then

        ElseIf i2 >= g5p Then

            ' A frame at or before the segment start snaps to the start vertex without blending.
            x = MotionData.PositionKeys(i0).X
            y = MotionData.PositionKeys(i0).Y

            Exit Sub
        ElseIf g5p >= az Then

            x = MotionData.PositionKeys(or1).X
            y = MotionData.PositionKeys(or1).Y

            Exit Sub
        End If

        ' An enabled key jumps straight to the segment end even while inside the segment.
        If (keys(ee1).IsEnabled = True) Then

            x = MotionData.PositionKeys(or1).X
            y = MotionData.PositionKeys(or1).Y

        ElseIf (i2 = az Or az = g5p) Then
            x = MotionData.PositionKeys(i0).X
            y = MotionData.PositionKeys(i0).Y

        Else
            Dim d1, d2 As Single

            ' d1 is the share of the segment already passed and d2 the rest, so d1 + d2 = 1.
            ' Example: Time 10, Length 30, Padding 15 gives d1 = 0.25 and d2 = 0.75, so x
            ' = 0.75 * ad + 0.25 * ax. Integer / Integer is floating division here, and this
            ' branch is reached only with i2 < g5p < az, so the divisor is at least 2.
            d1 = (-(i2 - g5p)) / (az - i2)
            d2 = (az - g5p) / (az - i2)

            x = ad * d2 + ax * d1
            y = ar * d2 + ay * d1
        End If

    End Sub

    ''' <summary>
    ''' Works like InterpolatePoint, but takes the frame from KeyTime and the segment start from
    ''' Easing-1. A negative index yields PositionKeys(0). Results go to Integer parameters, so each
    ''' Single is rounded on assignment.
    ''' </summary>
    Private Sub InterpolatePointRounded(ByRef index As Integer, ByRef keys() As MotionData.AnimationKeyframe, ByRef x As Integer, ByRef y As Integer)
        '　行と行をつないでいる

        If index < 0 Then
            x = MotionData.PositionKeys(0).X
            y = MotionData.PositionKeys(0).Y
            Exit Sub
        End If

        Dim i0, or1 As Integer
        Dim g5p As Integer
        Dim i2 As Integer
        Dim ax, ay As Single
        Dim ad, ar As Single

        g5p = keys(index).KeyTime
        ''この点を含む、直線の始点
        i0 = 0
        ' For index 0 or above, Easing selects the segment; Easing 0 or 1 both give segment 0-1
        ' after the clamp.
        If (index >= 0) Then i0 = keys(index).Easing - 1
        If (i0 < 0) Then i0 = 0
        If (i0 > MotionData.PositionKeys.Length - 1) Then i0 = MotionData.PositionKeys.Length - 1

        i2 = MotionData.PositionKeys(i0).Time

        ''直線の始点：座標
        ad = MotionData.PositionKeys(i0).X
        ar = MotionData.PositionKeys(i0).Y

        ''終点：番号
        or1 = i0 + 1
        If (or1 > MotionData.PositionKeys.Length - 1) Then or1 = MotionData.PositionKeys.Length - 1

        ''終点：座標
        ax = MotionData.PositionKeys(or1).X
        ay = MotionData.PositionKeys(or1).Y

        Dim az As Integer
        az = MotionData.PositionKeys(or1).Length

        '直線の始点：番号、終点：番号

        If i2 < g5p And g5p < az Then

        ElseIf i2 >= g5p Then

            x = MotionData.PositionKeys(i0).X
            y = MotionData.PositionKeys(i0).Y

            Exit Sub
        ElseIf g5p >= az Then

            x = MotionData.PositionKeys(or1).X
            y = MotionData.PositionKeys(or1).Y

            Exit Sub

        End If


        ' A locked key snaps to the segment end, as IsEnabled does in InterpolatePoint.
        If (keys(index).IsLocked = True) Then
            x = MotionData.PositionKeys(or1).X
            y = MotionData.PositionKeys(or1).Y

        ElseIf (i2 = az Or az = g5p) Then

            x = MotionData.PositionKeys(i0).X
            y = MotionData.PositionKeys(i0).Y

        Else
            Dim d1, d2 As Single

            d1 = (-(i2 - g5p)) / (az - i2)
            d2 = (az - g5p) / (az - i2)

            ' Assigning the Single blend to an Integer rounds it to the nearest whole number, with
            ' halves going to even. A blend of 7.5 stores 8 and 6.5 stores 6.
            x = ad * d2 + ax * d1
            y = ar * d2 + ay * d1

        End If

    End Sub
End Class
