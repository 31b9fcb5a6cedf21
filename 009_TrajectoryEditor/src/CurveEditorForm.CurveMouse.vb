' Mouse handling for the curve canvas. Hovering with no button hit-tests the keys of a keyframe
' array against the pixels drawn on Canvas, and records which key, and which of its two screen
' points, is selected. Dragging with the left button then edits that key's timing. The selection
' lives in shared form fields: SelectedIndex; IsDirty (False for the StartValue/EndValue point
' that moves Padding, True for the Speed/Weight point that moves KeyTime); and AnimStart/AnimStep,
' which name the PositionKeys segment a drag is projected onto. A hover pass must come before a
' drag, because the drag code only reads that state. OnCurveMouseMove works on
' MotionData.ScaleKeys under FirstGroupTool, while HandleGroupMouse takes any key array and reads
' its tool from the variable that matches ActiveGroup.
Imports System.Drawing.Drawing2D

Partial Public Class CurveEditorForm
    Inherits Form

    ''' <summary>
    ''' Handles hover and drag for MotionData.ScaleKeys. Hover (no button) refreshes the selection.
    ''' A left drag with tool 1 or 8 moves the selected key's Padding or KeyTime to the time under
    ''' the pointer. A left drag with tool 7 sets AnimIndex from the horizontal distance to
    ''' DragOriginX.
    ''' </summary>
    Private Sub OnCurveMouseMove(ByVal e As MouseEventArgs)
        Dim x As Integer = e.X
        Dim y As Integer = e.Y
        If e.Button = Windows.Forms.MouseButtons.None Then

            ' Tools 1, 2, 3, 7 and 8 all hit-test on hover; any other tool leaves the selection
            ' and the canvas untouched.
            If FirstGroupTool = 1 Or FirstGroupTool = 3 Or FirstGroupTool = 2 Or FirstGroupTool = 7 Or FirstGroupTool = 8 Then
                'MUの取得
                SelectNearestPoint(MotionData.ScaleKeys, x, y)

                ' In tool 7, a miss records the pointer as the cursor position instead of a key.
                If FirstGroupTool = 7 Then
                    If SelectedIndex < 0 Then
                        CursorX = x
                        CursorY = y
                    End If
                End If

                CanvasBox.Refresh()
            End If
        ElseIf e.Button = Windows.Forms.MouseButtons.Left Then
            'マウスの左ボタンが押された時
            '選択されているMUのノットを削除して書き直す

            If FirstGroupTool = 1 Or FirstGroupTool = 8 Then
                ' The edit needs a key selected by the last hover pass and a valid segment start;
                ' SelectNearestPoint sets AnimStart to -1 whenever that pass hit nothing.
                If 0 <= SelectedIndex And SelectedIndex <= MotionData.ScaleKeys.Length - 1 And AnimStart >= 0 Then

                    'クリック位置での時間を算出
                    Dim mDisX, mDisY, mDisX2, mDisY2 As Integer
                    Dim ClickTime As Single
                    Dim strokeTimeP1, strokeTimeP2 As Integer
                    Dim ClickX, ClickY As Integer
                    If IsDirty = False Then
                        ' Screen endpoints of the PositionKeys segment AnimStart..AnimStep, with
                        ' StartFrame as x and EndFrame as y; ProjectOntoLine fills ClickX and
                        ' ClickY with the pointer projected onto that line.
                        mDisX = MotionData.PositionKeys(AnimStart).StartFrame * ScaleX + OffsetX : mDisY = MotionData.PositionKeys(AnimStart).EndFrame * ScaleY + OffsetY
                        mDisX2 = MotionData.PositionKeys(AnimStep).StartFrame * ScaleX + OffsetX : mDisY2 = MotionData.PositionKeys(AnimStep).EndFrame * ScaleY + OffsetY
                        ProjectOntoLine(mDisX, mDisY, mDisX2, mDisY2, x, y, ClickX, ClickY)
                    Else

                        Dim mDisX1 As Integer = MotionData.PositionKeys(AnimStart).StartFrame * ScaleX + OffsetX : Dim mDisY1 As Integer = MotionData.PositionKeys(AnimStart).EndFrame * ScaleY + OffsetY
                        Dim mDisX21 As Integer = MotionData.PositionKeys(AnimStep).StartFrame * ScaleX + OffsetX : Dim mDisY21 As Integer = MotionData.PositionKeys(AnimStep).EndFrame * ScaleY + OffsetY
                        'クリック位置から垂線を下ろし、直線との交点の座標を算出
                        ProjectOntoLine(mDisX1, mDisY1, mDisX21, mDisY21, x, y, ClickX, ClickY)

                    End If

                    ' The endpoints are taken again together with the times at the two ends: the
                    ' Time of the AnimStart key and the Length of the AnimStep key.
                    If AnimStart >= 0 And AnimStep >= 0 Then
                        ' AnimStart must leave room for AnimStep inside PositionKeys; the clamp at
                        ' the end of SelectNearestPoint keeps AnimStep = AnimStart + 1 within the
                        ' array.
                        If AnimStart < MotionData.PositionKeys.Length - 1 And AnimStep <= MotionData.PositionKeys.Length - 1 Then

                            With MotionData.PositionKeys(AnimStart)
                                'MU全体が収まるための画像の先頭位置
                                mDisX = .StartFrame * ScaleX + OffsetX
                                mDisY = .EndFrame * ScaleY + OffsetY
                                strokeTimeP2 = .Time
                            End With

                            With MotionData.PositionKeys(AnimStep)
                                'MU全体が収まるための画像の末端位置
                                mDisX2 = .StartFrame * ScaleX + OffsetX
                                mDisY2 = .EndFrame * ScaleY + OffsetY
                                strokeTimeP1 = .Length
                            End With

                            'クリック位置の時間(秒)
                            If (Math.Abs((mDisX2) - (mDisX))) = 0 And (Math.Abs(((mDisY2) - (mDisY))) = 0) Then
                                ' Both endpoints on the same pixel give no direction to measure
                                ' along, so the fraction is 0, which selects the time at the
                                ' AnimStep end.
                                ClickTime = 0
                            ElseIf (Math.Abs((mDisX2) - (mDisX))) >= (Math.Abs(((mDisY2) - (mDisY)))) Then
                                ' ClickTime is the fraction measured from the AnimStep end back to
                                ' the AnimStart end, along the axis where the segment spans more
                                ' pixels, so the divisor is the larger one. For example, endpoint
                                ' x values of 100 and 200 with ClickX 150 give 0.5. Projected
                                ' points past either end give values outside 0..1.
                                ClickTime = ((mDisX2) - (ClickX)) / ((mDisX2) - (mDisX))
                            Else
                                ClickTime = ((mDisY2) - (ClickY)) / ((mDisY2) - (mDisY))
                            End If

                            ' cL, the Length of the last PositionKeys entry, is the upper limit
                            ' for every edited time.
                            Dim cL As Integer = MotionData.PositionKeys(MotionData.PositionKeys.Length - 1).Length
                            'MU範囲内の時間なら処理する
                            If IsDirty = False Then
                                ' Linear interpolation between the two end times, rounded to
                                ' Integer. For example, ClickTime 0.5 with a Time of 40 and a
                                ' Length of 60 gives 20 + 30 = 50.
                                Dim ptime As Integer = ClickTime * strokeTimeP2 + (1 - ClickTime) * strokeTimeP1

                                Dim cx0 As Integer
                                ' Padding may move from the previous key's KeyTime (0 for the
                                ' first key) up to this key's own KeyTime, and never past cL.
                                If SelectedIndex = 0 Then
                                    cx0 = 0
                                Else
                                    cx0 = MotionData.ScaleKeys(SelectedIndex - 1).KeyTime
                                End If
                                Dim cx As Integer = MotionData.ScaleKeys(SelectedIndex).Padding
                                Dim cx1 As Integer = MotionData.ScaleKeys(SelectedIndex).KeyTime
                                If FirstGroupTool = 1 And cx0 <= ptime And ptime <= cx1 And ptime <= cL Then
                                    LastEditX = ClickX : LastEditY = ClickY
                                    ' Tool 1 shifts Padding by d0 and moves the same amount from
                                    ' ValueY to ValueX, so ValueX + ValueY stays unchanged. For
                                    ' example, moving Padding from 30 to 34 adds 4 to ValueX and
                                    ' takes 4 from ValueY.
                                    Dim d0 As Integer = ptime - cx : MotionData.ScaleKeys(SelectedIndex).Padding = ptime
                                    ' A new Bitmap starts fully transparent, so the alpha test in
                                    ' SelectNearestPoint finds nothing on it until something draws
                                    ' into it again.
                                    MotionData.ScaleKeys(SelectedIndex).ValueX += d0 : MotionData.ScaleKeys(SelectedIndex).ValueY -= d0 : Canvas = New Bitmap(CanvasBox.Width, CanvasBox.Height)
                                ElseIf FirstGroupTool = 8 And cx0 <= ptime And ptime <= cx1 And ptime <= cL Then
                                    LastEditX = ClickX : LastEditY = ClickY
                                    ' Tool 8 moves Padding and grows only ValueX. It refuses any
                                    ' move that would make ValueX negative, and RefreshData runs
                                    ' only when the move is taken.
                                    Dim i As Integer = ptime - cx
                                    Dim cwidth As Integer = MotionData.ScaleKeys(SelectedIndex).ValueX + i
                                    If cwidth >= 0 Then
                                        MotionData.ScaleKeys(SelectedIndex).Padding = ptime
                                        MotionData.ScaleKeys(SelectedIndex).ValueX += i
                                        RefreshData()
                                        Canvas = New Bitmap(CanvasBox.Width, CanvasBox.Height)
                                    End If
                                End If
                            Else
                                ' This branch drags the KeyTime end of the key, using the same
                                ' interpolated time as the Padding branch.
                                Dim cTime As Integer = ClickTime * strokeTimeP2 + (1 - ClickTime) * strokeTimeP1 'クリック位置の秒時間
                                Dim cTimeAllP11 As Integer = MotionData.ScaleKeys(SelectedIndex).Padding
                                Dim cTimeAllP12 As Integer = MotionData.ScaleKeys(SelectedIndex).KeyTime
                                Dim cTimeAllP21 As Integer
                                ' KeyTime may move from this key's Padding to the next key's
                                ' Padding; for the last key the upper bound is cTime itself, so
                                ' only cL limits it.
                                If SelectedIndex <= MotionData.ScaleKeys.Length - 2 Then
                                    cTimeAllP21 = MotionData.ScaleKeys(SelectedIndex + 1).Padding
                                Else
                                    cTimeAllP21 = cTime
                                End If
                                If FirstGroupTool = 1 And cTimeAllP11 <= cTime And cTime <= cTimeAllP21 And cTime <= cL Then
                                    LastEditX = ClickX : LastEditY = ClickY
                                    ' Tool 1 shifts KeyTime by d2, adds d2 to this key's ValueY
                                    ' and takes it from the next key's ValueX, so their sum stays
                                    ' fixed; the last key has no neighbour to adjust.
                                    Dim d2 As Integer = cTime - cTimeAllP12 : MotionData.ScaleKeys(SelectedIndex).KeyTime = cTime
                                    MotionData.ScaleKeys(SelectedIndex).ValueY += d2 : If SelectedIndex <= MotionData.ScaleKeys.Length - 2 Then MotionData.ScaleKeys(SelectedIndex + 1).ValueX -= d2
                                    Canvas = New Bitmap(CanvasBox.Width, CanvasBox.Height)
                                ElseIf FirstGroupTool = 8 And cTimeAllP11 <= cTime And cTime <= cTimeAllP21 And cTime <= cL Then
                                    LastEditX = ClickX : LastEditY = ClickY
                                    Dim i As Integer = cTime - cTimeAllP12
                                    ' Tool 8 changes only ValueY here and skips the move if ValueY
                                    ' would drop below 0.
                                    Dim ctime12 = MotionData.ScaleKeys(SelectedIndex).ValueY + i
                                    If ctime12 >= 0 Then
                                        MotionData.ScaleKeys(SelectedIndex).KeyTime = cTime
                                        MotionData.ScaleKeys(SelectedIndex).ValueY += i
                                        RefreshData() : Canvas = New Bitmap(CanvasBox.Width, CanvasBox.Height)
                                    End If
                                End If

                            End If
                        End If
                    End If
                End If
                CanvasBox.Refresh()
            ElseIf FirstGroupTool = 7 Then
                If SelectedIndex >= 0 Then
                    ' Horizontal pixels from DragOriginX, capped at 100. Any leftward drag becomes
                    ' the -1 marker, which restores the selected key's KeyStart. For example,
                    ' DragOriginX 50 and e.X 180 give 130, which is capped to 100.
                    LoadCount = e.X - DragOriginX
                    If LoadCount > 100 Then
                        LoadCount = 100
                    End If
                    If LoadCount < 0 Then
                        LoadCount = -1
                    End If
                    If LoadCount = -1 Then
                        LoadCount = MotionData.ScaleKeys(SelectedIndex).KeyStart
                    End If
                    AnimIndex = LoadCount
                    CanvasBox.Refresh()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Group-aware version of the same hover and drag handling for the array passed in; the fields
    ''' of its elements are changed in place. ActiveGroup 2, 3 and 4 read their tool from
    ''' FirstGroupTool, Divisor and KindFourState respectively, and tool numbers mean the same thing
    ''' in each group.
    ''' </summary>
    Private Sub HandleGroupMouse(ByRef keys As MotionData.AnimationKeyframe(), ByVal e As MouseEventArgs)
        Dim x As Integer = e.X
        Dim y As Integer = e.Y
        If e.Button = Windows.Forms.MouseButtons.None Then

            Dim zz As Boolean = False
            ' zz records whether the active group's tool is one that hit-tests on hover.
            If ActiveGroup = 2 Then
                If FirstGroupTool = 1 Or FirstGroupTool = 3 Or FirstGroupTool = 2 Or FirstGroupTool = 7 Or FirstGroupTool = 8 Then
                    zz = True
                End If
            ElseIf ActiveGroup = 3 Then
                If Divisor = 1 Or Divisor = 3 Or Divisor = 2 Or Divisor = 7 Or Divisor = 8 Then
                    zz = True
                End If
            ElseIf ActiveGroup = 4 Then
                If KindFourState = 1 Or KindFourState = 3 Or KindFourState = 2 Or KindFourState = 7 Or KindFourState = 8 Then zz = True
            End If

            If zz = True Then
                'MUの取得
                SelectNearestPoint(keys, x, y)
                ' When the first pass found a key, selection runs again with SelectedIndex and
                ' IsDirty already set by that pass.
                If SelectedIndex >= 0 Then
                    SelectNearestPoint(keys, x, y)
                End If

                ' Tool 7 hover stores the value a later drag starts from: KeyStart for group 2,
                ' KeyEnd for group 3 and Step for group 4, each also shown through AnimIndex. A
                ' miss stores the cursor position instead.
                If ActiveGroup = 2 And FirstGroupTool = 7 Then
                    If SelectedIndex < 0 Then
                        CursorX = x
                        CursorY = y
                    Else
                        FirstGroupStartValue = keys(SelectedIndex).KeyStart
                        AnimIndex = FirstGroupStartValue
                    End If
                End If
                If ActiveGroup = 3 And Divisor = 7 Then
                    If SelectedIndex < 0 Then
                        CursorX = x
                        CursorY = y
                    Else
                        SecondGroupStartValue = keys(SelectedIndex).KeyEnd
                        AnimIndex = SecondGroupStartValue
                    End If
                End If

                If ActiveGroup = 4 And KindFourState = 7 Then
                    If SelectedIndex < 0 Then
                        CursorX = x
                        CursorY = y
                    Else
                        Frame = keys(SelectedIndex).Step
                        AnimIndex = Frame
                    End If
                End If

                CanvasBox.Refresh()
            End If
        ElseIf e.Button = Windows.Forms.MouseButtons.Left Then

            'マウスの左ボタンが押された時
            '選択されているMUのノットを削除して書き直す
            Dim zz As Boolean = False
            ' Only tools 1 and 8 edit by dragging; tool 7 drags are handled in the branches after
            ' this block.
            If ActiveGroup = 2 Then
                If FirstGroupTool = 1 Or FirstGroupTool = 8 Then zz = True
            ElseIf ActiveGroup = 3 Then
                If Divisor = 1 Or Divisor = 8 Then zz = True
            ElseIf ActiveGroup = 4 Then
                If KindFourState = 1 Or KindFourState = 8 Then zz = True
            End If
            ' A drag needs at least two PositionKeys to form a segment to project the pointer
            ' onto.
            If MotionData.PositionKeys.Length <= 1 Then zz = False

            If zz = True Then
                If 0 <= SelectedIndex And SelectedIndex <= keys.Length - 1 Then

                    'クリック位置での時間を算出
                    Dim MUDisplayX, MUDisplayY, MUDisplayX2, MUDisplayY2 As Integer
                    Dim ClickTime As Single
                    Dim strokeTimeP1, strokeTimeP2 As Integer
                    Dim ClickX, ClickY As Integer

                    ' The projection is the same as in OnCurveMouseMove and gives ClickX, ClickY
                    ' on the AnimStart..AnimStep line.
                    If IsDirty = False Then
                        MUDisplayX = MotionData.PositionKeys(AnimStart).StartFrame * ScaleX + OffsetX : MUDisplayY = MotionData.PositionKeys(AnimStart).EndFrame * ScaleY + OffsetY
                        MUDisplayX2 = MotionData.PositionKeys(AnimStep).StartFrame * ScaleX + OffsetX : MUDisplayY2 = MotionData.PositionKeys(AnimStep).EndFrame * ScaleY + OffsetY
                        '平均化された走向の直線をアフィン変換して垂線を下ろし、直線との交点の座標を算出
                        ProjectOntoLine(MUDisplayX, MUDisplayY, MUDisplayX2, MUDisplayY2, x, y, ClickX, ClickY)
                    Else
                        MUDisplayX = MotionData.PositionKeys(AnimStart).StartFrame * ScaleX + OffsetX : MUDisplayY = MotionData.PositionKeys(AnimStart).EndFrame * ScaleY + OffsetY
                        MUDisplayX2 = MotionData.PositionKeys(AnimStep).StartFrame * ScaleX + OffsetX : MUDisplayY2 = MotionData.PositionKeys(AnimStep).EndFrame * ScaleY + OffsetY
                        '平均化された走向の直線をアフィン変換して垂線を下ろし、直線との交点の座標を算出
                        ProjectOntoLine(MUDisplayX, MUDisplayY, MUDisplayX2, MUDisplayY2, x, y, ClickX, ClickY)

                    End If
                    If AnimStart >= 0 And AnimStep >= 0 Then
                        If (AnimStart < MotionData.PositionKeys.Length - 1 And AnimStep <= MotionData.PositionKeys.Length - 1) Then

                            With MotionData.PositionKeys(AnimStart)
                                'MU全体が収まるための画像の先頭位置
                                MUDisplayX = .StartFrame * ScaleX + OffsetX
                                MUDisplayY = .EndFrame * ScaleY + OffsetY
                                strokeTimeP2 = .Time
                            End With
                            With MotionData.PositionKeys(AnimStep)
                                'MU全体が収まるための画像の末端位置
                                MUDisplayX2 = .StartFrame * ScaleX + OffsetX
                                MUDisplayY2 = .EndFrame * ScaleY + OffsetY
                                strokeTimeP1 = .Length
                            End With

                            'クリック位置の時間(秒)
                            If (Math.Abs((MUDisplayX2) - (MUDisplayX))) = 0 And (Math.Abs(((MUDisplayY2) - (MUDisplayY))) = 0) Then
                                ClickTime = 0
                            ElseIf (Math.Abs((MUDisplayX2) - (MUDisplayX))) >= (Math.Abs(((MUDisplayY2) - (MUDisplayY)))) Then
                                ClickTime = ((MUDisplayX2) - (ClickX)) / ((MUDisplayX2) - (MUDisplayX))
                            Else
                                ClickTime = ((MUDisplayY2) - (ClickY)) / ((MUDisplayY2) - (MUDisplayY))
                            End If

                            Dim cL As Integer = MotionData.PositionKeys(MotionData.PositionKeys.Length - 1).Length
                            'MU範囲内の時間なら処理する
                            If IsDirty = False Then
                                ' Same interpolation as in OnCurveMouseMove: ClickTime 1 gives the
                                ' Time of PositionKeys(AnimStart), and ClickTime 0 gives the
                                ' Length of PositionKeys(AnimStep).
                                Dim ptime As Integer = ClickTime * strokeTimeP2 + (1 - ClickTime) * strokeTimeP1
                                'できあがったMUの前後に移動できないようにする
                                Dim cx0 As Integer
                                If SelectedIndex = 0 Then
                                    cx0 = 0
                                Else
                                    cx0 = keys(SelectedIndex - 1).KeyTime
                                End If
                                Dim cx As Integer = keys(SelectedIndex).Padding
                                Dim cx1 As Integer = keys(SelectedIndex).KeyTime
                                'MUタイプが作成中、もしくはMU編集 かつ 編集のモードが選択されているなら
                                If ActiveGroup = 2 And FirstGroupTool = 1 Or ActiveGroup = 3 And Divisor = 1 Or ActiveGroup = 4 And KindFourState = 1 Then
                                    If cx0 <= ptime And ptime <= cx1 And ptime <= cL Then
                                        'ムーブノットの場合
                                        LastEditX = ClickX : LastEditY = ClickY
                                        ' Within the bounds, Padding moves to ptime and ValueX
                                        ' gains exactly what ValueY loses.
                                        Dim i As Integer = ptime - cx
                                        keys(SelectedIndex).Padding = ptime
                                        keys(SelectedIndex).ValueX += i : keys(SelectedIndex).ValueY -= i : Canvas = New Bitmap(CanvasBox.Width, CanvasBox.Height)
                                    ElseIf cx0 <= ptime And (ptime <= cx1 Or True) And ptime <= cL And SelectedIndex = keys.Length - 1 Then
                                        LastEditX = ClickX : LastEditY = ClickY
                                        Dim i As Integer = ptime - cx
                                        keys(SelectedIndex).Padding = ptime
                                        keys(SelectedIndex).ValueX += i : keys(SelectedIndex).ValueY += i : Canvas = New Bitmap(CanvasBox.Width, CanvasBox.Height)
                                    End If

                                ElseIf ActiveGroup = 2 And FirstGroupTool = 8 Or ActiveGroup = 3 And Divisor = 8 Or ActiveGroup = 4 And KindFourState = 8 Then
                                    '右側のノットが選択されている場合
                                    If cx0 <= ptime And ptime <= cx1 And ptime <= cL Then
                                        LastEditX = ClickX : LastEditY = ClickY
                                        ' Tool 8 moves Padding and grows only ValueX, skipping the
                                        ' move if ValueX would go negative. Timings are
                                        ' recalculated through MotionData.Tracker instead of
                                        ' RefreshData.
                                        Dim i As Integer = ptime - cx
                                        Dim cwidth As Integer = keys(SelectedIndex).ValueX + i
                                        If cwidth >= 0 Then
                                            keys(SelectedIndex).Padding = ptime
                                            keys(SelectedIndex).ValueX += i
                                            MotionData.Tracker.RecalculateTimings()
                                            Canvas = New Bitmap(CanvasBox.Width, CanvasBox.Height)
                                        End If
                                    End If
                                End If

                            Else
                                Dim cTime As Integer = ClickTime * strokeTimeP2 + (1 - ClickTime) * strokeTimeP1 'クリック位置の秒時間
                                Dim cTimeAllP11 As Integer = keys(SelectedIndex).Padding
                                Dim cTimeAllP12 As Integer = keys(SelectedIndex).KeyTime
                                Dim cTimeAllP21 As Integer
                                ' The next key's Padding bounds the KeyTime end; the last key is
                                ' bounded only by cL.
                                If Not (SelectedIndex > keys.Length - 2) Then
                                    cTimeAllP21 = keys(SelectedIndex + 1).Padding
                                Else
                                    cTimeAllP21 = cTime
                                End If

                                'MUタイプが作成中、もしくはMU編集
                                If ActiveGroup = 2 And FirstGroupTool = 1 Or ActiveGroup = 3 And Divisor = 1 Or ActiveGroup = 4 And KindFourState = 1 Then
                                    If cTimeAllP11 <= cTime And cTime <= cTimeAllP21 And cTime <= cL Then
                                        LastEditX = ClickX : LastEditY = ClickY
                                        ' KeyTime shifts by d2, which is added to this key's
                                        ' ValueY and taken from the next key's ValueX when there
                                        ' is a next key.
                                        Dim d2 As Integer = cTime - cTimeAllP12
                                        keys(SelectedIndex).KeyTime = cTime : keys(SelectedIndex).ValueY += d2 : If SelectedIndex <= keys.Length - 2 Then keys(SelectedIndex + 1).ValueX -= d2
                                        Canvas = New Bitmap(CanvasBox.Width, CanvasBox.Height)
                                    End If
                                ElseIf ActiveGroup = 2 And FirstGroupTool = 8 Or ActiveGroup = 3 And Divisor = 8 Or ActiveGroup = 4 And KindFourState = 8 Then
                                    '右側のノットが選択されている場合
                                    If cTimeAllP11 <= cTime And cTime <= cTimeAllP21 And cTime <= cL Then

                                        LastEditX = ClickX : LastEditY = ClickY
                                        Dim i As Integer = cTime - cTimeAllP12
                                        ' Tool 8 changes only ValueY and skips the move when
                                        ' ValueY would become negative.
                                        Dim ctime12 = keys(SelectedIndex).ValueY + i
                                        If ctime12 >= 0 Then
                                            keys(SelectedIndex).KeyTime = cTime
                                            keys(SelectedIndex).ValueY += i
                                            MotionData.Tracker.RecalculateTimings() : Canvas = New Bitmap(CanvasBox.Width, CanvasBox.Height)
                                        End If
                                    End If
                                End If

                            End If
                        End If
                    End If
                End If
                CanvasBox.Refresh()
            ElseIf ActiveGroup = 2 And FirstGroupTool = 7 Then
                If SelectedIndex >= 0 Then
                    ' The KeyStart value stored on hover plus the horizontal drag, capped at 100;
                    ' results under 2 fall back to the key's KeyStart. For example, a stored 30
                    ' and 50 pixels right give 80, while 40 pixels left gives -10 and so the
                    ' KeyStart.
                    LoadCount = FirstGroupStartValue + (e.X - DragOriginX)
                    If LoadCount > 100 Then
                        LoadCount = 100
                    End If
                    If LoadCount < 2 Then
                        LoadCount = -1
                    End If
                    If LoadCount = -1 Then
                        LoadCount = keys(SelectedIndex).KeyStart
                    End If
                    AnimIndex = LoadCount
                    CanvasBox.Refresh()
                End If
            ElseIf ActiveGroup = 3 And Divisor = 7 Then
                If SelectedIndex >= 0 Then
                    ' Horizontal pixels, plus 15 for every whole 3 pixels of vertical drag,
                    ' doubled and added to the stored KeyEnd value. Int floors, so 1 pixel up
                    ' already counts as one negative step. For example, a stored 90 with 10 pixels
                    ' right and 7 down gives 90 + (10 + 30) * 2 = 170. Results beyond ±1080 snap
                    ' back to the stored value.
                    LoadCount = SecondGroupStartValue + (e.X - DragOriginX + Int((e.Y - DragOriginY) / 3) * 3 * 5) * 2
                    If LoadCount > 1080 Then
                        LoadCount = SecondGroupStartValue
                    End If
                    If LoadCount < -1080 Then
                        LoadCount = SecondGroupStartValue
                    End If
                    AnimIndex = LoadCount
                    CanvasBox.Refresh()
                End If
            ElseIf ActiveGroup = 4 And KindFourState = 7 Then
                If SelectedIndex >= 0 Then
                    ' The Step value stored in Frame plus the horizontal drag, capped at 100.
                    ' Below -20 it returns to the key's Step, and from -20 to 4 it is raised to 5.
                    ' For example, Frame 10 with 8 pixels left gives 2, which is raised to 5.
                    LoadCount = Frame + (e.X - DragOriginX)
                    If LoadCount > 100 Then
                        LoadCount = 100
                    End If
                    If LoadCount < -20 Then
                        LoadCount = -1
                    ElseIf LoadCount < 5 Then
                        LoadCount = 5
                    End If
                    If LoadCount = -1 Then
                        LoadCount = keys(SelectedIndex).Step
                    End If
                    AnimIndex = LoadCount
                    CanvasBox.Refresh()

                End If
            End If

        End If
    End Sub

    ''' <summary>
    ''' Hit-tests the pointer against each key's two screen points: (StartValue, EndValue) and
    ''' (Speed, Weight), both scaled and offset. It then sets SelectedIndex, IsDirty, AnimStart,
    ''' AnimStep and the canvas context menu. A miss leaves all three indexes at -1.
    ''' </summary>
    Private Sub SelectNearestPoint(ByRef dd As MotionData.AnimationKeyframe(), ByVal x As Integer, ByVal y As Integer)
        Dim hitIndex As Integer = -1
        ' IsMoving is cleared on every call and set again only when the first point of key 0 is
        ' the sole nearby hit.
        IsMoving = False

        ' Only points inside the canvas that land on a pixel with alpha of at least 100, meaning
        ' something is drawn there, can select anything; otherwise hitIndex stays -1.
        If 0 <= x And x <= Canvas.Width Then
            If 0 <= y And y <= Canvas.Height Then
                'イメージがあるところをクリックした場合
                If Canvas.GetPixel(x, y).A >= 100 Then
                    Dim MUfuncArea As Boolean
                    Dim MULine As Integer = 100
                    MUfuncArea = (ActiveGroup = 2 And FirstGroupTool = 1 Or ActiveGroup = 3 And Divisor = 1 Or ActiveGroup = 4 And KindFourState = 1)
                    If SelectedIndex >= 0 And MUfuncArea = True Then
                        'クリック位置とムーブノットまたは始点との距離
                        If IsDirty = False Then
                            MULine = Math.Sqrt((dd(SelectedIndex).StartValue * ScaleX + OffsetX - x) ^ 2 + (dd(SelectedIndex).EndValue * ScaleY + OffsetY - y) ^ 2)
                        Else
                            MULine = Math.Sqrt((dd(SelectedIndex).Speed * ScaleX + OffsetX - x) ^ 2 + (dd(SelectedIndex).Weight * ScaleY + OffsetY - y) ^ 2)
                        End If
                    End If

                    If MULine <= 10 And False Then
                        'ノットが選択されている場合はラインは移動しない
                        hitIndex = SelectedIndex
                        'かたまってるラインをクリックした場合、現在選択されているものでないのを処理
                    Else
                        Dim MUXPos, MUIDPos, MUIDPos2 As Integer
                        Dim FirstMUPos As Integer
                        Dim SecondMUPos As Integer
                        Dim AreaMUPos, AreaMUPos2 As Integer
                        Dim MuN2 As Integer
                        ' 10000 is the starting minimum distance, and -1 means no best key has
                        ' been found yet.
                        FirstMUPos = 10000 : SecondMUPos = 10000 : AreaMUPos = -1 : AreaMUPos2 = -1
                        ' MUlist and MUlist2 have one more slot than there are keys, and hold the
                        ' indexes of a run of adjacent keys tied at the minimum distance.
                        Dim MUListN As Integer = dd.Length + 1
                        Dim MUlist(MUListN - 1), MUlist2(MUListN - 1) As Object
                        MUXPos = 0
                        'クリック位置のn値
                        For n As Integer = 0 To dd.Length - 1
                            'クリック位置とムーブノットまたは始点との距離
                            MUIDPos = Math.Sqrt(((dd(n)).StartValue * ScaleX + OffsetX - x) ^ 2 + ((dd(n)).EndValue * ScaleY + OffsetY - y) ^ 2)
                            'クリック位置のn値が2回続いた場合の処理
                            If MUIDPos = FirstMUPos And AreaMUPos = n - 1 Then
                                ' Distances are rounded to Integer, so stacked points tie. A key
                                ' at exactly the current minimum that directly follows the last
                                ' best key extends the run, while a strictly closer key starts a
                                ' new one. For example, distances 12, 5, 5, 5, 20 end with the run
                                ' 1..3, MUXPos 2 and AreaMUPos 3.
                                MUXPos = MUXPos + 1
                                MUlist(MUXPos) = n
                                AreaMUPos = n
                                FirstMUPos = MUIDPos
                            ElseIf MUIDPos < FirstMUPos Then
                                AreaMUPos = n
                                FirstMUPos = MUIDPos
                                MUXPos = 0
                                MUlist(MUXPos) = n
                            End If
                        Next

                        ' For a run ending in the upper half, scanning downward from the last key
                        ' to Length/2 leaves AreaMUPos at the lowest index in that range with the
                        ' minimum distance. For example, with 10 keys and a run 6..8, the scan
                        ' over 9..5 ends on 6.
                        If MUXPos >= 1 And AreaMUPos > dd.Length / 2 Then
                            MuN2 = dd.Length / 2
                            For MuN As Integer = dd.Length - 1 To MuN2 Step -1
                                MUIDPos2 = Math.Sqrt(((dd(MuN)).StartValue * ScaleX + OffsetX - x) ^ 2 + ((dd(MuN)).EndValue * ScaleY + OffsetY - y) ^ 2)
                                If MUIDPos2 = FirstMUPos Then
                                    AreaMUPos = MuN
                                End If
                            Next
                        End If

                        ' In tool 7, a first point closer than 10 pixels selects at once, and the
                        ' Speed/Weight points are never searched.
                        If FirstMUPos < 10 Then
                            'ムーブノットがクリック位置の近辺にあれば
                            If ActiveGroup = 2 And FirstGroupTool = 7 Then
                                hitIndex = AreaMUPos
                                IsDirty = False
                                GoTo SelectionDone
                            End If
                            If ActiveGroup = 3 And Divisor = 7 Then
                                hitIndex = AreaMUPos
                                IsDirty = False
                                GoTo SelectionDone
                            End If
                            If ActiveGroup = 4 And KindFourState = 7 Then
                                hitIndex = AreaMUPos
                                IsDirty = False
                                GoTo SelectionDone
                            End If
                        End If

                        ' Second search, over the Speed/Weight points, built the same way; the +1
                        ' measures as if the pointer sat one pixel to the left.
                        Dim mux2 = 0

                        For n As Integer = 0 To dd.Length - 1
                            'クリック位置とムーブノットまたは始点との距離
                            MUIDPos = Math.Sqrt(((dd(n)).Speed * ScaleX + OffsetX - x + 1) ^ 2 + ((dd(n)).Weight * ScaleY + OffsetY - y) ^ 2)
                            'クリック位置のn値が2回続いた場合の処理
                            If MUIDPos = SecondMUPos And AreaMUPos2 = n - 1 Then
                                mux2 = mux2 + 1
                                MUlist2(mux2) = n
                                AreaMUPos2 = n
                                SecondMUPos = MUIDPos
                            ElseIf MUIDPos < SecondMUPos Then
                                AreaMUPos2 = n
                                SecondMUPos = MUIDPos
                                mux2 = 0
                                MUlist2(mux2) = n
                            End If
                        Next

                        ' Same upper-half adjustment as for the first points, applied to
                        ' AreaMUPos2.
                        If mux2 >= 1 And AreaMUPos2 > dd.Length / 2 Then
                            MuN2 = dd.Length / 2
                            For MU2N As Integer = dd.Length - 1 To MuN2 Step -1
                                MUIDPos2 = Math.Sqrt(((dd(MU2N)).Speed * ScaleX + OffsetX - x + 1) ^ 2 + ((dd(MU2N)).Weight * ScaleY + OffsetY - y) ^ 2)
                                If MUIDPos2 = SecondMUPos Then
                                    AreaMUPos2 = MU2N
                                End If
                            Next
                        End If

                        ' When either search found a run of stacked keys, the run's start (px1)
                        ' and end (px2) become candidates, each with the point kind that matched.
                        ' The one with the larger time gap to its neighbour wins, and px1 wins a
                        ' tie.
                        If MUXPos > 0 Or mux2 > 0 Then
                            Dim lastIndex As Integer = dd.Length - 1
                            Dim ChangePosP1 As Integer = 0
                            Dim ChangePosP2 As Integer = 0
                            Dim ChangePosP1Line As Boolean
                            Dim ChangePosP2Line As Boolean
                            Dim px1 As Integer
                            Dim px2 As Integer
                            ' When both runs start on the same key, that key's first point is the
                            ' candidate, with the gap between its Padding and the previous key's
                            ' KeyTime.
                            If MUlist(0) = MUlist2(0) Then
                                ChangePosP1Line = False
                                px1 = MUlist(0)
                                If px1 >= 1 Then
                                    ChangePosP1 = dd(px1).Padding - dd(px1 - 1).KeyTime
                                End If
                            Else
                                ChangePosP1Line = True
                                px1 = MUlist2(0)
                                If px1 >= 1 Then
                                    ChangePosP1 = dd(px1).KeyTime - dd(px1).KeyTime
                                End If

                            End If

                            ' When both runs end on the same key, that key's Speed/Weight point is
                            ' the candidate, with the gap to the next key's Padding (0 for the
                            ' last key). Otherwise the first point at the end of the first run is
                            ' used, with its KeyTime minus its Padding.
                            If MUlist(MUXPos) = MUlist2(mux2) Then
                                ChangePosP2Line = True
                                px2 = MUlist2(mux2)

                                If px2 < lastIndex Then
                                    ChangePosP2 = dd(px2 + 1).Padding - dd(px2).KeyTime
                                End If
                            Else
                                ChangePosP2Line = False
                                px2 = MUlist(MUXPos)
                                ChangePosP2 = dd(px2).KeyTime - dd(px2).Padding
                            End If

                            If ChangePosP1 >= ChangePosP2 Then
                                SelectedIndex = px1
                                hitIndex = px1
                                IsDirty = ChangePosP1Line
                            Else
                                SelectedIndex = px2
                                hitIndex = px2
                                IsDirty = ChangePosP2Line
                            End If

                        ElseIf FirstMUPos <= 10 And SecondMUPos <= 10 Then 'かたまっているムーブノットをクリックした場合の処理
                            ' With no runs but both points within 10 pixels, near-equal distances
                            ' (within 2) are settled by position. The lower half prefers the first
                            ' point, except that key 0 takes its Speed/Weight point. The upper
                            ' half prefers the Speed/Weight point, except that the last key takes
                            ' its first point. Otherwise the nearer point wins.
                            Dim uPoint2 As Integer = dd.Length / 2
                            If Math.Abs(FirstMUPos - SecondMUPos) <= 2 Then
                                If AreaMUPos < uPoint2 Then
                                    If AreaMUPos = 0 Then
                                        hitIndex = 0
                                        IsDirty = True
                                    Else
                                        hitIndex = AreaMUPos
                                        IsDirty = False
                                    End If
                                Else
                                    If AreaMUPos2 = dd.Length - 1 Then
                                        hitIndex = dd.Length - 1
                                        IsDirty = False
                                    Else
                                        hitIndex = AreaMUPos2
                                        IsDirty = True
                                    End If
                                End If
                            ElseIf FirstMUPos < SecondMUPos Then
                                hitIndex = AreaMUPos
                                IsDirty = False
                            Else
                                hitIndex = AreaMUPos2
                                IsDirty = True
                            End If
                        ElseIf FirstMUPos <= 10 Then
                            ' Only a first point is near, and it is selected. The first point of
                            ' key 0 is the exception: it gives no selection and sets IsMoving
                            ' instead.
                            hitIndex = AreaMUPos
                            IsDirty = False
                            If AreaMUPos = 0 Then
                                hitIndex = -1
                                IsDirty = True
                                IsMoving = True
                            End If
                        ElseIf SecondMUPos <= 10 Then
                            ' Only a Speed/Weight point is near, so that point is selected.
                            hitIndex = AreaMUPos2
                            IsDirty = True

                        End If
                    End If
                End If
            End If
        End If

SelectionDone:
        ' In tool 7, a Speed/Weight hit on a key whose ValueY is at least 1 is dropped.
        If hitIndex >= 0 And hitIndex <= dd.Length - 1 Then
            Dim keyValueY As Integer = dd(hitIndex).ValueY
            If keyValueY >= 1 Then
                If ActiveGroup = 2 And FirstGroupTool = 7 And IsDirty = True Then
                    hitIndex = -1
                    SelectedIndex = -1

                ElseIf ActiveGroup = 3 And Divisor = 7 And IsDirty = True Then
                    hitIndex = -1
                    SelectedIndex = -1

                ElseIf ActiveGroup = 4 And KindFourState = 7 And IsDirty = True Then
                    hitIndex = -1
                    SelectedIndex = -1
                End If
            End If
        End If
        ' Tool 3 selects nothing while the array has two keys or fewer.
        If dd.Length <= 2 Then
            If ActiveGroup = 2 And FirstGroupTool = 3 Then
                hitIndex = -1
                SelectedIndex = -1
            ElseIf ActiveGroup = 3 And Divisor = 3 Then
                hitIndex = -1
                SelectedIndex = -1
            ElseIf ActiveGroup = 4 And KindFourState = 3 Then
                hitIndex = -1
                SelectedIndex = -1
            End If
        End If

        ' In group 3 with tool 1 or 8, key 0 is always edited through its Speed/Weight point.
        If ActiveGroup = 3 And hitIndex = 0 And (Divisor = 1 Or Divisor = 8) Then
            hitIndex = 0
            SelectedIndex = 0
            IsDirty = True
        End If

        If hitIndex >= 0 Then
            SelectedIndex = hitIndex

            If IsDirty = False Then
                ' Depending on the point kind, the key's KeyCount or Easing, minus one, gives the
                ' start of the PositionKeys segment that drags project onto.
                AnimStart = dd(SelectedIndex).KeyCount - 1
            Else
                AnimStart = dd(SelectedIndex).Easing - 1
            End If

            If AnimStart < 0 Then
                AnimStart = 0
            End If

            AnimStep = AnimStart + 1

            ' Clamped so that AnimStep is at most the last PositionKeys index and AnimStart stays
            ' one before it. For example, 5 PositionKeys and an Easing of 5 give 4 and 5, clamped
            ' to 3 and 4. A single PositionKey leaves AnimStart at -1, which the drag code
            ' rejects.
            If AnimStep >= MotionData.PositionKeys.Length - 1 Then
                AnimStep = MotionData.PositionKeys.Length - 1
                AnimStart = AnimStep - 1
            End If
        Else
            ' All three set to -1 mean no selection; both drag handlers test SelectedIndex before
            ' editing.
            SelectedIndex = -1
            AnimStart = -1
            AnimStep = -1
        End If

        ' The right-click menu follows the selection: tool 7 over a selected key gets
        ' ContextMenu01, 04 and 03 for groups 2, 3 and 4, and every other case gets ContextMenu02.
        If SelectedIndex >= 0 Then

            If ActiveGroup = 2 And FirstGroupTool = 7 Then
                CanvasBox.ContextMenuStrip = ContextMenu01
            ElseIf ActiveGroup = 3 And Divisor = 7 Then
                CanvasBox.ContextMenuStrip = ContextMenu04
            ElseIf ActiveGroup = 4 And KindFourState = 7 Then
                CanvasBox.ContextMenuStrip = ContextMenu03
            Else
                CanvasBox.ContextMenuStrip = ContextMenu02
            End If
        Else
            CanvasBox.ContextMenuStrip = ContextMenu02
        End If
    End Sub
End Class
