' Maps the cursor position onto one of the rectangles in RectPairs and turns edge and corner
' movements of the cursor into a single "moved" signal. ScreenLayout binds the screen list to the
' viewer's combo box, finds which rectangle index the cursor is on, and hides display menu entries
' beyond the rectangle count. CursorTracker2 keeps per-instance state (last positions, last
' corner, lastTime, MoveCount, HasMoved) that DetectCornerMove and DetectEdgeMove update and
' PollMovement reads. PollMovement reports a move only after at least two have been registered,
' then restarts the count and the timer.
Option Strict Off
Option Explicit On 

Imports System.io.path
Imports System.Linq
Imports System.Drawing.Drawing2D
Imports Microsoft.VisualBasic.FileIO

Partial Public Class ScreenLayout
    ''' <summary>
    ''' DisplayMember is set before DataSource so the list shows each Screen's DeviceName; the
    ''' rectangles are built next, and the menu hiding runs afterwards and reads RectPairs.Count.
    ''' </summary>
    Public Sub InitializeScreenList() '初期処理
        With ViewerForm
            .MdComboBox.DropDownStyle = ComboBoxStyle.DropDownList
            .MdComboBox.DisplayMember = "DeviceName"

            .MdComboBox.DataSource = Screen.AllScreens
            BuildScreenRects()
        End With

        HideUnusedDisplayItems() '最後にこっちを実行しないとうまく動かない
    End Sub
    ''' <summary>
    ''' Takes the start index from the saved cursor position and keeps HoverCount and ClickCount no
    ''' higher than the last index of RectPairs. A start index of 1 or more becomes the new
    ''' HoverCount; if HoverCount is still 0 with two or more rectangles, it falls back to
    ''' TickCount, or to the last index when TickCount is 0. Example: three rectangles, start index
    ''' 0, HoverCount 0 and TickCount 0 give HoverCount 2 and a return value of 0.
    ''' </summary>
    Public Function ResolveSelectedIndex() As Integer
        ActionStage = FindIndexAt("START") 'クリック発動時にスタートスクリーン番号を取得

        If ActionStage >= RectPairs.Length - 1 Then
            ActionStage = RectPairs.Length - 1
        End If

        If ActionStage >= 1 Then
            HoverCount = ActionStage
        End If

        If HoverCount >= RectPairs.Length - 1 Then
            HoverCount = RectPairs.Length - 1
        End If

        ' The fallback needs at least two rectangles, so with a single screen HoverCount stays 0.
        If HoverCount = 0 And RectPairs.Count >= 2 Then
            If TickCount = 0 Then
                HoverCount = RectPairs.Length - 1
            Else
                HoverCount = TickCount
            End If
        End If

        ' Checked again because TickCount is copied in above without a bound.
        If HoverCount >= RectPairs.Length - 1 Then
            HoverCount = RectPairs.Length - 1
        End If

        ' ClickCount is capped because FindIndexAt indexes RectPairs with it directly.
        If ClickCount >= RectPairs.Length - 1 Then
            ClickCount = RectPairs.Length - 1
        End If

        Return ActionStage
    End Function
    ''' <summary>
    ''' Any mode other than "START" takes the live-cursor path in FindIndexAt; this string matters
    ''' only in that it is not "START".
    ''' </summary>
    Public Function GetCurrentIndex() As Integer
        Return FindIndexAt("今")
    End Function
    ''' <summary>
    ''' Returns the index of the rectangle containing the point, counting both edges as inside, or
    ''' the last index when no rectangle contains it. "START" tests LastCursorPosition, skips the
    ''' two quick checks and stops at the first match. Other modes test the live cursor, try the
    ''' ClickCount rectangle and then the HoverCount rectangle, and otherwise let the last matching
    ''' rectangle win. Example: rectangle 0 at X 0 with width 1920 and rectangle 1 at X 1920. A
    ''' point at X 1920 lies in both, so "START" gives 0 and the scan in other modes gives 1.
    ''' </summary>
    Public Function FindIndexAt(ByVal mode As String) As Integer
        'マウスカーソルがどこのスクリーンにあるか調べる
        Dim result As Integer = 0
        ' Fallback when the point lies outside every rectangle; with an empty RectPairs this is
        ' -1.
        result = RectPairs.Length - 1

        Dim x As Integer = System.Windows.Forms.Cursor.Position.X
        Dim y As Integer = System.Windows.Forms.Cursor.Position.Y

        Dim minx, MinY, MaxX, MaxY, sx, sy, ex, ey, ii, ss, xx As Integer

        If mode = "START" Then
            x = LastCursorPosition.X
            y = LastCursorPosition.Y
        Else

            '一回目
            minx = RectPairs(ClickCount).Bounds.X
            MaxX = minx + RectPairs(ClickCount).Bounds.Width
            MinY = RectPairs(ClickCount).Bounds.Y
            MaxY = MinY + RectPairs(ClickCount).Bounds.Height

            ' A hit on the ClickCount rectangle returns at once and skips the hover check and the
            ' full scan. Both ClickCount and HoverCount must be valid indexes into RectPairs here.
            If minx <= x And x <= MaxX AndAlso MinY <= y And y <= MaxY Then
                result = ClickCount
                GoTo LL
            End If

            '2回目
            sx = RectPairs(HoverCount).Bounds.X
            ex = sx + RectPairs(HoverCount).Bounds.Width
            sy = RectPairs(HoverCount).Bounds.Y
            ey = sy + RectPairs(HoverCount).Bounds.Height

            If sx <= x And x <= ex AndAlso sy <= y And y <= ey Then
                result = HoverCount
                GoTo LL
            End If

        End If

        For ii = 0 To RectPairs.Length - 1
            xx = RectPairs(ii).Bounds.X
            MaxX = xx + RectPairs(ii).Bounds.Width
            ss = RectPairs(ii).Bounds.Y
            MaxY = ss + RectPairs(ii).Bounds.Height

            If xx <= x And x <= MaxX AndAlso ss <= y And y <= MaxY Then
                result = ii
                If mode = "START" Then
                    Exit For
                End If
            End If
        Next
LL:
        Return result
    End Function
    ''' <summary>
    ''' Hides the main viewer's DisplayMenuItemN for every N greater than the rectangle count, and
    ''' also hides item 1 when there are at most two rectangles. With three or more rectangles, the
    ''' main display entry gets a new label. Example: two rectangles hide items 3 to 7 and item 1,
    ''' leaving item 2. Every numbered item on the second viewer is hidden whatever the count.
    ''' </summary>
    Private Sub HideUnusedDisplayItems() 'シングルモニタの処理
        Dim aa As Integer = RectPairs.Count
        If aa < 7 Then
            ViewerWindowInstance.DisplayMenuItem7.Visible = False
        End If
        If aa < 6 Then
            ViewerWindowInstance.DisplayMenuItem6.Visible = False
        End If
        If aa < 5 Then
            ViewerWindowInstance.DisplayMenuItem5.Visible = False
        End If
        If aa < 4 Then
            ViewerWindowInstance.DisplayMenuItem4.Visible = False
        End If
        If aa < 3 Then
            ViewerWindowInstance.DisplayMenuItem3.Visible = False
        End If
        If aa < 2 Then
            ViewerWindowInstance.DisplayMenuItem2.Visible = False
        End If
        If aa < 1 Then
            ViewerWindowInstance.DisplayMenuItem1.Visible = False
        End If

        If aa <= 2 Then
            ViewerWindowInstance.DisplayMenuItem1.Visible = False
        End If

        If aa >= 3 Then
            ViewerWindowInstance.MainDisplayMenuItem.Text = "ﾒｲﾝﾃﾞｨｽﾌﾟﾚｲ#１に画像表示"
        End If

        SecondViewerInstance.DisplayMenuItem7.Visible = False
        SecondViewerInstance.DisplayMenuItem6.Visible = False
        SecondViewerInstance.DisplayMenuItem5.Visible = False
        SecondViewerInstance.DisplayMenuItem4.Visible = False
        SecondViewerInstance.DisplayMenuItem3.Visible = False
        SecondViewerInstance.DisplayMenuItem2.Visible = False
        SecondViewerInstance.DisplayMenuItem1.Visible = False
    End Sub

End Class
Public Class CursorTracker2
    ''' <summary>
    ''' Pixel tolerance for every edge and corner band in this class; resetValue is derived from it.
    ''' </summary>
    Dim moveDistance As Integer = 18  '移動距離
    Enum EdgeZone
        None = 0
        Left = 1
        Right = 2
        Top = 3
        Bottom = 4
        TopLeft = 5
        TopRight = 6
        BottomLeft = 7
        BottomRight = 8
    End Enum
    ''' <summary>
    ''' Stays True after a registered move until PollMovement is called with reset True or
    ''' ResetTracking runs.
    ''' </summary>
    Public HasMoved As Boolean = False  'DoubleClick時にマウスクリックを無効にする
    '横
    Dim lastTime As DateTime = Now
    ''' <summary>
    ''' Twice moveDistance, 36 pixels, which lies just outside the 18-pixel left and top bands, so a
    ''' reset position is not taken as already being at that edge.
    ''' </summary>
    Dim resetValue As Integer = moveDistance * 2
    Dim lastX As Integer = 10   'xはBorder判定を無効にしておく
    Dim lastY As Integer = 10   'yはBorder判定を無効にしておく
    ''' <summary>
    ''' Raised by each registered move; PollMovement clears it after it reports, and the five-second
    ''' idle checks also clear it.
    ''' </summary>
    Public MoveCount As Integer = 0 '連続クリックしたときの数
    '縦
    Dim isInside As Boolean = False
    ''' <summary>
    ''' 0 means no corner has been recorded yet; otherwise it holds one of the values 1 to 8
    ''' assigned in DetectCornerMove.
    ''' </summary>
    Dim previousCorner As Integer = 0 '前回取った変数
    Dim currentCorner As Integer = 0 '今回取った変数
    ''' <summary>
    ''' Returns True only when a move has been registered, at least two moves have accumulated, and
    ''' more than one whole second has passed since the last report. A True result restamps lastTime
    ''' and zeroes MoveCount. Example: the first corner-to-corner move sets MoveCount to 1 and
    ''' returns False; the second sets it to 2 and returns True.
    ''' </summary>
    Public Function PollMovement(ByVal reset As Boolean) As Boolean 'MouseMoveで移動できるイベントを発動後にtrueを返す
        If reset = True Then HasMoved = False : reset = False '先頭
        If IsCaptureSaved Then Return False '編集ウィンドウが開かれている場合は反応しない
        '前作業
        Dim cursorPos As Point = Windows.Forms.Cursor.Position
        Dim elapsed As Long
        ' DateDiff with DateInterval.Second gives the gap in whole seconds, and Math.Abs keeps it
        ' non-negative.
        elapsed = Math.Abs(DateAndTime.DateDiff(DateInterval.Second, lastTime, Now))
        If elapsed <= 1 Then Return False '一定時間内にもう一度呼ばれたらキャンセル
        ' Corner detection updates HasMoved and MoveCount before they are read below.
        DetectCornerMove()
        If MoveCount <= 1 Then Return False 'Clickで移動したframeからマウスカーソルを離さないと反応しないようにする（不具合対策方法）
        If HasMoved = True Then
            lastTime = Now
            MoveCount = 0
        End If
        Return HasMoved
    End Function
    ''' <summary>
    ''' Registers a move when the cursor is held near a top or bottom edge and jumps more than
    ''' moveDistance horizontally between the left and right bands. It does the same for vertical
    ''' jumps between the top and bottom bands while the cursor is near a left or right edge.
    ''' CurrentIndex serves as the right-edge X, and TotalCount and PreviousIndex serve as
    ''' bottom-edge Y values. A final section compares the cursor against the viewer window's left
    ''' edge Xa and its far edge Lx.
    ''' </summary>
    Private Sub DetectEdgeMove()
        '縦軸のMouseMove処理
        Dim pp As Point = Windows.Forms.Cursor.Position
        'マルチ画面の場合　書き換えたスクリーンのどの場所にカーソルがあるかをXXX,YYY に代入
        Dim XXX As Integer = pp.X
        Dim YYY As Integer = pp.Y

        Dim X As Integer = pp.X
        Dim Y As Integer = pp.Y
        ' With ClickCount 0, the X used below is clamped to 0 through CurrentIndex, so a cursor
        ' beyond those bounds counts as being at the nearest edge.
        If ClickCount = 0 Then
            If XXX < 0 Then
                XXX = 0
                X = XXX
            End If
            If XXX > CurrentIndex Then
                XXX = CurrentIndex
                X = XXX
            End If
        End If
        Dim Lx As Integer '斜め判定用
        Dim tYY As Integer
        Dim yy2 As Boolean
        Dim isTimeout As Boolean = False
        Dim elapsed2 As Long
        elapsed2 = Math.Abs(DateAndTime.DateDiff(DateInterval.Second, lastTime, Now))
        ' After five idle seconds, the branches below snap lastY to the matched edge and restamp
        ' lastTime, so the next vertical move is measured from that edge.
        If elapsed2 >= 5 Then isTimeout = True

        ' yy2 marks the cursor as inside a band at the bottom, at the lower left or right, or at
        ' the top; the vertical check below requires it.
        If -1 * moveDistance <= X And X <= CurrentIndex + moveDistance And Y > TotalCount - moveDistance Then
            yy2 = True
            If isTimeout Then
                tYY = TotalCount
                lastY = tYY
                lastTime = Now
            End If
        ElseIf X <= 0 And Y >= PreviousIndex - moveDistance Then
            yy2 = True
            If isTimeout Then
                tYY = PreviousIndex
                lastY = tYY
                lastTime = Now
            End If
        ElseIf CurrentIndex - moveDistance <= X And Y >= PreviousIndex - moveDistance Then
            yy2 = True
            If isTimeout Then
                tYY = PreviousIndex
                lastY = tYY
                lastTime = Now
            End If
        ElseIf Y <= moveDistance Then
            yy2 = True
            If isTimeout Then
                tYY = 0
                lastY = tYY
                lastTime = Now
            End If
        End If

        Const kk As Integer = 0
        Const nn As Integer = 1
        Dim elapsed As Long

        ' Example with CurrentIndex 1920: the right band starts at 1920 - 1 - 18 = 1901, so lastX
        ' 5 and X 1910 differ by 1905, which is more than 18, and a move is registered. If lastX
        ' is in neither band, five idle seconds reset it to X and zero MoveCount instead.
        If (YYY <= moveDistance Or YYY >= TotalCount - nn - moveDistance Or YYY >= PreviousIndex - nn - moveDistance) AndAlso (X <= kk + moveDistance Or X >= CurrentIndex - nn - moveDistance) Then
            If lastX <= kk + moveDistance Or lastX >= CurrentIndex - nn - moveDistance Then
                If Math.Abs(lastX - X) > moveDistance Then
                    lastX = X
                    MoveCount += 1
                    HasMoved = True
                    Exit Sub
                End If
            Else
                elapsed = Math.Abs(DateAndTime.DateDiff(DateInterval.Second, lastTime, Now))
                If elapsed >= 5 Then
                    lastX = X
                    MoveCount = 0
                End If
            End If
        End If

        Dim elapsed3 As Long
        ' Vertical counterpart of the check above, which also requires yy2.
        If (XXX <= moveDistance Or XXX >= CurrentIndex - nn - moveDistance) AndAlso (Y <= kk + moveDistance Or Y >= TotalCount - nn - moveDistance Or Y >= PreviousIndex - nn - moveDistance) Then
            If (lastY <= kk + moveDistance Or lastY >= TotalCount - nn - moveDistance Or Y >= PreviousIndex - nn - moveDistance) And yy2 = True Then
                If Math.Abs(lastY - Y) > moveDistance Then
                    lastY = Y
                    MoveCount += 1
                    HasMoved = True
                    Exit Sub
                End If
            Else
                elapsed3 = Math.Abs(DateAndTime.DateDiff(DateInterval.Second, lastTime, Now))
                If elapsed3 >= 5 Then
                    lastY = Y
                    MoveCount = 0
                End If
            End If
        End If
        X = pp.X
        Y = pp.Y
        Dim Xa As Integer = ViewerWindowInstance.Location.X
        Lx = ViewerState.SelectedIndex + UndoDepth + Xa 'Xとmainフォームがマルチ画面の場所確認
        ' The window-edge tracking below runs only when ClickCount is non-zero.
        If ClickCount = 0 Then
            Exit Sub
        End If
        Dim eX, eY, eX2, eX3, eX4 As Integer
        ' As a Static local in an instance method, this keeps its value between calls on the same
        ' instance; it moves between Xa, 0, CurrentIndex and Lx as edges are crossed.
        Static lastEdgeX As Integer = 0 'Static はコードに一度だけ書かれる
        If (YYY <= moveDistance Or YYY >= TotalCount - nn - moveDistance Or YYY >= PreviousIndex - nn - moveDistance) AndAlso (X <= Xa + moveDistance Or X >= Lx - nn - moveDistance) Then
            If lastEdgeX <= Xa + moveDistance Or lastEdgeX >= Lx - nn - moveDistance Then
                ' In these cases the method jumps to jj without registering a move or changing
                ' lastEdgeX. The cases are: X within 200 pixels of CurrentIndex or Lx, X past half
                ' of CurrentIndex while lastEdgeX is Xa, or X past 100 while Xa is negative.
                If lastEdgeX = Xa And Math.Abs(lastEdgeX - X) < 400 Then
                    If CurrentIndex - 200 <= X And X <= CurrentIndex + 200 Then GoTo jj
                    If CurrentIndex / 2 < X Then GoTo jj
                ElseIf lastEdgeX = Lx Then
                    If Lx - 200 <= X And X <= Lx + 200 Then GoTo jj
                    If Xa < 0 And X > 100 Then GoTo jj
                ElseIf lastEdgeX = Xa And Xa < -100 AndAlso Xa < 0 And X > moveDistance Then
                    GoTo jj
                End If
                ' A jump larger than moveDistance advances lastEdgeX to the next reference edge,
                ' then raises MoveCount and sets HasMoved. For example, a positive lastEdgeX below
                ' CurrentIndex becomes CurrentIndex, and one equal to CurrentIndex becomes Lx.
                If Math.Abs(lastEdgeX - X) > moveDistance Then
                    If lastEdgeX = Xa And lastEdgeX < 0 Then
                        If X < -200 Then
                            eX = 0
                            lastEdgeX = Xa
                        Else
                            eX2 = 0
                            lastEdgeX = 0
                        End If
                    ElseIf lastEdgeX < 0 Then
                        eX3 = 0
                        lastEdgeX = Xa
                    ElseIf lastEdgeX = 0 And X < -200 Then
                        eX4 = 0
                        lastEdgeX = Xa
                    ElseIf lastEdgeX = 0 And X < 200 Then
                        eY = 0
                        lastEdgeX = 0
                    ElseIf lastEdgeX < CurrentIndex Then
                        lastEdgeX = CurrentIndex
                    ElseIf lastEdgeX = CurrentIndex Then
                        lastEdgeX = Lx
                    Else
                        lastEdgeX = X
                    End If
                    MoveCount += 1
                    HasMoved = True
                    Exit Sub
                End If
            Else
                ' Outside both bands, MoveCount is zeroed and lastEdgeX is snapped to UndoDepth,
                ' CurrentIndex or Lx, depending on where it lies.
                MoveCount = 0
                If lastEdgeX < 0 Then
                    lastEdgeX = UndoDepth
                ElseIf lastEdgeX <= UndoDepth + CurrentIndex + moveDistance Then
                    lastEdgeX = CurrentIndex
                ElseIf lastEdgeX >= Lx - nn - moveDistance Then
                    lastEdgeX = Lx
                End If
            End If
        End If
