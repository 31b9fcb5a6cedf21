' Turns pointer moves and releases over the canvas into edits of the MotionData key arrays
' (position, scale, rotation, alpha). CanvasMouseMove handles the live part: for the position
' group it hit-tests keys, makes the cursor follow the pointer, maps horizontal drag distance to a
' value, records a whole-trajectory offset, or picks an edge zone of the 0–100 area; the other
' groups go to HandleGroupMouse. CanvasMouseUp reads what the moves left in shared fields
' (CursorX/CursorY, AnimIndex, SelectedIndex, ActiveIndex) and writes it into the keys. It then
' rebuilds Canvas and refreshes the canvas and the Host's four picture boxes. The release converts
' screen points back with the ScaleX, ScaleY and offsets set by the latest move, so it depends on
' a move having come first.
Option Strict On
Partial Public Class CurveEditorForm
    Inherits System.Windows.Forms.Form

    '頂点の移動
    Private Sub CanvasMouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles CanvasBox.MouseMove
        ' Like the paint, this waits until loading has made Canvas: where the window cannot start
        ' minimized (Mono with no window manager), the pointer already moves over it during Load.
        If IsEnabled = True Then Exit Sub
        Dim x = e.X
        Dim y = e.Y

        ' Recomputed on every move, so the hit test always uses the current frame counter and
        ' limit. Example: ScreenWidth 800 gives ScaleX 4.
        ScaleX = CSng(AppState.ScreenWidth / 100 / 2) : ScaleY = CSng(AppState.ScreenHeight / 100 / 2)
        ' A key at (kx, ky) is drawn at kx * ScaleX + OffsetX, ky * ScaleY + OffsetY. With ScaleX
        ' 4 and OffsetX 20, key X 50 lands at pixel 220.
        OffsetX = 20 : OffsetY = 20

        '左ボタンが押されたマウスの座標
        _pressX = e.X : _pressY = e.Y

        _showHandles = False
        ' Elapsed/Total hold the last release point from CanvasMouseUp, so a move event reported
        ' exactly there does not start a drag.
        If Not IsDragging Then
            'クリックしてすぐ移動した時のみ有効（何もしてない状態で高速に左ボタン押して離すと頂点が動くと誤動作が発生する）
            If Elapsed = e.X And Total = e.Y Then Exit Sub
            IsDragging = True
        End If
        If e.Button = MouseButtons.Left Then
            _showHandles = True
        End If
        If ActiveGroup = 1 Then
            If ToolMode = 1 Or ToolMode = 3 Or ToolMode = 2 Or ToolMode = 4 Or ToolMode = 5 Then
                If e.Button = MouseButtons.None Then
                    '選択の表示
                    Dim nearest As Integer, distance As Integer, i As Integer, minDistance As Integer, pointDistance As Integer

                    'とりあえず選択されていなくても良いとする（選定されていた場合は上書きする）
                    nearest = -1

                    ' The pointer must be inside the bitmap and over a pixel with alpha of at
                    ' least 100; otherwise nearest stays -1.
                    If 0 <= x And x <= Canvas.Width And 0 <= y And y <= Canvas.Height Then
                        'ディスプレイ外に出ていない時は取得を試みる
                        If Canvas.GetPixel(x, y).A >= 100 Then
                            'マウスポインタがイメージファイルの場所の上にある時
                            distance = 100
                            ' The starting value of 100 makes the check below fail unless tool 1
                            ' already has a selection, which forces the full scan.
                            If SelectedIndex >= 0 And ToolMode = 1 Then
                                'SelectedIndexが選択されているときはそこだけ調べる
                                distance = CInt(Math.Sqrt((MotionData.PositionKeys(SelectedIndex).X * ScaleX + OffsetX - x) ^ 2 + (MotionData.PositionKeys(SelectedIndex).Y * ScaleY + OffsetY - y) ^ 2))
                            End If
                            ' Keeps the current selection while the pointer stays within 10 pixels
                            ' of it, so a nearby key cannot steal it.
                            If distance <= 10 Then
                                'マウス座標から10ピクセル以内に点が存在する場合
                                nearest = SelectedIndex
                            Else
                                'マウス座標から10ピクセル以内に点が存在しない場合
                                minDistance = 1000 * 10
                                ' Nearest on screen wins with no distance limit, so any key array
                                ' that is not empty yields a key. On a tie the lower index is
                                ' kept, because the test is strict.
                                For i = 0 To MotionData.PositionKeys.Length - 1
                                    pointDistance = CInt(Math.Sqrt((MotionData.PositionKeys(i).X * ScaleX + OffsetX - x) ^ 2 + (MotionData.PositionKeys(i).Y * ScaleY + OffsetY - y) ^ 2))
                                    If pointDistance < minDistance Then
                                        nearest = i : minDistance = pointDistance
                                    End If
                                Next
                            End If
                        End If
                    End If

                    ' Runs on every hover move, so hovering off the drawn pixels clears the
                    ' selection to -1.
                    If nearest >= 0 Or True Then

                        SelectedIndex = nearest
                        CanvasBox.Refresh()
                    End If

                ElseIf e.Button = MouseButtons.Left Then

                    If SelectedIndex < 0 Then Exit Sub

                    If ToolMode = 4 Then
                        'マウスとの距離を反映させる
                        If SelectedIndex >= 0 Then
                            CursorX = CInt(MotionData.PositionKeys(SelectedIndex).X * ScaleX + OffsetX)
                            CursorY = CInt(MotionData.PositionKeys(SelectedIndex).Y * ScaleY + OffsetY)
                            ' Example: a pull of 50 gives Exp(4) = 54.6, CInt 55, rounded down to
                            ' 50. A pull of 0 gives 7, which becomes 0. A pull of 200 gives about
                            ' 22026, clamped to 9990.
                            LoadCount = e.X - DragOriginX

                            '手前に引いた時にマックススピードが出ないように設定
                            If LoadCount > 200 Then LoadCount = 200
                            '引きすぎた時は逆効果が起きるので設定しない
                            If LoadCount < 0 Then LoadCount = -1

                            'LoadCountを指数関数(y = e^((x+50)/25))を通してAnimIndexに代入
                            AnimIndex = CInt(Math.Exp((LoadCount + 50) / 25))
                            If AnimIndex > 9990 Then AnimIndex = 9990
                            ' Rounds down to a multiple of 10 with Int. Example: 403 becomes 400.
                            AnimIndex = CInt(Int(AnimIndex / 10) * 10)

                            'マイナスの場合はそのまま適用
                            If LoadCount = -1 Then AnimIndex = MotionData.PositionKeys(SelectedIndex).Speed
                        End If

                    ElseIf ToolMode = 5 Then
                        'マウスとの距離を反映させる
                        If SelectedIndex >= 0 Then
                            ' Same curve as tool 4, but a negative pull falls back to the key's
                            ' current Duration instead of Speed.
                            CursorX = CInt(MotionData.PositionKeys(SelectedIndex).X * ScaleX + OffsetX)
                            CursorY = CInt(MotionData.PositionKeys(SelectedIndex).Y * ScaleY + OffsetY)
                            LoadCount = e.X - DragOriginX

                            '手前に引いた時にマックススピードが出ないように設定
                            If LoadCount > 200 Then LoadCount = 200
                            '引きすぎた時は逆効果が起きるので設定しない
                            If LoadCount < 0 Then LoadCount = -1

                            'LoadCountを指数関数(y = e^((x+50)/25))を通してAnimIndexに代入
                            AnimIndex = CInt(Math.Exp((LoadCount + 50) / 25))
                            If AnimIndex > 9990 Then AnimIndex = 9990
                            AnimIndex = CInt(Int(AnimIndex / 10) * 10)

                            'マイナスの場合はそのまま適用
                            If LoadCount = -1 Then AnimIndex = MotionData.PositionKeys(SelectedIndex).Duration
                        End If
                    End If

                    ' Tool 2 and an out-of-range selection end here without moving the cursor or
                    ' refreshing.
                    If ToolMode = 2 Then Exit Sub
                    If SelectedIndex > MotionData.PositionKeys.Length - 1 Then Exit Sub

                    If ToolMode = 2 Or SelectedIndex > MotionData.PositionKeys.Length - 1 Then
                        CanvasBox.Refresh() : Exit Sub
                    End If

                    ' For tools 1, 3, 4 and 5 this replaces the key-anchored cursor set above.
                    ' CanvasMouseUp turns CursorX/CursorY back into key coordinates.
                    CursorX = x : CursorY = y
                    CanvasBox.Refresh()
                End If

            ElseIf ToolMode = 0 Then
                ' The cursor moves only while the left button is down, but the canvas repaints on
                ' every move.
                If e.Button = Windows.Forms.MouseButtons.Left Then
                    CursorX = x : CursorY = y
                End If
                CanvasBox.Refresh()
            ElseIf ToolMode = 9 Then
                '移動量の保存
                SelectedIndex = 0
                ' The offset is zeroed while no button is held, so each drag starts from zero.
                If e.Button = MouseButtons.None Then
                    FileIndex = 0 : FileCount = 0

                ElseIf e.Button = MouseButtons.Left Then
                    ' The press-minus-origin displacement is held in FileIndex/FileCount for the
                    ' release.
                    FileIndex = _pressX - DragOriginX
                    FileCount = _pressY - DragOriginY
                End If
                CanvasBox.Refresh()

            ElseIf ToolMode = 7 Then
                ' While hovering, this picks a zone: Mode 3/4 lie within 5 pixels of the
                ' left/right edge of the 0–100 area, and 7/8 lie elsewhere in the outer 40% of the
                ' width. The middle 20% leaves Mode 0.
                If Not _showHandles Then
                    Dim leftEdge, rightEdge, topEdge, bottomEdge As Integer
                    leftEdge = CInt(OffsetX) : topEdge = CInt(OffsetY)
                    rightEdge = CInt(ScaleX * 100 + OffsetX) : bottomEdge = CInt(ScaleY * 100 + OffsetY)

                    Mode = 0
                    If x < CanvasBox.Width * 0.4 Then
                        If leftEdge - 5 < x And x < leftEdge + 5 Then
                            Mode = 3
                        Else
                            Mode = 7
                        End If
                        Interval = 0
                    ElseIf x > CanvasBox.Width * 0.6 Then
                        If rightEdge - 5 < x And x < rightEdge + 5 Then
                            Mode = 4
                        Else
                            Mode = 8
                        End If
                        Interval = 100
                    End If

                    ' A vertical zone overrides a horizontal 7/8. Example: on a 500×500 box at
                    ' (10,10), x first gives 7; then y < 200 and is not within 5 pixels of 20, so
                    ' it gives 5.
                    If Mode <> 3 And Mode <> 4 Then
                        If y < CanvasBox.Height * 0.4 Then
                            If topEdge - 5 < y And y < topEdge + 5 Then
                                Mode = 1
                            Else
                                Mode = 5
                            End If
                            Interval = 0
                        ElseIf y > CanvasBox.Height * 0.6 Then
                            If bottomEdge - 5 < y And y < bottomEdge + 5 Then
                                Mode = 2
                            Else
                                Mode = 6
                            End If
                            Interval = 100
                        End If
                    End If
                Else
                    Select Case Mode
                        Case 1, 2
                            'y座標から算出
                            Interval = CInt((y - OffsetY) / (CanvasBox.Height - OffsetY * 2) * 100)
                        Case 3, 4
                            'x座標から算出
                            Interval = CInt((x - OffsetX) / (CanvasBox.Width - OffsetX * 2) * 100)
                        Case Else
                            '設定を行わない
                    End Select
                End If
            End If

            CanvasBox.Refresh()

        ElseIf ActiveGroup = 2 Then
            ' Groups 2–4 share one handler and pass only their own key array.
            HandleGroupMouse(MotionData.ScaleKeys, e)
        ElseIf ActiveGroup = 3 Then
            HandleGroupMouse(MotionData.RotateKeys, e)
        ElseIf ActiveGroup = 4 Then
            HandleGroupMouse(MotionData.AlphaKeys, e)
        End If
    End Sub

    '頂点の移動の確定
    Private Sub CanvasMouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles CanvasBox.MouseUp
        '始点と選択された頂点が変わらないようにする
        Elapsed = e.X : Total = e.Y
        ' Stores the release point that CanvasMouseMove compares against, so a move at the same
        ' spot is not taken as a drag.
        IsDragging = False : IsClosing = False
        If ActiveGroup = 1 Then
            ' Without an active key, only tools 4, 5, 7 and 9 go on to commit.
            If ActiveIndex < 0 And ((ToolMode <> 4 And ToolMode <> 5) And (ToolMode <> 7 And ToolMode <> 9)) Then
                _showHandles = False : Exit Sub
            End If
        End If

        '新しい座標（CursorX, CursorY)を頂点座標に反映させる
        Dim posX!, posY!
        ' Inverse of the drawing mapping. Example: CursorX 220 with ScaleX 4 and OffsetX 20 gives
        ' 50.
        posX = CSng((CursorX - OffsetX) / ScaleX)
        posY = CSng((CursorY - OffsetY) / ScaleY)

        ' Keys stay within half the 0–100 span beyond either side.
        If posX < -50 Then posX = -50
        If posX > 150 Then posX = 150
        If posY < -50 Then posY = -50
        If posY > 150 Then posY = 150


        If ActiveGroup = 1 Then
            Dim w, h As Integer
            If ToolMode = 1 Then
                MotionData.PositionKeys(ActiveIndex).X = CInt(posX) : MotionData.PositionKeys(ActiveIndex).Y = CInt(posY)
                SelectedIndex = ActiveIndex
            ElseIf ToolMode = 0 Then
                MotionData.PositionKeys(ActiveIndex).X = CInt(posX) : MotionData.PositionKeys(ActiveIndex).Y = CInt(posY)
                SelectedIndex = ActiveIndex

                ' Reads the previous key, so ActiveIndex must be at least 1 here.
                Dim index = SelectedIndex
                Dim length As Single
                Dim xi, yi, xj, yj, frames As Integer
                xi = MotionData.PositionKeys(index - 1).X : yi = MotionData.PositionKeys(index - 1).Y
                xj = MotionData.PositionKeys(index).X : yj = MotionData.PositionKeys(index).Y

                length = CSng(Math.Sqrt(((xi - xj) ^ 2) + ((yi - yj) ^ 2)))
                ' Example: previous key (0,0) and new key (30,40) give length 50, then
                ' 50*10/1.414*4 ≈ 1414 frames. This value goes to all four tracks.
                frames = CInt((length * 10 / 1.414) * 4)
                MotionData.PositionKeys(index).Duration = frames : MotionData.ScaleKeys(index).Duration = frames : MotionData.RotateKeys(index).Duration = frames : MotionData.AlphaKeys(index).Duration = frames
                ' Cosine over 8 keys per cycle. Index 2 gives 70, index 4 gives 40, index 8 gives
                ' 100 again.
                MotionData.ScaleKeys(index).ScaleValue = CInt(70 + Math.Cos(6.283185307179586 * index / 8) * 30)
                MotionData.RotateKeys(index).Angle = 45
                ' Same cycle for alpha: index 4 gives 0 and index 8 gives 100.
                MotionData.AlphaKeys(index).Alpha = CInt(50 + Math.Cos(6.283185307179586 * index / 8) * 50)


            ElseIf ToolMode = 4 Then
                ' Returning here also skips the bitmap rebuild and the final refreshes.
                If SelectedIndex < 0 Then Exit Sub
                MotionData.PositionKeys(SelectedIndex).Speed = AnimIndex
            ElseIf ToolMode = 5 Then
                If SelectedIndex < 0 Then Exit Sub
                MotionData.PositionKeys(SelectedIndex).Duration = AnimIndex

            ElseIf ToolMode = 7 Then
                ApplyDeformation()
            ElseIf ToolMode = 9 Then
                MoveTrajectory()
            End If

            'Bitmap作り直し
            w = Canvas.Width : h = Canvas.Height
            ' The old bitmap is disposed before a blank one of the same size replaces it.
            Canvas.Dispose()
            Canvas = New Bitmap(w, h)

            ' Tool 0 keeps the last key active after each release; the other tools clear it.
            ActiveIndex = -1
            If ToolMode = 0 Then
                ActiveIndex = MotionData.PositionKeys.Length - 1
            End If
            'クリックして離した時に描写を安定させる
            RefreshData()

        ElseIf ActiveGroup = 2 Then
            ' Tool 1 of this group only redraws; tool 7 commits the dragged AnimIndex as the
            ' scale.
            If FirstGroupTool = 1 Then
                If SelectedIndex >= 0 Then
                    'Bitmap作り直し
                    RefreshData()
                    Dim w, h As Integer
                    w = Canvas.Width : h = Canvas.Height
                    Canvas = New Bitmap(w, h)
                End If
            ElseIf FirstGroupTool = 7 Then
                If SelectedIndex >= 0 Then MotionData.ScaleKeys(SelectedIndex).ScaleValue = AnimIndex

            End If

        ElseIf ActiveGroup = 3 Then

            If Divisor = 1 Then
                If SelectedIndex >= 0 Then
                    RefreshData()
                    Dim w, h As Integer
                    w = Canvas.Width : h = Canvas.Height
                    Canvas = New Bitmap(w, h)
                End If
            ElseIf Divisor = 7 Then
                'rotation
                If SelectedIndex >= 0 Then
                    MotionData.RotateKeys(SelectedIndex).Angle = AnimIndex
                    ' shift is how far this key moved from SecondGroupStartValue. Subtracting it
                    ' from the next key moves that key the other way by the same amount.
                    Dim shift As Integer = AnimIndex - SecondGroupStartValue
                    If SelectedIndex <= MotionData.RotateKeys.Length - 2 Then
                        Dim w As Integer = MotionData.RotateKeys(SelectedIndex + 1).Angle - shift
                        ' Wraps in steps of 360 into −1080..1080. Example: 1000 minus a shift of
                        ' −200 gives 1200, which wraps to 840.
                        Do
                            If w > 1080 Then
                                w = w - 360
                            ElseIf w < -1080 Then
                                w = w + 360
                            Else
                                Exit Do
                            End If
                        Loop
                        MotionData.RotateKeys(SelectedIndex + 1).Angle = w

                    End If
                    RefreshData()
                End If
            End If

        ElseIf ActiveGroup = 4 Then
            If KindFourState = 1 Then
                If SelectedIndex >= 0 Then
                    RefreshData()
                    Dim ImageWidth, ImageHeight As Integer
                    ImageWidth = Canvas.Width : ImageHeight = Canvas.Height
                    Canvas = New Bitmap(ImageWidth, ImageHeight)
                End If
            ElseIf KindFourState = 7 Then
                ' Tool 7 commits the dragged AnimIndex as the key's alpha.
                If SelectedIndex >= 0 Then MotionData.AlphaKeys(SelectedIndex).Alpha = AnimIndex
            End If

        End If
        ' All four of the Host's track views are redrawn on every release that reaches here,
        ' whichever group was edited.
        Host.PositionPictureBox.Refresh()
        Host.ScalePictureBox.Refresh()
        Host.RotationPictureBox.Refresh()
        Host.TransparencyPictureBox.Refresh()
        CanvasBox.Refresh()
    End Sub

End Class
