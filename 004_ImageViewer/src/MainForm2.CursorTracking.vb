' Tracks the cursor on timer ticks and turns its position into viewer state for the form. It also
' measures circular rotation gestures, resizes a selection box by dragging one edge and draws
' outlined text. OnTrackingTick and OnTrackingStopped share the _isHandlingTick and _isBusy2
' guards, so neither one's main work runs while the other's is in progress. Across the resize,
' bounds and edge code, ViewerState.ZoomX and ZoomY act as a box's left and top and PanX and PanY
' as its width and height. OnRotationSample keeps running totals in fields and statics between
' calls and uses ComputeAngle to get each sample's direction from the moving centre.
Partial Public Class MainForm2
    Inherits System.Windows.Forms.Form


    Private Sub OnTrackingTick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' This is set before any early exit, so every tick marks the form as interacted with, even
        ' one that does nothing else.
        _hasInteracted = True

        If ViewerState.IsCaptureSaved = True Then Exit Sub
        If IsLocked = True Then Exit Sub

        ' Only this step runs ahead of the later guards, so FrameTimer is started again even on
        ' ticks that stop at those guards.
        If ViewerState.IsCursorCustom = False Then
            If FrameTimer.Enabled = False Then FrameTimer.Enabled = True
        End If

        If _isLocked = True Then Exit Sub
        If ViewerState.IsCommandHidden = True Then Exit Sub
        If _isFiltered = True Then Exit Sub

        Dim sinceClick As Long = Math.Abs(DateDiff(DateInterval.Second, Now, _clickTime))
        Dim cursorPos As Point = System.Windows.Forms.Cursor.Position
        Dim cornerFlag As Integer
        If cursorPos.X >= (_hotspotX - 10) And cursorPos.Y >= (_hotspotY - 10) Then
            cornerFlag = 0
        End If
        Dim sinceAdvance As Long = DateDiff(DateInterval.Second, ViewerState.ViewerWindowInstance.LastAutoAdvanceTime, Now)
        Dim sinceOverlay As Long = DateDiff(DateInterval.Second, ViewerState.ViewerWindowInstance._overlayEnd, Now)

        ' Each of these conditions jumps past the picture redraw but still lets the rest of the
        ' tick run.
        If IsDialogShown = True Then GoTo jump2
        If ViewerState.IsGridLocked = True Then GoTo jump2
        If ViewerState.ThumbnailInstance.ejd = True Then GoTo jump2
        ' The redraw only happens while the box is under 2500 in both width and height.
        If ViewerState.PanX < 2500 And ViewerState.PanY < 2500 Then
            If ViewerState.ThumbnailInstance.ejd = False Then
                RedrawPicture()
                ' As a Static local, this flag keeps its value across calls and is only ever set
                ' once.
                Static _hasStarted As Boolean = False
                If _hasStarted = False Then _hasStarted = True
            End If
        End If

