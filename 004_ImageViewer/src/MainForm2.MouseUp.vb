' Handles the mouse release on the viewer canvas and the menu items that pick a display mode, an
' automatic size or transparency. HandleCanvasMouseUp runs a chain of early exits for loading,
' locked and busy states, then sorts the release into a click, a swipe that turns the page through
' NavigatePage, a restore of a saved layout, or a click near an edge that toggles the ruler. The
' display mode lives in four ViewerState flags: IsPointerMoved, IsModifierDown, IsKeyDown and
' IsMouseDown. The menu handlers set one of them, clear the rest, and only then call
' RefreshWindowState, which chooses between the main and second viewer window. ApplyAutoSize works
' out a centred size and position, and ApplyTransparency caps the alpha before entering
' transparent mode.
Imports System.Threading

Partial Public Class MainForm2
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Set only when the paste tool is found or the layer is locked. It is then True unless the
    ''' release Y lies above IconRedo.Height + 80. In every other case it keeps the value from an
    ''' earlier release.
    ''' </summary>
    Public Shared IsReleasedBelowIcons As Boolean
    ''' <summary>
    ''' Copied into ViewerState.PanY when the edge-snap branch restores the mode-1 layout. Nothing
    ''' in this part assigns it.
    ''' </summary>
    Private _savedPanY As Integer
    ''' <summary>
    ''' Compared with "" and with the literals "上", "右" and "左" in the layout-restore branch, where
    ''' any other value is reset to "". VB's = operator treats Nothing as equal to "", so an
    ''' unassigned field counts as empty.
    ''' </summary>
    Private _restoreDirection As String

    ''' <summary>
    ''' Nearly every branch ends in Exit Sub, so the order of the checks decides which single action
    ''' a release gets. The press point is held in MouseStartX/MouseStartY and _cropLeft/_cropTop,
    ''' the release point is e. The distance between the two, in pixels, selects the action.
    ''' </summary>
    Private Sub HandleCanvasMouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles PictureBoxScreen.MouseUp
        Dim DCP_ As Boolean = True
        ' While loading, the handler returns before any of the counters and flags below are reset.
        If _isLoading Then Exit Sub
        _frameCounter = 0
        _clickArmed = False
        ' Whole seconds since the last auto-advance. A value of zero or less (same second, or a
        ' clock set back) clears the filter flags below.
        Dim Second As Long = DateDiff(DateInterval.Second, LastAutoAdvanceTime, Now)
        ' Fade is forced on, and its menu check kept in step, once the layout reaches the
        ' SearchEnd/ReplaceCount bounds. For example, PanX 1920 against SearchEnd 1920 triggers
        ' it.
        If ViewerState.PanX >= ViewerState.SearchEnd Or ViewerState.PanY >= ViewerState.ReplaceCount Then
            ViewerState.IsFadeEnabled = True
            MenuItem54.Checked = True
        End If
        If Second <= 0 Then
            ViewerState.IsSharpened = False
            ViewerState.IsInverted = False
            ViewerState.IsGrayscale = False
            ViewerState.IsSepia = False
            ViewerState.IsAntialiased = False
        End If
        _lastActivity = Now
        IsTimerRunning = False
        ViewerState.IsSharpened = False
        _isLoaded = False
        _lastRefresh = Now
        _lastMoveTime2 = Now
        ' Runs before the guards, so the wait cursor is shown even on releases that leave at the
        ' next check.
        ViewerState.ShowWaitCursor()
        If _isAutoMoving Then Exit Sub
        ' A release while paging is enabled only turns paging off and redraws.
        If ViewerState.IsPagingEnabled Then
            ViewerState.IsPagingEnabled = False
            UpdateView()
            Exit Sub
        End If
        ' A release that ends a pan just records its position in _lastX/_lastY. No click or swipe
        ' logic runs.
        If _isPanning Then
            _isPanning = False
            _lastX = e.X
            _lastY = e.Y
            Exit Sub
        End If
        If ColorTables.IsInverted Then
            ViewerState.WatcherInstance.TopMost = True
        End If
        If ViewerState.IsStartupShown Then
            ViewerState.ToolbarInstance.TopMost = True
            ViewerState.ToolbarInstanceTwo.TopMost = True
            ViewerState.ToolbarInstanceThree.TopMost = True
            ViewerState.ToolbarInstanceFour.TopMost = True
        End If
        _lastMoveTime3 = Now
        _isGridVisible = False
        ' Each of these guards leaves the resets above in place and skips all click handling.
        If IsLocked Then Exit Sub
        If Suspended Then Exit Sub
        If ViewerState.ThumbnailInstance.IsLoadingPage Then Exit Sub
        If ViewerState.ThumbnailInstance.IsMenuShown Then Exit Sub
        If _isBlocked Then Exit Sub
        ' The clipboard lock swallows exactly one release: it is cleared here, and the next
        ' release is processed normally.
        If _isClipboardLocked Then
            _isClipboardLocked = False
            Exit Sub
        End If
        ' When dirty with the paste tool found, nothing else happens, because all the remaining
        ' handling sits in the Else part.
        If IsDirty Then
            If Not ViewerState.IsPasteToolFound Then
                RefreshCurrentImage2()
                Exit Sub
            End If
        Else
            ' Recentres the layout in the screen bounds. SearchEnd 1920 with PanX 1000 gives ZoomX
            ' 960 - 500 = 460.
            If _highlightMode AndAlso _isClamped Then
                _isClamped = False
                ViewerState.ZoomX = ViewerState.SearchEnd / 2 - ViewerState.PanX / 2
                ViewerState.ZoomY = ViewerState.ReplaceCount / 2 - ViewerState.PanY / 2
                UpdateView()
                Exit Sub
            End If
            ' These filter flags can still be set only when the check on Second above did not
            ' clear them. In that case the preview pixels are cleared and nothing else runs.
            If ViewerState.IsInverted Or ViewerState.IsGrayscale Or ViewerState.IsSepia Then
                ClearBitmapPixels(PreviewImage)
                Exit Sub
            End If
            ' A release less than 4 px from the stored point on both axes counts as a click and
            ' toggles IsBusy. A press at (100,100) with a release at (103,97) toggles it; a
            ' release at (104,100) does not.
            If Not App.Settings.Core.Imaging2.CanvasController.IsCropping AndAlso (Math.Abs(_cropLeft - e.X) < 4 And Math.Abs(_cropTop - e.Y) < 4) Then
                IsBusy = Not IsBusy
                If Not IsDirty Then
                    ViewerState.ViewerWindowInstance.FocusBox.Focus()
                End If
                If Not IsBusy Then
                    If ViewerState.IsCursorCustom Then
                        ViewerState.IsRulerShown = False
                        CompactMode = True
                        IsCentered = True
                        _lastDragTime = Now
                    ElseIf Math.Abs(DateDiff(DateInterval.Second, _lastDragTime, Now)) > 10 Then
                        _lastDragTime = Now
                    End If
                End If
            End If
            Dim distance As Integer
            If ViewerState.IsPointerMoved Then
                ' Manhattan distance from (_fadeStep, _fadeSteps). From (10,20) to (13,21) it is 3
                ' + 1 = 4, which hides the ruler.
                distance = Math.Abs(_fadeStep - e.X) + Math.Abs(_fadeSteps - e.Y)
                If distance <= 5 And distance < 50 Then
                    ViewerState.IsRulerShown = False
                    UpdateView()
                End If
            End If
            _fadeAlpha = 0
            _fadeTarget = 0
            _hasOffset = False
            ' Static, so it keeps its value across releases. The preview is cleared and redrawn
            ' only when the combination of mode flags changes, and the first nonzero combination
            ' after startup always triggers it.
            Static _cacheShift As Integer = 0
            ' Packs the mode state into one number: HistoryHead when the history is full, plus
            ' 256, 512, 1024 and 2048 for the four flags. IsPointerMoved together with IsKeyDown,
            ' with the history not full, gives 256 + 1024 = 1280.
            Dim viewFlags As Integer = 0
            If ViewerState.IsHistoryFull Then
                viewFlags = ViewerState.HistoryHead
            End If
            If ViewerState.IsPointerMoved Then
                viewFlags = viewFlags + 256
            End If
            If ViewerState.IsModifierDown Then
                viewFlags = viewFlags + 512
            End If
            If ViewerState.IsKeyDown Then
                viewFlags = viewFlags + 1024
            End If
            If ViewerState.IsCursorFrozen Then
                viewFlags = viewFlags + 2048
            End If
            If _cacheShift <> viewFlags Then
                _cacheShift = viewFlags
                ClearBitmapPixels(PreviewImage)
                UpdateView()
            End If
            _isPasteMode = False
            _isTableEditable = False
            ' _lastDownX/_lastDownY now hold the release point. The swipe test below compares them
            ' with _fadeStep/_fadeSteps.
            _lastDownX = e.X
            _lastDownY = e.Y
            _isDoubleClick = False
            ' IsDirty is read again after the redraws above. When it is set, the rest of the
            ' handler is skipped.
            If IsDirty Then Exit Sub
            If _isSnapEnabled Then
                _isSnapEnabled = False
                _isPunchMode = True
                UpdateView()
            End If
            If ViewerState.IsExportOverwrite AndAlso ViewerState.ThumbnailInstance.IsSaving Then Exit Sub
            If Not IsDirty Then
                ViewerState.ViewerWindowInstance.FocusBox.Focus()
            End If
            ' Highlight mode consumes one release and is then turned off.
            If _highlightMode Then
                _highlightMode = False
                Exit Sub
            End If
            Dim swipeY As Integer
            Dim swipeX As Integer
            Dim centerX As Integer
            Dim margin As Integer
            Dim minSwipe As Integer
            ' Swipe test for edge mode 1. Margin is 20% and the minimum swipe 70% of DragEndX,
            ' capped at 160 and 560 above 800 px. With SelectStartX 0 and DragEndX 1000, centerX
            ' is 500. A swipe from _fadeStep 900 to a release at 200 moves 700 ≥ 560, and both
            ' ends lie more than 160 from the centre, so it goes to PreviousPage.
            If _edgeMode = 1 And (ViewerState.IsPointerMoved Or ViewerState.IsCursorWrapped) Then
                swipeY = Math.Abs(_fadeSteps - _lastDownY)
                swipeX = Math.Abs(_fadeStep - _lastDownX)
                centerX = CInt(ViewerState.SelectStartX + ViewerState.DragEndX / 2)
                margin = CInt(ViewerState.DragEndX * 0.2)
                If ViewerState.DragEndX > 800 Then
                    margin = 160
                End If
                minSwipe = CInt(ViewerState.DragEndX * 0.7)
                If ViewerState.DragEndX > 800 Then
                    minSwipe = 560
                End If
                If swipeY < 200 And swipeX > 50 AndAlso swipeX >= minSwipe Then
                    ' A swipe that crosses the centre rightwards jumps to NextPage only if
                    ' _cropLeft and the release are both beyond the margin; otherwise the handler
                    ' ends.
                    If _fadeStep < centerX And centerX < _lastDownX Then
                        If Not (Math.Abs(-_cropLeft + centerX) > margin And Math.Abs(_lastDownX - centerX) > margin) Then Exit Sub
                        GoTo NextPage
                    End If
                    ' Any long, flat swipe that does not cross the centre in either direction ends
                    ' the handler here.
                    If Not (_fadeStep > centerX And centerX > _lastDownX) Then Exit Sub
                    ' A leftward crossing with both ends beyond the margin turns back a page.
                    ' Otherwise handling continues below.
                    If Math.Abs(_fadeStep - centerX) > margin And Math.Abs(-_lastDownX + centerX) > margin Then
                        GoTo PreviousPage
                    End If
                End If
            End If
            If IsDirty Then Exit Sub
            _isMouseDown = False
            ViewerState.ViewerWindowInstance.FocusBox.Focus()
            _isGrabbing = True
            _dragCounter = 0
            _hasDragged = True
            _lastActivity = Now
            If ViewerState.IsGridRotated Then Exit Sub
            ' A pending direction in _retryCount is used only when the release is within 4 px
            ' horizontally of _fadeStep. A value of 1 turns forward, -1 turns back, and any other
            ' nonzero value is just reset to 0.
            If Not _busy AndAlso _retryCount <> 0 Then
                Dim moveX As Integer = Math.Abs(e.X - _fadeStep)
                If moveX < 5 Then
                    ' Hit box around the anchor: ±96 px horizontally and ±48 px vertically,
                    ' inclusive.
                    If (ViewerState.IsPointerMoved Or DCP_) AndAlso (_anchorY - 48 <= e.Y And e.Y <= _anchorY + 48) AndAlso (_anchorX - 96 <= e.X And e.X <= _anchorX + 96) Then
                        _isMouseDown = True
                        ViewerState.IsRulerShown = False
                    End If
                    _isDragging = True
                    _hasPendingClick = True
                    If _retryCount <> 0 Then
                        If _retryCount = 1 Then
                            _isPageTurned = True
                            NavigatePage(1)
                        ElseIf _retryCount = -1 Then
                            _isPageTurned = True
                            NavigatePage(-1)
                        End If
                        _retryCount = 0
                    End If
                    _isDraggingImage = False
                    _isDragging = True
                    _hasPendingClick = True
                    IsLayoutDirty = False
                    ' Milliseconds since midnight; 10:00:01.250 gives 36001250. The value wraps
                    ' back to a small number at midnight.
                    _lastActivityMs = (Now.Hour * 3600 + Now.Minute * 60 + Now.Second) * 1000 + Now.Millisecond
                    _lastClickX = e.X
                    _lastClickY = e.Y
                    Exit Sub
                End If
            End If
            _isOnceOnly = False
            ' Decides whether the release falls in the left half of the current layout. At this
            ' point _lastX still holds the previous release or pan position, because it is updated
            ' only further down.
            If _isEdgeSnapEnabled Then
                Dim crossedCenter As Boolean = False
                ' A centre crossing is detected only in mode 1, with IsSharpened set, and with the
                ' release left of the right edge minus twice the border width.
                If _edgeMode = 1 AndAlso e.X < ViewerState.SelectStartX + ViewerState.DragEndX - _borderWidth * 2.0 AndAlso ViewerState.IsSharpened Then
                    Dim middleX As Integer = CInt(ViewerState.SelectStartX + ViewerState.DragEndX / 2)
                    If MouseStartX < middleX And _lastX > middleX Then
                        crossedCenter = True
                    End If
                    If MouseStartX > middleX And _lastX < middleX Then
                        crossedCenter = True
                    End If
                End If
                Dim snapX As Integer = 0
                If Not crossedCenter Then
                    ' The default split is the midpoint of the zoom rectangle; modes 1, 4 and 3
                    ' replace it with the midpoint of their own area. In mode 4, ViewportWidth 100
                    ' and ClipX 800 give 100 + 400 = 500.
                    snapX = CInt(ViewerState.ZoomX + ViewerState.PanX / 2)
                    If _edgeMode = 1 Then
                        snapX = CInt(ViewerState.SelectStartX + ViewerState.DragEndX / 2)
                    ElseIf _edgeMode = 4 Then
                        snapX = CInt(ViewerState.ViewportWidth + ViewerState.ClipX / 2)
                    ElseIf _edgeMode = 3 Then
                        snapX = CInt(ViewerState.ClipWidth + ViewerState.PaddingLeft / 2)
                    End If
                End If
                ' A release at or left of the split, when the cursor is not wrapped, switches
                ' mode. Mode 1 restores the saved geometry and alpha, mode 4 sets IsModifierDown
                ' and mode 3 sets IsKeyDown. Other modes only set _isOnceOnly.
                If crossedCenter OrElse e.X <= snapX Then
                    If Not ViewerState.IsCursorWrapped Then
                        _isOnceOnly = True
                        If _edgeMode = 1 Then
                            ViewerState.IsPointerMoved = True
                            ViewerState.ZoomX = _lastPageIndex
                            ViewerState.ZoomY = _pageCount
                            ViewerState.PanX = _pageSizeMode
                            ViewerState.PanY = _savedPanY
                            ViewerState.MinAlpha = CInt(_savedState)
                            ViewerState.AlphaMax = CInt(_savedState)
                            ViewerState.RedMax = ViewerState.AlphaMax
                        ElseIf _edgeMode = 4 Then
                            ViewerState.IsModifierDown = True
                        ElseIf _edgeMode = 3 Then
                            ViewerState.IsKeyDown = True
                        End If
                    End If
                End If
            End If
            CheckMaxWidth(CInt(ViewerState.ZoomY))
            ' Stops the canvas controller before closing. Execution continues after CloseViewer
            ' returns, because there is no Exit Sub.
            If ViewerState.IsSnapEnabled Then
                App.Settings.Core.Imaging2.CanvasController.SetMode(0)
                App.Settings.Core.Imaging2.CanvasController.StopAll()
                ViewerState.NotYetText = "×ボタン"
                CloseViewer()
            End If
            Dim clickX As Integer = e.X
            Dim clickY As Integer = e.Y
            _lastX = clickX
            _lastY = clickY
            ' A release less than 4 px from the press point, with a double click pending or a
            ' refresh requested, is handed to ProcessTick and nothing else runs.
            If _isDoubleClickPending Or IsRefreshRequested Then
                Dim deltaX As Integer = Math.Abs(MouseStartX - _lastX)
                Dim deltaY As Integer = Math.Abs(MouseStartY - _lastY)
                If deltaX < 4 And deltaY < 4 Then
                    ProcessTick()
                    Exit Sub
                End If
            End If
            ViewerState.ThumbnailInstance.TopMost = True
            Dim dragX As Integer = Math.Abs(MouseStartX - _lastX)
            Dim dragY As Integer = Math.Abs(MouseStartY - _lastY)
            ' VB's And binds tighter than Or. A long swipe is therefore either more than 70% of
            ' SearchEnd wide and less than 10% of ReplaceCount tall, or more than half of both
            ' SearchEnd and PanX wide and under 50 px tall. With SearchEnd 1920 and PanX 1200, a
            ' drag of 1000 by 30 passes the second test.
            Dim longSwipe As Integer = CInt(ViewerState.SearchEnd * 0.7)
            Dim flatSwipe As Integer = CInt(ViewerState.ReplaceCount * 0.1)
            If (Not ViewerState.IsPointerMoved And Not ViewerState.IsExportOverwrite) AndAlso (dragX > longSwipe And dragY < flatSwipe Or dragX > ViewerState.SearchEnd * 0.5 And dragX > ViewerState.PanX * 0.5 And dragY < 50) AndAlso (_lastX > 50 And _lastX < ViewerState.SearchEnd - 50) Then
                ' Edge-snap modes 4 and 3 never switch to pointer-moved mode through a swipe.
                If Not _isEdgeSnapEnabled OrElse (_edgeMode <> 4 AndAlso _edgeMode <> 3) Then
                    If Not ViewerState.IsCursorWrapped Then
                        _isPunchMode = True
                        ViewerState.IsPointerMoved = True
                        UpdateView()
                        Exit Sub
                    End If
                End If
            End If
            If Not _isDragging Then
                ' Only a release at exactly the press pixel counts here. MeasureStep becomes 15
                ' instead of 5 when no mode flag is set and PanY is under 300.
                If clickX = MouseStartX And clickY = MouseStartY Then
                    IsCentered = True
                    MeasureStep = 5
                    If (Not ViewerState.IsPointerMoved And Not ViewerState.IsModifierDown And Not ViewerState.IsKeyDown) AndAlso ViewerState.PanY < 300 Then
                        MeasureStep = 15
                    End If
                End If
            Else
                _lastActivity = Now
            End If
            _busy = False
            _isPunchMode = True
            If ViewerState.IsPasteToolFound Or ViewerState.IsLayerLocked Then
                IsReleasedBelowIcons = True
                If _lastY < ViewerState.IconRedo.Height + 80 Then
                    IsReleasedBelowIcons = False
                End If
            End If
            SuppressRedraw = False
            ViewerState.IsSmoothed = False
            _isDragging = False
            _isDraggingImage = False
            CompactMode = False
            ViewerState.IsCursorAnimated = False
            _hasPendingFlag = False
            Dim wasDragged As Boolean = False
            ' Counts as a drag only with no mode flag set, a nonzero _dragCounter, and
            ' LayoutColumns and LayoutRows both at least 96.
            If (Not ViewerState.IsPointerMoved And Not ViewerState.IsModifierDown And Not ViewerState.IsKeyDown) AndAlso (_dragCounter <> 0 And ViewerState.LayoutColumns >= 96 And ViewerState.LayoutRows >= 96) Then
                wasDragged = True
            End If
            If (Not ViewerState.IsPointerMoved Or True) AndAlso (Not ViewerState.IsGridRotated And Not ViewerState.IsExportOverwrite And Not ViewerState.IsPasteToolFound And Not ViewerState.IsHighlighted And Not ViewerState.IsAntialiased And Not wasDragged) Then
                Dim offsetX As Integer = e.X - _cropLeft
                Dim offsetY As Integer = e.Y - _cropTop
                ' Horizontal offset strictly between 10 and 100 px in either direction, and
                ' vertical offset under 50. An offset of (-40, 20) qualifies; (5, 0) or (40, 60)
                ' does not.
                If (-100 < offsetX And offsetX < -10 Or 100 > offsetX And offsetX > 10) And Math.Abs(offsetY) < 50 Then
                    ' sinceThrottle is whole seconds from DateDiff. sinceThrottleSeconds is the
                    ' GetSecondsBetween result divided by 1000.
                    Dim sinceThrottle As Long = Math.Abs(DateDiff(DateInterval.Second, ThrottleUntil, Now))
                    Dim sinceThrottleSeconds As Single = GetSecondsBetween(ThrottleUntil, Now) / 1000
                    ' PanX as a percentage of SearchEnd; PanX 1500 against SearchEnd 1920 gives
                    ' about 78.1.
                    Dim widthRatio As Single = ViewerState.PanX / ViewerState.SearchEnd * 100
                    ' Because And binds tighter than Or, the last alternative reads as
                    ' (sinceThrottle ≤ 1 and ratio > 70) or ratio ≥ 100. A layout at least as wide
                    ' as SearchEnd is therefore restored whatever the time.
                    If (Not (_restoreDirection = "") And (offsetX > -90 And offsetX < 90) And sinceThrottle <= 0) OrElse (_restoreDirection = "" And (offsetX > -90 And offsetX < 90) And sinceThrottleSeconds <= 0.5) OrElse (sinceThrottle <= 1 And widthRatio > 70 Or widthRatio >= 100) Then
                        ViewerState.ZoomX = _historyCount
                        ViewerState.ZoomY = _historyIndex
                        ViewerState.PanX = _savedWindowWidth
                        ViewerState.PanY = _redoCount
                        ViewerState.IsRulerShown = False
                        CompactMode = False
                        IsCentered = False
                        ViewerState.IsCursorAnimated = False
                        ' The stored direction picks the mode only when no mode flag is set. "右"
                        ' and "左" also copy the viewport and clip geometry into the zoom and pan
                        ' values.
                        If Not ViewerState.IsPointerMoved And Not ViewerState.IsModifierDown And Not ViewerState.IsKeyDown And Not ViewerState.IsCursorWrapped Then
                            ViewerState.IsPointerMoved = False
                            ViewerState.IsModifierDown = False
                            ViewerState.IsKeyDown = False
                            If _restoreDirection = "上" Then
                                ViewerState.IsPointerMoved = True
                            ElseIf _restoreDirection = "右" Then
                                ViewerState.IsModifierDown = True
                                ViewerState.ZoomX = ViewerState.ViewportWidth
                                ViewerState.ZoomY = ViewerState.ViewportHeight
                                ViewerState.PanX = ViewerState.ClipX
                                ViewerState.PanY = ViewerState.ClipY
                            ElseIf _restoreDirection = "左" Then
                                ViewerState.IsKeyDown = True
                                ViewerState.ZoomX = ViewerState.ViewportWidth
                                ViewerState.ZoomY = ViewerState.ViewportHeight
                                ViewerState.PanX = ViewerState.ClipX
                                ViewerState.PanY = ViewerState.ClipY
                            Else
                                _restoreDirection = ""
                            End If
                        End If
                        CheckMaxWidth(CInt(ViewerState.ZoomY))
                        ' Blocks the UI thread for 100 ms before the redraw.
                        Thread.Sleep(100)
                        UpdateView()
                        Exit Sub
                    End If
                End If
            End If
            ' These modes skip the Finish redraw and go straight to the edge-click test.
            If ViewerState.IsModifierDown Or ViewerState.IsKeyDown Or ViewerState.IsHistoryFull Then GoTo CheckEdgeClick
            ' IsModifierDown, IsKeyDown and IsHistoryFull are already known to be False here, so
            ' this reduces to IsPointerMoved or IsCursorWrapped.
            Dim isSpecialView As Boolean = ViewerState.IsModifierDown Or ViewerState.IsKeyDown Or ViewerState.IsPointerMoved Or ViewerState.IsHistoryFull Or ViewerState.IsCursorWrapped
            If Not isSpecialView Then GoTo Finish
            If Not ViewerState.IsCursorWrapped Then
                If ViewerState.IsPointerMoved And ViewerState.IsHistoryFull Then
                    ViewerState.IsPointerMoved = False
                End If
                If _isRestoring OrElse _isOverlayActive Then GoTo Finish
                If ViewerState.IsExportOverwrite Then GoTo Finish
                If Not ViewerState.IsCursorWrapped AndAlso Not (ViewerState.IsPointerMoved And Not ViewerState.IsPasteToolFound And False) Then GoTo Finish
            End If
            If Not (_edgeMode = 1 Or ViewerState.IsCursorWrapped) Then GoTo Finish
            Dim pageX As Integer = e.X + Me.Left * 0
            Dim pageY As Integer = e.Y + Me.Top * 0
            ' The -10000 written after a page turn or edge check lands here, so no further swipe
            ' is taken until _cropTop is set again.
            If _cropTop <= -2000 Then GoTo Finish
            ' Vertical tolerance is a sixth of PreviousIndex, for example 180 px when it is 1080.
            ' The horizontal travel from _cropLeft must exceed 200 px.
            If Math.Abs(pageY - _cropTop) > ViewerState.PreviousIndex / 6 Then GoTo Finish
            If Math.Abs(pageX - _cropLeft) <= 200 Then GoTo Finish
            If Not (pageX > _cropLeft And pageX >= ViewerState.SelectStartX + ViewerState.DragEndX / 2) Then GoTo CheckPreviousPage
' Also reached from the swipe test above, where pageX is never assigned; this block does not read
' it. It sets alpha from _blurRadius, switches to pointer-moved mode unless the cursor is wrapped,
' and turns one page forward.
NextPage:
            If Not _isSnapEnabled Then
                _isTableEditable = True
            End If
            ViewerState.AlphaMax = _blurRadius
            ViewerState.RedMax = ViewerState.AlphaMax
            If Not ViewerState.IsCursorWrapped Then
                ViewerState.IsPointerMoved = True
                ViewerState.IsHistoryFull = False
            End If
            ViewerState.IsRulerShown = False
            CompactMode = False
            IsCentered = False
            _isPageTurned = True
            NavigatePage(1)
            _isMouseDown = False
            _cropLeft = e.X
            _cropTop = e.Y
            ' _cropTop always ends as the -10000 sentinel, whatever e.Y was, so the same press
            ' cannot turn a second page.
            _cropTop = -10000
            MeasureStep = 0
            _isImageFlipped = True
            Exit Sub
CheckPreviousPage:
            ' Mirror of the forward test: the release must lie left of _cropLeft and at or left of
            ' the area's centre.
            If Not (pageX < _cropLeft And pageX <= ViewerState.SelectStartX + ViewerState.DragEndX / 2) Then GoTo Finish
' Also reached directly from the swipe test; the same steps as NextPage, but it turns back one
' page.
PreviousPage:
            If Not _isSnapEnabled Then
                _isTableEditable = True
            End If
            ViewerState.AlphaMax = _blurRadius
            ViewerState.RedMax = ViewerState.AlphaMax
            If Not ViewerState.IsCursorWrapped Then
                ViewerState.IsPointerMoved = True
                ViewerState.IsHistoryFull = False
            End If
            ViewerState.IsRulerShown = False
            CompactMode = False
            IsCentered = False
            _isPageTurned = True
            NavigatePage(-1)
            _isMouseDown = False
            _cropLeft = e.X
            _cropTop = e.Y
            _cropTop = -10000
            MeasureStep = 0
            _isImageFlipped = True
            Exit Sub
' Clears _isRestoring and redraws, then falls through into the edge-click test.
Finish:
            _isRestoring = False
            UpdateView()
CheckEdgeClick:
            Dim edgeX As Integer = e.X
            Dim edgeY As Integer = e.Y
            _exportFormat = ""
            Dim nearEdge As Boolean = False
            ' Each mode has a top band and a bottom band. In pointer-moved mode these are Y from 1
            ' to 63, or within 64 px above FilterLevel + SearchStart.
            If ViewerState.IsPointerMoved Then
                If 0 < edgeY And edgeY < 64 Then
                    nearEdge = True
                End If
                Dim bottomY As Integer = ViewerState.FilterLevel + ViewerState.SearchStart
                If bottomY - 64 < edgeY Then
                    nearEdge = True
                End If
            ElseIf ViewerState.IsModifierDown Then
                If ViewerState.ViewportHeight < edgeY And edgeY < ViewerState.ViewportHeight + 64 Then
                    nearEdge = True
                End If
                Dim bottomY As Integer = ViewerState.ViewportHeight + ViewerState.ClipY
                If bottomY - 32 < edgeY Then
                    nearEdge = True
                End If
            ElseIf ViewerState.IsKeyDown Then
                If ViewerState.ClipHeight < edgeY And edgeY < ViewerState.ClipHeight + 64 Then
                    nearEdge = True
                End If
                Dim bottomY As Integer = ViewerState.ClipHeight + ViewerState.PaddingTop
                If bottomY - 32 < edgeY Then
                    nearEdge = True
                End If
            Else
                ' In the default mode, the bands are 32 px below ZoomY and 32 px above ZoomY +
                ' PanY, with that bottom capped at TotalCount. ZoomY 100, PanY 600 and TotalCount
                ' 650 give a bottom band of Y > 618.
                If ViewerState.ZoomY < edgeY And edgeY < ViewerState.ZoomY + 32 Then
                    nearEdge = True
                End If
                Dim bottomY As Integer = CInt(ViewerState.ZoomY + ViewerState.PanY)
                If bottomY > ViewerState.TotalCount Then
                    bottomY = ViewerState.TotalCount
                End If
                If bottomY - 32 < edgeY Then
                    nearEdge = True
                End If
            End If
            If nearEdge Then
                Dim edgeMoveX As Integer = Math.Abs(edgeX - MouseStartX)
                Dim edgeMoveY As Integer = Math.Abs(edgeY - MouseStartY)
                ' An edge click that moved less than 5 px on both axes sets the ruler: magnet mode
                ' hides it, otherwise it is shown unless _isBusy. MeasureStep is set to 30.
                If edgeMoveX < 5 And edgeMoveY < 5 Then
                    If _isMagnetEnabled Then
                        ViewerState.IsRulerShown = False
                    ElseIf Not _isBusy Then
                        ViewerState.IsRulerShown = True
                    End If
                    MeasureStep = 30
                    UpdateView()
                    Exit Sub
                End If
            End If
            Dim upX As Integer = e.X
            Dim upY As Integer = e.Y
            ' Only a release at exactly the stored _cropLeft/_cropTop pixel reaches the export and
            ' alpha logic below.
            If upX = _cropLeft And upY = _cropTop Then
                _cropLeft = e.X
                _cropTop = e.Y
                _cropTop = -10000
                ' Leaves export-overwrite mode unless the thumbnail is loading or saving, or the
                ' form is dormant. A confirmed export passes the same event on to the thumbnail
                ' handler; otherwise the image is reloaded and the canvas view reset.
                If ViewerState.IsExportOverwrite Then
                    If ViewerState.ThumbnailInstance.IsLoadingPage Then Exit Sub
                    If Dormant Then Exit Sub
                    If ViewerState.ThumbnailInstance.IsSaving Then Exit Sub
                    ViewerState.IsExportOverwrite = False
                    ViewerState.IsExportSquare = False
                    MenuItem52.Enabled = True
                    ViewerState.ThumbnailInstance.Hide()
                    If Not ViewerState.IsExportConfirmed Then
                        LoadCurrentImage2()
                        ViewerState.CanvasInstance.ResetView()
                    Else
                        ViewerState.ThumbnailInstance.HandleMouseUp(sender, e)
                    End If
                    ViewerState.ThumbnailInstance.CurrentPage = ViewerState.ThumbnailInstance.OriginalPage
                    ViewerState.ViewerWindowInstance.UpdateView()
                    App.Settings.Core.Imaging2.CanvasController.Resume()
                    ZoomFitItem.Enabled = True
                    MenuItem623.Enabled = True
                    MenuItem33.Enabled = True
                    MenuItem52.Enabled = True
                    ViewerState.IsSharpened = False
                    Exit Sub
                End If
                ' Alpha starts at MinAlpha, gains 45 when dragging left and loses 45 when dirty.
                ' The first dirty pass loses a further 115, since the flag is Static, and the
                ' result is clamped to 15–255. MinAlpha 100 on the first dirty pass gives -60,
                ' clamped to 15; later dirty passes give 55.
                If ViewerState.IsSharpened Then
                    Dim alpha As Integer = ViewerState.MinAlpha
                    Static _isCacheRefresh As Boolean = True
                    If _isDraggingLeft Then
                        alpha = alpha + 45
                    End If
                    If _isDirty Then
                        alpha = alpha - 45
                    End If
                    If _isDirty And _isCacheRefresh Then
                        _isCacheRefresh = False
                        alpha = alpha - 115
                    End If
                    If alpha < 15 Then
                        alpha = 15
                    End If
                    If alpha > 255 Then
                        alpha = 255
                    End If
                    ViewerState.AlphaMax = alpha
                    ViewerState.RedMax = ViewerState.AlphaMax
                    UpdateView()
                End If
            End If
            ' Every release that reaches the end clears IsSharpened and leaves _cropTop at the
            ' -10000 sentinel.
            ViewerState.IsSharpened = False
            _cropLeft = e.X
            _cropTop = e.Y
            _cropTop = -10000
        End If
    End Sub

    ''' <summary>
    ''' Returns the gap in seconds, as a fraction, built only from the time-of-day fields:
    ''' 10:00:00.750 and 10:00:01.250 give 0.5. Month and year are never read. When the Day
    ''' values differ, 86400 is added to the second time before the absolute difference.
    ''' </summary>
    Private Function GetSecondsBetween(As時間 As System.DateTime, by時間 As System.DateTime) As Single
        ' Values run up to about 86400, where Single resolves only about 1/128 s, so late-day
        ' milliseconds are rounded.
        Dim t1 As Single = (as時間.Millisecond / 1000) + as時間.Second + (as時間.Minute * 60) + (as時間.Hour * 3600)
        Dim t2 As Single = (by時間.Millisecond / 1000) + by時間.Second + (by時間.Minute * 60) + (by時間.Hour * 3600)
        If as時間.Day <> by時間.Day Then
            t2 = t2 + 86400
        End If
        GetSecondsBetween = Math.Abs(t2 - t1)
    End Function

    ''' <summary>
    ''' The same shutdown as the snap branch of the release handler, but it records a different
    ''' NotYetText and blocks the UI thread for 500 ms before CloseViewer.
    ''' </summary>
    Private Sub OnCloseClicked(sender As Object, e As System.EventArgs) Handles CloseMenuItem.Click, CloseMenuItem2.Click, CloseMenuItem3.Click, CloseMenuItem4.Click, MenuItem04.Click, MenuItem32.Click, _切り抜き閉じるToolStripMenuItem1.Click
        App.Settings.Core.Imaging2.CanvasController.SetMode(0)
        App.Settings.Core.Imaging2.CanvasController.StopAll()
        ViewerState.NotYetText = "閉じるClick"
        Thread.Sleep(500)
        CloseViewer()
    End Sub

    ''' <summary>
    ''' Moves _createdTime two seconds earlier and keeps _isHandlingTick True while the windows are
    ''' switched. When the tool is pinned, looping follows the inverse of IsPasteVisible, and the
    ''' viewer not shown is hidden.
    ''' </summary>
    Public Sub RefreshWindowState()
        ViewerState.IsWheelZoom = False
        _createdTime = DateAdd(DateInterval.Second, -2, _createdTime)
        _isHandlingTick = True
        If ViewerState.IsToolPinned Then
            ViewerState.IsLoopingEnabled = Not ViewerState.IsPasteVisible
        End If
        If ViewerState.IsLoopingEnabled Then
            ViewerState.ViewerWindowInstance.UpdateView()
            ' In looping mode the main viewer window is redrawn and shows ImageNormal; otherwise
            ' only the second viewer is updated.
            ViewerState.ViewerWindowInstance.ShowImage(ViewerState.ImageNormal)
            If ViewerState.IsToolPinned Then
                ViewerState.SecondViewerInstance.Hide()
            End If
        Else
            ViewerState.SecondViewerInstance.UpdateView()
            If ViewerState.IsToolPinned Then
                ViewerState.ViewerWindowInstance.Hide()
            End If
        End If
        _isHandlingTick = False
    End Sub

    ''' <summary>
    ''' Each mode handler sets exactly one of IsPointerMoved, IsModifierDown, IsKeyDown and
    ''' IsMouseDown, and clears the others, before RefreshWindowState. This one also clears
    ''' IsCursorWrapped and IsBusy.
    ''' </summary>
    Public Sub OnFitModeSelected(sender As Object, e As System.EventArgs) Handles 大きく表示ToolStripMenuItem.Click, 大きく表示ToolStripMenuItemEasy.Click
        ViewerState.IsPointerMoved = True
        ViewerState.IsMouseDown = False
        ViewerState.IsKeyDown = False
        ViewerState.IsModifierDown = False
        ViewerState.IsCursorFrozen = False
        ViewerState.IsHistoryFull = False
        ViewerState.IsCursorWrapped = False
        RefreshWindowState()
        IsBusy = False
    End Sub

    ''' <summary>
    ''' Selects modifier-down mode. IsCursorWrapped keeps its current value.
    ''' </summary>
    Public Sub OnRotateSelected(sender As Object, e As System.EventArgs) Handles 右に表示ToolStripMenuItem.Click
        ViewerState.IsPointerMoved = False
        ViewerState.IsMouseDown = False
        ViewerState.IsKeyDown = False
        ViewerState.IsModifierDown = True
        ViewerState.IsCursorFrozen = False
        ViewerState.IsHistoryFull = False
        RefreshWindowState()
        UpdateCursorHover()
    End Sub

    ''' <summary>
    ''' Selects key-down mode. IsCursorWrapped keeps its current value.
    ''' </summary>
    Public Sub OnFlipSelected(sender As Object, e As System.EventArgs) Handles 左に表示ToolStripMenuItem.Click
        ViewerState.IsPointerMoved = False
        ViewerState.IsMouseDown = False
        ViewerState.IsKeyDown = True
        ViewerState.IsModifierDown = False
        ViewerState.IsCursorFrozen = False
        ViewerState.IsHistoryFull = False
        RefreshWindowState()
        UpdateCursorHover()
    End Sub

    Public Sub OnResetSelected(sender As Object, e As System.EventArgs) Handles 中央に表示ToolStripMenuItem.Click
        ShowFullView()
    End Sub

    ''' <summary>
    ''' Selects mouse-down mode, then updates the hover cursor. IsCursorWrapped keeps its current
    ''' value.
    ''' </summary>
    Public Sub ShowFullView()
        ViewerState.IsPointerMoved = False
        ViewerState.IsMouseDown = True
        ViewerState.IsKeyDown = False
        ViewerState.IsModifierDown = False
        ViewerState.IsCursorFrozen = False
        ViewerState.IsHistoryFull = False
        RefreshWindowState()
        UpdateCursorHover()
    End Sub

    Public Sub OnAutoSizeSelected(sender As Object, e As System.EventArgs) Handles 元型サイズ表示ToolStripMenuItem.Click, 元型サイズ表示ToolStripMenuItemEasy.Click
        ' Resetting HistoryCursor first makes ApplyAutoSize skip its first check.
        ViewerState.HistoryCursor = 0
        ApplyAutoSize()
        UpdateCursorHover()
    End Sub

    ''' <summary>
    ''' Has three outcomes: pointer-moved mode when the bounds overflow, mouse-down mode for an
    ''' oversized image under the listed conditions, or a centred layout at the image's own size.
    ''' </summary>
    Public Sub ApplyAutoSize()
        ' The bounds must exceed the screen size minus a 12 px allowance on at least one axis, and
        ' HistoryCursor must be nonzero.
        If ViewerState.HistoryCursor <> 0 AndAlso (BoundsRight - BoundsLeft > ViewerState.SearchEnd - 12 Or BoundsBottom - BoundsTop > ViewerState.ReplaceCount - 12) Then
            ViewerState.IsPointerMoved = True
            UpdateView()
            Exit Sub
        End If
        If ViewerState.ImageDisabled.Width > ViewerState.SearchEnd - 12 Or ViewerState.ImageDisabled.Height > ViewerState.ReplaceCount - 12 Then
            If Not (ViewerState.SelectedStarIndex = 0 And ViewerState.PasteTarget = -1) AndAlso Not (Not ViewerState.IsPasteLocked And ViewerState.ActionIndex = -1) Then
                ViewerState.IsMouseDown = True
                Exit Sub
            End If
        End If
        ViewerState.IsPointerMoved = False
        ViewerState.IsMouseDown = False
        ViewerState.IsKeyDown = False
        ViewerState.IsModifierDown = False
        ViewerState.IsCursorFrozen = False
        ViewerState.IsHistoryFull = False
        ViewerState.IsCursorWrapped = False
        ViewerState.IsEditable = True
        ' A second call within 2 seconds stops after the flags are cleared. _lastKeyTime is not
        ' updated in that case.
        If Math.Abs(DateDiff(DateInterval.Second, _lastKeyTime, Now)) <= 2 Then Exit Sub
        ViewerState.PanX = ViewerState.ImageDisabled.Width
        ViewerState.PanY = ViewerState.ImageDisabled.Height
        If ViewerState.PanX > ViewerState.SearchEnd - 12 Or ViewerState.PanY > ViewerState.ReplaceCount - 12 Then
            MenuItem54.Checked = True
            ViewerState.IsFadeEnabled = True
        End If
        If ViewerState.PanX < ViewerState.BlinkRate Or ViewerState.PanY < ViewerState.BlinkRate Then
            RefreshLayout(" ")
        End If
        ' An image that fits inside SelectedIndex × PreviousIndex is centred there. With 1920 ×
        ' 1080 and an 800 × 600 image, SortKey is 960, ZoomX 560 and ZoomY 240. CInt rounds halves
        ' to even, so 1081 / 2 gives 540.
        If ViewerState.SelectedIndex <= ViewerState.PanX And ViewerState.PreviousIndex <= ViewerState.PanY Then
            ViewerState.SortKey = CInt(ViewerState.SelectedIndex / 2)
            ViewerState.SortDirection = CInt(ViewerState.PreviousIndex / 2)
            ViewerState.ZoomX = ViewerState.SortKey - ViewerState.PanX / 2
            ViewerState.ZoomY = ViewerState.SortDirection - ViewerState.PanY / 2
        Else
            ' Otherwise the image is centred on the search area, offset by SearchHits/SearchStart.
            ' Each axis falls back to the SelectedIndex or PreviousIndex centre on its own when
            ' the image covers it.
            ViewerState.SortKey = CInt(ViewerState.SearchEnd / 2 + ViewerState.SearchHits)
            ViewerState.SortDirection = CInt(ViewerState.ReplaceCount / 2 + ViewerState.SearchStart)
            ViewerState.ZoomX = ViewerState.SortKey - ViewerState.PanX / 2
            ViewerState.ZoomY = ViewerState.SortDirection - ViewerState.PanY / 2
            If ViewerState.SearchEnd <= ViewerState.PanX Then
                ViewerState.SortKey = CInt(ViewerState.SelectedIndex / 2)
                ViewerState.ZoomX = ViewerState.SortKey - ViewerState.PanX / 2
            End If
            If ViewerState.ReplaceCount <= ViewerState.PanY Then
                ViewerState.SortDirection = CInt(ViewerState.PreviousIndex / 2)
                ViewerState.ZoomY = ViewerState.SortDirection - ViewerState.PanY / 2
            End If
        End If
        ' Diagonal of the layout; an 800 × 600 layout gives 1000.
        ViewerState.LayoutSpacing = Math.Sqrt(Math.Pow(ViewerState.PanX, 2) + Math.Pow(ViewerState.PanY, 2))
        ' With an action queued, neither TopMost nor the viewer windows are refreshed.
        If Not ViewerState.IsActionQueued Then
            IsDragging2 = True
            UpdateTopMost()
            RefreshWindowState()
        End If
        _lastKeyTime = Now
        UpdateCursorHover()
    End Sub

    ''' <summary>
    ''' Sets TopMost only when none of the nine conditions hold. It never sets TopMost back to
    ''' False.
    ''' </summary>
    Public Sub UpdateTopMost()
        If ViewerState.IsActionDone Then Exit Sub
        If ViewerState.IsCursorLocked Then Exit Sub
        If ViewerState.StatusLogInstance.IsOpen Then Exit Sub
        If ViewerState.IsActionQueued Then Exit Sub
        If ViewerState.IsCursorCaptured Then Exit Sub
        If ColorTables.IsInverted Then Exit Sub
        If ViewerState.IsCommandHidden Then Exit Sub
        If ViewerState.IsScreenCaptured Then Exit Sub
        If _inRenameDialog Then Exit Sub
        TopMost = True
    End Sub

    Public Sub OnTransparencyClicked(sender As Object, e As System.EventArgs) Handles MenuItem623.Click
        ApplyTransparency()
    End Sub

    Public Sub ApplyTransparency()
        ' Alpha cap; 178 of 255 is about 70% opacity.
        Dim maxAlpha As Integer = 178
        ViewerState.HistoryCursor = 0
        If ViewerState.IsPasteHidden Then
            If ViewerState.AlphaMax > maxAlpha Then
                ViewerState.AlphaMax = maxAlpha
            End If
            If App.Settings.Core.Imaging2.CanvasController.UsePasteOpacity AndAlso ViewerState.PasteOpacity <> 0 Then
                ' Turns a percentage into 0–255, and this can exceed the 178 cap. 50% gives 127.5,
                ' which CInt rounds to even as 128; 80% gives 204.
                ViewerState.AlphaMax = CInt(ViewerState.PasteOpacity / 100 * 255)
                ViewerState.WindowX = ViewerState.AlphaMax
                ViewerState.WindowY = ViewerState.AlphaMax
                ViewerState.RedMax = ViewerState.AlphaMax
            End If
            ' IsLoopingEnabled ends as the inverse of IsPasteVisible; the first assignment is
            ' always overwritten.
            ViewerState.IsLoopingEnabled = False
            If ViewerState.IsPasteVisible Then
                ViewerState.IsLoopingEnabled = False
            Else
                ViewerState.IsLoopingEnabled = True
            End If
            ' With the paste hidden, only the title, tray icon and flags change before the redraw;
            ' BeginTransparency is not called on this path.
            Text = "半透明Viewer透過"
            ViewerState.MainFormInstance.SetTrayIcon(AppResources.IconResources.TransparentIcon, ViewerState.CanvasInstance)
            ViewerState.IsPointerMoved = False
            ViewerState.IsMouseDown = False
            ViewerState.IsKeyDown = False
            ViewerState.IsModifierDown = False
            ViewerState.IsCursorFrozen = True
            ViewerState.IsScreenDimmed = True
            UpdateView()
            Exit Sub
        End If
        ' A Static local in an instance method, so the first-time notice runs once per form
        ' instance. GridStep is 30 only while the notice is shown.
        Static _isStepFocus As Boolean = False
        If Not _isStepFocus Then
            _isStepFocus = True
            ViewerState.CanvasInstance.Refresh()
            ViewerState.ViewerWindowInstance.TopMost = False
            If ViewerState.IsPreview Then
                ViewerState.GridStep = 30
                ViewerState.ShowNotice("画像を画面いっぱいに引き延ばしてから透過を実行します" & vbCrLf & "タスクアイコンをクリックで透過を解除できます")
                ViewerState.GridStep = 0
            End If
            ViewerState.ViewerWindowInstance.TopMost = ViewerState.IsTopMostPreferred
            ViewerState.LastAccess = Now
            ViewerState.IsAlwaysOnTop = True
        End If
        If ViewerState.AlphaMax > maxAlpha Then
            ViewerState.AlphaMax = maxAlpha
        End If
        If App.Settings.Core.Imaging2.CanvasController.UsePasteOpacity AndAlso ViewerState.PasteOpacity <> 0 Then
            ViewerState.AlphaMax = CInt(ViewerState.PasteOpacity / 100 * 255)
            ViewerState.WindowX = ViewerState.AlphaMax
            ViewerState.WindowY = ViewerState.AlphaMax
            ViewerState.RedMax = ViewerState.AlphaMax
        End If
        ViewerState.IsPointerMoved = False
        ViewerState.IsMouseDown = False
        ViewerState.IsKeyDown = False
        ViewerState.IsModifierDown = False
        ViewerState.IsCursorFrozen = True
        ' The layer menu is hidden before transparency begins on the canvas.
        LayerContextMenu.Hide()
        ViewerState.CanvasInstance.BeginTransparency()
        ViewerState.IsScreenDimmed = True
        UpdateView()
    End Sub

    ''' <summary>
    ''' Empty body; calling it has no effect.
    ''' </summary>
    Private Sub OnFormMoved(sender As Object, e As System.EventArgs)
    End Sub

    ''' <summary>
    ''' Empty body; calling it has no effect.
    ''' </summary>
    Private Sub OnPlaceholderEvent(sender As Object, e As System.EventArgs)
    End Sub
End Class
