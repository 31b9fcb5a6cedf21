' Handles the viewer form's context-menu lifecycle, the two mask strip menu items, the opacity
' slider item, several window-switching commands, and the decision whether the window may
' auto-hide. A release on a mask strip clones the pressed image, maps the X position to one of ten
' square cells and passes that cell to CanvasController.CutWithMask; the opacity item later
' re-runs that cut with the stored ActionIndex and undo flag. The strip images are built once into
' two 320x32 bitmaps and cached as PNG files in AppDataFolder. The mask handlers force a rebuild
' by deleting the positive file and resetting _maskPositive to a 1x1 bitmap. SaveLayoutRatios and
' RestoreFromRatios work as a pair around a screen switch: the first normalizes the view rectangle
' and records ClickCount, and the second rescales the rectangle only if ClickCount has changed.
' The handlers share state through ViewerState fields and form flags such as IsBusy,
' _inRenameDialog and _autoCloseGuard.
Option Explicit On

Imports App.Settings.Core.Imaging2

Partial Public Class MainForm2
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Opens the loader window in settings mode. The context menu is forced closed first, and
    ''' IsCursorCaptured is set so that StartViewing hides the loader and CanAutoHide returns False.
    ''' The current ViewerState.hex value is kept in _isHistogramEnabled before hex is cleared.
    ''' </summary>
    Private Sub OnOpenClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GifSettingsMenuItem.Click
        ResetContextMenu()
        ViewerState.IsCursorCaptured = True
        ViewerState.LoaderInstance.Show()
        ViewerState.LoaderInstance.ShowCurrentSettings()
        _isHistogramEnabled = ViewerState.hex
        ViewerState.hex = False
        ' With TopMost off, the viewer window no longer stays above the loader window that was
        ' just shown.
        ViewerState.ViewerWindowInstance.TopMost = False
    End Sub
    Private Sub OnFormClosing2(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs)
    End Sub
    ''' <summary>
    ''' Runs after the menu has closed. GridStep goes back to 0, the close time is stamped in
    ''' LastMenuClosedTime, and _autoCloseGuard is raised again after ResetContextMenu may have
    ''' lowered it.
    ''' </summary>
    Private Sub OnDropDownClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolStripDropDownClosedEventArgs)
        ViewerState.GridStep = 0
        IsCancelled = False
        LastMenuClosedTime = Now
        IsBusy = False
        _isSelectionAll = True
        _autoCloseGuard = True
    End Sub
    ''' <summary>
    ''' Runs as the menu starts to close and clears IsImageLoaded, CompactMode, IsRulerShown,
    ''' IsCentered and IsDirty. CanAutoHide reads IsDirty and CompactMode, so closing the menu can
    ''' remove two of its blocks.
    ''' </summary>
    Private Sub OnDropDownClosing(sender As Object, e As ToolStripDropDownClosingEventArgs)
        IsImageLoaded = False
        CompactMode = False
        ViewerState.IsRulerShown = False
        IsCentered = False
        IsDirty = False
        _isSelectionAll = True
        _autoCloseGuard = True
    End Sub
    Private Sub OnDropDownOpened(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub
    ''' <summary>
    ''' Forces the picture box's context menu shut even when AutoClose has been switched off, and in
    ''' every case clears IsPanning, IsLocked and IsImageLoaded.
    ''' </summary>
    Public Sub ResetContextMenu()
        'いつもコンテキストメニュー(cm)が使用できるように閉じる作業
        Dim autoClose As Boolean
        ' If reading AutoClose throws, for example because no ContextMenuStrip is attached,
        ' autoClose keeps its default False and the forced-close branch below runs; its own Try
        ' absorbs the same failure.
        Try
            autoClose = ScreenPictureBox.ContextMenuStrip.AutoClose
        Catch ex As Exception
        End Try

        If autoClose = False Then
            IsPanning = False
            IsLocked = False
            IsImageLoaded = False
            ' _autoCloseGuard is lowered here and set back to True by the drop-down closing and
            ' closed handlers.
            _autoCloseGuard = False
            Try
                ' AutoClose is restored before Close, so the menu closes on its own again after
                ' this reset.
                ScreenPictureBox.ContextMenuStrip.AutoClose = True
                ScreenPictureBox.ContextMenuStrip.Close()
            Catch ex As Exception
            End Try
        End If
        IsPanning = False
        IsLocked = False
        IsImageLoaded = False
    End Sub
    ''' <summary>
    ''' Counts consecutive calls in the settled state and resets on the first call that is not
    ''' settled. On the 61st consecutive settled call the windows are hidden and CloseWindow runs.
    ''' </summary>
    Private Sub CheckStuckState()
        Dim limit As Integer = 60
        Dim isSettled As Boolean = False

        '4.9.9.22 ディスプレイが消されたり触れる状態ではなくなったことを検知して強制終了仕様
        If _histogramRowCount > limit Then Exit Sub
        ' A call counts as settled only when all three tests hold: AlphaMax is at least 178.5,
        ' looping is disabled, and ZoomY + PanY is past TotalCount. For example, ZoomY 900 and
        ' PanY 300 against TotalCount 1080 gives 1200 > 1080, which counts.
        If ViewerState.AlphaMax >= 178.5 Then
            If ViewerState.IsLoopingEnabled = False Then
                If ViewerState.ZoomY + ViewerState.PanY > ViewerState.TotalCount Then
                    isSettled = True
                End If
            End If
        End If
        If isSettled = False Then
            _histogramRowCount = 0
        Else
            _histogramRowCount += 1
            If _histogramRowCount > limit Then
                ' Both viewer windows are hidden and QuitTimer is enabled before the message is
                ' shown, and CloseWindow runs last.
                ViewerState.ViewerWindowInstance.Hide()
                ViewerState.SecondViewerInstance.Hide()
                CanvasController.QuitTimer.Enabled = True
                ViewerState.ShowMessageBox("操作困難な状態が長時間続いているので、安全のために強制終了します")
                CloseWindow()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Sets IsBusy to whether the screen cursor lies inside the rectangle of the current mode.
    ''' Modes are checked in the order IsPointerMoved, IsModifierDown, IsKeyDown, then the
    ''' ZoomX/ZoomY/PanX/PanY view rectangle, and only the first true one is tested. Bounds are
    ''' inclusive at both ends: with ZoomX 100 and PanX 50, a cursor X of 100 or 150 is inside and
    ''' 151 is not.
    ''' </summary>
    Private Sub UpdateCursorHover()
        Dim isInside As Boolean
        Dim cursorPos As Point
        ' Cursor.Position is in screen coordinates and is compared with the rectangles without
        ' conversion.
        cursorPos = System.Windows.Forms.Cursor.Position

        Dim cursorX As Integer = cursorPos.X
        Dim cursorY As Integer = cursorPos.Y

        isInside = False
        If ViewerState.IsPointerMoved = True Then
            If ViewerState.MouseX <= cursorX And cursorX <= ViewerState.MouseX + ViewerState.DragStartX Then
                If ViewerState.MouseY <= cursorY And cursorY <= ViewerState.MouseY + ViewerState.DragStartY Then
                    isInside = True
                Else
                    Dim unused As Integer = 0
                End If
            End If
        ElseIf ViewerState.IsModifierDown = True Then
            If ViewerState.ViewportWidth <= cursorX And cursorX <= ViewerState.ViewportWidth + ViewerState.ClipX Then
                If ViewerState.ViewportHeight <= cursorY And cursorY <= ViewerState.ViewportHeight + ViewerState.ClipY Then
                    isInside = True
                End If
            End If
        ElseIf ViewerState.IsKeyDown = True Then
            If ViewerState.ClipWidth <= cursorX And cursorX <= ViewerState.ClipWidth + ViewerState.PaddingLeft Then
                If ViewerState.ClipHeight <= cursorY And cursorY <= ViewerState.ClipHeight + ViewerState.PaddingTop Then
                    isInside = True
                End If
            End If
        Else
            If ViewerState.ZoomX <= cursorX And cursorX <= ViewerState.ZoomX + ViewerState.PanX Then
                If ViewerState.ZoomY <= cursorY And cursorY <= ViewerState.ZoomY + ViewerState.PanY Then
                    isInside = True
                End If
            End If
        End If
        If isInside Then
            IsBusy = True
        Else
            IsBusy = False
        End If
    End Sub
    ''' <summary>
    ''' Tests whether the loader window's bounds intersect the rectangle of the current mode, picked
    ''' with the same priority as UpdateCursorHover. In the pointer-moved mode the rectangle comes
    ''' from SelectStartX/SelectStartY and DragEndX/DragEndY.
    ''' </summary>
    Private Function OverlapsViewer() As Boolean
        Dim overlap As Boolean = False
        Dim loaderLeft As Integer = ViewerState.LoaderInstance.Left
        Dim loaderWidth As Integer
        Dim loaderTop As Integer = ViewerState.LoaderInstance.Top
        loaderWidth = ViewerState.LoaderInstance.Width
        Dim loaderHeight As Integer = ViewerState.LoaderInstance.Height
        If ViewerState.IsPointerMoved = True Then
            overlap = RectsOverlap(loaderLeft, loaderTop, loaderWidth, loaderHeight, ViewerState.SelectStartX, ViewerState.SelectStartY, ViewerState.DragEndX, ViewerState.DragEndY)
        ElseIf ViewerState.IsModifierDown = True Then
            overlap = RectsOverlap(loaderLeft, loaderTop, loaderWidth, loaderHeight, ViewerState.ViewportWidth, ViewerState.ViewportHeight, ViewerState.ClipX, ViewerState.ClipY)
        ElseIf ViewerState.IsKeyDown = True Then
            overlap = RectsOverlap(loaderLeft, loaderTop, loaderWidth, loaderHeight, ViewerState.ClipWidth, ViewerState.ClipHeight, ViewerState.PaddingLeft, ViewerState.PaddingTop)
        Else
            ' CInt rounds each view-rectangle value to the nearest whole pixel, with halves going
            ' to the even neighbour, before the test.
            overlap = RectsOverlap(loaderLeft, loaderTop, loaderWidth, loaderHeight, CInt(ViewerState.ZoomX), CInt(ViewerState.ZoomY), CInt(ViewerState.PanX), CInt(ViewerState.PanY))
        End If
        Return overlap
    End Function
    ''' <summary>
    ''' Intersection test for two rectangles given as x, y, width, height. The inequalities are
    ''' strict, so rectangles that only share an edge do not overlap: a at 0,0 sized 10x10 and b at
    ''' 10,0 sized 5x5 fail xb &lt; xa + wa because 10 &lt; 10 is false.
    ''' </summary>
    Public Function RectsOverlap(ByVal xa As Integer, ByVal ya As Integer, ByVal wa As Integer, ByVal ha As Integer, ByVal xb As Integer, ByVal yb As Integer, ByVal wb As Integer, ByVal hb As Integer) As Boolean
        Dim r1 As Boolean = False
        ' And evaluates both of its sides, while AndAlso skips the y half once the x half fails;
        ' the result is the same because the operands are plain integer comparisons.
        If (xa < xb + wb) And (xb < xa + wa) AndAlso _
        (ya < yb + hb) And (yb < ya + ha) Then
            r1 = True
        End If
        Return r1

    End Function
    Public Sub OnRefreshClick3(ByVal sender As Object, ByVal e As System.EventArgs) Handles EasyTracingMenuItem.Click, EasyTracingMenuItem2.Click
        StartViewing()
    End Sub
    ''' <summary>
    ''' Switches from the loader into the transparent second view. AlphaMax and IsTitleVisible take
    ''' interim values while the view is recalculated, and end at 70 and False once
    ''' SecondViewerInstance is shown.
    ''' </summary>
    Public Sub StartViewing()
        ' IsCursorCaptured is set when OnOpenClick shows the loader; while it is set, the loader
        ' is hidden here.
        If ViewerState.IsCursorCaptured Then
            ViewerState.LoaderInstance.Hide()
        End If
        ViewerState.IsAlwaysOnTop = True
        ViewerState.IsTitleVisible = True
        ViewerState.AlphaMax = 1
        ViewerState.IsSmoothScroll = True
        If System.IO.File.Exists(ViewerState.FilePath) Then
            ViewerState.LastActionText = ViewerState.FilePath
            ' When the file exists, its path becomes LastActionText, but CanvasController.ks
            ' replaces it with EmptyValue. A missing file leaves LastActionText unchanged.
            If CanvasController.ks Then ViewerState.LastActionText = ViewerState.EmptyValue
        End If
        ' The animation reset, transform and fit mode are applied before Zoom and RecalculateView,
        ' so the view is computed with them in place.
        ResetAnimation()
        ApplyAltTransform()
        SetFitSizeMode()
        ' Zoom is the reciprocal of _baseZoom: a _baseZoom of 2 gives 0.5, and 0.5 gives 2.
        Zoom = CSng(_baseZoom ^ -1)
        RecalculateView()
        ViewerState.ViewerWindowInstance.Hide()
        ViewerState.SecondViewerInstance.ShowTransparentView()
        ViewerState.AlphaMax = 70
        ViewerState.IsSmoothScroll = True
        ViewerState.IsTitleVisible = False
        ViewerState.SecondViewerInstance.RedrawPicture()
    End Sub

    ''' <summary>
    ''' Handles MouseUp on the positive mask strip. ImageHover is replaced by a clone of
    ''' ImagePressed, and both this cut and any later opacity re-cut are made on ImageHover.
    ''' </summary>
    Private Sub OnMaskBarMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MenuItem362.MouseUp
        ViewerState.ImageHover = DirectCast(ViewerState.ImagePressed.Clone, Bitmap)
        Dim barWidth As Integer
        Dim index As Integer = e.X
        Dim barHeight As Integer = MenuItem362.Height
        barWidth = MenuItem362.Width
        ' Cells are square and each is barHeight wide, so the cell is floor(X / height). With a
        ' height of 24, X = 50 gives cell 2. A click past the tenth cell runs ReapplyMask and clears
        ' ActionIndex to -1.
        index = CInt(Int(index / barHeight))
        ' Int floors, so a release left of the strip (negative X) gives a negative cell, which is
        ' clamped to cell 0.
        If index < 0 Then index = 0
        If index >= 10 Then
            ReapplyMask()
            ViewerState.ActionIndex = -1
        Else
            ViewerState.ActionIndex = index
            ' Before cutting, the menu is closed and row selection is cleared. This strip passes
            ' IsActionUndoable False, the reversed strip passes True, and ApplyOpacityFromMouse
            ' reuses whichever value was stored last.
            ResetContextMenu()
            ViewerState.IsRowSelect = False
            ViewerState.IsActionUndoable = False
            CanvasController.CutWithMask(ViewerState.ImageHover, index, ViewerState.IsActionUndoable)
        End If
        ' Both branches finish the same way: zoom reset, redraw, palette marked dirty and
        ' slideshow state reset.
        CanvasController.ResetZoom()
        RedrawPicture()
        ColorTables.IsPaletteDirty = True
        ResetSlideshowState()
    End Sub

    ''' <summary>
    ''' The 320x32 strip is scaled to ten square cells of the item's height, which matches the
    ''' floor(X / height) mapping in the release handler; a 24-pixel item draws it at 240x24.
    ''' </summary>
    Private Sub OnMaskBarPaint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MenuItem362.Paint
        ' Builds the strip images on the first paint, or after a handler has reset _maskPositive
        ' to 1x1.
        EnsureMaskImages()
        Dim barHeight As Integer = MenuItem362.Height
        MenuItem362.ForeColor = Color.White
        e.Graphics.DrawImage(_maskPositive, 0, 0, barHeight * 10, barHeight)
    End Sub
    ''' <summary>
    ''' Builds the positive strip and the mirrored negative strip. A _maskPositive exactly 1 pixel
    ''' wide marks them as unbuilt, and any other width returns at once, so the field must already
    ''' hold a bitmap before the first call.
    ''' </summary>
    Public Sub EnsureMaskImages()
        If _maskPositive.Width <> 1 Then Exit Sub
        Dim negPath, posPath As String
        Dim folder As String = ViewerState.AppDataFolder
        posPath = folder + "\MaskAllPos.png"
        negPath = folder + "\MaskAllNeg.png"
        Dim grPos, grNeg As Graphics
        Dim imgPos, imgNeg As Bitmap
        'ファイルの存在チェック
        If System.IO.File.Exists(posPath) AndAlso System.IO.File.Exists(negPath) Then
            'あれば↓
            _maskPositive = New Bitmap(320, 32)
            ' Both cached files must exist. The mask menu handlers delete only MaskAllPos.png,
            ' which is enough to send the next call to the rebuild below.
            _maskNegative = New Bitmap(320, 32)
            ' Cached PNGs are drawn at their own size onto fresh 320x32 bitmaps, so a cached file
            ' of another size is cropped or leaves transparent space rather than being stretched.
            imgPos = ViewerState.LoadBitmap(posPath)
            grPos = Graphics.FromImage(_maskPositive)
            grPos.DrawImage(imgPos, 0, 0, imgPos.Width, imgPos.Height)
            imgPos.Dispose()
            grPos.Dispose()
            imgNeg = ViewerState.LoadBitmap(negPath)
            grPos = Graphics.FromImage(_maskNegative)
            grPos.DrawImage(imgNeg, 0, 0, imgNeg.Width, imgNeg.Height)
            imgNeg.Dispose()
            grPos.Dispose()
            Exit Sub
        End If
        'なければ↓
        _maskPositive = New Bitmap(320, 32)
        _maskNegative = New Bitmap(320, 32)
        grPos = Graphics.FromImage(_maskPositive)
        grNeg = Graphics.FromImage(_maskNegative)

        ' Cells cg000.png to cg009.png go left to right at i * 32 on the positive strip and right
        ' to left on the negative one: i = 0 lands at x 288 and i = 9 at x 0. The reversed strip's
        ' handler undoes this mirroring with 9 - index.
        For i As Integer = 0 To 9
            Dim cellPath As String = folder + "\cg00" & i.ToString & ".png"
            ' A missing or unreadable cell file is skipped and leaves that 32-pixel cell
            ' transparent; the strips are still saved.
            Try
                Dim img1 As Bitmap = ViewerState.LoadBitmap(cellPath)

                Dim cellX As Integer = i * 32
                Dim cellY As Integer = 0
                grPos.DrawImage(img1, cellX, cellY, 32, 32)

                cellX = 320 - i * 32 - 32
                cellY = 0
                grNeg.DrawImage(img1, cellX, cellY, 32, 32)

                img1.Dispose()
            Catch ex As Exception
            End Try

        Next

        grPos.Dispose()
        grNeg.Dispose()
        ' Only the negative strip has its colours inverted, after all cells are drawn, and both
        ' results are written back as the cache files.
        CanvasController.InvertColors(_maskNegative)
        _maskPositive.Save(posPath)
        _maskNegative.Save(negPath)

    End Sub

    ''' <summary>
    ''' Handles MouseUp on the reversed strip, which shows _maskNegative. The cell is computed from
    ''' MenuItem362's size, as on the positive strip, and then mirrored: with height 24, X = 230
    ''' gives Int 9 and so cell 0, while X = 10 gives cell 9.
    ''' </summary>
    Private Sub OnMaskBarMouseDownReversed(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ReversedMaskBarItem.MouseUp
        ViewerState.ImageHover = DirectCast(ViewerState.ImagePressed.Clone, Bitmap)
        Dim barWidth As Integer
        Dim index As Integer = e.X
        Dim barHeight As Integer = MenuItem362.Height
        barWidth = MenuItem362.Width
        index = CInt(Int(index / barHeight))

        '逆にする
        index = 9 - index

        ' The reversal runs before the clamp. A click past the right edge gives a negative index
        ' and clamps to 0. X = -5 with height 24 gives Int = -1, which becomes 10 and goes to the
        ' ReapplyMask branch.
        If index < 0 Then index = 0
        If index >= 10 Then
            ReapplyMask()
            ViewerState.ActionIndex = -1
        Else
            ViewerState.ActionIndex = index
            ResetContextMenu()
            ViewerState.IsRowSelect = False
            ' Unlike the positive strip, the cut here is made with IsActionUndoable True, and that
            ' value stays in place for later opacity re-cuts.
            ViewerState.IsActionUndoable = True
            CanvasController.CutWithMask(ViewerState.ImageHover, index, ViewerState.IsActionUndoable)
        End If
        CanvasController.ResetZoom()
        RedrawPicture()
        ColorTables.IsPaletteDirty = True
        ResetSlideshowState()
    End Sub

    ''' <summary>
    ''' Draws the mirrored, colour-inverted strip with the same scaling as OnMaskBarPaint.
    ''' </summary>
    Private Sub OnMaskBarPaintNegative(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles ReversedMaskBarItem.Paint
        EnsureMaskImages()
        Dim barHeight As Integer = MenuItem362.Height
        MenuItem362.ForeColor = Color.White
        e.Graphics.DrawImage(_maskNegative, 0, 0, barHeight * 10, barHeight)
    End Sub

    ''' <summary>
    ''' The form is hidden while the modal MaskDialog runs and is shown again after the dialog
    ''' closes.
    ''' </summary>
    Private Sub OnEditMaskClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LoadMaskMenuItem.Click
        Hide()
        Dim dialog As New MaskDialog
        dialog.ShowDialog()
        Show()
        Dim posPath As String
        Dim folder As String = ViewerState.AppDataFolder
        posPath = folder + "\MaskAllPos.png"
        ' Deleting the cached positive strip and shrinking _maskPositive to 1x1 makes
        ' EnsureMaskImages rebuild both strips from the cell files. File.Delete does not throw
        ' when the file is already gone.
        System.IO.File.Delete(posPath)
        _maskPositive = New Bitmap(1, 1)
        EnsureMaskImages()
        ' The current mask is re-cut only while IsBorderVisible is set.
        If ViewerState.IsBorderVisible Then ReapplyMask()
    End Sub
    ''' <summary>
    ''' Asks for confirmation, and answering No returns before anything is regenerated. Otherwise
    ''' MaskImageGenerator.GenerateAll(False) runs and the strips are rebuilt as in OnEditMaskClick.
    ''' </summary>
    Private Sub OnResetMaskClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ResetMaskToCardsMenuItem.Click
        Dim generator As MaskImageGenerator
        Dim caption As String = "現在の型マスクを削除して初期マスクに戻しますか"
        If ViewerState.ShowMessageBox(caption, MsgBoxStyle.YesNo) = MsgBoxResult.No Then
            Exit Sub
        End If
        generator = New MaskImageGenerator()
        generator.GenerateAll(False)
        Dim posPath As String
        Dim folder As String = ViewerState.AppDataFolder
        posPath = folder + "\MaskAllPos.png"
        System.IO.File.Delete(posPath)
        _maskPositive = New Bitmap(1, 1)
        EnsureMaskImages()
        If ViewerState.IsBorderVisible Then ReapplyMask()
        ViewerState.ShowMessageBox("型マスクを初期化しました")
    End Sub
    ''' <summary>
    ''' Same sequence as OnResetMaskClick, but with GenerateAll(True).
    ''' </summary>
    Private Sub OnResetMaskToBallClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ResetMaskToBallMenuItem.Click
        Dim generator As MaskImageGenerator
        Dim caption As String = "現在の型マスクを削除して球技状マスクに戻しますか"
        If ViewerState.ShowMessageBox(caption, MsgBoxStyle.YesNo) = MsgBoxResult.No Then
            Exit Sub
        End If
        generator = New MaskImageGenerator()
        generator.GenerateAll(True)
        Dim posPath As String
        Dim folder As String = ViewerState.AppDataFolder
        posPath = folder + "\MaskAllPos.png"
        System.IO.File.Delete(posPath)
        _maskPositive = New Bitmap(1, 1)
        EnsureMaskImages()
        If ViewerState.IsBorderVisible Then ReapplyMask()
        ViewerState.ShowMessageBox("型マスクを初期化しました")
    End Sub
    ''' <summary>
    ''' Same sequence as OnResetMaskClick, with ProcessMaskFolder run after GenerateAll(False) and
    ''' before the strips are rebuilt.
    ''' </summary>
    Private Sub OnResetMaskWithInit(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ResetMaskToTranslucentMenuItem.Click
        Dim generator As MaskImageGenerator
        Dim caption As String = "現在の型マスクを削除して球技状マスクに戻しますか"
        If ViewerState.ShowMessageBox(caption, MsgBoxStyle.YesNo) = MsgBoxResult.No Then
            Exit Sub
        End If
        generator = New MaskImageGenerator()
        generator.GenerateAll(False)
        generator.ProcessMaskFolder()
        Dim posPath As String
        Dim folder As String = ViewerState.AppDataFolder
        posPath = folder + "\MaskAllPos.png"
        System.IO.File.Delete(posPath)
        _maskPositive = New Bitmap(1, 1)
        EnsureMaskImages()
        If ViewerState.IsBorderVisible Then ReapplyMask()
        ViewerState.ShowMessageBox("型マスクを初期化しました")
    End Sub
    ''' <summary>
    ''' On entering the opacity item, MinOpacity takes the stored ActionCount.
    ''' </summary>
    Private Sub OnOpacityDropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem382.MouseEnter
        MinOpacity = ViewerState.ActionCount
    End Sub
    ''' <summary>
    ''' On leaving the item, the caption goes back to the stored level, which replaces any hover
    ''' preview text.
    ''' </summary>
    Private Sub OnOpacityChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem382.MouseLeave
        ' ActionCount runs from 0 to 255 and is shown as a floored percentage: 128 gives
        ' Int(50.19), so 50%.
        Dim percent As Single = CSng(Int(ViewerState.ActionCount / 255 * 100))
        MenuItem382.Text = "薄く　＜＜ 型の切り抜き最低透明度 " & percent & "%　＞＞　濃く"
    End Sub
    ''' <summary>
    ''' Handles MouseMove. Every move updates the caption, and a move with a button held also
    ''' applies the level.
    ''' </summary>
    Private Sub OnOpacityMouseDown(ByVal sender As Object, e As MouseEventArgs) Handles MenuItem382.MouseMove
        ApplyOpacityFromMouse(sender, e)
        _isPreviewReady = True
    End Sub
    ''' <summary>
    ''' Handles MouseDown, so a single click applies a level without dragging.
    ''' </summary>
    Private Sub OnOpacityMouseMove(sender As Object, e As MouseEventArgs) Handles MenuItem382.MouseDown
        ApplyOpacityFromMouse(sender, e)
    End Sub
    ''' <summary>
    ''' Maps the mouse X to a level from 0 to 255 on a scale 355 units wide that starts at -50. With
    ''' width 200 and X 100, 0.5 * 355 - 50 = 127.5, which CInt rounds to 128. The left 50/355 of
    ''' the item clamps to 0, and X beyond 305/355 of the width clamps to 255.
    ''' </summary>
    Private Sub ApplyOpacityFromMouse(ByVal sender As Object, ByVal e As Object)
        Dim percent As Single
        ' e is typed Object, so e.X here and e.Button below are resolved at run time.
        Dim level As Integer = CInt(e.X / MenuItem382.Width * 355 - 50)
        '念の為クリッピング処理
        If level < 0 Then level = 0
        If level > 255 Then level = 255

        percent = CSng(Int(level / 255 * 100))
        MenuItem382.Text = "薄く　＜＜ 型の切り抜き最低透明度 " & percent & "%　＞＞　濃く"

        ' With no button held only the caption changes, which gives a hover preview without saving
        ' or cutting.
        If e.Button = MouseButtons.None Then Exit Sub
        ' The level is stored, saved and copied to MinOpacity, so the MouseEnter handler later
        ' starts from it.
        ViewerState.ActionCount = level
        MinOpacity = level
        CanvasController.SaveSettings2()
        IsImageLoaded = False
        ' ActionIndex -1, set by a release past the tenth cell, means there is no cut to redo.
        ' Otherwise the last cell is cut again from ImageHover with the undo flag it was first cut
        ' with.
        If ViewerState.ActionIndex = -1 Then Exit Sub
        If ViewerState.IsActionUndoable = False Then
            CanvasController.CutWithMask(ViewerState.ImageHover, ViewerState.ActionIndex, False)
        Else
            CanvasController.CutWithMask(ViewerState.ImageHover, ViewerState.ActionIndex, True)
        End If
        CanvasController.ResetZoom()
        RedrawPicture()
        ColorTables.IsPaletteDirty = True

        ViewerState.ViewerWindowInstance.Refresh()
        ViewerState.ViewerWindowInstance.ScreenPictureBox.Focus()
        ' SaveSettings2 runs a second time, after the re-cut and redraw.
        CanvasController.SaveSettings2()
    End Sub
    Private Sub OnStrokeClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SlowMaskCutMenuItem.Click
        _isPreviewVisible = True
        CloseFloatingPanels()
    End Sub
    ''' <summary>
    ''' TopMost is turned off and _inRenameDialog is set before the modal dialog opens; while the
    ''' flag is set, CanAutoHide returns False.
    ''' </summary>
    Public Sub OnRenameClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles RenameItem.Click, RenameItem2.Click
        TopMost = False
        ViewerState.HistoryCursor = 0
        _inRenameDialog = True
        RedrawPicture()
        Dim dialog As New RenameDialog
        dialog.ShowDialog()
        ' On this path CloseWindow runs and _inRenameDialog stays True with TopMost off, which keeps
        ' CanAutoHide returning False.
        If dialog.IsRenamed Then
            CanvasController.UpdateTrayText(0)
            CanvasController.SaveSettings()
            ViewerState.NotYetText = "ファイル名変更"
            CloseWindow()
            Exit Sub
        End If
        ' On cancel the flag is cleared and TopMost is restored from ViewerState.hex, not from its
        ' value before the dialog.
        _inRenameDialog = False
        TopMost = ViewerState.hex
        Me.Refresh()
    End Sub
    ''' <summary>
    ''' Opens the scribble folder through LoadSelectedFile. The view rectangle is saved as whole
    ''' numbers first so that a cancelled load can put it back; CInt rounding means a fractional
    ''' position comes back rounded, so ZoomX 10.6 returns as 11.
    ''' </summary>
    Public Sub OnOpenFolderClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenScribbleMenuItem.Click, OpenScribbleMenuItem2.Click
        Dim previousFolder As String
        Dim savedX, savedY, savedWidth, savedHeight As Integer
        Dim folder As String = Environment.GetFolderPath(Environment.SpecialFolder.MyPictures) & "\Viewer保存\落書き"
        ViewerState.HistoryCursor = 0
        previousFolder = ViewerState.ExportFolder
        savedX = CInt(ViewerState.ZoomX)
        savedY = CInt(ViewerState.ZoomY)
        savedWidth = CInt(ViewerState.PanX)
        savedHeight = CInt(ViewerState.PanY)
        ' ClickCount 0 selects the first panel and any other value selects the second;
        ' OnCaptureClick toggles ClickCount between 0 and HoverCount.
        If ViewerState.ClickCount = 0 Then
            ViewerState.ShowFirstPanel()
        Else
            ViewerState.ShowSecondPanel()
        End If
        ' The folder under My Pictures is created on first use, so the open dialog can start
        ' there.
        If Not System.IO.Directory.Exists(folder) Then
            System.IO.Directory.CreateDirectory(folder)
        End If
        OpenImageDialog.InitialDirectory = folder
        Try
            ' ExportFolder becomes the first file found, and an empty folder leaves it at its
            ' previous value. A failure while listing the folder returns with the panel already
            ' shown and the fields above already changed.
            Dim files As String() = System.IO.Directory.GetFiles(folder)
            If files.Length >= 1 Then
                ViewerState.ExportFolder = files(0)
            End If
        Catch ex As Exception
            Exit Sub
        End Try
        ViewerState.IsWebpAllowed = True
        ViewerState.IsEditable = True
        ViewerState.ViewerWindowInstance.MenuItem143.Checked = ViewerState.IsEditable
        ViewerState.ViewerWindowInstance.MenuItem133.Checked = ViewerState.IsWebpAllowed
        ' All four mode flags are cleared, so the rectangle tests in UpdateCursorHover and
        ' OverlapsViewer fall through to the view rectangle.
        ViewerState.IsPointerMoved = False
        ViewerState.IsMouseDown = False
        ViewerState.IsKeyDown = False
        ViewerState.IsModifierDown = False
        ViewerState.IsCursorFrozen = True
        LoadSelectedFile()
        ' A cancelled load shows the viewer window again and restores the saved rectangle.
        If IsCancelled2 Then
            DrawingResources.Canvas.fzw = False
            ViewerState.ViewerWindowInstance.Show()
            ViewerState.IsCursorFrozen = False
            ViewerState.ZoomX = savedX
            ViewerState.ZoomY = savedY
            ViewerState.PanX = savedWidth
            ViewerState.PanY = savedHeight
            RedrawPicture()
            Exit Sub
        End If
        ' On success the view rectangle is reset to origin 0,0, with size CurrentIndex by
        ' TotalCount.
        ViewerState.PanX = ViewerState.CurrentIndex
        ViewerState.PanY = ViewerState.TotalCount
        ViewerState.ZoomX = 0
        ViewerState.ZoomY = 0
        ViewerState.IsPointerMoved = False
        ViewerState.IsMouseDown = False
        ViewerState.IsKeyDown = False
        ViewerState.IsModifierDown = False
        ViewerState.IsCursorFrozen = True
        LayerContextMenu.Hide()
        ViewerState.CanvasInstance.ApplyTransparency()
        ViewerState.IsScreenDimmed = True
        RedrawPicture()
        _isPreviewBlank = True
        IsDirty = False
        IsPanning = False
        IsLocked = False
        IsImageLoaded = False
    End Sub
    ''' <summary>
    ''' Starts a new scribble. A queued action is cancelled first, the export path is set inside the
    ''' scribble folder, both viewers are hidden, and the Canvas dialog runs modally.
    ''' </summary>
    Public Sub OnNewDrawingClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NewScribbleMenuItem.Click
        If ViewerState.IsActionQueued Then
            ViewerState.IsActionQueued = False
            ViewerState.TimerInstance.Hide()
            ViewerState.ViewerWindowInstance.StripPictureBox.Hide()
        End If
        ViewerState.HistoryCursor = 0
        ViewerState.ExportFolder = Environment.GetFolderPath(Environment.SpecialFolder.MyPictures) & "\Viewer保存\落書き\無題"
        ViewerState.IsCursorCustom = False
        ViewerState.ViewerWindowInstance.Hide()
        ViewerState.SecondViewerInstance.Hide()
        ViewerState.IsGridShown = True
        ViewerState.FilterName = "落書き"
        ViewerState.TooltipText = "フォルダ　-　なし"
        ViewerState.LabelSeed = " - - - "
        ' CanAutoHide returns False while jbs.Text holds this same string.
        ViewerState.CanvasInstance.jbs.Text = "落書き"
        DrawingResources.Canvas.BeginSession()
        DrawingResources.Canvas.ShowDialog()
        ' Alpha is read after the modal dialog closes and becomes both AlphaMax and RedMax.
        Dim alpha As Integer = DrawingResources.Canvas.Alpha
        ViewerState.IsWebpAllowed = True
        ViewerState.IsEditable = True
        ViewerState.ViewerWindowInstance.MenuItem143.Checked = ViewerState.IsEditable
        ViewerState.ViewerWindowInstance.MenuItem133.Checked = ViewerState.IsWebpAllowed
        ' The view rectangle is reset as in OnOpenFolderClick: origin 0,0, size CurrentIndex by
        ' TotalCount.
        ViewerState.PanX = ViewerState.CurrentIndex
        ViewerState.PanY = ViewerState.TotalCount
        ViewerState.ZoomX = 0
        ViewerState.ZoomY = 0
        ViewerState.AlphaMax = alpha
        ViewerState.RedMax = ViewerState.AlphaMax
        ViewerState.IsPointerMoved = False
        ViewerState.IsMouseDown = False
        ViewerState.IsKeyDown = False
        ViewerState.IsModifierDown = False
        ViewerState.IsCursorFrozen = True
        ViewerState.IsWheelZoom = False
        IsDirty = False
        IsPanning = False
        IsLocked = False
        IsImageLoaded = False
        ViewerState.ViewerWindowInstance.RedrawPicture()
        ViewerState.SecondViewerInstance.RedrawPicture()
        ViewerState.ViewerWindowInstance.Hide()
        ViewerState.CanvasInstance.ApplyTransparency()
        ViewerState.IsScreenDimmed = True
        _isPreviewBlank = True
        IsDirty = False
        IsPanning = False
        IsLocked = False
        IsImageLoaded = False
    End Sub
    Private Sub OnTrayClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem193.Click
        LaunchTrayApp()
    End Sub
    ''' <summary>
    ''' Starts the tray helper that sits next to the executable. If the helper is missing, the menu
    ''' item is disabled and nothing is started; Shell with Wait False returns without waiting for
    ''' the process.
    ''' </summary>
    Public Sub LaunchTrayApp()
        ViewerState.HistoryCursor = 0
        RedrawPicture()
        Dim trayPath As String = Application.StartupPath & "\Viewer用トレイ表示.exe"
        If Not System.IO.File.Exists(trayPath) Then
            MenuItem193.Enabled = False
            Exit Sub
        End If
        MenuItem193.Enabled = True
        Shell(trayPath, AppWinStyle.MinimizedFocus, False, -1)
    End Sub
    Private Sub OnPanelClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ViewerState.ColorPickerInstance.ShowPanelLayout()
    End Sub
    ''' <summary>
    ''' Decides whether the window may hide automatically. A run of state flags each return False
    ''' first. After that, with the cursor measured relative to Gamma and RedLevel, True comes
    ''' either from a cursor below ReplaceCount and outside ZoomX to ZoomX + PanX, or from a point
    ''' that is empty in PreviewImage.
    ''' </summary>
    Public Function CanAutoHide() As Boolean
        '自動でいくつもウィンドウを開かない仕様にするための判定
        Dim iconSize As Integer
        Dim cursorX As Integer = System.Windows.Forms.Cursor.Position.X
        Dim cursorY As Integer = System.Windows.Forms.Cursor.Position.Y
        Dim offsetX, offsetY, debugCount As Integer
        If _firstHitCheck Then
            _firstHitCheck = False
            debugCount = 0
        End If

        If ViewerState.IsLoopingEnabled = False Then
            Return False
        End If
        If ViewerState.IsExportOverwrite = True Then
            Return False
        End If
        If ViewerState.IsPasteToolFound Then
            Return False
        End If
        If ViewerState.IsCursorTrapped = True Then
            Return False
        End If
        If OverlayState.IsSuspended Then
            Return False
        End If
        If ViewerState.IsScreenCaptured Then
            Return False
        End If
        If IsClosing Then
            Return False
        End If
        If ViewerState.IsGridRotated Then
            Return False
        End If
        If ViewerState.IsBlinking Then
            Return False
        End If
        If ViewerState.IsCursorLocked Then
            Return False
        End If
        If ViewerState.IsTitleVisible Then
            Return False
        End If
        If _busy Then
            Return False
        End If
        If ViewerState.CanvasInstance.jbs.Text = "落書き" Then
            Return False
        End If
        If ViewerState.IsCursorCaptured = True Then
            Return False
        End If
        If ColorTables.IsInverted Then
            Return False
        End If
        ' OnRenameClick sets _inRenameDialog for the whole rename dialog.
        If _inRenameDialog Then Return False
        If ViewerState.CanvasInstance.ctn Then
            Return False
        End If
        If ViewerState.IsCursorLoading Then
            Return False
        End If
        If ViewerState.IsAntialiased And CompactMode = True Then Return False
        If ViewerState.IsCursorWrapped And CompactMode = True Then Return False

        If IsCancelled Then Return False
        ' IconHover's width sets the margin for the band test below.
        iconSize = ViewerState.IconHover.Width

        If IsDirty Then
            Return False
        End If

        Dim hitX, hitY, bandX, bandY As Integer

        ' This early test runs only when history is not full and the state is ready. A modifier or
        ' key mode jumps straight to the paste and paging checks at label 12476.
        If ViewerState.IsHistoryFull = False AndAlso ViewerState.IsReady = True Then
            If ViewerState.IsModifierDown Or ViewerState.IsKeyDown Then GoTo 12476

            ' When the view is more than twice as tall as wide (for example PanX 100, PanY 250)
            ' and history is idle, a cursor below ReplaceCount decides at once: outside the
            ' horizontal span gives True and inside gives False. A cursor at or above ReplaceCount
            ' falls through to the later checks.
            If ViewerState.PanX * 2 < ViewerState.PanY And ViewerState.IsHistoryBusy = False Then
                hitX = System.Windows.Forms.Cursor.Position.X - ViewerState.Gamma
                hitY = System.Windows.Forms.Cursor.Position.Y - ViewerState.RedLevel
                If hitY > ViewerState.ReplaceCount Then
                    If hitX < ViewerState.ZoomX Or ViewerState.ZoomX + ViewerState.PanX < hitX Then
                        Return True
                    Else
                        Return False
                    End If
                End If
            Else
                ' Otherwise, with history idle, a cursor whose Y lies between _bandBottom -
                ' iconSize and _bandBottom returns False in two cases: when X is past _bandLeft -
                ' iconSize, or when X is below _bandRight + 4 * iconSize.
                If ViewerState.IsHistoryBusy = False Then
                    bandX = System.Windows.Forms.Cursor.Position.X - ViewerState.Gamma
                    bandY = System.Windows.Forms.Cursor.Position.Y - ViewerState.RedLevel
                    If _bandBottom - iconSize < bandY And _bandBottom > bandY Then

                        If _bandLeft - iconSize < bandX Then
                            Return False
                        End If

                        If _bandRight + iconSize * 2 * 2 > bandX Then
                            Return False
                        End If

                    End If
                End If
            End If
        End If

12476:
        If ViewerState.IsPasteLocked Then
            If ViewerState.IsPasteUndone Then Return False
            If ViewerState.IsPasteSelected Then Return False
            If ViewerState.PasteIndex > 0 Then Return False
            If ViewerState.IsPasteVisible Then Return False
            If ViewerState.IsPasteFlipped Then Return False
            If ViewerState.IsPasteAnimated Then Return False
            If ViewerState.IsPasteMasked Then Return False
            If ViewerState.IsPasteUndone Then Return False
            If ViewerState.IsPasteRedone Then Return False
            If ViewerState.IsPasteSelected Then Return False
            If ViewerState.PasteTarget <> -1 Then Return False
        End If
        ' A wrapped cursor with HistoryTail 1, 2 or 3 blocks hiding; any other value continues.
        If ViewerState.IsCursorWrapped Then
            If ViewerState.HistoryTail = 1 Then
                Return False
            End If
            If ViewerState.HistoryTail = 3 Then
                Return False
            End If
            If ViewerState.HistoryTail = 2 Then
                Return False
            End If
        End If
        If ViewerState.IsPagingEnabled Then
            Return False
        End If
        ' The cursor is read again here, relative to Gamma and RedLevel, and the
        ' below-ReplaceCount test is repeated for every path that did not return above.
        offsetX = System.Windows.Forms.Cursor.Position.X - ViewerState.Gamma
        offsetY = System.Windows.Forms.Cursor.Position.Y - ViewerState.RedLevel

        'y座標
        If offsetY > ViewerState.ReplaceCount Then
            'x座標
            If offsetX < ViewerState.ZoomX Or ViewerState.ZoomX + ViewerState.PanX < offsetX Then
                Return True
            End If
        End If
        ' PreviewImage is sampled at one fifth scale, so offset 123,47 reads pixel 24,9. Int
        ' floors, so offsets -1 to -5 give -1 and fall outside the image, which ends in True.
        Dim divisor As Integer = 5
        Dim pixelX As Integer = CInt(Int(offsetX / divisor))
        Dim pixelY As Integer = CInt(Int(offsetY / divisor))
        Dim pixel As Color
        If 0 <= pixelX And pixelX <= PreviewImage.Width - 1 And 0 <= pixelY And pixelY <= PreviewImage.Height - 1 Then
            Try
                pixel = PreviewImage.GetPixel(pixelX, pixelY)
                ' ToOle drops alpha, so only red, green and blue are compared. Any black pixel
                ' counts as empty, opaque or not, and any other colour returns False. A GetPixel
                ' failure is ignored and ends in True.
                If ColorTranslator.ToOle(Color.FromArgb(0, 0, 0, 0)) <> ColorTranslator.ToOle(pixel) Then
                    Return False
                End If
            Catch ex As Exception

            End Try
        End If
        Return True
    End Function
    Private Sub OnIdleClick(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub
    ''' <summary>
    ''' _isPreviewDone and _isPreviewError are set while the timer strip handles the press and are
    ''' cleared once the call returns. Each pen handler ends with BringViewToFront.
    ''' </summary>
    Private Sub OnPenMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBoxBarT矢印含む.MouseDown
        ViewerState.TimerInstance.foz = True
        _isPreviewDone = True
        _isPreviewError = True
        ViewerState.TimerInstance.SetMouseOrigin(e.X)
        _isPreviewError = False
        _isPreviewDone = False
        ViewerState.IsActionSkipped = False
        BringViewToFront()
    End Sub
    ''' <summary>
    ''' Handles MouseEnter: shows the strip, sets _dragMode and redraws while _isPreviewDone is
    ''' held.
    ''' </summary>
    Private Sub OnPenClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBoxBarT矢印含む.MouseEnter
        _isPreviewDone = True
        ViewerState.TimerInstance.ShowStrip()
        _dragMode = True
        RedrawPicture()
        _isPreviewDone = False
        ViewerState.IsActionSkipped = False
        BringViewToFront()
    End Sub
    ''' <summary>
    ''' Handles MouseLeave, mirroring MouseEnter: hides the strip, clears _dragMode and redraws.
    ''' </summary>
    Private Sub OnPenRelease(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBoxBarT矢印含む.MouseLeave
        _isPreviewDone = True
        ViewerState.TimerInstance.HideStrip()
        _dragMode = False
        RedrawPicture()
        _isPreviewDone = False
        BringViewToFront()
    End Sub
    Private Sub OnPenMouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBoxBarT矢印含む.MouseMove
        ' foz reflects whether any mouse button is held during the move.
        If e.Button <> Windows.Forms.MouseButtons.None Then
            ViewerState.TimerInstance.foz = True
        Else
            ViewerState.TimerInstance.foz = False
        End If

        _isPreviewDone = True
        ViewerState.TimerInstance.HandleMouseMove(e.X, e.Y)
        _isPreviewDone = False
        BringViewToFront()
    End Sub
    Private Sub OnPenMouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBoxBarT矢印含む.MouseUp
        _isPreviewDone = True
        _isPreviewError = True
        ' Only the X position of the release is passed to ClickBarAt; a redraw follows.
        ViewerState.TimerInstance.ClickBarAt(e.X)
        _isPreviewError = False
        _isPreviewDone = False
        RedrawPicture()
        BringViewToFront()
    End Sub
    Public Sub BringViewToFront()
        ' StripPictureBox is shown, ScreenPictureBox sent back and StripPictureBox raised before the refresh, so StripPictureBox is drawn above
        ' ScreenPictureBox.
        StripPictureBox.Show()
        ScreenPictureBox.SendToBack()
        StripPictureBox.BringToFront()
        StripPictureBox.Refresh()
    End Sub

    Private Sub OnToolbarClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MainScreenMenuItem.Click, メインディスプレイに画像表示ToolStripMenuItem.Click
        ReloadImages()
        AnimateCursorToImage()
    End Sub

    Private Sub OnSizeClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SubScreenMenuItem.Click, サブディスプレイに画像表示ToolStripMenuItem.Click
        ' The view ratios are saved before ClickCount changes to HoverCount and the view reloads.
        SaveLayoutRatios()
        ViewerState.ClickCount = ViewerState.HoverCount
        ReloadView()
        UpdateViewMenuChecks()
        AnimateCursorToImage()
    End Sub

    ''' <summary>
    ''' Switches between displays. Ratios are saved first, while ClickCount still names the old
    ''' screen, and RestoreFromRatios applies them only after the switch. ClickCount toggles: 0
    ''' becomes HoverCount, and any other value becomes 0.
    ''' </summary>
    Private Sub OnCaptureClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles OtherScreenMenuItem.Click, 別ディスプレイに表示2ToolStripMenuItem.Click, SelectAllItem.Click
        SaveLayoutRatios()
        Dim menuFont As Font
        Dim pairCount As Integer = ViewerState.RectPairs.Count()

        ' With one pair or fewer nothing is changed, not even the enabled state of FrameTimer.
        If pairCount <= 1 Then Exit Sub
        menuFont = MaskCropMenuItem.Font
        ' ImageNormal is recreated at SelectedIndex by PreviousIndex both before and after the
        ' switch, so it matches the size in effect at each point.
        ViewerState.ImageNormal = New Bitmap(ViewerState.SelectedIndex, ViewerState.PreviousIndex)

        DrawView(ViewerState.ImageNormal)

        _busyFlag = True

        ' FrameTimer stays disabled and _busyFlag stays set until the end of the switch.
        FrameTimer.Enabled = False
        If ViewerState.ClickCount = 0 Then
            ViewerState.ClickCount = ViewerState.HoverCount
        Else
            ViewerState.ClickCount = 0
        End If
        _isPreviewCancelled = True
        ViewerState.IsSecureMode = True
        ' With a wrapped cursor the view origin is set to 0,0 both before and after the switch,
        ' and the ratio restore is skipped.
        If ViewerState.IsCursorWrapped Then
            ViewerState.ZoomX = 0
            ViewerState.ZoomY = 0
        End If

        UpdateImageDisplay()
        RunLayerSwitch()
        ViewerState.IsSecureMode = True
        _busyFlag = True
        LayerContextMenu.Location = New Point(ViewerState.ViewerWindowInstance.Left, ViewerState.ViewerWindowInstance.Top)

        ShowContextMenuAt()
        UpdateImageDisplay()
        If ViewerState.IsCursorWrapped Then
            ViewerState.ZoomX = 0
            ViewerState.ZoomY = 0
        Else
            RestoreFromRatios()
        End If

        ViewerState.ImageNormal = New Bitmap(ViewerState.SelectedIndex, ViewerState.PreviousIndex)
        _isPreviewCancelled = False
        ViewerState.IsSecureMode = False
        RedrawPicture()
        AnimateCursorToImage()
        UpdateActiveView()
        _busyFlag = False
        ' _idleTicks is set to 10 before FrameTimer is enabled again.
        _idleTicks = 10
        FrameTimer.Enabled = True
    End Sub
    ''' <summary>
    ''' Records the view rectangle in units of the smaller of SelectedIndex and PreviousIndex, so it
    ''' can be rebuilt on a screen of another size. With SelectedIndex 1920 and PreviousIndex 1080,
    ''' PanX 540 is stored as 0.5, and a centre X of 100 + 540 / 2 = 370 is stored as 0.3426. The
    ''' raw PanX and PanY go to _previewBright and _previewSaturation, and ClickCount to
    ''' _previewSharpness.
    ''' </summary>
    Public Sub SaveLayoutRatios()
        '拡大率変更時比例拡大縮小の為の計算式
        _previewBright = ViewerState.PanX
        _previewSaturation = ViewerState.PanY
        If ViewerState.SelectedIndex >= ViewerState.PreviousIndex Then
            _previewOffsetY = ViewerState.PanX / ViewerState.PreviousIndex
            _previewAlpha = ViewerState.PanY / ViewerState.PreviousIndex
            _previewScaleY = ViewerState.ZoomX / ViewerState.PreviousIndex
            _previewOffsetX = ViewerState.ZoomY / ViewerState.PreviousIndex
            _previewGamma = (ViewerState.ZoomX + ViewerState.PanX / 2) / ViewerState.PreviousIndex
            _previewContrast = (ViewerState.ZoomY + ViewerState.PanY / 2) / ViewerState.PreviousIndex
        Else
            _previewOffsetY = ViewerState.PanX / ViewerState.SelectedIndex
            _previewAlpha = ViewerState.PanY / ViewerState.SelectedIndex
            _previewScaleY = ViewerState.ZoomX / ViewerState.SelectedIndex
            _previewOffsetX = ViewerState.ZoomY / ViewerState.SelectedIndex
            _previewGamma = (ViewerState.ZoomX + ViewerState.PanX / 2) / ViewerState.SelectedIndex
            _previewContrast = (ViewerState.ZoomY + ViewerState.PanY / 2) / ViewerState.SelectedIndex
        End If
        _previewSharpness = ViewerState.ClickCount
    End Sub
    ''' <summary>
    ''' Rebuilds the view rectangle from the values saved by SaveLayoutRatios. Any active mode flag,
    ''' a full history, a paste lock or an unchanged ClickCount leaves the rectangle as it is.
    ''' </summary>
    Public Sub RestoreFromRatios()
        If ViewerState.IsPointerMoved Then
            Exit Sub
        End If
        If ViewerState.IsModifierDown Then
            Exit Sub
        End If
        If ViewerState.IsKeyDown Then
            Exit Sub
        End If
        If ViewerState.IsHistoryFull Then
            Exit Sub
        End If
        If ViewerState.IsPasteLocked Then
            Exit Sub
        End If

        If _previewSharpness = ViewerState.ClickCount Then
            Exit Sub
        End If

        If ViewerState.IsCursorWrapped Then
        Else
            Dim area As Single
            ' If the product of the saved size throws, the saved width and height fall back to
            ' LayoutColumns and LayoutRows.
            Try
                area = _previewBright * _previewSaturation / 2
            Catch ex As Exception
                _previewBright = ViewerState.LayoutColumns
                _previewSaturation = ViewerState.LayoutRows
            End Try

            ' The saved centre and size are scaled by the new smaller dimension, and the origin is
            ' placed half a size before the centre. Continuing the example on a 1280 by 1024
            ' screen: PanX = 0.5 * 1024 = 512, centre X = 0.3426 * 1024 = 350.8, and ZoomX = 350.8
            ' - 256 = 94.8.
            Dim centerX, centerY As Single
            If ViewerState.SelectedIndex >= ViewerState.PreviousIndex Then
                centerX = _previewGamma * ViewerState.PreviousIndex
                centerY = _previewContrast * ViewerState.PreviousIndex
                ViewerState.ZoomX = centerX - _previewOffsetY / 2 * ViewerState.PreviousIndex
                ViewerState.ZoomY = centerY - _previewAlpha / 2 * ViewerState.PreviousIndex
                ViewerState.PanX = _previewOffsetY * ViewerState.PreviousIndex
                ViewerState.PanY = _previewAlpha * ViewerState.PreviousIndex
            Else
                centerX = _previewGamma * ViewerState.SelectedIndex
                centerY = _previewContrast * ViewerState.SelectedIndex
                ViewerState.ZoomX = centerX - _previewOffsetY / 2 * ViewerState.SelectedIndex
                ViewerState.ZoomY = centerY - _previewAlpha / 2 * ViewerState.SelectedIndex
                ViewerState.PanX = _previewOffsetY * ViewerState.SelectedIndex
                ViewerState.PanY = _previewAlpha * ViewerState.SelectedIndex
            End If

            ' When IsSorted is False the original pixel size is put back, while the origin stays
            ' the one computed from the scaled size.
            If ViewerState.IsSorted = False Then
                ViewerState.PanX = _previewBright
                ViewerState.PanY = _previewSaturation
            End If

            ' Without fade, the size is capped at SearchEnd wide and ReplaceCount tall, then
            ' raised to at least BlinkRate on each side. Each step scales the other side to keep
            ' the aspect ratio, so PanX 600 and PanY 300 with SearchEnd 500 become 500 by 250. The
            ' origin is then clamped into SelectedIndex by PreviousIndex, and the far edge wins
            ' when the rectangle is larger than that area.
            If ViewerState.IsFadeEnabled = False Then
                If ViewerState.PanX > ViewerState.SearchEnd Then
                    ViewerState.PanY = ViewerState.PanY * ViewerState.SearchEnd / ViewerState.PanX
                    ViewerState.PanX = ViewerState.SearchEnd
                End If
                If ViewerState.PanY > ViewerState.ReplaceCount Then
                    ViewerState.PanX = ViewerState.PanX * ViewerState.ReplaceCount / ViewerState.PanY
                    ViewerState.PanY = ViewerState.ReplaceCount
                End If
                If ViewerState.PanX < ViewerState.BlinkRate Then
                    ViewerState.PanY = ViewerState.PanY * ViewerState.BlinkRate / ViewerState.PanX
                    ViewerState.PanX = ViewerState.BlinkRate
                End If
                If ViewerState.PanY < ViewerState.BlinkRate Then
                    ViewerState.PanX = ViewerState.PanX * ViewerState.BlinkRate / ViewerState.PanY
                    ViewerState.PanY = ViewerState.BlinkRate
                End If
                If ViewerState.ZoomX < 0 Then
                    ViewerState.ZoomX = 0
                End If
                If ViewerState.ZoomX + ViewerState.PanX > ViewerState.SelectedIndex Then
                    ViewerState.ZoomX = ViewerState.SelectedIndex - ViewerState.PanX
                End If
                If ViewerState.ZoomY < 0 Then
                    ViewerState.ZoomY = 0
                End If
                If ViewerState.ZoomY + ViewerState.PanY > ViewerState.PreviousIndex Then
                    ViewerState.ZoomY = ViewerState.PreviousIndex - ViewerState.PanY
                End If

            End If
        End If
        ' A wrapped cursor always gets a fixed rectangle: width SearchEnd - 24, height scaled by
        ' the image's aspect, origin at 12 + UndoDepth, 12. An image 400 by 300 with SearchEnd 524
        ' gives 500 by 375.
        If ViewerState.IsCursorWrapped Then
            ViewerState.PanX = CSng(ViewerState.ImageHover.Width / ViewerState.ImageHover.Width * (ViewerState.SearchEnd - 24))
            ViewerState.PanY = CSng(ViewerState.ImageHover.Height / ViewerState.ImageHover.Width * (ViewerState.SearchEnd - 24))
            ViewerState.ZoomX = 12 + ViewerState.UndoDepth
            ViewerState.ZoomY = 12
        End If
    End Sub
End Class