jump2:
        ' If the form is armed but not pinned, this tick only disarms it and clears _isLoaded, and
        ' the next tick does the tracking.
        If _isPinned = False Then

            If _isArmed = True Then
                _isArmed = False
                _isLoaded = False
                Exit Sub
            End If
        End If


        If ViewerState.StatusLogInstance.IsOpen = True Then Exit Sub

        If IsPanning = True Then Exit Sub
        If ViewerState.IsAutoPlay = True Then Exit Sub
        If IsLocked = True Then Exit Sub
        If IsCancelled = True Then Exit Sub
        If ViewerState.IsTimerRunning = True Then Exit Sub
        If _isBusy2 = True Then Exit Sub

        ' If the guard is still set when a tick arrives, that tick clears it and does nothing
        ' else, so a leftover guard blocks at most one tick.
        If _isHandlingTick = True Then

            _isHandlingTick = False
            Exit Sub
        End If
        _isHandlingTick = True
        _isLoaded = True

        _lastTickTime = Now
        _lastMoveTime = Now

        _dragActive = True

        ' Jumping to jump5 skips edge detection and window ordering, but the export check still
        ' runs and the guard is still released.
        If _isAppRunning = True Then GoTo jump5

        If ViewerState.ThumbnailInstance.ejd = True Then GoTo jump5
        If ViewerState.ThumbnailInstance.ehn = True Then GoTo jump5

        If ViewerState.IsPasteToolFound = True Then GoTo jump5
        If ViewerState.IsLayerLocked = True Then GoTo jump5

        If OverlayState.IsSuspended = True Then GoTo jump5

        Dim pos As Point

        ' Three zones count as the edge: the area right of and below a point 10 px before the
        ' hotspot, a right strip as wide as IconHover, and a bottom-left square sized by
        ' IconOpen's width. For example, with _hotspotX = 500 and _hotspotY = 300, a cursor at
        ' (495, 295) is in the first zone.
        If ViewerState.ClickCount = 0 Then
            If cursorPos.X >= (_hotspotX - 10) And cursorPos.Y >= (_hotspotY - 10) Then GoTo markEdge
            If cursorPos.X >= (_anchorLeft + _anchorWidth - ViewerState.IconHover.Width) Then GoTo markEdge
            If cursorPos.X <= (_anchorLeft + ViewerState.IconOpen.Width) And cursorPos.Y >= (_anchorTop + _anchorHeight - ViewerState.IconOpen.Width) Then GoTo markEdge
        Else
            If cursorPos.X - ViewerState.Gamma >= (_hotspotX - 10) And cursorPos.Y - ViewerState.RedLevel > (_hotspotY - 10) Then GoTo markEdge
            If cursorPos.X - ViewerState.Gamma >= (_anchorLeft + _anchorWidth - ViewerState.IconHover.Width) Then GoTo markEdge
            If cursorPos.X - ViewerState.Gamma <= (_anchorLeft + ViewerState.IconOpen.Width) And cursorPos.Y - ViewerState.RedLevel >= (_anchorTop + _anchorHeight - ViewerState.IconOpen.Width) Then GoTo markEdge

        End If

        ' Outside every zone, the three display flags are cleared and the docking flags are left
        ' unchanged.
        ViewerState.IsRulerShown = False
        ViewerState.IsSmoothed = False
        ViewerState.IsNegative = False
        GoTo afterEdge
' Inside a zone, the three flags are set, the form is marked edge-docked and _isLoaded is cleared.
markEdge:
        ViewerState.IsRulerShown = True
        ViewerState.IsSmoothed = True
        ViewerState.IsNegative = True
        _isEdgeDocked = True
        _isLoaded = False
afterEdge:

        ' A pending unconfirmed export overwrite keeps the thumbnail window on top and skips all
        ' other window ordering on this tick.
        If ViewerState.IsExportOverwrite = True And ViewerState.IsExportConfirmed = False Then
            ViewerState.ThumbnailInstance.TopMost = True
            ViewerState.ThumbnailInstance.Refresh()
        Else
            If ViewerState.ThumbnailInstance.efd = True Then GoTo jump5
            If ColorTables.IsInverted = True Then
                ViewerState.WatcherInstance.TopMost = True
                ViewerState.WatcherInstance.Refresh()
            Else
                ' With an image loaded, the picture box goes behind other controls and its context
                ' menu is brought forward.
                If IsImageLoaded = True Then
                    ScreenPictureBox.SendToBack()
                    ScreenPictureBox.ContextMenuStrip.BringToFront()
                Else
                    Dim pt As Point
                    pt = Me.Location
                    pt = System.Windows.Forms.Cursor.Position
                    pos = cursorPos
                    Dim x As Integer = pos.X
                    Dim y As Integer = pos.Y

                    Dim r As Integer = 10
                    Dim margin As Integer = 20


                    ' Within one second of _cursorRestoreTime, if the cursor has moved away from
                    ' _clickPosition, the wait cursor is shown.
                    If ViewerState.IsCursorOverridden = False Then
                        Dim sinceRestore As Long = DateDiff(DateInterval.Second, _cursorRestoreTime, Now)
                        pt = System.Windows.Forms.Cursor.Position
                        If sinceRestore <= 1 Then
                            If pt <> _clickPosition Then
                                ViewerState.ShowWaitCursor()
                            End If
                        End If
                    End If

                    ' X is brought back into range. A value past CurrentIndex has CurrentIndex
                    ' taken off, for example 2000 with CurrentIndex 1920 becomes 80, and a value
                    ' below -20 has SelectedIndex added.
                    If x > ViewerState.CurrentIndex Then
                        x -= ViewerState.CurrentIndex
                    End If
                    If x < -margin Then
                        x += ViewerState.SelectedIndex

                    End If
                    ' This tests for a band 20 px either side of the box's right edge. With ZoomX
                    ' = 100 and PanX = 400, any x from 480 to 520 turns the ruler on.
                    If ViewerState.ZoomX + ViewerState.PanX - margin <= x And x <= ViewerState.ZoomX + ViewerState.PanX + margin Then
                        ViewerState.IsRulerShown = True
                        _isLoaded = False
                    End If

                    _isHovering = True
                    ' _createdTime is moved two seconds earlier before the redraw.
                    ' OnTrackingStopped does the same.
                    _createdTime = DateAdd(DateInterval.Second, -2, _createdTime)
                    _isCutMode = False
                    _hasInteracted = True
                    RedrawPicture()
                    If ViewerState.IsCursorOverridden = False Then
                        ViewerState.ViewerWindowInstance.ScreenPictureBox.Focus()
                    End If
                    App.Settings.Core.Imaging2.CanvasController.UpdateTrayText(4)
                End If
            End If

        End If
