' Handles a mouse press on the viewer's picture box. It first clears per-press flags, then passes
' the press through a long chain of mode checks, each of which can end the handler. The modes come
' from ViewerState: paging, the export overlay, the list view flagged by IsCursorWrapped, a
' rotated grid selection, highlight and paste modes. A hidden bitmap, PreviewImage, drawn at
' one-fifth scale, works as a hit map: the colour of its pixel under the cursor picks a button.
' Labels joined by GoTo link these colour hits to geometric tests for the close box, side strips
' and arrows. Most branches end by storing coordinates and flags and calling RedrawView.
Imports App.Settings.Core.Imaging2

Partial Public Class MainForm2
    Inherits Form

    ''' <summary>
    ''' e.X and e.Y are client coordinates inside PictureBoxScreen. All the rectangles below compare
    ''' against them directly. In most of them ZoomX and ZoomY are the frame's left and top, and
    ''' PanX and PanY are its width and height.
    ''' </summary>
    Private Sub HandleViewerMouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles PictureBoxScreen.MouseDown
        Dim closeCode As Integer
        If _isCloseRequested Then
            closeCode = 9
        End If

        ' While an image is loading, the press is ignored completely, before any per-press state
        ' is touched.
        If _isLoading Then Exit Sub
        ' These steps run on every press that is not ignored for loading. They re-arm the click,
        ' clear capture and skip flags, and record the hover point, so a press that exits early
        ' still ends whatever the previous press started.
        _clickArmed = True
        ViewerState.IsCaptureSaved = False
        ViewerState.IsActionSkipped = False
        _hoverX = e.X
        _hoverY = e.Y
        _isMuted = False

        '★名称変更用★
        _isCreateMode = False
        _isCloseMode = False
        _isOpenMode = False
        '★名称変更用★

        _cropLeft = e.X
        _cropTop = e.Y

        If _isAutoMoving Then Exit Sub

        'ドラッグ終了
        If e.Button = MouseButtons.Left Then _forceUpdate = False

        'ファイル名編集の途中で別の所をクリックしたら編集を終了
        If ViewerState.IsLayerSolo AndAlso e.Button = MouseButtons.Right Then FinishPendingAction()

        _isHotZone = False
        ViewerState.IsSharpened = False

        'マウスドラッグを終了
        If e.Button = MouseButtons.Left Then IsCancelled = False

        'マウスドラッグを終了
        If e.Button = MouseButtons.Left Then ViewerState.IsAntialiased = False : SuppressRedraw = False
        ' A left press clears every image-effect flag (sharpen, snap, invert, grayscale, sepia,
        ' smooth). Later branches set the one flag they need, so only one effect is live per
        ' press.
        If e.Button = MouseButtons.Left Then ViewerState.IsSharpened = False : ViewerState.IsSnapEnabled = False : ViewerState.IsInverted = False : ViewerState.IsGrayscale = False : ViewerState.IsSepia = False : ViewerState.IsSmoothed = False

        _highlightMode = False
        _toolbarHeight = 0
        Dim secondsSinceAdvance As Long
        ' DateDiff in seconds gives zero or less when the press comes within the same whole second
        ' as LastAutoAdvanceTime, or if that time is later than now. Such a left press is dropped;
        ' other buttons carry on.
        secondsSinceAdvance = DateDiff(DateInterval.Second, LastAutoAdvanceTime, Now)
        If secondsSinceAdvance <= 0 Then
            If e.Button = MouseButtons.Left Then Exit Sub
        End If
        IsTimerRunning = True
        ViewerState.IsStartupFromTray = False
        _highlightMode = False
        ' A HistoryTail of 7 is folded back to 4 on every press that gets this far. The list-view
        ' code further down writes 1, 2, 3, 5 and 6 into the same field.
        If ViewerState.HistoryTail = 7 Then ViewerState.HistoryTail = 4
        If ViewerState.IsAutoPlay Then Exit Sub
        If ViewerState.IsHighlighted AndAlso e.Button = MouseButtons.Right Then Exit Sub

        Dim downTime As DateTime

        downTime = Now
        Dim stopLoading As Boolean = False

        ViewerState.IsActionSkipped = False
        ' While paging is active, a left press stores the start angle of the press around CenterX
        ' and CenterY, and stores HistoryCursor as the page offset. Any other button leaves
        ' paging. Both paths redraw and end the handler. PagingStart near the end does the same
        ' setup.
        If ViewerState.IsPagingEnabled Then
            If e.Button = MouseButtons.Left Then
                BaseAngle = ComputeAngle(CenterX, CenterY, e.X, e.Y)
                AngleDelta = BaseAngle
                ViewerState.PageOffset = ViewerState.HistoryCursor
            Else
                ViewerState.IsPagingEnabled = False
            End If
            RedrawView()
            Exit Sub
        End If
        If CanvasController.IsReady = False Then
            _isPinned = False
        End If
        _outlineWidth = e.X
        _outlineHeight = e.Y
        Dim viewWidth As Integer
        viewWidth = ImageBox.Width
        ' With the export overlay up and its thumbnail not busy, any press switches to compact
        ' mode and redraws before the per-button handling below.
        If ViewerState.IsExportOverwrite AndAlso ViewerState.ThumbnailInstance.IsProcessing = False Then
            CompactMode = True
            RedrawView()
        End If

        '右クリック
        If e.Button = MouseButtons.Right Then
            If IsCancelled = False Then
                ' _isToolbarHidden is true only for the UpdateMenuItems call, so that call sees
                ' the toolbar as hidden, and the flag is put back right after.
                _isToolbarHidden = True
                If ViewerState.IsTrayIconShown = False Then
                    UpdateMenuItems()
                End If
                _isToolbarHidden = False
            End If
        Else
            ' Non-right presses show the wait cursor unless the paste tool is active.
            If ViewerState.IsPasteToolFound = False Then
                ViewerState.ShowWaitCursor()
            End If
        End If
        _lastMoveTime2 = Now

        '右クリックのboolをセット
        If e.Button = MouseButtons.Right Then
            ' A right press while the export overlay is shown only closes the overlay and hides
            ' its thumbnail window. Nothing else in the handler runs.
            If ViewerState.IsExportOverwrite Then ViewerState.IsExportOverwrite = False : ViewerState.ThumbnailInstance.Hide() : Exit Sub
            Dim rightX, rightY As Integer
            rightX = e.X
            rightY = e.Y

            Dim closeToolbar As Boolean = False
            ' These tests run only when no action is queued. They mark a right press as a close
            ' request when it lands right of the frame's right edge (ZoomX + PanX), or in the band
            ' one IconSave wide left of that edge near the frame's top. For example, with the
            ' frame at left 100 and width 800, a press at x 950 sets closeToolbar.
            If ViewerState.IsActionQueued = False Then
                If ViewerState.ZoomX + ViewerState.PanX < rightX Then closeToolbar = True
                If ViewerState.ZoomX + ViewerState.PanX - ViewerState.IconSave.Width < rightX Then
                    If ViewerState.ZoomY + ViewerState.IconSave.Height > rightY Then closeToolbar = True
                    If ViewerState.ZoomY + ViewerState.PanY - ViewerState.IconSave.Height < rightY Then
                        If ViewerState.ZoomY + ViewerState.PanY < ViewerState.TimerInstance.Top Then closeToolbar = True
                        If ViewerState.ZoomY + ViewerState.PanY < ToolbarPanel.Top Then closeToolbar = True
                    End If
                End If
            End If

            ' With IsHistoryFull, the frame comes from the arrays indexed by HistoryHead:
            ' ZoomLevels gives the left, RecentIndices the width, ZoomSteps the top and
            ' HistoryCounts the height. The same right-edge band test is applied to that frame.
            If ViewerState.IsHistoryFull Then
                If ViewerState.ZoomLevels(ViewerState.HistoryHead) + ViewerState.RecentIndices(ViewerState.HistoryHead) - ViewerState.IconSave.Width < rightX Then
                    If ViewerState.ZoomSteps(ViewerState.HistoryHead) + ViewerState.HistoryCounts(ViewerState.HistoryHead) < ViewerState.TimerInstance.Top Then closeToolbar = True
                    If ViewerState.ZoomSteps(ViewerState.HistoryHead) + ViewerState.HistoryCounts(ViewerState.HistoryHead) < ToolbarPanel.Top Then closeToolbar = True
                    If ViewerState.ZoomSteps(ViewerState.HistoryHead) + ViewerState.IconSave.Height > rightY Then closeToolbar = True

                End If
            End If
            ' Any right press in the top 48 pixels of the picture box counts as a close request,
            ' whatever frame is active.
            If rightY < 48 Then
                closeToolbar = True
            End If
            ' A close request only acts when an action is queued. It hides the toolbar panel and
            ' timer window. When the frame is under 2000 pixels in both width and height, it also
            ' resets layout, highlight and grid flags, redraws with animation off, and asks the
            ' canvas for a redraw. A frame of 2000 or more falls through to the checks below.
            If ViewerState.IsActionQueued And closeToolbar Then
                ViewerState.IsActionQueued = False
                _isAnimationOn = True
                ToolbarPanel.Visible = False
                ViewerState.TimerInstance.Hide()
                If ViewerState.PanX < 2000 And ViewerState.PanY < 2000 Then
                    CompactMode = False
                    ViewerState.IsRulerShown = False
                    IsCentered = False

                    CompactMode = True
                    IsLayoutDirty = False
                    ViewerState.IsGridRotated = False
                    _isLoaded = False
                    ViewerState.IsHighlighted = False
                    IsDirty = False
                    RedrawView()
                    _isAnimationOn = False
                    _isGridVisible = True
                    CanvasController.RequestRedraw(0)
                    CompactMode = False
                    ViewerState.IsRulerShown = False
                    IsCentered = False

                    CompactMode = True
                    ' The press point is stored again just before leaving, because RedrawView and
                    ' RequestRedraw ran in between.
                    _cropLeft = e.X
                    _cropTop = e.Y

                    Exit Sub
                End If
            End If

            If e.Button = MouseButtons.Right Then
                ' A right press made while one of the alternate frame sources is active marks the
                ' view dirty and not loaded, but only when no blocking mode is on: export overlay,
                ' paste tool, rotated or mirrored grid, drawing canvas, finished loading, or
                ' highlight.
                If (ViewerState.IsModifierDown Or ViewerState.IsKeyDown Or ViewerState.IsPointerMoved Or ViewerState.IsHistoryFull And ViewerState.IsCursorWrapped) AndAlso (Not ViewerState.IsExportOverwrite And Not ViewerState.IsPasteToolFound And Not ViewerState.IsGridRotated And Not DrawingResources.Canvas.IsDrawing And Not ViewerState.IsGridMirrored And Not IsLoadingComplete And Not ViewerState.IsGridRotated And Not ViewerState.IsHighlighted And Not ViewerState.IsPasteToolFound) Then
                    IsLayoutDirty = False
                    _isLoaded = False
                    IsDirty = True
                End If
            End If



            ' Every right press that reaches this point ends here. It sets IsDirty, stops for the
            ' paste tool, a locked layer or highlight mode, and otherwise calls
            ' RefreshCurrentImage2.
            If e.Button = MouseButtons.Right Then
                IsDirty = True



                If ViewerState.IsPasteToolFound Then Exit Sub
                If ViewerState.IsLayerLocked Then Exit Sub
                If ViewerState.IsHighlighted Then Exit Sub


                RefreshCurrentImage2()

                Exit Sub

            End If
        End If
        If e.Button = MouseButtons.Left Then
            Dim leftX, leftY As Integer
            leftX = e.X
            leftY = e.Y

            Dim outsideAnchor As Boolean
            outsideAnchor = True

            ' outsideAnchor becomes false when the anchor rectangle's corner lies within the
            ' SelectedIndex by PreviousIndex limits that bound the press further down, and its
            ' size is at most three quarters of them. For example, with limits 1920 by 1080, a
            ' width of up to 1440 qualifies.
            If 0 <= _anchorLeft And _anchorLeft <= ViewerState.PreviousIndex And 0 <= _anchorTop And _anchorTop <= ViewerState.PreviousIndex Then
                If _anchorWidth <= ViewerState.SelectedIndex * 0.75 And _anchorHeight <= ViewerState.PreviousIndex * 0.75 Then outsideAnchor = False
            End If

            ' The drag box is tested only on a left press when no alternate frame source, overlay,
            ' paste tool, grid mode, drawing, highlight or list view is active, and the anchor is
            ' not small and on screen.
            If ViewerState.IsKeyDown = False And ViewerState.IsModifierDown = False And ViewerState.IsHistoryFull = False And ViewerState.IsExportOverwrite = False And ViewerState.IsPasteToolFound = False And ViewerState.IsGridRotated = False And DrawingResources.Canvas.IsDrawing = False And ViewerState.IsGridMirrored = False And IsLoadingComplete = False And ViewerState.IsCursorWrapped = False And ViewerState.IsGridRotated = False And ViewerState.IsHighlighted = False And ViewerState.IsPasteToolFound = False And outsideAnchor Then
                ' A box whose four edges are all zero means no box exists, so highlight mode is
                ' turned off and the press carries on below.
                If _boxLeft = 0 And _boxRight = 0 And _boxTop = 0 And _boxBottom = 0 Then
                    _highlightMode = False
                Else
                    ' Only a press strictly inside the box starts a box drag at once. A press on
                    ' or outside an edge goes to CheckNearBox.
                    If Not (_boxLeft < leftX And leftX < _boxRight And _boxTop < leftY And leftY < _boxBottom) Then GoTo CheckNearBox
                    If ViewerState.IsPointerMoved Then
                        ' With a pointer-moved frame, the press stops here when both saved shadow
                        ' values are below the screen limits. Otherwise they become the frame's
                        ' width and height before the drag starts.
                        If _shadowAlpha < ViewerState.SelectedIndex And _shadowColor < ViewerState.PreviousIndex Then Exit Sub
                        ViewerState.PanX = _shadowAlpha
                        ViewerState.PanY = _shadowColor
                    End If
' The drag start stores the press point, the frame's current left and top, and the anchor cell
' bounds. It then redraws and ends the handler, so none of the click handling below runs for this
' press.
StartBoxDrag:
                    ViewerState.IsPointerMoved = False
                    _highlightMode = True
                    _isCaptionDrawn = True
                    ViewerState.IsRulerShown = False
                    CompactMode = True
                    _dragOriginX = leftX
                    _columnWidth = leftY
                    _dragBaseX = ViewerState.ZoomX
                    _columnCount = ViewerState.ZoomY
                    _anchorMinX = _cellColumn
                    _anchorMaxX = _cellSelected
                    _anchorMinY = _cellIndex
                    _anchorMaxY = _cellHover
                    RedrawView()
                    Exit Sub
CheckNearBox:
                    ' A box 48 pixels or less in width or height gets a 48-pixel grab margin on
                    ' every side. For example, a box from x 100 to 130 still starts a drag for a
                    ' press at x 160, because 100 < 208 and 112 < 130 (the y test applies the same
                    ' way).
                    If _boxRight - _boxLeft <= 48 Or _boxBottom - _boxTop <= 48 Then
                        If _boxLeft < leftX + 48 And leftX - 48 < _boxRight And _boxTop < leftY + 48 And leftY - 48 < _boxBottom Then
                            GoTo StartBoxDrag
                        End If
                    End If
                End If
            End If
        End If
        If IsLocked Then Exit Sub
        ' The loaded state expires once _loadedTime is at least one second away from now in either
        ' direction; expiry also requests a canvas redraw. While it is still loaded, the hit-map
        ' bitmap is handed to ClearBitmapPixels.
        If _isLoaded Then
            Dim loadLimit As Integer
            Dim loadSeconds As Integer
            loadLimit = 1
            loadSeconds = CInt(DateDiff(DateInterval.Second, _loadedTime, Now))
            If Math.Abs(loadSeconds) >= loadLimit Then _isLoaded = False
            If Math.Abs(loadSeconds) >= loadLimit Then CanvasController.RequestRedraw(0)
            If stopLoading Then _isLoaded = False
            If _isLoaded Then ClearBitmapPixels(PreviewImage)
        End If

        _retryCount = 0
        ' With the custom cursor, each press on a ready canvas flips IsBusy and moves focus to the
        ' viewer window's ImageBox. Two presses therefore bring IsBusy back to where it started.
        If ViewerState.IsCursorCustom Then
            _cropLeft = e.X
            _cropTop = e.Y
            ViewerState.IsSmoothScroll = False
            If CanvasController.IsReady Then
                ViewerState.ViewerWindowInstance.ImageBox.Focus()

                _dragActive = True
                IsBusy = Not IsBusy
            End If
        End If

        '一番下クリック　一覧へ
        If ViewerState.IsCursorWrapped Then
            Dim scrollStep As Integer
            ' CInt rounds halves to even, so a ReplaceCount of 601 gives 300.5 and a step of 300,
            ' while 603 gives 302.
            scrollStep = CInt(ViewerState.ReplaceCount / 2)
            Dim clickX, clickY As Integer
            clickX = e.X
            clickY = e.Y
            If clickX < 76 Then '左
                If ViewerState.IsActionQueued Then ToolbarPanel.Hide() : ViewerState.TimerInstance.Hide()
                ViewerState.HistoryTail = 1
                ' Top-left scrolls up by one step, but ZoomY never goes above 0; hitting the clamp
                ' sets HistoryTail back to 1. For example, with ZoomY -200 and a step of 300,
                ' ZoomY would become 100, so it is clamped to 0.
                If clickY < 76 Then '一番下左上
                    ViewerState.HistoryTail = 2
                    ViewerState.ZoomY = ViewerState.ZoomY + scrollStep
                    If ViewerState.ZoomY > 0 Then ViewerState.ZoomY = 0 : ViewerState.HistoryTail = 1
                    RedrawView()
                    Exit Sub
                ElseIf clickY > ViewerState.ReplaceCount - 48 Then
                    ViewerState.HistoryTail = 3
                    ViewerState.ZoomY = ViewerState.ZoomY - scrollStep
                    If ViewerState.ZoomY + ViewerState.PanY < ViewerState.ReplaceCount Then ViewerState.ZoomY = ViewerState.ReplaceCount - ViewerState.PanY : ViewerState.HistoryTail = 1
                    RedrawView()
                    Exit Sub
                End If
            ElseIf clickX < 156 Then '次へ
                ViewerState.HistoryTail = 6
            ElseIf clickX > ViewerState.PanX - ViewerState.IconOpen.Width * 3 Then '前へ
                ViewerState.HistoryTail = 5
            Else '見開き
                ViewerState.HistoryTail = 6
            End If
        End If
        ResetContextMenu()
        ' While a rating load is pending, a press in the frame's top-right icon corner disables
        ' the image box, sets the flags, and redraws. It then blocks the UI thread for one second
        ' before handing the stored message to FinishPendingAction.
        If ViewerState.ThumbnailInstance.IsRatingPending Then
            Dim ratingX, ratingY As Integer
            ratingX = e.X
            ratingY = e.Y
            Dim hitClose As Boolean = False
            If ViewerState.ZoomX + ViewerState.PanX - ViewerState.IconNormal.Width < ratingX Then
                If ViewerState.ZoomY + ViewerState.IconSave.Height > ratingY Then hitClose = True
            End If
            If hitClose Then
                ImageBox.Enabled = False
                Dim waitSeconds As Long = DateDiff(DateInterval.Second, ViewerState.ViewerWindowInstance.LastAutoAdvanceTime, Now)
                _isCircleMode = True
                ViewerState.IsSnapEnabled = True
                _isRandomOrder = True
                RedrawView()
                System.Threading.Thread.Sleep(1000)
                ViewerState.NotYetText = "評価全部読み込みまだMouseDown"
                FinishPendingAction()
            End If
        End If

        If e.Button = MouseButtons.Right Then
            _isHistogramSmooth = True
            If ViewerState.IsCursorHidden Then
                ApplyMenuLayout()
            ElseIf ViewerState.IsEnabled Then
                ApplyMenuLayout()
            End If
            _isHistogramSmooth = False
        End If


        ' Non-right presses take keyboard focus for the viewer's ImageBox, unless paste is
        ' snapped, and mark a drag as active.
        If e.Button <> MouseButtons.Right Then
            If ViewerState.IsPasteSnapped = False Then
                ViewerState.ViewerWindowInstance.ImageBox.Focus()
            End If
            _dragActive = True
        End If
        If _isAppRunning Then Exit Sub
        If Suspended Then Exit Sub
        ' In the export overlay, the press point is always stored as the mouse start, but the
        ' handler continues only while the thumbnail is not processing.
        If ViewerState.IsExportOverwrite Then MouseStartX = e.X : MouseStartY = e.Y : If ViewerState.ThumbnailInstance.IsProcessing Then Exit Sub

        '右クリック以外のMouseDown
        If e.Button = MouseButtons.Right Then
            IsDirty = True
        Else
            ' A left press starts a fade gesture from the current AlphaMax at the press point.
            _blurRadius = ViewerState.AlphaMax
            IsDirty = False
            _fadeStep = e.X
            _fadeSteps = e.Y
            _hasOffset = True
        End If
        ' A pending cancel is used up here: it is cleared and the press goes no further.
        If IsCancelled Then IsCancelled = False : Exit Sub
        ' The direction label follows the active frame source, with pointer-moved first, then
        ' modifier, then key; no source gives an empty label.
        If ViewerState.IsPointerMoved Then
            _edgeDirection = "上"
        ElseIf ViewerState.IsModifierDown Then
            _edgeDirection = "右"
        ElseIf ViewerState.IsKeyDown Then
            _edgeDirection = "左"
        Else
            _edgeDirection = ""
        End If

        ' The frame's left, top, width and height at press time, plus the press point, are
        ' snapshotted into these fields. They are copies taken before any branch below moves the
        ' frame.
        ThrottleUntil = Date.Now
        _historyCount = ViewerState.ZoomX
        _historyIndex = ViewerState.ZoomY
        _savedWindowWidth = ViewerState.PanX
        _redoCount = ViewerState.PanY
        _lastMoveTime = Date.Now
        _isRestoring = False
        _wheelStep = e.X
        _zoomStep = e.Y
        _zoomMin = e.X
        _zoomMax = e.Y
        _isOverlayActive = False


        _isCaptureActive = True
        _isMagnetEnabled = False
        _isBusy = False
        _isEdgeSnapEnabled = False
        _isImageFlipped = False
        '上枠外クリック
        If ViewerState.IsCursorWrapped Then
        Else
            ' Outside the list view, a left press in paste or locked-layer mode turns preview off
            ' and shows the wait cursor, then continues.
            If ViewerState.IsPasteToolFound Or ViewerState.IsLayerLocked Then
                If e.Button = MouseButtons.Left Then
                    ViewerState.IsPreview = False
                    ViewerState.ShowWaitCursor()
                End If
            End If

            ' In highlight mode, a left press applies the menu layout and asks for confirmation
            ' with GridStep at 60, which is reset to 0 on both answers. No swaps a clone of
            ' IconHelp into ImageHover and redraws; Yes sets SelectedStarIndex to 4. The handler
            ' then ends.
            If ViewerState.IsHighlighted Then
                If e.Button = MouseButtons.Left Then

                    ApplyMenuLayout()

                    ViewerState.IsHighlighted = False
                    ViewerState.GridStep = 60

                    If ViewerState.ShowMessage("この透明変換でいいですか", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                        ViewerState.GridStep = 0
                        ViewerState.ImageHover = CType(ViewerState.IconHelp.Clone, Bitmap)
                        RedrawView()
                    Else
                        ViewerState.SelectedStarIndex = 4
                    End If
                    ViewerState.GridStep = 0
                    IsRefreshing2 = False
                    Exit Sub
                End If
                If e.Button = MouseButtons.Right Then Exit Sub
            End If
            ' With a rotated grid, the press is classed against the selection rectangle into
            ' _captureY. Within 20 pixels of the left or right edge gives zone 6 or 7, and of the
            ' top or bottom gives 4 or 5. Left is tested before right, and top before bottom, so a
            ' selection under 40 pixels wide always reports left.
            If ViewerState.IsGridRotated Then

                If e.Button = MouseButtons.Right Then
                    If _cacheRetryA <> e.X Or _cacheSpanB <> e.Y Then
                        _cacheRetryA = e.X
                        _cacheSpanB = e.Y
                        IsDirty = True
                        RedrawView()
                        Exit Sub
                    End If

                Else
                    IsDirty = False
                End If
                _hasDragged = True

                Dim hitX As Integer
                Dim hitY As Integer
                Dim selectionMidX As Integer
                Dim selectionMidY As Integer
                Dim horizontalZone As Integer
                Dim verticalZone As Integer

                hitX = e.X
                hitY = e.Y

                selectionMidX = SelectionCenterX
                selectionMidY = SelectionCenterY

                If Math.Abs(hitX - SelectionLeft) < 20 Then
                    horizontalZone = 6
                ElseIf Math.Abs(hitX - SelectionRight) < 20 Then
                    horizontalZone = 7
                End If
                If Math.Abs(hitY - SelectionTop) < 20 Then
                    verticalZone = 4
                ElseIf Math.Abs(hitY - SelectionBottom) < 20 Then
                    verticalZone = 5
                End If


                ' Zones combine as: left-top 0, left-bottom 1, right-top 2, right-bottom 3, left
                ' only 6, right only 7, top only 4, bottom only 5. For example, with the selection
                ' from 100 to 500 by 100 to 300, a press at (110, 290) is near left and bottom,
                ' giving 1.
                If horizontalZone <> 0 Or verticalZone <> 0 Then
                    If horizontalZone = 6 Then
                        If verticalZone = 0 Then
                            _captureY = 6
                        ElseIf verticalZone = 4 Then
                            _captureY = 0
                        ElseIf verticalZone = 5 Then
                            _captureY = 1
                        End If
                    ElseIf horizontalZone = 7 Then
                        If verticalZone = 0 Then
                            _captureY = 7
                        ElseIf verticalZone = 4 Then
                            _captureY = 2
                        ElseIf verticalZone = 5 Then
                            _captureY = 3
                        End If
                    Else
                        If verticalZone = 4 Then

                            _captureY = 4
                        ElseIf verticalZone = 5 Then

                            _captureY = 5
                        End If
                    End If
                Else

                    ' Away from every edge, the quadrant around the selection centre decides. The
                    ' same selection has its centre at (300, 200), so a press at (400, 150) is
                    ' right of and above the centre, giving 2.
                    If hitX > selectionMidX Then

                        If hitY > selectionMidY Then

                            _captureY = 3
                        Else
                            _captureY = 2
                        End If
                    Else
                        If hitY > selectionMidY Then

                            _captureY = 1
                        Else

                            _captureY = 0
                        End If
                    End If
                End If

                ' The centre hit box spans _tickCount each side in x. In y it runs from 1.5 ticks
                ' above the centre to 2 ticks below, since 1.5 / 3 * 4 = 2. With _tickInterval 10,
                ' that is y from centre - 15 to centre + 20. A hit pins the window on top, then
                ' dispatches on _exportProgress; values with no case fall to the exit below.
                If SelectionCenterX - _tickCount < hitX And hitX < SelectionCenterX + _tickCount And SelectionCenterY - _tickInterval * 1.5 < hitY And hitY < SelectionCenterY + _tickInterval * 1.5 / 3 * 4 Then

                    ViewerState.ViewerWindowInstance.TopMost = True
                    MenuItem55.Checked = True
                    ViewerState.IsTopMostPinned = True

                    If _exportProgress = 0 Then
                        Exit Sub
                    ElseIf _exportProgress = 2 Then

                        CropAndSave()

                        CanvasController.RequestRedraw(0)
                        IsActive = True

                        Exit Sub
                    ElseIf _exportProgress = 4 Then

                        ShutdownCapture()

                        Exit Sub
                    ElseIf _exportProgress = 5 Then

                        CanvasController.RequestRedraw(0)
                        StartTimedCapture()

                        Exit Sub
                    ElseIf _exportProgress = 3 Then

                        SaveCroppedImage()

                        CanvasController.RequestRedraw(0)

                        Exit Sub
                    End If

                Else

                    ' A press outside the centre box only stamps LastLoadTime. Every rotated-grid
                    ' press ends at the exit that follows.
                    LastLoadTime = Now
                End If
                Exit Sub
            End If

            '枠内への動き
            If ViewerState.IsModifierDown Or ViewerState.IsKeyDown Or ViewerState.IsHistoryFull Then
            Else
                Dim frameX As Integer
                Dim frameY As Integer
                frameX = e.X
                frameY = e.Y

                ' With no alternate frame source, a press inside the inclusive rectangle from
                ' _dpiX, _dpiY to _scalePercent, _scaleBase clears mouse-down, sets double-click
                ' and snap, and redraws, then continues.
                If _dpiX <= frameX And frameX <= _scalePercent And _dpiY <= frameY And frameY <= _scaleBase Then
                    _isMouseDown = False
                    _isTableEditable = False
                    _isDoubleClick = True
                    _isSnapEnabled = True
                    RedrawView()
                End If
            End If

            If ViewerState.IsPointerMoved = False Then

                '下側
                Dim edgeMargin As Integer = 11
                Dim edgeX As Integer
                Dim edgeY As Integer
                edgeX = e.X
                edgeY = e.Y


                If ViewerState.IsModifierDown = False And ViewerState.IsKeyDown = False Then
                    If _isMonitorChanged Then
                        _isBusy = True
                    End If
                End If

                If ViewerState.ZoomX - edgeMargin <= edgeX And edgeX <= ViewerState.ZoomX + ViewerState.PanX + edgeMargin Then
                    If ViewerState.ZoomY - edgeMargin <= edgeY And edgeY <= ViewerState.ZoomY + ViewerState.PanY + edgeMargin Then
                        If ViewerState.ZoomY + ViewerState.PanY - edgeMargin * 2 <= edgeY And edgeY <= ViewerState.ZoomY + ViewerState.PanY + edgeMargin Then
                            If ViewerState.ZoomX + ViewerState.PanX - edgeMargin * 2 <= edgeX And edgeX <= ViewerState.ZoomX + ViewerState.PanX + edgeMargin Then
                                _dragCounter = 0
                                ViewerState.IsSmoothed = True
                                GoTo CheckEdgeMode
                            End If
                        End If

                        ' Edge bands are tested as left 3, right 4, top 1, bottom 2, in that
                        ' order, so a press in a corner overlap counts as a side edge. For a frame
                        ' at 100, 100 sized 800 by 600: (95, 400) gives 3, (905, 400) gives 4, and
                        ' (500, 705) gives 2.
                        If ViewerState.ZoomX - edgeMargin <= edgeX And edgeX <= ViewerState.ZoomX Then
                            _dragCounter = 3
                        ElseIf ViewerState.ZoomX + ViewerState.PanX <= edgeX And edgeX <= ViewerState.ZoomX + ViewerState.PanX + edgeMargin Then
                            _dragCounter = 4
                        ElseIf ViewerState.ZoomY - edgeMargin <= edgeY And edgeY <= ViewerState.ZoomY Then
                            _dragCounter = 1
                        ElseIf ViewerState.ZoomY + ViewerState.PanY <= edgeY And edgeY <= ViewerState.ZoomY + ViewerState.PanY + edgeMargin Then
                            _dragCounter = 2
                        Else
                            _dragCounter = 0
                        End If

                        If _dragCounter <> 0 Then
                            If _isMonitorChanged Then
                                _isBusy = True
                            End If
                        End If
                    End If
                End If

                If _isLoading = False Then
                    If e.Button = MouseButtons.Left Then
                        Dim cellSize As Integer
                        Dim cellX As Integer
                        cellSize = 5
                        ' The hit map is one fifth of the screen size, and Int floors, so a press
                        ' at (523, 48) reads pixel (104, 9). The range check keeps GetPixel inside
                        ' the bitmap.
                        cellX = Int(edgeX / cellSize)
                        Dim cellY As Integer
                        cellY = Int(edgeY / cellSize)

                        If 0 <= cellX And cellX <= PreviewImage.Width - 1 And 0 <= cellY And cellY <= PreviewImage.Height - 1 Then
                            Dim cellColor As Color
                            cellColor = PreviewImage.GetPixel(cellX, cellY)
                            ' ToOle packs only red, green and blue for non-system colours, so any
                            ' pixel with zero RGB counts as empty whatever its alpha. Any other
                            ' pixel sets edge mode 0 and random order (unless the export overlay
                            ' is on), then jumps to UpdateHitState.
                            If ColorTranslator.ToOle(Color.FromArgb(0, 0, 0, 0)) = ColorTranslator.ToOle(cellColor) Then

                            Else

                                _edgeMode = 0
                                If ViewerState.IsExportOverwrite = False Then _isRandomOrder = True

                                _dragCounter = 0
                                GoTo UpdateHitState
                            End If
                        End If

                    End If
                End If
            Else
                Dim topX As Integer
                Dim topY As Integer
                topX = e.X
                topY = e.Y

                '上側
                Dim topMargin As Integer = 11
                ' A pointer-moved frame comes from SelectStartX, SelectStartY, DragEndX and
                ' DragEndY and goes through the same 11-pixel band test. An edge hit copies that
                ' rectangle into ZoomX through PanY and clears IsPointerMoved. CheckMaxWidth runs
                ' for any press inside the outer margin.
                If ViewerState.SelectStartX - topMargin <= topX And topX <= ViewerState.SelectStartX + ViewerState.DragEndX + topMargin Then
                    If ViewerState.SelectStartY - topMargin <= topY And topY <= ViewerState.SelectStartY + ViewerState.DragEndY + topMargin Then
                        If ViewerState.SelectStartX - topMargin <= topX And topX <= ViewerState.SelectStartX Then
                            _dragCounter = 3
                        ElseIf ViewerState.SelectStartX + ViewerState.DragEndX <= topX And topX <= ViewerState.SelectStartX + ViewerState.DragEndX + topMargin Then
                            _dragCounter = 4
                        ElseIf ViewerState.SelectStartY - topMargin <= topY And topY <= ViewerState.SelectStartY Then
                            _dragCounter = 1
                        ElseIf ViewerState.SelectStartY + ViewerState.DragEndY <= topY And topY <= ViewerState.SelectStartY + ViewerState.DragEndY + topMargin Then
                            _dragCounter = 2
                        Else
                            _dragCounter = 0
                        End If

                        If _dragCounter <> 0 Then
                            ViewerState.ZoomX = ViewerState.SelectStartX
                            ViewerState.ZoomY = ViewerState.SelectStartY
                            ViewerState.PanX = ViewerState.DragEndX
                            ViewerState.PanY = ViewerState.DragEndY
                            ViewerState.IsPointerMoved = False
                        End If
                        CheckMaxWidth(ViewerState.ZoomY)
                    End If
                End If
                If _dragCounter = 0 Then

                    '下側
                    Dim cornerMargin As Integer = 11
                    Dim cornerX As Integer
                    Dim cornerY As Integer
                    cornerX = e.X
                    cornerY = e.Y
                    Dim cornerSize As Integer
                    ' When no edge was hit, the corner grip around MaxX and MaxY is one eighth of
                    ' the frame height, with the usual 22-pixel and 11-pixel margins. With
                    ' DragEndY 400 the grip is 50, so y must lie between MaxY - 72 and MaxY + 11.
                    cornerSize = ViewerState.DragEndY / 8
                    If MaxY - cornerSize - cornerMargin * 2 <= cornerY And cornerY <= MaxY + cornerMargin Then
                        If MaxX - cornerSize - cornerMargin * 2 <= cornerX And cornerX <= MaxX + cornerMargin Then
                            ViewerState.IsSmoothed = True
                        End If
                    End If
                End If
            End If
CheckEdgeMode:
            ' Only when HistoryCursor is 0, edgeLimit splits the frame, and a press right of it
            ' turns random order on (unless the export overlay is on). _edgeMode records the frame
            ' source for WidthCursorEnd. With the default frame at 100, width 800, height 600, the
            ' limit is 900 - 75 = 825, so x 830 enables random order.
            If ViewerState.HistoryCursor = 0 Then
                Dim edgeLimit As Integer
                If ViewerState.IsPointerMoved Then
                    edgeLimit = ViewerState.SelectStartX + ViewerState.DragEndX - (ViewerState.DragEndY / 8) * 2
                    _edgeMode = 1
                ElseIf ViewerState.IsModifierDown Then
                    edgeLimit = ViewerState.ViewportWidth + ViewerState.ClipX - (ViewerState.ClipY / 8) * 2
                    _edgeMode = 4
                ElseIf ViewerState.IsKeyDown Then
                    edgeLimit = ViewerState.ClipWidth + ViewerState.PaddingLeft - (ViewerState.PaddingTop / 8) * 2
                    _edgeMode = 3
                Else
                    edgeLimit = CType(CType(ViewerState.ZoomX + ViewerState.PanX, Single) - CType(ViewerState.PanY, Single) / 8, Integer)
                    _edgeMode = 0
                End If
                If e.X <= edgeLimit Then
                    _isRandomOrder = False
                Else
                    If ViewerState.IsExportOverwrite = False Then _isRandomOrder = True
                End If
            End If
UpdateHitState:
            ViewerState.IsGridSnapped = True

            ' The modifier and key sources cannot both stay set; when both are, both are cleared.
            If ViewerState.IsModifierDown And ViewerState.IsKeyDown Then ViewerState.IsModifierDown = False : ViewerState.IsKeyDown = False


            Dim pointX, pointY As Integer
            pointX = e.X
            pointY = e.Y
            Dim nearCenter As Boolean = False
            ' The centre ruler toggle is considered when an alternate source is active, or when
            ' the default frame is at least 400 wide or 300 tall.
            If ViewerState.IsPointerMoved Or ViewerState.IsModifierDown Or ViewerState.IsKeyDown Or ViewerState.IsHistoryFull Then
                nearCenter = True

            Else
                If ViewerState.PanX >= 400 Or ViewerState.PanY >= 300 Then
                    nearCenter = True
                End If
            End If

            If nearCenter Then

                ' The frame centre and size are taken from whichever source is active, with the
                ' same order of precedence used elsewhere. Integer assignment rounds the halves.
                Dim frameCenterX, frameCenterY As Integer
                Dim frameWidth, frameHeight As Integer
                frameCenterX = ViewerState.ZoomX + ViewerState.PanX / 2
                frameCenterY = ViewerState.ZoomY + ViewerState.PanY / 2
                frameWidth = ViewerState.PanX
                frameHeight = ViewerState.PanY
                If ViewerState.IsPointerMoved Then

                    frameCenterX = ViewerState.SelectStartX + ViewerState.DragEndX / 2
                    frameCenterY = ViewerState.SelectStartY + ViewerState.DragEndY / 2
                    frameWidth = CInt(ViewerState.DragEndX)
                    frameHeight = CInt(ViewerState.DragEndY)
                ElseIf ViewerState.IsModifierDown Then

                    frameCenterX = ViewerState.ViewportWidth + ViewerState.ClipX / 2
                    frameCenterY = ViewerState.ViewportHeight + ViewerState.ClipY / 2
                    frameWidth = CInt(ViewerState.ClipX)
                    frameHeight = CInt(ViewerState.ClipY)
                ElseIf ViewerState.IsKeyDown Then

                    frameCenterX = ViewerState.ClipWidth + ViewerState.PaddingLeft / 2
                    frameCenterY = ViewerState.ClipHeight + ViewerState.PaddingTop / 2
                    frameWidth = CInt(ViewerState.PaddingLeft)
                    frameHeight = CInt(ViewerState.PaddingTop)
                ElseIf ViewerState.IsHistoryFull Then

                    frameCenterX = ViewerState.ZoomLevels(ViewerState.HistoryHead) + ViewerState.RecentIndices(ViewerState.HistoryHead) / 2
                    frameCenterY = ViewerState.ZoomSteps(ViewerState.HistoryHead) + ViewerState.HistoryCounts(ViewerState.HistoryHead) / 2
                    frameWidth = CInt(ViewerState.RecentIndices(ViewerState.HistoryHead))
                    frameHeight = CInt(ViewerState.HistoryCounts(ViewerState.HistoryHead))
                End If

                ' The centre zone reaches 384 pixels each side in x and 192 in y, exclusive, and
                ' applies only to frames over 300 in both sizes. With the centre at (500, 400), it
                ' covers x 117 to 883 and y 209 to 591.
                Dim rangeX As Integer = 384
                Dim rangeY As Integer = CInt(rangeX / 2)
                If frameWidth > 300 And frameHeight > 300 Then
                    If frameCenterX - rangeX < pointX And pointX < frameCenterX + rangeX Then
                        If frameCenterY - rangeY < pointY And pointY < frameCenterY + rangeY Then
                            Dim sinceStart, startToClick, startToEnd, endToClick As Single

                            Dim clickSummary As String

                            sinceStart = GetSecondsBetween(_startedTime, Now)
                            startToClick = GetSecondsBetween(_startedTime, _lastClickTime)
                            startToEnd = GetSecondsBetween(_startedTime, _endedTime)
                            endToClick = GetSecondsBetween(_endedTime, _lastClickTime)
                            clickSummary = _clickCount & "  " & _lastClickX2 & "  " & _lastClickY2

                            ' When _mouseEnd equals _mouseStart and more than half a second has
                            ' passed since _startedTime, the ruler ends up shown. _isMagnetEnabled
                            ' keeps the ruler state from before the press.
                            If _mouseEnd = _mouseStart Then

                                If sinceStart > 0.5 Then
                                    DisplayMode = 0
                                    _isMagnetEnabled = ViewerState.IsRulerShown
                                    ViewerState.IsRulerShown = Not ViewerState.IsRulerShown
                                    ViewerState.IsRulerShown = True
                                    _isSnapEnabled = True
                                    RedrawView()
                                End If
                            End If
                        End If
                    End If
                End If
            End If
            If ViewerState.IsAutoHide Then
                ViewerState.IsAutoHide = False
            End If
            If ViewerState.ThumbnailInstance.IsCircleSetup Then
                Dim setupX, setupY As Integer
                setupX = e.X
                setupY = e.Y

                Dim setupSize, setupRight, setupTop As Integer
                setupSize = 64
                setupRight = ViewerState.ZoomX + ViewerState.PanX
                setupTop = CType(ViewerState.ZoomY, Integer)

                ' During circle setup, a press in the 64-pixel square at the frame's top-right
                ' ends setup through FinishPendingAction with the stored message.
                If setupRight - setupSize < setupX And setupX < setupRight And setupTop < setupY And setupY < setupTop + setupSize Then

                    ViewerState.NotYetText = "円陣初期設定中　表示位置異常"
                    FinishPendingAction()
                End If
            End If

            If ViewerState.ThumbnailInstance.IsCircleSetup Then
                Dim setupScale As Integer
                setupScale = 1


                If _isCircleMode Then

                    ' This is the same scale rule as iconScale further down, including the floor
                    ' on a small _lastOrangeEdge.
                    setupScale = CInt((ViewHeight / ViewerState.IconOpen.Height) / 8 * 2)
                    ' With ViewHeight 1080 and a 32-pixel IconOpen, the first formula gives 1080 /
                    ' 32 / 8 * 2 = 8.4, so 8. When the view is at least PreviousIndex tall (say
                    ' 1080), the second gives 1080 / 32 / 8 / 2 = 2.1, so 2. A _lastOrangeEdge
                    ' under 10 is first replaced by the icon height.
                    If ViewHeight >= ViewerState.PreviousIndex Then
                        If _lastOrangeEdge < 10 Then _lastOrangeEdge = ViewerState.IconOpen.Height
                        setupScale = CInt((ViewerState.PreviousIndex / _lastOrangeEdge / 8) / 2)
                    End If
                End If

                ' The circle-setup close button sits at the anchor's top-right. It is
                ' IconNormal.Height times the scale tall, and IconNormal.Width times the scale
                ' plus 8 pixels wide.
                If e.Y < _anchorTop + ViewerState.IconNormal.Height * setupScale And _anchorTop < e.Y And _anchorLeft + _anchorWidth > e.X And e.X > _anchorLeft + _anchorWidth - 8 - ViewerState.IconNormal.Width * setupScale Then

                    CanvasController.CloseCanvas()

                    ViewerState.NotYetText = "円陣初期設定中閉じるボタンClick"
                    FinishPendingAction()

                End If
            End If


            ' While circle setup is still active, no further click handling runs after these two
            ' checks.
            If ViewerState.ThumbnailInstance.IsCircleSetup Then Exit Sub
        End If

        ' From here the press starts a new drag with start and end at the same point, and the
        ' pending crop, adjust and double-click flags are cleared.
        _isCropped = False
        _isAdjustPending = False
        _isDoubleClickPending = False
        IsRefreshRequested = False
        MouseStartX = e.X
        MouseStartY = e.Y
        MouseEndX = e.X
        MouseEndY = e.Y

        '右クリック・クリック終了
        If e.Button = MouseButtons.Right Then
            IsDirty = True
        Else
            IsDirty = False
        End If
        If e.Button = MouseButtons.Right Then
            If ViewerState.IsExportOverwrite Then
                If ViewerState.ThumbnailInstance.IsCircleSetup Then

                    Exit Sub
                End If
                If ViewerState.ThumbnailInstance.IsProcessing Then
                    Exit Sub
                End If
                ViewerState.IsExportOverwrite = False
                ViewerState.IsExportSquare = False


                ViewerState.ThumbnailInstance.Hide()

                LoadCurrentImage2()
                MenuItem52.Enabled = True
                ZoomFitItem.Enabled = True
                MenuItem623.Enabled = True
                MenuItem33.Enabled = True
                MenuItem52.Enabled = True
                ViewerState.IsSharpened = False
                IsImageLoaded = False
                CanvasController.ResumeCanvas()

            End If
            Exit Sub
        End If

        _hasPendingFlag = True
        _isBlueHit = True


        _nextTick = Now
        _isHighlighted = False
        Dim downX As Integer
        Dim downY As Integer
        downX = e.X
        downY = e.Y
        Dim iconScale As Integer

        If ViewerState.IsPasteToolFound Or ViewerState.IsLayerLocked Then
        Else
            ' Outside paste and locked-layer modes, the press point is fanned into the gesture,
            ' grid and centre fields. Every effect flag is reset, and the frame is snapshotted
            ' into the highlight and origin fields.
            Static _isStepEnabled As Boolean = False

            _centerX2 = downX
            _centerY = downY

            _gridCellSize = downX
            _gridOffsetX = downY

            _gridOffsetY = downX
            _gridStep = downY
            _isFirstSample = True

            _busy = False

            ' _lastActivityMs counts milliseconds since midnight, so 10:15:30.250 gives (36000 +
            ' 900 + 30) * 1000 + 250 = 36930250. The count restarts near zero after midnight.
            _lastActivityMs = (Now.Hour * 3600 + Now.Minute * 60 + Now.Second) * 1000 + Now.Millisecond

            _isSplitView = True

            '開始位置
            _cropLeft = Me.Left * 0 + e.X
            _cropTop = Me.Top * 0 + e.Y
            Dim gestureResult As Integer
            ' The press point is passed to ProcessGestureCommand with the start marker, after
            ' _cropLeft and _cropTop have been set to it.
            ProcessGestureCommand(e.X, e.Y, "開始", gestureResult)

            ViewerState.IsSepia = False
            ViewerState.IsInverted = False
            ViewerState.IsGrayscale = False
            _isDragging = False
            ViewerState.IsSnapEnabled = False
            ViewerState.IsAntialiased = False
            ViewerState.IsSharpened = False
            Dormant = False
            _isDeleteMode = False
            _isRenameMode = False
            CompactMode = True
            _highlightWidth = ViewerState.ZoomX
            _highlightHeight = ViewerState.ZoomY
            _originWidth = ViewerState.PanX
            _originHeight = ViewerState.PanY

            ' iconScale scales every icon-sized hit box below. It stays 1 unless circle mode is
            ' on, and it is left at 0 in paste or locked-layer mode.
            iconScale = 1
            If _isCircleMode Then

                iconScale = CInt((ViewHeight / ViewerState.IconOpen.Height) / 8 * 2)
                If ViewHeight >= ViewerState.PreviousIndex Then
                    If _lastOrangeEdge < 10 Then _lastOrangeEdge = ViewerState.IconOpen.Height
                    iconScale = CInt((ViewerState.PreviousIndex / _lastOrangeEdge / 8) / 2)
                End If
            End If
        End If

        Dim rulerState As Integer
        If ViewerState.IsPointerMoved And ViewerState.IsRulerShown Then
            rulerState = 0
        End If

        Dim hitKind As Integer = 0
        Dim hitColor As Color = Color.White
        Dim overlaySeconds As Long = DateDiff(DateInterval.Second, LastAutoAdvanceTime, Now)
        ' The overlay lock is released once more than two whole seconds have passed since the last
        ' auto advance.
        If overlaySeconds > 2 Then _isOverlayLocked = False
        Dim cellStep As Integer = 5
        ' A press outside the SelectedIndex by PreviousIndex limits ends the handler before the
        ' hit map is read.
        If downX < 0 Or downX > ViewerState.SelectedIndex Or downY < 0 Or downY > ViewerState.PreviousIndex Then
            Exit Sub
        End If
        Dim pixelX As Integer
        Dim pixelY As Integer
        pixelX = Int(downX / cellStep)
        pixelY = Int(downY / cellStep)

        If 0 <= pixelX And pixelX <= PreviewImage.Width - 1 And 0 <= pixelY And pixelY <= PreviewImage.Height - 1 Then

            hitColor = PreviewImage.GetPixel(pixelX, pixelY)
            ' In paste or locked-layer mode, three near-blue colours act as plus, minus and reset.
            ' Plus and minus step PasteLevel within -10 to 10; at 10, plus gives 11, which is
            ' pulled back to 10. Reset leaves paste mode, restores the ruler and centre crop,
            ' applies the menu layout, redraws and ends.
            If ViewerState.IsPasteToolFound Or ViewerState.IsLayerLocked Then
                Dim plusColor As Color
                Dim resetColor As Color
                Dim minusColor As Color

                plusColor = Color.FromArgb(255, 3, 1, 255)
                resetColor = Color.FromArgb(255, 1, 1, 255)
                minusColor = Color.FromArgb(255, 5, 1, 255)
                If ColorTranslator.ToOle(hitColor) = ColorTranslator.ToOle(plusColor) Then
                    ViewerState.PasteLevel += 1
                    If ViewerState.PasteLevel >= 10 Then ViewerState.PasteLevel = 10
                    _isHighlighted = True
                    _highlightMode2 = 2
                    _isAdjustPending = True
                    ViewerState.PasteCount = 6

                ElseIf ColorTranslator.ToOle(hitColor) = ColorTranslator.ToOle(minusColor) Then
                    ViewerState.PasteLevel += -1
                    If ViewerState.PasteLevel <= -10 Then ViewerState.PasteLevel = -10
                    _isHighlighted = True
                    _highlightMode2 = 2
                    _isAdjustPending = True
                    ViewerState.PasteCount = 6

                ElseIf ColorTranslator.ToOle(hitColor) = ColorTranslator.ToOle(resetColor) Then

                    ViewerState.ShowWaitCursor()
                    _isCacheValid = True
                    ViewerState.IsPasteToolFound = False
                    ViewerState.IsSaveFolderSet = False
                    _showGrid = True
                    _lastAccessTime = Now
                    IsLayoutDirty = False
                    _isThumbnailShown = True
                    _cropLeft = CInt(ViewerState.SelectedIndex / 2)
                    _cropTop = CInt(ViewerState.PreviousIndex / 2)
                    ViewerState.IsNegative = False
                    ViewerState.IsScreenDimmed = True
                    ViewerState.IsRulerShown = True
                    ViewerState.IsPointerMoved = False
                    ViewerState.IsMouseDown = True
                    ViewerState.IsKeyDown = False
                    ViewerState.IsModifierDown = False
                    ViewerState.IsCursorFrozen = False
                    _isHighlighted = True
                    ViewerState.PasteCount = 6
                    ApplyMenuLayout()
                    IsEditing = True
                    _isBusy = True
                    _isRandomOrder = False
                    RedrawView()

                    Exit Sub
                End If

                ' A press whose y is within IconRedo.Height + 40 of the top also sets PasteCount
                ' to 6.
                If MouseStartY < ViewerState.IconRedo.Height + 40 Then
                    ViewerState.PasteCount = 6
                End If
            End If

            ' GetPixel returns an unnamed colour, and Color equality also compares the
            ' known-colour name, so comparing with Color.Orange would fail. ToOle compares only
            ' the RGB values. These colours dispatch in every mode; red counts as the close box
            ' only when no busy export thumbnail is shown.
            If ColorTranslator.ToOle(hitColor) = ColorTranslator.ToOle(Color.Orange) Then
                GoTo ArrowRightClick
            ElseIf ColorTranslator.ToOle(hitColor) = ColorTranslator.ToOle(Color.OrangeRed) Then
                GoTo ArrowLeftClick
            ElseIf ColorTranslator.ToOle(hitColor) = ColorTranslator.ToOle(Color.Purple) Then
                GoTo PurpleClick
            ElseIf ColorTranslator.ToOle(hitColor) = ColorTranslator.ToOle(Color.Silver) Then
                GoTo SilverClick
            ElseIf ColorTranslator.ToOle(hitColor) = ColorTranslator.ToOle(Color.Gray) Then
                GoTo GrayBarClick
            ElseIf ViewerState.IsExportOverwrite Then
                If ViewerState.ThumbnailInstance.IsProcessing = False AndAlso ColorTranslator.ToOle(hitColor) = ColorTranslator.ToOle(Color.Red) Then
                    GoTo CloseBoxClick
                End If
            Else
                If ColorTranslator.ToOle(hitColor) = ColorTranslator.ToOle(Color.Red) Then
                    GoTo CloseBoxClick
                End If
            End If

            ' The sky-blue paging buttons and the navy picker are active only while the frame
            ' comes from the pointer-moved selection.
            If ViewerState.IsPointerMoved Then
                If ColorTranslator.ToOle(hitColor) = ColorTranslator.ToOle(Color.SkyBlue) Then
                    GoTo SkyBlueClick
                ElseIf ColorTranslator.ToOle(hitColor) = ColorTranslator.ToOle(Color.LightSkyBlue) Then
                    GoTo LightSkyBlueClick
                ElseIf ColorTranslator.ToOle(hitColor) = ColorTranslator.ToOle(Color.Navy) Then
                    GoTo NavyClick
                End If
            End If

            ' In random-order mode, the frame and AlphaMax are saved first. The hit colour then
            ' picks a target in the order of the cases; any unlisted colour clears _isBlueHit and
            ' falls through to the geometric tests.
            If _isRandomOrder Then
                _lastPageIndex = ViewerState.ZoomX
                _pageCount = ViewerState.ZoomY
                _pageSizeMode = ViewerState.PanX
                _savedHeight = ViewerState.PanY
                _savedState = ViewerState.AlphaMax
                _isEdgeSnapEnabled = True
                Dim neighborColor As Color
                If pixelY < PreviewImage.Height - 2 Then
                    neighborColor = PreviewImage.GetPixel(pixelX, pixelY + 1)
                    If ColorTranslator.ToOle(hitColor) = ColorTranslator.ToOle(Color.Blue) Then
                        GoTo BlueBarClick
                    End If
                End If
                If pixelX < PreviewImage.Width - 2 Then
                    neighborColor = PreviewImage.GetPixel(pixelX + 1, pixelY)
                    If ColorTranslator.ToOle(hitColor) = ColorTranslator.ToOle(Color.Blue) Then
                        GoTo BlueBarClick
                    End If
                End If


                Select Case ColorTranslator.ToOle(hitColor)
                    Case ColorTranslator.ToOle(Color.Red)
                        hitKind = 1
                        GoTo CloseBoxClick
                    Case ColorTranslator.ToOle(Color.Blue)
                        hitKind = 3
                        GoTo BlueBarClick
                    Case ColorTranslator.ToOle(Color.Yellow)
                        hitKind = 2
                        GoTo YellowBarClick
                    Case ColorTranslator.ToOle(Color.Lime)
                        hitKind = 5
                        GoTo GreenBarClick
                    Case ColorTranslator.ToOle(Color.Gray)
                        hitKind = 4
                        GoTo GrayBarClick
                    Case ColorTranslator.ToOle(Color.Cyan)
                        GoTo CyanClick
                    Case ColorTranslator.ToOle(Color.LightCyan)
                        GoTo LightCyanClick
                    Case ColorTranslator.ToOle(Color.Navy)
                        GoTo NavyClick
                    Case ColorTranslator.ToOle(Color.SkyBlue)
                        GoTo SkyBlueClick
                    Case ColorTranslator.ToOle(Color.LightSkyBlue)
                        GoTo LightSkyBlueClick
                    Case ColorTranslator.ToOle(Color.Orange)
                        GoTo ArrowRightClick
                    Case ColorTranslator.ToOle(Color.OrangeRed)
                        GoTo ArrowLeftClick
                    Case ColorTranslator.ToOle(Color.Purple)
                        GoTo PurpleClick
                    Case ColorTranslator.ToOle(Color.Silver)
                        GoTo SilverClick
                    Case Else
                        hitKind = 0

                        _isBlueHit = False
                End Select
            End If
        End If

        If Not ViewerState.IsFadeEnabled Then
            ' GridSpacing and GridOffset hold the press offset from the frame's top-left. With
            ' ZoomX 100 and e.X 350, GridSpacing is 250.
            ViewerState.GridSpacing = CType(e.X - ViewerState.ZoomX, Integer)
            ViewerState.GridOffset = CType(e.Y - ViewerState.ZoomY, Integer)
        End If
        ' With fade enabled, the press offset and frame origin are also stored in OffsetX,
        ' OffsetY, ScaleX and ScaleY. Outside the list view, the thread sleeps 50 ms before
        ' redrawing.
        If ViewerState.IsFadeEnabled Then

            ViewerState.ScaleX = Me.Left * 0
            ViewerState.ScaleY = Me.Top * 0
            ViewerState.OffsetX = e.X
            ViewerState.OffsetY = e.Y
            ViewerState.ScaleX = ViewerState.ZoomX
            ViewerState.ScaleY = ViewerState.ZoomY
            ViewerState.GridSpacing = CType(e.X - ViewerState.ZoomX, Integer)
            ViewerState.GridOffset = CType(e.Y - ViewerState.ZoomY, Integer)
            If Not ViewerState.IsCursorWrapped Then
                System.Threading.Thread.Sleep(50)
                RedrawView()
            End If

            _lastActivityMs = (Now.Hour * 3600 + Now.Minute * 60 + Now.Second) * 1000 + Now.Millisecond
        End If
        ' The geometric button tests run only in random-order mode, once loading has expired and
        ' no action is queued.
        If Not _isRandomOrder Then
            Exit Sub
        End If
        If _isLoaded Then
            Exit Sub
        End If
        If ViewerState.IsActionQueued Then
            Exit Sub
        End If

        Dim sinceAdvance As Long
        sinceAdvance = DateDiff(DateInterval.Second, ViewerState.ViewerWindowInstance.LastAutoAdvanceTime, Now)
        Dim closeSeconds As Long
        Dim arrowScale As Integer
        Dim arrowX As Integer
        Dim arrowY As Integer

        ' The close box is a strip at the frame's right edge, 8 pixels plus IconNormal.Width times
        ' iconScale wide, and IconNormal.Height times iconScale tall from the top. With the frame
        ' at left 100, width 800, a 16-pixel icon and scale 2, it takes x above 860; the resize
        ' corner takes the icon width left of it. Presses under a second after the last auto
        ' advance, during loading, or left of both go straight to the arrow test.
        If DateDiff(DateInterval.Second, ViewerState.ViewerWindowInstance.LastAutoAdvanceTime, Now) < 1 OrElse _isLoading OrElse Not (downX > _anchorLeft + _anchorWidth - 8 - ViewerState.IconNormal.Width * 2 * iconScale) Then GoTo ArrowCheck
        ' Below the close box, the press goes to the right-edge strip tests. Left of the close
        ' box, but within the resize-corner width, it counts as a resize. Anything else falls into
        ' CloseBoxClick.
        If downY >= _anchorTop + ViewerState.IconNormal.Height * iconScale Then GoTo RightEdgeLowerCheck
        If downX <= _anchorLeft + _anchorWidth - 8 - ViewerState.IconNormal.Width * iconScale Then GoTo ResizeCornerClick

' The close box needs IsSnapEnabled already set. Without it, the press only sets the flag and
' ends. With it set, the canvas closes and FinishPendingAction runs before the arrow test.
CloseBoxClick:
        closeSeconds = DateDiff(DateInterval.Second, ViewerState.ViewerWindowInstance.LastAutoAdvanceTime, Now)
        If ViewerState.IsSnapEnabled Then
        Else
            ViewerState.IsSnapEnabled = True
            Exit Sub
        End If
        CanvasController.CloseCanvas()
        ViewerState.NotYetText = "バツボタンEnd"
        FinishPendingAction()
        GoTo ArrowCheck

ResizeCornerClick:
        ViewerState.IsSmoothed = True
        GoTo ArrowCheck

RightEdgeLowerCheck:
        ' The bottom of the right strip stacks the IconHover band at the very bottom (blue) with
        ' the IconActive band just above it (yellow). With the anchor top at 100, height 600,
        ' 16-pixel icons and scale 2: y over 668 is blue, 636 to 668 is yellow, and 636 or less
        ' goes to MiddleBarCheck.
        If downY <= _anchorTop + _anchorHeight - ViewerState.IconHover.Height * iconScale - ViewerState.IconActive.Height * iconScale Then GoTo MiddleBarCheck
        If downY <= _anchorTop + _anchorHeight - ViewerState.IconHover.Height * iconScale Then GoTo YellowBarClick

' The blue bar sets antialiasing. When an alternate frame source is active, the frame is moved
' back to the anchor rectangle.
BlueBarClick:
        If ViewerState.IsCursorWrapped Then GoTo ArrowCheck
        ViewerState.IsAntialiased = True
        If ViewerState.IsPointerMoved Or ViewerState.IsModifierDown Or ViewerState.IsKeyDown Or ViewerState.IsHistoryFull Then
            ViewerState.ZoomX = _anchorLeft
            ViewerState.ZoomY = _anchorTop
            ViewerState.PanX = _anchorWidth
            ViewerState.PanY = _anchorHeight
        End If
        GoTo ArrowCheck

' The yellow bar only marks a pending double-click, and is ignored in the list view or while the
' tray icon is shown.
YellowBarClick:
        If ViewerState.IsCursorWrapped Then Exit Sub
        If ViewerState.IsTrayIconShown Then Exit Sub
        _isDoubleClickPending = True
        GoTo ArrowCheck

MiddleBarCheck:
        ' The middle strip runs from the bottom of the close box to the top of the bottom icon
        ' band. Presses outside it skip to the arrow test.
        If Not (_anchorTop + ViewerState.IconNormal.Height * iconScale < downY And downY < _anchorTop + _anchorHeight - ViewerState.IconHover.Height * iconScale) Then GoTo ArrowCheck

GrayBarClick:
        ' With blur on, presses right of the anchor hit two side buttons starting at _logCount: 0
        ' to 64 is upper, and 64 to 129 is lower. Exactly 64 matches upper first.
        If _isBlurred AndAlso downX > _anchorLeft + _anchorWidth Then
            If _logCount <= downY And downY <= _logCount + 64 Then GoTo UpperFadeClick
            If _logCount + 64 <= downY And downY <= _logCount + 129 Then GoTo LowerFadeClick
        End If
        ' The upper fade button takes the first half of an IconChecked height below the close
        ' strip, and the lower one takes the rest of that icon height. Both copy AlphaMax to
        ' MinAlpha and start a crop drag; they differ only in _isDraggingLeft and _isDirty.
        If Not (downY < _anchorTop + ViewerState.IconNormal.Height * iconScale + ViewerState.IconChecked.Height * iconScale / 2) Then GoTo LowerFadeCheck

UpperFadeClick:
        ViewerState.IsSharpened = True
        ViewerState.MinAlpha = ViewerState.AlphaMax
        _isCropped = True
        _isDraggingLeft = True

        _isDirty = False
        GoTo RefreshAreaCheck

LowerFadeCheck:
        If downY >= _anchorTop + ViewerState.IconNormal.Height * iconScale + ViewerState.IconChecked.Height * iconScale Then GoTo FadeFallback

LowerFadeClick:
        ViewerState.IsSharpened = True
        ViewerState.MinAlpha = ViewerState.AlphaMax
        _isCropped = True
        _isDraggingLeft = False

        _isDirty = True
        GoTo RefreshAreaCheck

FadeFallback:
        ' Presses below both fade buttons still start a lower fade when the frame is taller than
        ' PreviousIndex.
        If ViewerState.PanY > ViewerState.PreviousIndex AndAlso ColorTranslator.ToOle(Color.Gray) <> 0 Then
            ViewerState.IsSharpened = True
            ViewerState.MinAlpha = ViewerState.AlphaMax
            _isCropped = True
            _isDraggingLeft = False

            _isDirty = True
        End If

RefreshAreaCheck:
        ' The refresh area must be within three bottom-icon heights of the anchor's bottom and
        ' more than two top-icon heights below its top. Presses that qualify fall into
        ' GreenBarClick.
        If Not (downY > _anchorTop + _anchorHeight - ViewerState.IconHover.Height * iconScale * 3 And _anchorTop + ViewerState.IconNormal.Height * iconScale * 2 < downY) Then GoTo ArrowCheck

GreenBarClick:
        ' The green button acts only outside the list view, the export overlay and paste mode,
        ' with one of the link texts converting to True.
        If Not ViewerState.IsCursorWrapped AndAlso (Not ViewerState.IsExportOverwrite And Not ViewerState.IsPasteToolFound) AndAlso (CBool(ViewerState.HelpLinkText) Or CBool(ViewerState.ManualLinkText)) Then
            If IsRefreshRequested = False Then
                Static _isCacheDone As Boolean = False
                ' VB reads this line as an assignment of a comparison, so the Static flag flips on
                ' each pass and is kept between calls. The border alternates between glowing and
                ' plain shown each time the green button acts without a pending refresh.
                _isCacheDone = _isCacheDone = False

                If _isCacheDone Then
                    ViewerState.IsBorderGlowing = True
                    ViewerState.IsBorderShown = False
                End If
                If _isCacheDone = False Then
                    ViewerState.IsBorderGlowing = False
                    ViewerState.IsBorderShown = True
                End If
            End If

            ' The hit map is passed to ClearBitmapPixels and the canvas redraw is requested. The
            ' UI thread is then held for a second.
            IsRefreshRequested = True

            ClearBitmapPixels(PreviewImage)
            CanvasController.RequestRedraw(0)

            System.Threading.Thread.Sleep(1000)
        End If

ArrowCheck:
        arrowScale = iconScale
        ' The arrow hit box is the IconRotateLeft width times the scale, wide, and half its height
        ' times the scale, tall, centred on _centerX and the anchor's middle. The scale is capped
        ' at 96. With a 32-pixel icon and scale 2, that is ±32 in x and ±16 in y.
        If arrowScale > 96 Then arrowScale = 96
        arrowX = _centerX
        arrowY = CType(_anchorTop + _anchorHeight / 2, Integer)
        If Not (arrowX - ViewerState.IconRotateLeft.Width / 2 * arrowScale < downX And downX < arrowX + ViewerState.IconRotateLeft.Width / 2 * arrowScale) OrElse Not (arrowY - ViewerState.IconRotateLeft.Height / 2 / 2 * arrowScale < downY And downY < arrowY + ViewerState.IconRotateLeft.Height / 2 / 2 * arrowScale) Then GoTo MoveFormsClick
        If ViewerState.IsExportOverwrite Then Exit Sub
        ' The left half of the box tests the left arrow, and the right half tests the right arrow,
        ' through HitTestImage with direction -1 or 1. A miss goes on to MoveFormsClick, as does a
        ' press outside the box; in the export overlay, a hit ends the handler here.
        If downX <= arrowX Then GoTo ArrowLeftCheck
        If HitTestImage(arrowX, arrowY, downX, downY, 1, arrowScale) = True Then
        Else
            GoTo MoveFormsClick
        End If

ArrowRightClick:
        ' _retryCount carries the arrow direction: 1 for right and -1 for left. Both arrows set
        ' the same drag and measure state and redraw, then stamp the activity time.
        _retryCount = 1
        _isDraggingImage = False
        _isDragging = True
        _hasPendingClick = True
        IsLayoutDirty = False
        MeasureStep = 3
        _lastClickX = e.X
        _lastClickY = e.Y
        _isMouseDown = True
        RedrawView()
        GoTo ArrowClickEnd

ArrowLeftCheck:
        If HitTestImage(arrowX, arrowY, downX, downY, -1, arrowScale) = True Then
        Else
            GoTo MoveFormsClick
        End If

ArrowLeftClick:
        _retryCount = -1
        _isDraggingImage = False
        _isDragging = True
        _hasPendingClick = True
        IsLayoutDirty = False
        MeasureStep = 3
        _lastClickX = e.X
        _lastClickY = e.Y
        _isMouseDown = True
        RedrawView()

ArrowClickEnd:
        _lastActivityMs = (Now.Hour * 3600 + Now.Minute * 60 + Now.Second) * 1000 + Now.Millisecond
        Exit Sub

CyanClick:
        If ViewerState.IsCursorWrapped Then Exit Sub
        ' The cyan, light-cyan and purple buttons each set one image effect that the earlier reset
        ' cleared. In the list view they do nothing.
        ViewerState.IsInverted = True
        ViewerState.IsPointerMoved = False
        GoTo WidthCursorEnd

LightCyanClick:
        If ViewerState.IsCursorWrapped Then Exit Sub
        ViewerState.IsGrayscale = True
        ViewerState.IsPointerMoved = False
        GoTo WidthCursorEnd

PurpleClick:
        If ViewerState.IsCursorWrapped Then Exit Sub
        ViewerState.IsSepia = True
        ApplyCropRegion()
        GoTo WidthCursorEnd

SilverClick:
        ' The silver button asks before loading the folder's thumbnails. With the custom cursor
        ' on, it also clears GridStep, IsBusy and compact mode whatever the answer.
        If ViewerState.ShowMessage("フォルダ内のサムネイルを読み込みますか", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            CanvasController.RequestRedraw(0)
            LoadCurrentFolder()
        End If

        If ViewerState.IsCursorCustom Then
            ViewerState.GridStep = 0
            IsBusy = False
            CompactMode = False
        End If

WidthCursorEnd:
        ' Once an effect is chosen, an alternate frame is folded back to the anchor rectangle, and
        ' all four source flags are cleared.
        If ViewerState.IsPointerMoved = True Or ViewerState.IsModifierDown = True Or ViewerState.IsKeyDown = True Or ViewerState.IsHistoryFull = True Then
            ViewerState.ZoomX = _anchorLeft
            ViewerState.ZoomY = _anchorTop
            ViewerState.PanX = _anchorWidth
            ViewerState.PanY = _anchorHeight
            ViewerState.IsPointerMoved = False
            ViewerState.IsModifierDown = False
            ViewerState.IsKeyDown = False
            ViewerState.IsHistoryFull = False
        End If
        ' In edge mode 1, the selection frame shrinks to 80% with a 10% margin each side, and the
        ' left and top are kept at 32 or more. With SelectStart at (100, 50) and DragEnd 500 by
        ' 400, the frame becomes 400 by 320 at (150, 90).
        If _edgeMode = 1 Then
            ViewerState.PanX = CType(ViewerState.DragEndX * 0.8, Single)
            ViewerState.PanY = CType(ViewerState.DragEndY * 0.8, Single)
            ViewerState.ZoomX = ViewerState.SelectStartX
            ViewerState.ZoomY = ViewerState.SelectStartY
            ViewerState.ZoomX = CType(ViewerState.ZoomX + ViewerState.DragEndX * 0.1, Single)
            ViewerState.ZoomY = CType(ViewerState.ZoomY + ViewerState.DragEndY * 0.1, Single)

            If ViewerState.ZoomX < 32 Then ViewerState.ZoomX = 32
            If ViewerState.ZoomY < 32 Then ViewerState.ZoomY = 32
        ElseIf _edgeMode = 4 Then

            ViewerState.ZoomX = ViewerState.ViewportWidth
            ViewerState.ZoomY = ViewerState.ViewportHeight
            ViewerState.PanX = ViewerState.ClipX
            ViewerState.PanY = ViewerState.ClipY
        ElseIf _edgeMode = 3 Then
            ViewerState.ZoomX = ViewerState.ClipWidth
            ViewerState.ZoomY = ViewerState.ClipHeight
            ViewerState.PanX = ViewerState.PaddingLeft
            ViewerState.PanY = ViewerState.PaddingTop
        End If
        CheckMaxWidth(ViewerState.ZoomY)

        Exit Sub

NavyClick:
        ' The navy button leaves compact and centred view, redraws, and then opens the colour
        ' picker.
        If ViewerState.IsCursorWrapped Then Exit Sub

        ViewerState.IsRulerShown = False
        CompactMode = False
        IsCentered = False

        RedrawView()


        ViewerState.ColorPickerInstance.ShowPicker()


        Exit Sub

SkyBlueClick:
        ' Sky blue pages one at a time and light sky blue ten at a time. Both enter paging with
        ' the same angle setup that the paging branch at the top uses on later presses.
        ViewerState.PageSize = 1
        GoTo PagingStart

LightSkyBlueClick:
        ViewerState.PageSize = 10

PagingStart:
        If ViewerState.IsCursorWrapped Then Exit Sub
        ViewerState.IsRulerShown = False
        CompactMode = False
        IsCentered = False
        ViewerState.IsRulerShown = False

        ViewerState.IsPagingEnabled = True
        BaseAngle = ComputeAngle(CenterX, CenterY, e.X, e.Y)
        AngleDelta = BaseAngle
        ViewerState.PageOffset = ViewerState.HistoryCursor

        RedrawView()
        Exit Sub

MoveFormsClick:
        ' Presses that hit no button store their offset from the frame's top-left, the same way as
        ' with fade enabled.
        ViewerState.ScaleX = Me.Left * 0
        ViewerState.ScaleY = Me.Top * 0
        ViewerState.OffsetX = e.X
        ViewerState.OffsetY = e.Y
        ViewerState.ScaleX = ViewerState.ZoomX
        ViewerState.ScaleY = ViewerState.ZoomY
        ViewerState.GridSpacing = CType(e.X - ViewerState.ZoomX, Integer)
        ViewerState.GridOffset = CType(e.Y - ViewerState.ZoomY, Integer)
        ' A press within 5 pixels, in both x and y, of the previous unhandled press counts as a
        ' repeat on the same spot. With no effect or drag pending and export hidden, the repeat
        ' clears IsExportHidden and, outside paste modes, flips the ruler.
        If Math.Abs(_cacheSpanAi - downX) < 5 And Math.Abs(_cacheSpanBi - downY) < 5 Then
            If ViewerState.IsSnapEnabled = False And ViewerState.IsAntialiased = False And ViewerState.IsSharpened = False And Dormant = False And _isDragging = False Then
                If ViewerState.IsExportHidden Then
                    ViewerState.IsExportHidden = False
                    If ViewerState.IsPasteToolFound Or ViewerState.IsLayerLocked Then
                    Else
                        _isMagnetEnabled = ViewerState.IsRulerShown
                        ViewerState.IsRulerShown = Not ViewerState.IsRulerShown

                        _lastActivityMs = (Now.Hour * 3600 + Now.Minute * 60 + Now.Second) * 1000 + Now.Millisecond '1000msで1秒

                    End If
                    Exit Sub
                End If
            End If
        End If

        ' The press point is kept so the next unhandled press can be checked against it for a
        ' repeat.
        _cacheSpanAi = downX
        _cacheSpanBi = downY


        If ViewerState.IsExportOverwrite = False AndAlso ViewerState.IsPointerMoved = False And ViewerState.IsModifierDown = False And ViewerState.IsKeyDown = False Then

            ' A frame narrower than BlinkRate + 50 and taller than it flips the ruler when no
            ' alternate source is active. With BlinkRate 100, a frame 120 wide and 400 tall
            ' toggles.
            If ViewerState.PanX < ViewerState.BlinkRate + 50 And ViewerState.PanY > ViewerState.BlinkRate + 50 Then
                _isMagnetEnabled = ViewerState.IsRulerShown
                ViewerState.IsRulerShown = Not ViewerState.IsRulerShown


            End If
        End If


        If ViewerState.IsCursorWrapped Then
        Else

            ' Outside the list view, the thread waits 50 ms on the UI thread before the final
            ' redraw.
            System.Threading.Thread.Sleep(50)
            RedrawView()

        End If

        ' The handler's last step stamps the activity time in milliseconds since midnight.
        _lastActivityMs = (Now.Hour * 3600 + Now.Minute * 60 + Now.Second) * 1000 + Now.Millisecond '1000msで1秒

    End Sub

End Class