jj:
    End Sub
    ''' <summary>
    ''' Registers a move when the cursor goes from one corner to a corner that shares an edge with
    ''' it. Diagonal pairs such as 1 and 4 never count, and the first corner seen while
    ''' previousCorner is 0 is only recorded. With IsLogEnabled, a corner requires the exact top or
    ''' left edge and a position within 3 pixels of the bottom or right. Otherwise moveDistance is
    ''' the tolerance, and outside the primary area, positions past the window edges become corners
    ''' 5 to 8.
    ''' </summary>
    Private Sub DetectCornerMove()
        Dim pp As Point = Windows.Forms.Cursor.Position
        Dim X As Integer = pp.X
        Dim Y As Integer = pp.Y
        Dim Xa As Integer = ViewerWindowInstance.Location.X
        Dim Lx As Integer = ViewerState.SelectedIndex + UndoDepth + Xa 'Xとmainフォームがマルチ画面の場所確認
        Dim AK As Boolean = False 'Bool
        Dim elapsed As Long

        ' Cleared on each call so that a position in no corner reads as 0.
        currentCorner = 0
        If 100 < Y And Y < TotalCount - 100 Then
            If 100 < X And X < CurrentIndex - 100 Then
                If isInside = False Then previousCorner = 0
                isInside = True
            ElseIf X < -100 Then
                If isInside = True Then previousCorner = 0
                isInside = False
            ElseIf CurrentIndex + 100 < X Then
                If isInside = True Then previousCorner = 0
                isInside = False
            End If
        End If
        ' With no corner recorded, five idle seconds discard any partial count.
        If previousCorner = 0 Then
            elapsed = Math.Abs(DateAndTime.DateDiff(DateInterval.Second, lastTime, Now))
            If elapsed >= 5 Then MoveCount = 0
        End If

        If IsLogEnabled = True Then
            ' Corners 1 to 4 are top-left, bottom-left, top-right and bottom-right.
            If X = 0 And Y = 0 Then
                currentCorner = 1
            ElseIf X = 0 And Y >= TotalCount - 3 Then
                currentCorner = 2
            ElseIf X > CurrentIndex - 3 And Y = 0 Then
                currentCorner = 3
            ElseIf X > CurrentIndex - 3 And Y >= TotalCount - 3 Then
                currentCorner = 4
            End If
            ' Moving to no corner leaves previousCorner unchanged here, because 0 belongs to no
            ' accepted pair.
            If previousCorner <> currentCorner Then
                If previousCorner = 1 Then
                    If currentCorner = 2 Or currentCorner = 3 Then AK = True
                ElseIf previousCorner = 2 Then
                    If currentCorner = 1 Or currentCorner = 4 Then AK = True
                ElseIf previousCorner = 3 Then
                    If currentCorner = 4 Or currentCorner = 1 Then AK = True
                ElseIf previousCorner = 4 Then
                    If currentCorner = 2 Or currentCorner = 3 Then AK = True
                ElseIf previousCorner = 0 Then
                    previousCorner = currentCorner
                End If
            End If
            If AK = True Then
                previousCorner = currentCorner
                HasMoved = True
                MoveCount += 1
                Exit Sub
            End If
        Else
            If isInside = True Then
                If X <= moveDistance And Y <= moveDistance Then
                    currentCorner = 1
                ElseIf X <= moveDistance And Y >= TotalCount - moveDistance Then
                    currentCorner = 2
                ElseIf X > CurrentIndex - moveDistance And Y <= moveDistance Then
                    currentCorner = 3
                ElseIf X > CurrentIndex - moveDistance And Y >= TotalCount - moveDistance Then
                    currentCorner = 4
                End If
            Else
                ' A left corner that is also past the window's left edge Xa becomes 5 or 6, and a
                ' right corner past Lx becomes 7 or 8; otherwise it becomes 1 to 4 only within
                ' moveDistance of the primary edges. Example: Xa -1920 and the cursor at (-1910,
                ' 5) give -1910 < -1902, so the corner is 5.
                If X <= moveDistance And Y <= moveDistance Then
                    If X < Xa + moveDistance Then
                        currentCorner = 5
                    ElseIf -1 * moveDistance <= X Then
                        currentCorner = 1
                    End If
                ElseIf X <= moveDistance And Y >= TotalCount - moveDistance Then
                    If X < Xa + moveDistance Then
                        currentCorner = 6
                    ElseIf -1 * moveDistance <= X Then
                        currentCorner = 2
                    End If
                ElseIf X > CurrentIndex - moveDistance And Y <= moveDistance Then
                    If X > Lx - moveDistance Then
                        currentCorner = 7
                    ElseIf X <= CurrentIndex + moveDistance Then
                        currentCorner = 3
                    End If
                ElseIf X > CurrentIndex - moveDistance And Y >= TotalCount - moveDistance Then
                    If X > Lx - moveDistance Then
                        currentCorner = 8
                    ElseIf X <= CurrentIndex + moveDistance Then
                        currentCorner = 4
                    End If
                End If
            End If
            If previousCorner <> currentCorner Then
                ' The first corner seen is stored and the call ends; a later move into no corner
                ' returns without touching previousCorner.
                If previousCorner = 0 Then
                    previousCorner = currentCorner
                    Exit Sub
                End If
                If currentCorner = 0 Then Exit Sub
                ' Accepted pairs are: each primary corner to its two edge neighbours or to its
                ' outer twin (1-5, 2-6, 3-7, 4-8), and each outer corner to its twin or to the
                ' other outer corner on the same side. Example: previousCorner 1, then the cursor
                ' at (5, TotalCount - 5), gives 2 and registers a move.
                If previousCorner = 1 Then
                    If currentCorner = 2 Or currentCorner = 3 Then AK = True
                    If currentCorner = 5 Then AK = True
                ElseIf previousCorner = 2 Then
                    If currentCorner = 1 Or currentCorner = 4 Then AK = True
                    If currentCorner = 6 Then AK = True
                ElseIf previousCorner = 3 Then
                    If currentCorner = 4 Or currentCorner = 1 Then AK = True
                    If currentCorner = 7 Then AK = True
                ElseIf previousCorner = 4 Then
                    If currentCorner = 2 Or currentCorner = 3 Then AK = True
                    If currentCorner = 8 Then AK = True
                ElseIf previousCorner = 5 Then
                    If currentCorner = 1 Or currentCorner = 6 Then AK = True
                ElseIf previousCorner = 6 Then
                    If currentCorner = 2 Or currentCorner = 5 Then AK = True
                ElseIf previousCorner = 7 Then
                    If currentCorner = 3 Or currentCorner = 8 Then AK = True
                ElseIf previousCorner = 8 Then
                    If currentCorner = 4 Or currentCorner = 7 Then AK = True
                End If
            End If
            If AK = True Then
                previousCorner = currentCorner '前回取った変数を上書き
                HasMoved = True
                MoveCount += 1
                Exit Sub
            End If
        End If
    End Sub
    ''' <summary>
    ''' Clears HasMoved and puts lastX and lastY at resetValue; MoveCount, previousCorner and
    ''' lastTime keep their values.
    ''' </summary>
    Public Sub ResetTracking()
        lastX = resetValue '初期化
        lastY = resetValue '初期化
        HasMoved = False
    End Sub
End Class


''' <summary>
''' Each enum's values run from 0 in declaration order; for example, Direction.UpLeft and
''' Quality.Custom are both 8.
''' </summary>
Module DisplayEnums
    Public Enum SpriteState
        Idle
        Walking
        Running
        Jumping
        Falling
    End Enum
    Public Enum TileKind
        Empty
        Wall
        Floor
        Door
        Water
        Lava
        Ice
        Other
    End Enum
    Public Enum Direction
        None
        Up
        Right
        Down
        Left
        UpRight
        DownRight
        DownLeft
        UpLeft
    End Enum
    Public Enum Quality
        Off
        Draft
        Low
        Medium
        High
        Ultra
        Max
        Extreme
        Custom
    End Enum
    Public Enum Layer
        Background
        Tiles
        Sprites
        Overlay
        Text
        Cursor
        Debug
        Hidden
        Foreground
    End Enum
    Public Enum ButtonState
        Normal
        Hover
        Pressed
        Disabled
        Focused
        Selected
        Checked
        Active
        Inactive
    End Enum
End Module