' Every path that does not exit early arrives here, so the export-overwrite check is applied once
' more whether or not the branches above ran.
jump5:

        If ViewerState.IsExportOverwrite = True And ViewerState.IsExportConfirmed = False Then
            ViewerState.ThumbnailInstance.TopMost = True
            ViewerState.ThumbnailInstance.Refresh()
        End If

        _isHandlingTick = False
    End Sub


    ''' <summary>
    ''' This exits while a tick is in progress (_isHandlingTick) or a redraw is under way
    ''' (_isBusy2), so it never overlaps the tick handler's work.
    ''' </summary>
    Private Sub OnTrackingStopped(ByVal sender As System.Object, ByVal e As System.EventArgs)
        _hasInteracted = True

        If ViewerState.IsTimerRunning = True Then Exit Sub

        If IsLocked = True Then Exit Sub
        If ViewerState.IsCaptureSaved = True Then Exit Sub

        If ViewerState.ThumbnailInstance.ejd = True Then Exit Sub
        If ViewerState.ThumbnailInstance.ehn = True Then Exit Sub

        If ViewerState.IsPasteToolFound = True Then Exit Sub
        If ViewerState.IsLayerLocked = True Then Exit Sub

        If _isHandlingTick = True Then Exit Sub
        If _isBusy2 = True Then Exit Sub
        If IsPanning = True Then Exit Sub
        If _isCacheBusy = True Then Exit Sub

        If ViewerState.IsAutoPlay = True Then Exit Sub

        ' While the left button is held, the cursor is set back to the default.
        If _isLeftButton = True Then ViewerState.IsCursorDefault = True

        ' _importCount and _importIndex are compared as an X and Y against the box. Any one of the
        ' four tests, each with a 20 px margin, sets nearEdge.
        Dim nearEdge As Boolean = False

        If ViewerState.ZoomY + 20 >= _importIndex Then nearEdge = True
        If (ViewerState.ZoomX + ViewerState.PanX - 20) <= _importCount Then nearEdge = True
        If (ViewerState.ZoomY + ViewerState.PanY - 20) <= _importIndex Then nearEdge = True
        If ViewerState.ZoomX + 20 >= _importCount Then nearEdge = True

        ' When both the right-edge and bottom-edge tests pass, nearEdge is cleared and the flags
        ' stay as they are. For example, with box (100, 50, 400×300) and point (490, 340), 480 ≤
        ' 490 and 330 ≤ 340, so this branch is taken.
        If (ViewerState.ZoomX + ViewerState.PanX - 20 <= _importCount) And (ViewerState.ZoomY + ViewerState.PanY - 20 <= _importIndex) Then
            nearEdge = False

        Else

            If nearEdge = True Then
                ViewerState.IsRulerShown = False
                CompactMode = False
                IsCentered = False
            End If
            _dragActive = False
            ViewerState.IsRulerShown = False
            ViewerState.IsSmoothed = False
        End If
        ' IsNegative is always set here, then cleared again if the pointer has moved.
        ViewerState.IsNegative = True
        _isBlurred = False


        If ViewerState.IsPointerMoved = True Then ViewerState.IsNegative = False
        If ViewerState.ThumbnailInstance.efd = True Then Exit Sub
        ' _isBusy2 stays set for the whole redraw, so any tick arriving meanwhile exits.
        _isBusy2 = True
        _createdTime = DateAdd(DateInterval.Second, -2, _createdTime)
        _isCutMode = False

        RedrawPicture()
        If ViewerState.IsExportOverwrite = True And ViewerState.IsExportConfirmed = False Then
            ViewerState.ThumbnailInstance.TopMost = True
        End If
        _isBusy2 = False
        _isHighlighted2 = True
    End Sub

    ''' <summary>
    ''' Each call is one pointer sample. Rotation is only measured in a ring between radius, which
    ''' is half of gui's width, and three times radius from a centre that keeps moving.
    ''' </summary>
    Private Sub OnRotationSample(ByVal x As Object, ByVal y As Object)

        If ViewerState.IsCursorWrapped = True Then Exit Sub
        Static _isRotating As Boolean = False
        Static _isOverRotated As Boolean = False
        Static _isCapturing As Boolean = False
        Dim radius As Integer
        Dim distance As Integer
        Dim angle As Single
        Dim totalTurn As Single

        ' This is the distance from the current centre, truncated to an Integer. On the first
        ' sample the centre is whatever the fields held before.
        distance = Math.Sqrt((_centerX2 - x) ^ 2 + (_centerY - y) ^ 2)


        radius = CInt(ViewerState.gui.Width / 2) '25.4の円サイズ

        Dim quarter As Integer

        ' On the first sample the accumulator is reset, and tracking only starts once the pointer
        ' leaves the inner circle. The starting angle is stored in both _gridScaleX as the base
        ' and _gridScaleY as the running total.
        If _isFirstSample = True Then
            _isOverRotated = False
            '最初

            _gridScaleY = 0
            _keyCode = 0


            If distance > radius Then '軌道解析開始
                _gridScaleX = ComputeAngle(_centerX2, _centerY, x, y)
                _gridScaleY = _gridScaleX
                _isFirstSample = False
                _isRotating = True
                _isCapturing = True
            End If
        Else
            ' On later samples, the bounding box of all positions seen so far is widened, and the
            ' centre moves to the middle of that box.
            If _isCapturing = True Then _isCapturing = False
            If x < _gridCellSize Then _gridCellSize = x
            If x > _gridOffsetY Then _gridOffsetY = x
            If y < _gridOffsetX Then _gridOffsetX = y
            If y > _gridStep Then _gridStep = y
            _centerX2 = (_gridCellSize + _gridOffsetY) / 2
            _centerY = (_gridOffsetX + _gridStep) / 2
            ' Samples inside radius or beyond three times radius clear the key outputs and are
            ' ignored. With radius 25, distances of 10 or 80 are both dropped.
            If distance < radius Then
                _keyCode = 0
                _keyRepeat = 0

                Exit Sub
            End If
            If distance > radius * 3 Then
                _keyCode = 0
                _keyRepeat = 0

                Exit Sub
            End If
            angle = ComputeAngle(_centerX2, _centerY, x, y)

            ' The Static initializer only runs once. _isRotating then makes the first tracked
            ' sample its own previous angle, so it adds no turn.
            Static _previousAngle As Single = angle
            If _isRotating = True Then _previousAngle = angle
            quarter = 90
            ' These cases handle crossing the 0/360 line. From 10 to 350 adds 350 - 10 - 360 =
            ' -20, and from 350 to 5 adds 5 - 350 + 360 = 15, so the total moves smoothly.
            If angle > (360 - quarter) And _previousAngle < quarter Then
                _gridScaleY = _gridScaleY + (angle - _previousAngle - 360)
            ElseIf angle < quarter And _previousAngle > (360 - quarter) Then
                _gridScaleY += angle - _previousAngle + 360
            Else
                _gridScaleY = _gridScaleY + (angle - _previousAngle)
            End If
            ' Once over-rotation has been seen, each sample is turned into a key step. The
            ' whole-degree change is brought into 0..360. A change of 2..133 gives _keyCode 1 and
            ' one of 227..358 gives -1, with _keyRepeat set to the distance. For example, from 100
            ' to 110 gives 1, and from 110 to 100 gives 350, which gives -1.
            If _isOverRotated = True Then
                Static _clockwiseSteps As Integer = 0
                Static _counterClockwiseSteps As Integer = 0

                Dim delta As Single = Int(angle) - Int(_previousAngle)

                If delta > 360 Then
                    delta = delta - 360
                End If
                If delta < 0 Then
                    delta = delta + 360
                End If
                If delta > 1 And delta < 134 Then
                    _keyCode = 1
                    _keyRepeat = distance
                    _clockwiseSteps += 1
                    _busy = True
                ElseIf delta < 359 And delta > 226 Then

                    _keyCode = -1
                    _counterClockwiseSteps += 1
                    _keyRepeat = distance
                    _busy = True
                End If
                ' A detected step clears the pointer, modifier and key flags, which
                ' UpdateStateFlags reads.
                If _busy = True Then
                    ViewerState.IsPointerMoved = False
                    ViewerState.IsModifierDown = False
                    ViewerState.IsKeyDown = False

                End If

            End If

            ' This is the net turn in whole degrees since tracking began.
            totalTurn = Int(_gridScaleY) - Int(_gridScaleX)
            If totalTurn = 0 Then
                If totalTurn > 360 Then
                    totalTurn -= 360
                End If
                If totalTurn < 0 Then
                    totalTurn += 360
                End If
                If totalTurn > 1 And totalTurn < 134 And totalTurn > 90 Then

                    _isOverRotated = True
                ElseIf totalTurn < 359 And totalTurn > 226 And totalTurn < 270 Then

                    _isOverRotated = True
                End If
            Else
                ' A net turn of more than one full circle in either direction sets over-rotation.
                ' For example, with a start of 30 and a total of 400 the net turn is 370.
                If totalTurn < -360 Or totalTurn > 360 Then

                    _isOverRotated = True
                End If
            End If
            If _isRotating = True Then _isRotating = False
            _previousAngle = angle


        End If
        Exit Sub
    End Sub
    ''' <summary>
    ''' Gives the direction of (x2, y2) seen from (x1, y1), in screen coordinates, from 0 up to 360.
    ''' Callers here pass the centre first. Right gives about 0.001, down-right about 45, left about
    ''' 180, up-left about 225 and up-right about 315, so the value grows clockwise on screen.
    ''' </summary>
    Public Function ComputeAngle(ByVal x1 As Object, ByVal y1 As Object, ByVal x2 As Object, ByVal y2 As Object) As Single
        '■■カーソルの角度を求める
        '戻り値    Single     角度(度数法)
        '第１〜第４引数
        '  x1    Integer   X座標位置
        '  y1    Integer   Y座標位置
        '  x2    Integer   X座標位置1つ前の位置
        '  y2    Integer   Y座標位置1つ前の位置

        Dim deg As Single
        Dim rad As Single

        ' Both parts are negated, so the signs cancel and this is Atan(dy/dx), which only covers
        ' -90..90. The quadrant is fixed further down.
        rad = Math.Atan(-(y1 - y2) / -(x1 - x2))
        '-------------------------------------------------------------------------
        deg = rad * 180 / Math.PI '度数法に変換

        '三角関数関数によって求まる数値は微妙に誤差があるため、以下の補正コードを追加する
        deg += 0.001
        If deg < 0 Then deg = deg + 360
        If deg > 360 Then deg = deg - 360

        ' Quadrant correction. For example, with the centre at (0,0) and a point at (-10,10), Atan
        ' gives -45, which becomes 315.001, then adding 180 gives 495.001, and the final wrap
        ' brings it to 135.001.
        If y1 - y2 >= 0 Then
            If x1 - x2 > 0 Then
                deg += 180
            ElseIf x1 - x2 < 0 Then
                deg += 360
            End If
        Else
            If x1 - x2 > 0 Then
                deg += 180
            ElseIf x1 - x2 < 0 Then
                deg += 0
            End If
        End If



        If y1 = y2 And x1 = x2 Then
            '↑上記判定はしないとゼロフラグスティックにエラーメッセージがでる
            deg = 0
        End If

        If deg >= 360 Then
            deg -= 360
        End If
        Return deg
    End Function

    ''' <summary>
    ''' Resizes the box by dragging one edge while keeping ImageHover's aspect ratio. _dragCounter
    ''' picks the edge: 1 is top, 2 is bottom, 3 is left and 4 is right, and 0 means no resize is
    ''' active.
    ''' </summary>
    Private Sub HandleResizeDrag(ByRef sender As Object, ByRef e As MouseEventArgs)
        Static _cacheSpanAc As Integer
        Static _cacheSpanAd As Integer

        Dim x As Integer = e.X
        Dim y As Integer = e.Y
        ' The mouse position is clamped to 0..SelectedIndex across and 0..PreviousIndex down.
        If x < 0 Then x = 0
        If y < 0 Then y = 0
        If ViewerState.SelectedIndex < x Then x = ViewerState.SelectedIndex
        If ViewerState.PreviousIndex < y Then y = ViewerState.PreviousIndex


        '■■移動ポイントより大きなサイズ変更
        Dim newTop As Integer
        Dim newLeft As Integer
        Dim newHeight As Integer
        Dim newWidth As Integer
        Dim isSmallLayout As Boolean = False
        If ViewerState.LayoutColumns < 96 Or ViewerState.LayoutRows < 96 Then isSmallLayout = True

        'リサイズ中でない場合抜ける
        If _dragCounter = 0 Then Exit Sub
        ' _highlightWidth and _highlightHeight hold the box's left and top when the drag began.
        ' For example, with edge 2, _originHeight 300, a drag of 50 px and ImageHover 400×300, the
        ' height becomes 350, the width becomes CInt(466.67) = 467, and the box stays centred
        ' horizontally.
        If _dragCounter = 1 Then
            newHeight = _originHeight - y + MouseStartY
            newWidth = CInt(newHeight / ViewerState.ImageHover.Height * ViewerState.ImageHover.Width)
            newTop = _highlightHeight + y - MouseStartY
            newLeft = CInt(_highlightWidth + _originWidth / 2 - newWidth / 2)
        ElseIf _dragCounter = 2 Then
            newHeight = _originHeight + y - MouseStartY
            newWidth = CInt(newHeight / ViewerState.ImageHover.Height * ViewerState.ImageHover.Width)
            newTop = _highlightHeight
            newLeft = CInt(_highlightWidth + _originWidth / 2 - newWidth / 2)
        ElseIf _dragCounter = 3 Then
            newWidth = _originWidth - x + MouseStartX
            newHeight = CInt(newWidth / ViewerState.ImageHover.Width * ViewerState.ImageHover.Height)
            newLeft = _highlightWidth + x - MouseStartX
            newTop = CInt(_highlightHeight + _originHeight / 2 - newHeight / 2)
        ElseIf _dragCounter = 4 Then
            newWidth = _originWidth + x - MouseStartX
            newHeight = CInt(newWidth / ViewerState.ImageHover.Width * ViewerState.ImageHover.Height)
            newLeft = _highlightWidth
            newTop = CInt(_highlightHeight + _originHeight / 2 - newHeight / 2)
        End If

        ' In a small layout (either dimension under 96), the box only goes to the minimum-size
        ' path when both sides are small. A move is rejected only when both dimensions overflow or
        ' one edge lies both before 0 and past the far limit.
        If isSmallLayout = True Then
            If newWidth < ViewerState.BlinkRate And newHeight < ViewerState.BlinkRate Then GoTo jump1
            If newWidth < ViewerState.LayoutColumns And newHeight < ViewerState.LayoutRows Then GoTo jump1
            If ViewerState.IsFadeEnabled = False Then
                If newWidth > ViewerState.SelectedIndex And newHeight > ViewerState.PreviousIndex Then Exit Sub
                If newLeft < 0 And newLeft + newWidth > ViewerState.SelectedIndex Then Exit Sub
                If newTop < 0 And newTop + newHeight > ViewerState.PreviousIndex Then Exit Sub
            End If

        Else
            ' Otherwise, a side below half of BlinkRate goes to the minimum-size path, and each
            ' bound is enforced on its own unless IsFadeEnabled is set.
            If newWidth < ViewerState.BlinkRate / 2 Then GoTo jump1
            If newHeight < ViewerState.BlinkRate / 2 Then GoTo jump1
            If newWidth < ViewerState.BlinkRate And newHeight < ViewerState.BlinkRate Then GoTo jump1
            If ViewerState.IsFadeEnabled = False Then
                If newWidth > ViewerState.SelectedIndex Then Exit Sub
                If newHeight > ViewerState.PreviousIndex Then Exit Sub
                If newLeft < 0 Then Exit Sub
                If newLeft + newWidth > ViewerState.SelectedIndex Then Exit Sub
                If newTop < 0 Then Exit Sub
                If newTop + newHeight > ViewerState.PreviousIndex Then Exit Sub
            End If
        End If


        ' This commits the size. LayoutSpacing is the diagonal, so 300×400 gives 500.
        ViewerState.ZoomX = newLeft
        ViewerState.ZoomY = newTop
        ViewerState.PanX = newWidth
        ViewerState.PanY = newHeight
        ViewerState.LayoutSpacing = Math.Sqrt(ViewerState.PanX ^ 2 + ViewerState.PanY ^ 2)

        ' The committed size is cached here, and the jump1 path uses it to skip repeating the same
        ' small size.
        _cacheSpanAc = newWidth
        _cacheSpanAd = newHeight

        CheckMaxWidth(ViewerState.ZoomY)

        If _dragCounter = 0 Then Exit Sub

        Select Case _dragCounter
            Case 3, 4
                ViewerState.SetCursor(System.Windows.Forms.Cursors.SizeWE)
            Case 1, 2
                ViewerState.SetCursor(System.Windows.Forms.Cursors.SizeNS)
        End Select
        Exit Sub
' The minimum-size path only commits a size that is nonzero, differs from the cached size in both
' sides, and the box's current size is not already at or below BlinkRate in both sides.
jump1:
        If newWidth = 0 Or newHeight = 0 Then Exit Sub
        If ViewerState.PanX = ViewerState.BlinkRate Or ViewerState.PanY = ViewerState.BlinkRate Then Exit Sub
        If ViewerState.PanX <= ViewerState.BlinkRate And ViewerState.PanY <= ViewerState.BlinkRate Then Exit Sub
        Dim oldWidth As Integer = ViewerState.PanX
        Dim oldHeight As Integer = ViewerState.PanY
        Dim oldLeft As Integer = ViewerState.ZoomX
        Dim oldTop As Integer = ViewerState.ZoomY

        If newWidth = _cacheSpanAc Or newHeight = _cacheSpanAd Then
            Exit Sub
        End If
        _cacheSpanAc = newWidth
        _cacheSpanAd = newHeight
        ViewerState.ZoomX = newLeft
        ViewerState.ZoomY = newTop
        ViewerState.PanX = newWidth
        ViewerState.PanY = newHeight
        ViewerState.LayoutSpacing = Math.Sqrt(ViewerState.PanX ^ 2 + ViewerState.PanY ^ 2)

        RefreshLayout("サイズのみ")


        ' If the size is unchanged after RefreshLayout, the position on the axis not being dragged
        ' is put back, so the box stays where it was.
        If ViewerState.PanX = oldWidth And ViewerState.PanY = oldHeight Then

            Select Case _dragCounter
                Case 3, 4
                    ViewerState.ZoomY = oldTop
                Case 1, 2
                    ViewerState.ZoomX = oldLeft
            End Select
        End If

        CheckMaxWidth(ViewerState.ZoomY)
    End Sub
    ''' <summary>
    ''' If the box is wider than SearchEnd or taller than ReplaceCount, size and position are
    ''' restored from the saved drag values and the mouse-down flag is cleared. CheckMaxWidth runs
    ''' either way.
    ''' </summary>
    Private Sub ResetOversizedBounds()
        '■■サイズが大きすぎる場合直す
        If ViewerState.PanX > ViewerState.SearchEnd Or ViewerState.PanY > ViewerState.ReplaceCount Then

            ViewerState.PanX = ViewerState.DragEndX
            ViewerState.PanY = ViewerState.DragEndY

            ViewerState.ZoomX = ViewerState.SelectStartX
            ViewerState.ZoomY = ViewerState.MouseY
            ViewerState.IsMouseDown = False
        End If
        CheckMaxWidth(ViewerState.ZoomY)

    End Sub

    ''' <summary>
    ''' A "開始" call sets the anchor and starts a bounding box there. Each "移動" call widens the box.
    ''' The function returns True, with delta equal to y minus the anchor's y, only once the box
    ''' reaches more than 2 px past the anchor on all four sides. For example, with the anchor at
    ''' (100,100), x and y must each reach 97 and 103. Any other mode gives False with delta 0.
    ''' </summary>
    Private Function ProcessGestureCommand(ByVal x As Integer, ByVal y As Integer, ByVal mode As String, ByRef delta As Integer) As Boolean
        Static _cacheSpanAm As Integer
        Static _cacheRank As Integer
        Static _cacheSpanAn As Integer
        Static _stepGroup As Integer
        Static _anchorX2 As Integer
        Static _anchorY2 As Integer

        delta = 0
        If mode = "開始" Then
            _cacheSpanAm = x
            _cacheRank = x
            _cacheSpanAn = y
            _stepGroup = _cacheSpanAn
            _anchorX2 = x
            _anchorY2 = y
            Exit Function
        End If

        Dim c As Integer = 2

        If mode = "移動" Then
            If x < _cacheRank Then _cacheRank = x
            If _cacheSpanAm < x Then _cacheSpanAm = x
            If y < _cacheSpanAn Then _cacheSpanAn = y
            If _stepGroup < y Then _stepGroup = y
            If _cacheRank < _anchorX2 - c AndAlso _anchorX2 + c < _cacheSpanAm Then
                If _cacheSpanAn < _anchorY2 - c AndAlso _anchorY2 + c < _stepGroup Then
                    delta = y - _anchorY2
                    Return True

                End If
            End If

        End If
        Return False
    End Function


    ''' <summary>
    ''' Packs the pointer, mouse, modifier, key, frozen and history flags into a bit mask. Pointer
    ''' moved plus key down gives 9. A HistoryHead value outside 0..3 adds nothing.
    ''' </summary>
    Private Sub UpdateStateFlags()
        Dim state As Integer

        Static _cacheSpanAq As Integer = -1
        If ViewerState.IsPointerMoved = True Then state += 1
        If ViewerState.IsMouseDown = True Then state += 2
        If ViewerState.IsModifierDown = True Then state += 4
        If ViewerState.IsKeyDown = True Then state += 8
        If ViewerState.IsCursorFrozen = True Then state += 16
        If ViewerState.IsHistoryFull = True Then
            Select Case ViewerState.HistoryHead
                Case 2
                    state += 32
                Case 3
                    state += 64
                Case 0
                    state += 128
                Case 1
                    state += 256
            End Select
        End If

        ' _isAutoScale is True only when the mask differs from the previous call's. The starting
        ' value -1 makes the first call True.
        If _cacheSpanAq = state Then
            _isAutoScale = False

            Exit Sub
        End If

        _cacheSpanAq = state
        _isAutoScale = True

    End Sub
    ''' <summary>
    ''' Draws the outline only at exactly width pixels left, right, above and below, then draws the
    ''' text on top.
    ''' </summary>
    Private Sub DrawTextOutline(ByRef g As Graphics, ByRef text As String, ByRef font As System.Drawing.Font, ByRef outlineBrush As Brush, ByRef textBrush As Brush, ByRef x As Integer, ByRef y As Integer, ByRef width As Integer)
        g.DrawString(text, font, outlineBrush, x + width + 0, y + 0)
        g.DrawString(text, font, outlineBrush, x - width + 0, y + 0)
        g.DrawString(text, font, outlineBrush, x + 0, y + width + 0)
        g.DrawString(text, font, outlineBrush, x + 0, y - width + 0)
        g.DrawString(text, font, textBrush, x + 0, y + 0)
    End Sub
    ''' <summary>
    ''' Fills every offset from 1 to width in the four directions, which is 4×width+1 draws. A width
    ''' below 1 draws only the text.
    ''' </summary>
    Public Sub DrawThickTextOutline(ByRef g As Graphics, ByRef text As String, ByRef font As System.Drawing.Font, ByRef outlineBrush As Brush, ByRef textBrush As Brush, ByRef x As Integer, ByRef y As Integer, ByRef width As Integer)
        For i As Integer = 1 To width
            g.DrawString(text, font, outlineBrush, x + i + 0, y + 0)
            g.DrawString(text, font, outlineBrush, x - i + 0, y + 0)
            g.DrawString(text, font, outlineBrush, x + 0, y + i + 0)
            g.DrawString(text, font, outlineBrush, x + 0, y - i + 0)
        Next
        g.DrawString(text, font, textBrush, x + 0, y + 0)
    End Sub

End Class
