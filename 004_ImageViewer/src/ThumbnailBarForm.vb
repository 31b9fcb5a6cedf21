' Shows a strip of seven page thumbnails between a back area and a forward area, and places it
' along the bottom of a screen area taken from ViewerState.RectPairs. PageFiles and PageIndices
' hold the pages in view. They are filled by stepping the shared viewer window with StepImage
' while SuppressDisplay is set, then stepping it back to where it started. ArrowBar mouse events
' go through HandleMouseMove for hover and TrackDrag on release; TrackDrag either treats the
' release as a click through OnBarClick or pages by seven. RenderBar draws PreviewImage from the
' arrow images, StripMiddleImage, cell dimming and the cursor frame, then hands it to ArrowBar.
Imports System.Drawing.Imaging

Public Class ThumbnailBarForm

    ''' <summary>
    ''' Slot index is the cell offset plus 3, so slot 3 is the centre page and slots 0 to 6 hold
    ''' offsets -3 to +3. The array has nine slots, but the cell code here reads and writes only 0
    ''' to 6.
    ''' </summary>
    Public PageFiles() As String = New String(9 - 1) {}
    ''' <summary>
    ''' Viewer image index shown in each slot, parallel to PageFiles; -1 marks an empty slot, and
    ''' SelectCell refuses to open one.
    ''' </summary>
    Public PageIndices() As Integer = New Integer(9 - 1) {}
    Private _baseCellSize As Integer = 64
    Private _cellSize As Integer = 0
    ''' <summary>
    ''' Offset (-3 to +3) of the cell under the pointer, used by NavBar_Paint and RenderBar to place
    ''' the white and yellow frames.
    ''' </summary>
    Private _cursorCell As Integer = 0
    ''' <summary>
    ''' Offset of the last picked cell; that cell is the one left undimmed by NavBar_Paint and
    ''' RenderBar.
    ''' </summary>
    Private _currentCell As Integer = 0
    Private _backArrowImage As Bitmap
    Private _forwardArrowImage As Bitmap
    Public StripMiddleImage As New Bitmap(10, 10)
    Public PreviewImage As New Bitmap(10, 10)
    Public NeedsRedraw As Boolean = True
    Public ClickHandled As Boolean = False
    Public ScrollOffset As Integer = -64
    ''' <summary>
    ''' A value below -10 means no page is pending; LoadThumbnails fills it only then. ShowWindow
    ''' applies it to the viewer only when it is 0 or more, then resets it to -20.
    ''' </summary>
    Public PendingPage As Integer = -20
    Public PagesShifted As Boolean = False
    ''' <summary>
    ''' Starts at -100 so the first SelectCell never matches a real offset (-3 to 3).
    ''' </summary>
    Public LastHoverCell As Integer = -100
    ''' <summary>
    ''' These six bar fields are untyped (Object) and are set only by CalculateBarPositions.
    ''' ShowWindow's arithmetic on them is late bound, and the Double result is converted into an
    ''' Integer.
    ''' </summary>
    Private _barWidthFull
    Private _barLeftFull
    Private _barWidthLower
    Private _barLeftLower
    Private _barWidthUpper
    Private _barLeftUpper
    ''' <summary>
    ''' True while the pointer is in the upper half of a NavBar column; UpdateHover redraws whenever
    ''' it flips.
    ''' </summary>
    Public InEdgeZone As Boolean = True
    Private _mouseDownX As Integer = 0
    Public CellPicked As Boolean = False
    ''' <summary>
    ''' ApplyViewSizeMode cycles this through 0 to 3 and wraps back to 0 at 4.
    ''' </summary>
    Private _viewSizeMode As Integer = 0 + 1
    ''' <summary>
    ''' Cycles 0, 1, 2; the numbers match the FitMode enum: 0 desktop, 1 70 percent, 2 original
    ''' size.
    ''' </summary>
    Private _fitMode As Integer = 0
    Public FitModeShown As Integer = 0
    Public FrameDelayMs As Integer = 0
    Public NeedsUpdate As Boolean = False
    Public LastActionTime As DateTime = Now
    Public ViewModeLabel As String = ""
    Public HoverCell As Integer = -1
    Public IsDragging As Boolean = False
    Private _scrollTotal As Integer = 0
    Private _isScrolling As Boolean = False

    ''' <summary>
    ''' Starting value only; each thumbnail render replaces it with the loaded picture's first frame
    ''' dimension, which is used to count animation frames.
    ''' </summary>
    Private _frameDimension As FrameDimension = New FrameDimension(AppResources.IconResources.DefaultIcon.FrameDimensionsList(0))
    Private _highlightColor As Color = Color.Red
    ''' <summary>
    ''' While True, RenderBar leaves out the yellow cursor frame; ShowStrip and HandleMouseMove set
    ''' it around one redraw.
    ''' </summary>
    Private _suppressFrame As Boolean
    Private _frameIndex As Integer = 0
    ''' <summary>
    ''' While True, RenderBar dims the cursor cell like the others; HideStrip sets it for one
    ''' redraw.
    ''' </summary>
    Private _forceRedraw As Boolean = False
    Private _lastMouseX As Integer = 0
    Public LastMouseTime As DateTime = Now

    Private _forwardHover As Boolean = False
    Private _backHover As Boolean = False
    ''' <summary>
    ''' While True, arrow hover does not paint the yellow fill in RenderBar. It is set during
    ''' presses, drags and shifts, and cleared on label enter and leave.
    ''' </summary>
    Public _hoverActive As Boolean = False
    ''' <summary>
    ''' True after the pointer was last over an arrow zone; it makes UpdateHover redraw instead of
    ''' taking its early exit.
    ''' </summary>
    Private _inArrowZone As Boolean = False

    ''' <summary>
    ''' Pointer X within its cell, from 0 to _cellSize - 1; its thirds choose the mode in
    ''' ApplyFitMode and RenderBar.
    ''' </summary>
    Private _cellMouseX As Integer

    ''' <summary>
    ''' Pointer Y, but UpdateHover stores 0 for anything above three quarters of the cell, so
    ''' nonzero means the bottom quarter.
    ''' </summary>
    Private _cellMouseY As Integer

    ''' <summary>
    ''' The member values 0, 1 and 2 match the numbers ApplyFitMode tests in its Select Case.
    ''' </summary>
    Public Enum FitMode
        Desktop
        Scaled70
        Original
    End Enum

    Public Enum ViewSizeMode
        Manga = 3
        Scaled70Desktop = 0
        OriginalSize = 2
        DesktopSize = 1

    End Enum

    Private Sub ThumbnailBarForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Parks the form off screen until LayoutWindow and PositionWindow place it.
        Location = New Point(-180, -180)

        ' With Or True the test always passes, so the cell size is recomputed on every load.
        If _cellSize <= 1 Or True Then
            UpdateCellSize()
        End If
        LayoutWindow()

    End Sub
    ''' <summary>
    ''' Scales the base cell size of 64 to the screen. Landscape, 1920 wide: 1920 / 1280 * 64 = 96.
    ''' Portrait uses 800 as the reference and a 1.4 factor: 1080 wide gives 1080 / 800 * 64 * 1.4,
    ''' which rounds to 121.
    ''' </summary>
    Public Sub UpdateCellSize()

        If ViewerState.ScreenWidth >= ViewerState.ScreenHeight Then
            _cellSize = CInt(ViewerState.ScreenWidth / 1280 * _baseCellSize)

        Else
            _cellSize = CInt(ViewerState.ScreenWidth / 800 * _baseCellSize * 1.4)

        End If

    End Sub

    ''' <summary>
    ''' Sizes the bar, fills the page slots, builds the strip and finally positions the form. The
    ''' whole size-and-fill pass is done a second time after the cell size is refreshed.
    ''' </summary>
    Public Sub LayoutWindow()
        If _cellSize <= 1 Or True Then
            UpdateCellSize()
        End If

        Dim fd As ViewerState.RectPair

        ' Width is seven cells plus one more cell shared by the two half-cell arrow zones. With a
        ' cell of 96 the form is 768 by 96.
        Dim lng As Integer = CInt(_cellSize * 7 + _cellSize)
        Dim lng2 As Integer = _cellSize
        Size = New Size(lng, lng2)
        ArrowBar.Size = Size

        ' NavBar covers just the seven thumbnail cells (672 for a cell of 96). This is why
        ' OnBarClick and HandleMouseMove subtract half a cell to turn ArrowBar X into NavBar X.
        NavBar.Size = New Size(lng - _cellSize, lng2)
        ViewerState.ViewerWindowInstance.ImagePanel.Size = ArrowBar.Size

        ' LoadThumbnails must run before BuildStripImage so the strip is built from the new slot
        ' contents.
        LoadThumbnails()
        BuildStripImage()

        Dim X_図 As Integer = CInt(ViewerState.ZoomX + ViewerState.PanX / 2 - Me.Width / 2)
        Dim Y_図 As Integer = ViewerState.FilterLevel - Height

        fd = ViewerState.RectPairs(ViewerState.RetryCount)

        Y_図 = fd.OuterBounds.Height - Height

        If Not ViewerState.IsReady And Not ViewerState.IsBackupEnabled And Not ViewerState.IsLogEnabled Then '画像横一つ全部しか表示中出ない場合
            Y_図 = fd.OuterBounds.Height - Height
            X_図 = CInt(fd.InnerBounds.Width / 2 - Width / 2)
        ElseIf ViewerState.IsKeyDown Then
            '上縦封筒の場合
            X_図 = CInt(fd.InnerBounds.Width / 2 / 2 - Width / 2 + fd.InnerBounds.Width / 2)
        ElseIf ViewerState.IsModifierDown Then
            '下縦封筒の場合
            X_図 = CInt(fd.InnerBounds.Width / 2 / 2 - Width / 2)
        Else
            If ViewerState.IsHistoryFull Then
                Select Case ViewerState.HistoryHead
                    Case 2
                        X_図 = CInt(fd.InnerBounds.Width / 2 / 2 - Width / 2 + fd.InnerBounds.Width / 2)
                    Case 3
                        X_図 = CInt(fd.InnerBounds.Width / 2 / 2 - Width / 2 + fd.InnerBounds.Width / 2)
                    Case 0
                        X_図 = CInt(fd.InnerBounds.Width / 2 / 2 - Width / 2)
                    Case 1
                        X_図 = CInt(fd.InnerBounds.Width / 2 / 2 - Width / 2)
                End Select
            Else
                X_図 = CInt(fd.InnerBounds.Width / 2 - Width / 2)

            End If
        End If

        X_図 = X_図 + fd.OuterBounds.X
        Y_図 = Y_図 + fd.OuterBounds.Y

        ' Recomputes the cell size and repeats the resize and reload so that PositionWindow works
        ' from the current form size.
        UpdateCellSize()

        Dim lng22 As Integer = CInt(_cellSize * 7 + _cellSize)
        Dim lng23 As Integer = _cellSize
        Size = New Size(lng22, lng23)
        ArrowBar.Size = Size

        NavBar.Size = New Size(lng22 - _cellSize, lng23)
        ViewerState.ViewerWindowInstance.ImagePanel.Size = ArrowBar.Size

        LoadThumbnails()
        BuildStripImage()

        PositionWindow()

    End Sub

    ''' <summary>
    ''' Positions the ImagePanel under one of three horizontal bars from CalculateBarPositions. It
    ''' applies any pending page to the viewer and then shows either the ImagePanel or
    ''' TimerInstance.
    ''' </summary>
    Public Sub ShowWindow()

        UpdateCellSize()

        CalculateBarPositions()
        LastMouseTime = Now

        ' Default position: centred on the area. Portrait screens keep this, because only the
        ' landscape branch below picks a bar.
        Dim X_図 As Integer = CInt(ViewerState.AreaWidth / 2 + ViewerState.AreaLeft - Me.Width / 2)

        Dim Y_図 As Integer = ViewerState.AreaHeight - Height

        ' In landscape the form centre goes to the centre of the full, lower (left) or upper
        ' (right) bar. Example with AreaWidth 1920 and AreaLeft 0: the centres are 960, 480 and
        ' 1440, each minus half the form width.
        If ViewerState.ScreenWidth >= ViewerState.ScreenHeight Then

            If Not ViewerState.IsReady And Not ViewerState.IsBackupEnabled And Not ViewerState.IsLogEnabled Then
                X_図 = _barLeftFull + _barWidthFull / 2 - Me.Width / 2
            Else
                ' IsPointerMoved takes priority and uses the full-width bar even when
                ' IsModifierDown or IsKeyDown is set.
                If ViewerState.IsPointerMoved Then
                    X_図 = _barLeftFull + _barWidthFull / 2 - Me.Width / 2
                ElseIf ViewerState.IsModifierDown Then
                    X_図 = _barLeftLower + _barWidthLower / 2 - Me.Width / 2
                ElseIf ViewerState.IsKeyDown Then

                    X_図 = _barLeftUpper + _barWidthUpper / 2 - Me.Width / 2
                Else
                    ' Under IsHistoryFull, HistoryHead 2 or 3 picks the upper bar and 0 or 1 the
                    ' lower. Any other value keeps the centred default.
                    If ViewerState.IsHistoryFull Then
                        Select Case ViewerState.HistoryHead
                            Case 2
                                X_図 = _barLeftUpper + _barWidthUpper / 2 - Me.Width / 2
                            Case 3
                                X_図 = _barLeftUpper + _barWidthUpper / 2 - Me.Width / 2
                            Case 0
                                X_図 = _barLeftLower + _barWidthLower / 2 - Me.Width / 2
                            Case 1
                                X_図 = _barLeftLower + _barWidthLower / 2 - Me.Width / 2

                        End Select
                    End If
                End If

            End If
        End If

        ' The ImagePanel gets the computed point; PositionWindow, called next, sets it again from
        ' the RectPairs bounds.
        ViewerState.ViewerWindowInstance.ImagePanel.Location = New Point(X_図, Y_図)
        PositionWindow()
        ' A pending page from LoadThumbnails or SelectCell becomes both the selected and the
        ' current viewer index; afterwards the -20 sentinel is restored.
        If PendingPage >= 0 Then
            ViewerState.ViewerWindowInstance.SelectedImageIndex = PendingPage
        End If
        If PendingPage >= 0 Then
            ViewerState.ViewerWindowInstance.CurrentImageIndex = PendingPage
        End If
        PendingPage = -20

        App.Settings.Core.Imaging2.CanvasController.ResetView(0)

        ' When RetryCount equals ClickCount the ImagePanel is shown in front of BackPanel and the
        ' timer window is hidden; otherwise the reverse.
        If ViewerState.RetryCount = ViewerState.ClickCount Then

            ViewerState.ViewerWindowInstance.ImagePanel.Show()
            ViewerState.ViewerWindowInstance.BackPanel.SendToBack()

            ViewerState.ViewerWindowInstance.ImagePanel.BringToFront()

            ViewerState.TimerInstance.Hide()
        Else

            ViewerState.TimerInstance.Show()

            ViewerState.ViewerWindowInstance.ImagePanel.Hide()
        End If

    End Sub

    ''' <summary>
    ''' Each bar is inset 12 px from its left edge and is 24 px narrower than its space. The full
    ''' bar spans the area, the lower bar its left half and the upper bar its right half.
    ''' </summary>
    Private Sub CalculateBarPositions()

        Dim sw As Integer = ViewerState.AreaWidth
        Dim sh As Integer = ViewerState.AreaHeight

        _barWidthFull = ViewerState.AreaWidth - (16) - 8

        _barLeftFull = 12 + ViewerState.AreaLeft

        ' sw / 2 is floating-point division, so an odd AreaWidth leaves a half pixel that is
        ' stored in the untyped field as a Double.
        _barWidthLower = (sw / 2) - (16) - 8

        _barLeftLower = 12 + ViewerState.AreaLeft

        _barWidthUpper = (sw / 2) - (16) - 8

        _barLeftUpper = 12 + (sw / 2) + ViewerState.AreaLeft

    End Sub

    ''' <summary>
    ''' Overlay that writes the cell size and the PreviewImage and ArrowBar heights in red, with a
    ''' lime stripe along the bottom five pixels.
    ''' </summary>
    Private Sub DrawDebugInfo(ByRef p_g As Graphics)

        p_g.DrawString(_cellSize & "  " & PreviewImage.Height & "  " & ArrowBar.Height, New Font(" ", 18), Brushes.Red, 0, 15)

        p_g.FillRectangle(Brushes.Lime, 0, ArrowBar.Height - 5, ArrowBar.Width, 5)

    End Sub

    ''' <summary>
    ''' Draws the text four times in white, shifted one pixel left, right, up and down, then once in
    ''' the given brush on top, which gives a one-pixel white outline.
    ''' </summary>
    Private Sub DrawOutlinedText(ByRef p_g As Graphics, ByVal p_Text As String, ByVal p_BrushColor As Brush, ByVal p_Left As Integer, ByVal p_top As Integer)
        Dim fonts As New Font(" ", 15)

        p_g.DrawString(p_Text, fonts, Brushes.White, p_Left - 1, p_top - 0)
        p_g.DrawString(p_Text, fonts, Brushes.White, p_Left + 1, p_top - 0)
        p_g.DrawString(p_Text, fonts, Brushes.White, p_Left - 0, p_top - 1)
        p_g.DrawString(p_Text, fonts, Brushes.White, p_Left - 0, p_top + 1)
        p_g.DrawString(p_Text, fonts, p_BrushColor, p_Left - 0, p_top - 0)

    End Sub

    ''' <summary>
    ''' Fills slots 0 to 6 around the viewer's current page and leaves the viewer where it started.
    ''' Every step is taken with SuppressDisplay set so the main view does not change.
    ''' </summary>
    Public Sub LoadThumbnails()

        Dim no2 As String
        Dim i1 As Integer

        ViewerState.ViewerWindowInstance.SuppressDisplay = True
        ' More than seven files: three forward steps fill slots 4 to 6 with P+1 to P+3. Two back
        ' steps return to P+1. Four more back steps fill slots 3 to 0 with P to P-3, and three
        ' forward steps end back at P.
        If ViewerState.ThumbnailInstance.FilePaths.Length > 7 Then

            For i = 1 To 3

                ViewerState.ViewerWindowInstance.StepImage(1)
                no2 = ViewerState.ViewerWindowInstance.CurrentFileName
                i1 = ViewerState.ViewerWindowInstance.CurrentImageIndex
                PageFiles(i + 3) = no2
                PageIndices(i + 3) = i1
            Next
            For i = 3 To 2 Step -1
                ViewerState.ViewerWindowInstance.StepImage(-1)
            Next

            For i = 0 To 3
                ViewerState.ViewerWindowInstance.StepImage(-1)
                ' The first back step lands on the starting page, so PendingPage picks up the
                ' viewer's selected index there, but only if no page is pending.
                If i = 0 AndAlso PendingPage < -10 Then PendingPage = ViewerState.ViewerWindowInstance.SelectedImageIndex
                no2 = ViewerState.ViewerWindowInstance.CurrentFileName
                i1 = ViewerState.ViewerWindowInstance.CurrentImageIndex
                PageFiles(3 - i) = no2
                PageIndices(3 - i) = i1

            Next
            For i = 3 To 1 Step -1
                ViewerState.ViewerWindowInstance.StepImage(1)
            Next
            ViewerState.ViewerWindowInstance.SuppressDisplay = False
            Exit Sub
        End If

        ' Seven files or fewer: slots are cleared, then the viewer steps forward until its file
        ' equals ViewerState.ConfigPath (at most eight steps), recording that index as the pending
        ' page.
        For i = 0 To 7 - 1
            PageIndices(i) = -1
            PageFiles(i) = ""
        Next
        For i = 1 To 9 - 1
            ViewerState.ViewerWindowInstance.SuppressDisplay = True
            ViewerState.ViewerWindowInstance.StepImage(1)
            If ViewerState.ViewerWindowInstance.CurrentFileName = ViewerState.ConfigPath Then
                If PendingPage < -10 Then PendingPage = ViewerState.ViewerWindowInstance.CurrentImageIndex
                Exit For
            End If
        Next
        ' Steps back one so that the next loop's first forward step lands on the page found above.
        ViewerState.ViewerWindowInstance.StepImage(-1)

        ' Copies each file in forward order into slots 0 to Length-1.
        For i = 0 To ViewerState.ThumbnailInstance.FilePaths.Length - 1
            ViewerState.ViewerWindowInstance.StepImage(1)
            Dim no3 As String = ViewerState.ViewerWindowInstance.CurrentFileName
            Dim i12 As Integer = ViewerState.ViewerWindowInstance.CurrentImageIndex
            Dim j As Integer = i

            PageFiles(j) = no3
            PageIndices(j) = i12
        Next

        ' Walks the viewer back until it reaches the pending page, with 100 spare iterations above
        ' the file count as the bound.
        For i = 0 To (ViewerState.ThumbnailInstance.FilePaths.Length - 1 - 1) + 100

            If ViewerState.ViewerWindowInstance.CurrentImageIndex = PendingPage Then Exit For
            ViewerState.ViewerWindowInstance.StepImage(-1)
        Next

        Dim fnf2() As String
        Dim fng2() As Integer

        ' The copies keep the forward-order list while the slots are cleared and refilled in
        ' display order.
        fnf2 = PageFiles.Clone
        fng2 = PageIndices.Clone

        For i = 0 To 7 - 1
            PageFiles(i) = ""
            PageIndices(i) = -1
        Next

        ' Places item baa at slot baa + 3, wrapping past 6, except where the count-specific rules
        ' below override. For 4 files: 0 to 3, 1 to 4, 2 to 5, and 3 to slot 2. For 7 files items
        ' 4 to 6 go to slots 0 to 2.
        For baa = 0 To ViewerState.ThumbnailInstance.FilePaths.Length - 1
            Dim nowim As Integer = baa + 3
            If nowim >= 7 Then nowim = nowim - 7

            ' Counts of 0 to 2 use only the default rule: one file fills slot 3, two fill slots 3
            ' and 4.
            Select Case ViewerState.ThumbnailInstance.FilePaths.Length
                Case 0

                Case 1

                Case 2

                Case 3

                    If baa = 2 Then nowim = 2
                Case 4

                    If baa >= 3 Then nowim = baa - 1
                Case 5

                    If baa >= 3 Then nowim = baa - 2
                Case 6

                    If baa >= 4 Then nowim = baa - 3
                Case 7

                    If baa >= 4 Then nowim = baa - 4
            End Select
            ' Slots not written keep "" and -1 from the clear above, so they show as empty.
            PageFiles(nowim) = fnf2(baa)
            PageIndices(nowim) = fng2(baa)

        Next

        ViewerState.ViewerWindowInstance.SuppressDisplay = False

    End Sub

    ''' <summary>
    ''' Empties every slot, asks CanvasController to reload, drops the composed bar image and clears
    ''' IsActionQueued.
    ''' </summary>
    Public Sub ResetThumbnails()

        For i = 0 To 7 - 1
            PageIndices(i) = -1
            PageFiles(i) = ""
        Next

        App.Settings.Core.Imaging2.CanvasController.NeedsReload = True
        PreviewImage = New Bitmap(10, 10)

        ViewerState.IsActionQueued = False

    End Sub

    Private Sub NavBar_MouseDown(sender As Object, e As MouseEventArgs) Handles NavBar.MouseDown
        SelectCell(e.X)
    End Sub

    ''' <summary>
    ''' Opens the page under NavBar X. Picking the page that is already open instead cycles the fit
    ''' mode through ApplyFitMode(True).
    ''' </summary>
    Private Sub SelectCell(ByVal p_X As Integer)
        ViewerState.IsCursorWrapped = False
        ViewerState.HistoryCursor = 0

        Dim siflg As Boolean = False

        Dim top As Integer
        ' Column from X, shifted to an offset and clamped to -3 to 3. With NavBar 672 wide and X
        ' 400: Int(400 / 672 * 7) = 4, so the offset is 1 and the slot is 4.
        Dim nocell As Integer = CInt(Int(p_X / NavBar.Width * 7) - 3)
        If nocell < -3 Then nocell = -3
        If nocell > 3 Then nocell = 3
        top = PageIndices(nocell + 3)

        ' Empty slots (-1) and indices beyond the file count are ignored without changing any
        ' state.
        If top < 0 Then Exit Sub
        If top > ViewerState.ThumbnailInstance.FilePaths.Length - 1 Then Exit Sub
        If LastHoverCell = nocell Then siflg = True
        LastHoverCell = nocell

        BuildStripImage()

        CellPicked = True '左クリック

        Dim filename As String = PageFiles(nocell + 3)
        ' A slot whose file no longer exists on disk is not opened.
        If Not IO.File.Exists(filename) Then Exit Sub

        ' Small sets: the viewer steps forward until it reaches the target index (at most ten
        ' steps). It then steps back silently and forward visibly, so the visible step lands on
        ' the target with IsPickedFromBar set.
        If ViewerState.ThumbnailInstance.FilePaths.Length <= 7 Then
            For oop = 1 To 10
                ViewerState.ViewerWindowInstance.SuppressDisplay = True
                ViewerState.ViewerWindowInstance.StepImage(1)
                If ViewerState.ViewerWindowInstance.CurrentImageIndex = top Then
                    Exit For
                End If
            Next

            ViewerState.ViewerWindowInstance.IsPickedFromBar = True

            ViewerState.ViewerWindowInstance.SuppressDisplay = True
            ViewerState.ViewerWindowInstance.StepImage(-1)
            ViewerState.ViewerWindowInstance.SuppressDisplay = False

            ViewerState.ViewerWindowInstance.StepImage(1)
            PendingPage = ViewerState.ViewerWindowInstance.CurrentImageIndex
            _currentCell = nocell
            NavBar.Refresh()
            RenderBar()
        Else

            ' Large sets: the target is |offset| steps away in the sign's direction. Hidden steps
            ' cover all but the last, one visible step reaches the target, and hidden steps return
            ' the viewer to its start. Example offset 2: hidden +1, visible +1, then -1 twice.
            Dim sa As Integer = top

            ' The target's cached thumbnail goes into HiddenPreview before the viewer moves.
            HiddenPreview.Image = ViewerState.ThumbnailInstance.Thumbnails(sa).Clone
            ViewerState.ViewerWindowInstance.SuppressDisplay = True
            Dim oop2 As Integer
            ' For offset 0 this loop and the return loop do not run, and the single step is
            ' StepImage(0).
            For oop2 = 1 To Math.Abs(nocell) - 1
                ViewerState.ViewerWindowInstance.StepImage(Math.Sign(nocell))
            Next
            ViewerState.ViewerWindowInstance.SuppressDisplay = False
            ViewerState.ViewerWindowInstance.IsPickedFromBar = True
            ViewerState.ViewerWindowInstance.StepImage(Math.Sign(nocell))
            PendingPage = ViewerState.ViewerWindowInstance.CurrentImageIndex
            ViewerState.ViewerWindowInstance.SuppressDisplay = True
            For oop2 = 1 To Math.Abs(nocell)
                ViewerState.ViewerWindowInstance.StepImage(-Math.Sign(nocell))
            Next
            ViewerState.ViewerWindowInstance.SuppressDisplay = False
            PagesShifted = False
            _currentCell = nocell
            NavBar.Refresh()
            RenderBar()

        End If

        ViewerState.ViewerWindowInstance.IsPickedFromBar = False
        ' Keeps its value between calls; compared with the current canvas path to tell a newly
        ' opened page from a repeat click on the same page.
        Static 前回開いた過去画像のファイル名 As String = ""

        Dim fltf As String = App.Settings.Core.Imaging2.CanvasController.CurrentFilePath

        ViewerState.ViewerWindowInstance.OpenImage(fltf)

        If 前回開いた過去画像のファイル名 <> fltf Then
            前回開いた過去画像のファイル名 = fltf
            ' For a newly opened page under IsModifierDown, IsKeyDown or IsHistoryFull, only a
            ' redraw is done and the fit mode is left untouched.
            If ViewerState.IsModifierDown Or ViewerState.IsKeyDown Or ViewerState.IsHistoryFull Then '上Fか下Fか上下縦Fの場合
                ViewerState.ViewerWindowInstance.RedrawView()
                Exit Sub
            End If
            Dim SetF2 As Integer = CInt(ViewerState.PanY)
            ViewerState.IsCursorWrapped = False
            ' ApplyFitMode(False) reapplies the current fit mode without cycling it. It runs on
            ' both sides of a redraw so the second pass can use state set by the first redraw.
            ApplyFitMode(False)

            ViewerState.ViewerWindowInstance.SuppressDisplay = False

            ViewerState.ViewerWindowInstance.RedrawView()

            ApplyFitMode(False)
            ViewerState.IsCursorWrapped = False
            ViewerState.ViewerWindowInstance.RedrawView()

            LastActionTime = Now
            SetF2 = CInt(SetF2 + ViewerState.PanY * 0)

            Exit Sub
        End If

        ' Same page as last time: outside the three layout flags, the fit mode advances one step
        ' and the refresh timer is started.
        If ViewerState.IsModifierDown Or ViewerState.IsKeyDown Or ViewerState.IsHistoryFull Then '上Fか下Fか上下縦Fの場合
        Else

            ViewerState.IsCursorWrapped = False

            ApplyFitMode(True)

            ViewerState.ViewerWindowInstance.RefreshTimer.Enabled = True

            LastActionTime = Now

        End If

        ViewerState.ViewerWindowInstance.IsPickedFromBar = False

        RenderBar()

        ViewerState.ViewerWindowInstance.RedrawView()

        ViewerState.ViewerWindowInstance.RefreshTimer.Enabled = True
    End Sub

    ''' <summary>
    ''' Applies the fit mode to the viewer. With p_flagUp the mode first advances 0, 1, 2, 0. A
    ''' pointer in the bottom quarter of a cell then overrides it by horizontal third. Finally the
    ''' label text is set.
    ''' </summary>
    Private Sub ApplyFitMode(ByVal p_flagUp As Boolean)

        If p_flagUp Then
            _fitMode = _fitMode + 1
            If _fitMode = 3 Then _fitMode = 0
            FitModeShown = _fitMode
        End If
        Dim sizeText As String = ""
        ' Counts calls for the life of the form: the first nine set FrameDelayMs to the mode
        ' number, and later calls clear IsPreview and use 40.
        Static callCount As Integer = 0

        Dim thirdWidth As Integer

        callCount = callCount + 1
        If callCount <= 9 Then
            FrameDelayMs = _fitMode

        Else
            ViewerState.IsPreview = False

            FrameDelayMs = 40

        End If

        ' The bottom zone chooses the mode by third. Cell 96, third 32: X 10 gives 2 (original), X
        ' 70 gives 1 (70 percent, since 70 > 64), X 40 gives 0 (desktop).
        If _cellMouseY > _cellSize / 2 Then
            thirdWidth = CInt(_cellSize / 3)
            If _cellMouseX < thirdWidth Then
                _fitMode = 2
            ElseIf _cellMouseX > _cellSize - thirdWidth Then
                _fitMode = 1
            Else
                _fitMode = 0
            End If
            FitModeShown = _fitMode
        End If
        NeedsUpdate = True
        Select Case _fitMode
            Case 2
                ViewerState.IsPointerMoved = False
                ViewerState.IsMouseDown = True
                ViewerState.PanX = ViewerState.ImageDisabled.Width
                ViewerState.PanY = ViewerState.ImageDisabled.Height

                ' If the image exceeds the screen maximum, its longer side becomes
                ' ScreenWidthLarge and the other side keeps the ratio. PanY is computed before
                ' PanX is overwritten. Example: 3000 by 2000 with ScreenWidthLarge 1500 becomes
                ' 1500 by 1000.
                If ViewerState.PanX > ViewerState.ScreenWidthMax Or ViewerState.PanY > ViewerState.ScreenHeightMax Then
                    If ViewerState.PanX >= ViewerState.PanY Then
                        ViewerState.PanY = ViewerState.PanY / ViewerState.PanX * ViewerState.ScreenWidthLarge
                        ViewerState.PanX = ViewerState.PanX / ViewerState.PanX * ViewerState.ScreenWidthLarge
                    Else
                        ViewerState.PanX = ViewerState.PanX / ViewerState.PanY * ViewerState.ScreenWidthLarge
                        ViewerState.PanY = ViewerState.PanY / ViewerState.PanY * ViewerState.ScreenWidthLarge
                    End If

                End If

                ' If either side is at or below BlinkRate, the shorter side is raised to BlinkRate
                ' with the ratio kept. Again the side that depends on the other is updated first.
                If ViewerState.PanX <= ViewerState.BlinkRate Or ViewerState.PanY <= ViewerState.BlinkRate Then
                    If ViewerState.PanX >= ViewerState.PanY Then
                        ViewerState.PanX = ViewerState.PanX / ViewerState.PanY * ViewerState.BlinkRate
                        ViewerState.PanY = ViewerState.PanY / ViewerState.PanY * ViewerState.BlinkRate
                    Else
                        ViewerState.PanY = ViewerState.PanY / ViewerState.PanX * ViewerState.BlinkRate
                        ViewerState.PanX = ViewerState.PanX / ViewerState.PanX * ViewerState.BlinkRate
                    End If

                End If

                ' Centres the computed size within SearchEnd by ReplaceCount, using ZoomX and
                ' ZoomY as the top-left corner.
                ViewerState.ZoomX = ViewerState.SearchEnd / 2 - ViewerState.PanX / 2
                ViewerState.ZoomY = ViewerState.ReplaceCount / 2 - ViewerState.PanY / 2

                ViewerState.IsMouseDown = False

                ViewerState.ViewerWindowInstance.ShowOriginalSize()

                sizeText = "元型サイズ"

            Case 1
                ViewerState.ViewerWindowInstance.ShowScaled70()
                sizeText = "サイズ７０％"

            Case 0

                ' Desktop fit restores the saved mouse and drag values as position and size, and
                ' sets IsPointerMoved, which ShowWindow reads to choose the full-width bar.
                ViewerState.IsPointerMoved = True

                ViewerState.ZoomX = ViewerState.MouseX
                ViewerState.ZoomY = ViewerState.MouseY
                ViewerState.PanX = ViewerState.DragStartX
                ViewerState.PanY = ViewerState.DragStartY
                sizeText = "_上MouseF"

        End Select

        If ViewerState.ColorPickerInstance.IsOpen Then ViewerState.ColorPickerInstance.RefreshPicker()

        ' Sets the label text shown for each mode; the text differs from sizeText above.
        Select Case _fitMode
            Case 2
                ViewModeLabel = "●・元型サイズ"
            Case 1
                ViewModeLabel = "●・デスクトップ70%サイズ"
            Case 0
                ViewModeLabel = "●・デスクトップサイズ"
        End Select

    End Sub

    ''' <summary>
    ''' Same cycle-then-override pattern as ApplyFitMode, over four values. Note the mapping of
    ''' thirds: left gives 2 (original), right gives 0 (70 percent desktop), middle gives 3
    ''' (desktop).
    ''' </summary>
    Private Sub ApplyViewSizeMode(ByVal p_flagUp As Boolean)

        If p_flagUp Then
            _viewSizeMode = _viewSizeMode + 1
            If _viewSizeMode >= 4 Then _viewSizeMode = 0
        End If

        Dim thirdWidth As Integer
        If _cellMouseY > _cellSize / 2 Then
            thirdWidth = CInt(_cellSize / 3)
            If _cellMouseX < thirdWidth Then
                _viewSizeMode = 2
            ElseIf _cellMouseX > _cellSize - thirdWidth Then
                _viewSizeMode = 0
            Else
                _viewSizeMode = 3
            End If
        End If

        NeedsUpdate = True

        ' Case 1 also turns on IsCursorWrapped and enters manga mode before the desktop-size
        ' display.
        Select Case _viewSizeMode
            Case 1
                ViewModeLabel = "●　マンガモード"
                ViewerState.IsCursorWrapped = True
                ViewerState.IsPointerMoved = False
                ViewerState.HistoryTail = 0

                ViewerState.ViewerWindowInstance.EnterMangaMode()
                ViewerState.ViewerWindowInstance.ShowDesktopSize()
            Case 2

                ViewModeLabel = "●　元型サイズ"
                ViewerState.IsCursorWrapped = False
                ViewerState.IsPointerMoved = False
                ViewerState.ViewerWindowInstance.ShowOriginalSize()
            Case 3

                ViewModeLabel = "●　デスクトップサイズ"
                ViewerState.IsPointerMoved = True
                ViewerState.IsCursorWrapped = False
                ViewerState.HistoryTail = 5

                ViewerState.ViewerWindowInstance.ShowDesktopSize()

                ViewerState.ZoomX = ViewerState.MouseX
                ViewerState.ZoomY = ViewerState.MouseY
                ViewerState.PanX = ViewerState.DragStartX
                ViewerState.PanY = ViewerState.DragStartY

                ViewerState.ViewerWindowInstance.RedrawView()

            Case 0

                ViewModeLabel = "●　デスクトップ70%サイズ"
                ViewerState.IsPointerMoved = False
                ViewerState.IsCursorWrapped = False

                ' Fits the image into 70 percent of SearchEnd by ReplaceCount, then offsets it by
                ' UndoDepth and RedoDepth. Which side governs first depends on SelectedIndex
                ' against PreviousIndex.
                ViewerState.ViewerWindowInstance.AutoFit = False
                If ViewerState.SelectedIndex >= ViewerState.PreviousIndex Then

                    ' Example with a 1920 by 1080 area (box 1344 by 756) and an 800 by 600 image:
                    ' it fits, so here the height is set to 756 and the width to 800 / 600 * 756 =
                    ' 1008.
                    If ViewerState.ImageHover.Width <= ViewerState.SearchEnd * 0.7 And ViewerState.ImageHover.Height <= ViewerState.ReplaceCount * 0.7 Then
                        ViewerState.PanX = ViewerState.ImageHover.Width / ViewerState.ImageHover.Height * ViewerState.ReplaceCount * 0.7
                        ViewerState.PanY = ViewerState.ImageHover.Height / ViewerState.ImageHover.Height * ViewerState.ReplaceCount * 0.7
                    ElseIf ViewerState.ImageHover.Height > ViewerState.ReplaceCount * 0.7 Then
                        ViewerState.PanX = ViewerState.ImageHover.Width / ViewerState.ImageHover.Height * ViewerState.ReplaceCount * 0.7
                        ViewerState.PanY = ViewerState.ImageHover.Height / ViewerState.ImageHover.Height * ViewerState.ReplaceCount * 0.7
                    ElseIf ViewerState.ImageHover.Width > ViewerState.SearchEnd * 0.7 Then
                        ViewerState.PanX = ViewerState.ImageHover.Width / ViewerState.ImageHover.Width * ViewerState.SearchEnd * 0.7
                        ViewerState.PanY = ViewerState.ImageHover.Height / ViewerState.ImageHover.Width * ViewerState.SearchEnd * 0.7
                    End If

                    ViewerState.ZoomX = ViewerState.SearchEnd / 2 - ViewerState.PanX / 2 + ViewerState.UndoDepth
                    ViewerState.ZoomY = ViewerState.ReplaceCount / 2 - ViewerState.PanY / 2 + ViewerState.RedoDepth
                Else
                    ' In this branch an image that fits is scaled by width instead: 800 by 600
                    ' becomes 1344 by 1008.
                    If ViewerState.ImageHover.Width <= ViewerState.SearchEnd * 0.7 And ViewerState.ImageHover.Height <= ViewerState.ReplaceCount * 0.7 Then
                        ViewerState.PanX = ViewerState.ImageHover.Width / ViewerState.ImageHover.Width * ViewerState.SearchEnd * 0.7
                        ViewerState.PanY = ViewerState.ImageHover.Height / ViewerState.ImageHover.Width * ViewerState.SearchEnd * 0.7

                    ElseIf ViewerState.ImageHover.Width > ViewerState.SearchEnd * 0.7 Then

                        ViewerState.PanX = ViewerState.ImageHover.Width / ViewerState.ImageHover.Width * ViewerState.SearchEnd * 0.7
                        ViewerState.PanY = ViewerState.ImageHover.Height / ViewerState.ImageHover.Width * ViewerState.SearchEnd * 0.7

                    ElseIf ViewerState.ImageHover.Height > ViewerState.ReplaceCount * 0.7 Then
                        ViewerState.PanX = ViewerState.ImageHover.Width / ViewerState.ImageHover.Height * ViewerState.ReplaceCount * 0.7
                        ViewerState.PanY = ViewerState.ImageHover.Height / ViewerState.ImageHover.Height * ViewerState.ReplaceCount * 0.7

                    End If
                    ViewerState.ZoomX = ViewerState.SearchEnd / 2 - ViewerState.PanX / 2 + ViewerState.UndoDepth
                    ViewerState.ZoomY = ViewerState.ReplaceCount / 2 - ViewerState.PanY / 2 + ViewerState.RedoDepth

                End If

                ViewerState.ViewerWindowInstance.RedrawView()

        End Select
        If ViewerState.ColorPickerInstance.IsOpen Then ViewerState.ColorPickerInstance.RefreshPicker()

    End Sub

    Private Sub NavBar_MouseLeave(sender As Object, e As EventArgs) Handles NavBar.MouseLeave
        ' With NeedsRedraw False, RenderBar skips the yellow cursor frame once the pointer leaves.
        NeedsRedraw = False
        RenderBar()
    End Sub

    Private Sub NavBar_MouseMove(sender As Object, e As MouseEventArgs) Handles NavBar.MouseMove
        ' Hover is tracked only while no button is held.
        If e.Button <> MouseButtons.None Then Exit Sub
        UpdateHover(e.X, e.Y)
    End Sub

    ''' <summary>
    ''' Records where the pointer is within its cell, sets the cursor shape, and redraws the bar and
    ''' the view unless nothing relevant changed.
    ''' </summary>
    Private Sub UpdateHover(ByVal p_X, ByVal p_Y)

        ' Remainder of X in cells. Cell 96, X 250: 250 - 2 * 96 = 58.
        _cellMouseX = CInt(p_X - (Int(p_X / _cellSize) * _cellSize))

        _cellMouseY = p_Y

        ' Only the bottom quarter keeps a nonzero Y; for cell 96 anything above 72 becomes 0. This
        ' is the zone the mode choosers look at.
        If _cellMouseY < _cellSize * 0.75 Then _cellMouseY = 0

        ' Static, so it holds the previous call's in-cell X; it is initialised from the first
        ' call's value.
        Static lastOffset As Integer = _cellMouseX

        If _cellMouseY = 0 Then
            Cursor = Cursors.SizeWE
        Else
            Cursor = Cursors.Arrow
        End If

        ' Column 0 to 6. X past the right edge gives 7 and is clamped to 6 below; negative X is
        ' clamped to 0.
        Dim kosa As Integer = CInt(Int(p_X / NavBar.Width * 7))

        Dim on_ As Boolean = False
        If (0 <= kosa) And (kosa <= 6) Then
            ' InEdgeZone is based on the upper half of the cell, a different split from the
            ' quarter rule above.
            If p_Y < _cellSize * 0.5 Then
                on_ = True
            Else
                on_ = False
            End If
        End If

        If kosa < 0 Then kosa = 0
        If kosa > 6 Then kosa = 6

        Dim cellPage As Integer
        If InEdgeZone <> on_ Then
            InEdgeZone = on_
        Else

            ' No redraw when the pointer stays in the same column and the same in-cell X in the
            ' upper area, with no forced redraw and no arrow zone active.
            If HoverCell = kosa And Not _forceRedraw And Not _inArrowZone And lastOffset = _cellMouseX And _cellMouseY = 0 Then Exit Sub

            cellPage = PageIndices(kosa)

        End If

        lastOffset = _cellMouseX
        HoverCell = kosa
        NeedsRedraw = True

        ' Computed from X again, so unlike the column above this offset is not clamped.
        _cursorCell = CInt(Int(p_X / NavBar.Width * 7) - 3)

        NavBar.Refresh()
        ArrowBar.Refresh()

        RenderBar()

        ViewerState.ViewerWindowInstance.RedrawView()

    End Sub

    ''' <summary>
    ''' Dims every cell except the picked one with a faint black fill, then frames the cursor cell
    ''' in white.
    ''' </summary>
    Private Sub NavBar_Paint(sender As Object, e As PaintEventArgs) Handles NavBar.Paint

        Dim sb2 As New SolidBrush(Color.FromArgb(20, 0, 0, 0))

        For i = 0 To 7 - 1
            If i <> _currentCell + 3 Then
                Dim xh2 As Integer = i * _cellSize
                e.Graphics.FillRectangle(sb2, xh2, 0, _cellSize, _cellSize)
            End If
        Next

        Dim x As Integer = (_cursorCell + 3) * _cellSize
        e.Graphics.DrawRectangle(New Pen(Color.White, 2), x, 0, _cellSize, _cellSize)

    End Sub

    Private Sub ForwardLabel_Click(sender As Object, e As EventArgs) Handles ForwardLabel.Click

        ShiftForward()

    End Sub

    ''' <summary>
    ''' Needs more than seven files. Seven animated back steps each refresh the slots and the view.
    ''' Then the viewer steps +4, -7 (filling slots 6 down to 0) and +3, ending seven steps back
    ''' from where it began with the slots centred on it.
    ''' </summary>
    Private Sub ShiftForward()
        If ViewerState.ThumbnailInstance.FilePaths.Length <= 7 Then Exit Sub
        Dim t As String = "表示したCGno " & CStr(PendingPage) & vbCrLf & _
                          "決定画像No " & CStr(ViewerState.ViewerWindowInstance.SelectedImageIndex)

        ' IsDragging stays set after this returns; callers such as TrackDrag clear it.
        IsDragging = True

        Dim taiHak As Boolean = ViewerState.IsCursorAnimated

        If ViewerState.IsCursorCustom Then ViewerState.IsCursorAnimated = True

        ' The highlight is painted through the label's BackColor; _hoverActive keeps RenderBar
        ' from also painting yellow.
        _hoverActive = True
        _forwardHover = True
        NeedsRedraw = False
        ForwardLabel.BackColor = _highlightColor
        ForwardLabel.Refresh()
        RenderBar()

        ViewerState.ViewerWindowInstance.SuppressDisplay = True
        ' Each step calls LoadThumbnails, which saves and restores the viewer position itself, so
        ' the strip visibly slides one page at a time.
        For i = 1 To 8 - 1

            _isScrolling = True
            ViewerState.ViewerWindowInstance.SuppressDisplay = True
            ViewerState.ViewerWindowInstance.StepImage(-1)

            LoadThumbnails()
            BuildStripImage()
            NavBar.Refresh()

            RenderBar()
            ViewerState.ViewerWindowInstance.RedrawView()

        Next

        ' Running net of shifted pages: +7 here and -7 in ShiftBackward.
        _scrollTotal = _scrollTotal + 7

        ' Four forward steps, from seven back to three back, so the fill loop's first back step
        ' lands on offset -4, which goes in slot 6.
        For i = 2 To -1 Step -1
            ViewerState.ViewerWindowInstance.SuppressDisplay = True
            ViewerState.ViewerWindowInstance.StepImage(1)

        Next

        For i = 0 To 7 - 1
            ViewerState.ViewerWindowInstance.SuppressDisplay = True
            ViewerState.ViewerWindowInstance.StepImage(-1)

            Dim no2 As String = ViewerState.ViewerWindowInstance.CurrentFileName
            Dim i1 As Integer = ViewerState.ViewerWindowInstance.CurrentImageIndex

            PageFiles(6 - i) = no2
            PageIndices(6 - i) = i1

        Next

        ' Three forward steps return from ten back to seven back, the page now in slot 3.
        For i = 5 To 3 Step -1
            ViewerState.ViewerWindowInstance.SuppressDisplay = True
            ViewerState.ViewerWindowInstance.StepImage(1)
        Next

        ' Tells SelectCell's caller flow that the slots were rebuilt by a shift; SelectCell clears
        ' it.
        PagesShifted = True

        BuildStripImage()
        ViewerState.ViewerWindowInstance.SuppressDisplay = False

        ForwardLabel.BackColor = Control.DefaultBackColor
        ForwardLabel.Refresh()
        RenderBar()

        NeedsRedraw = True
        _isScrolling = False

        BuildStripImage()

        RenderBar()

    End Sub

    Private Sub BackLabel_Click(sender As Object, e As EventArgs) Handles BackLabel.Click

        ShiftBackward()

        Exit Sub

    End Sub

    ''' <summary>
    ''' Mirror of ShiftForward: seven forward steps, then -4, +7 filling slots 0 to 6, and -3. The
    ''' viewer ends seven steps forward, and slots 0 to 6 hold offsets +4 to +10 from the start.
    ''' </summary>
    Private Sub ShiftBackward()
        If ViewerState.ThumbnailInstance.FilePaths.Length <= 7 Then Exit Sub
        NeedsRedraw = False
        IsDragging = True
        Dim taiHak As Boolean = ViewerState.IsCursorAnimated
        If ViewerState.IsCursorCustom Then ViewerState.IsCursorAnimated = True
        _hoverActive = True

        _backHover = True
        NeedsRedraw = False
        BackLabel.BackColor = _highlightColor
        BackLabel.Refresh()
        RenderBar()

        ViewerState.ViewerWindowInstance.SuppressDisplay = True
        For i = 1 To 8 - 1
            _isScrolling = True

            ViewerState.ViewerWindowInstance.SuppressDisplay = True
            ViewerState.ViewerWindowInstance.StepImage(1)
            LoadThumbnails()
            BuildStripImage()
            NavBar.Refresh()

            RenderBar()
            ViewerState.ViewerWindowInstance.RedrawView()
        Next

        _scrollTotal = _scrollTotal - 7
        ' Four back steps, from seven forward to three forward, so the fill loop's first forward
        ' step is offset +4 into slot 0.
        For i = 4 To 7
            ViewerState.ViewerWindowInstance.SuppressDisplay = True
            ViewerState.ViewerWindowInstance.StepImage(-1)

        Next

        For i = 6 To 0 Step -1
            ViewerState.ViewerWindowInstance.SuppressDisplay = True
            ViewerState.ViewerWindowInstance.StepImage(1)

            Dim no2 As String = ViewerState.ViewerWindowInstance.CurrentFileName

            Dim i1 As Integer = ViewerState.ViewerWindowInstance.CurrentImageIndex

            PageFiles(6 - i) = no2
            PageIndices(6 - i) = i1
        Next

        ' Three back steps leave the viewer on the page in slot 3.
        For i = 1 To 3
            ViewerState.ViewerWindowInstance.SuppressDisplay = True
            ViewerState.ViewerWindowInstance.StepImage(-1)
        Next

        PagesShifted = True

        BuildStripImage()
        ViewerState.ViewerWindowInstance.SuppressDisplay = False

        BackLabel.BackColor = Control.DefaultBackColor
        BackLabel.Refresh()
        RenderBar()
        NeedsRedraw = True
        _isScrolling = False
        BuildStripImage()

        RenderBar()

    End Sub

    ''' <summary>
    ''' Renders a square thumbnail of side ori from the file: loaded, rotated, prepared, centred
    ''' with borders, with a triangle overlay when the image has two or more frames.
    ''' </summary>
    Private Function RenderThumbnail(ByVal p_filename_ As String) As Bitmap

        ' Side length rounded down to an even number. A value of 97 becomes Int(48.5) * 2 = 96.
        Dim siz2Double As Single = ViewerState.ThumbnailInstance.ColorDepth * 2 / ViewerState.ThumbnailInstance.DisplayScale

        Dim siz2Int As Integer = CInt(siz2Double)

        If Int(siz2Int / 2) <> siz2Int / 2 Then
            siz2Int = CInt(Int(siz2Int / 2) * 2)
        End If

        Dim ori As Integer = siz2Int

        Dim kaitenn As Integer = 0
        Dim out2 As Bitmap = New Bitmap(ori, ori)
        ViewerState.LastValue = False
        Dim picture As Bitmap

        ' If the file cannot be loaded, a copy of ViewerState.IconLarge is used and all rotation
        ' is skipped.
        Try
            picture = ViewerState.LoadBitmap(p_filename_)

        Catch ex As Exception
            picture = CType(ViewerState.IconLarge.Clone, Bitmap)
            GoTo SkipRotation
        End Try

        ' For images over 2000 px on either side, LastValue is set so that DoEvents is called
        ' between the heavy steps below; it is cleared before returning.
        If picture.Width > 2000 Or picture.Height > 2000 Then
            ViewerState.LastValue = True
            Application.DoEvents()
        End If
        ' Frame count along the first dimension; two or more triggers the overlay later.
        _frameDimension = New FrameDimension(picture.FrameDimensionsList(0))

        Dim count As Integer = picture.GetFrameCount(_frameDimension)

        If count >= 2 Then
            kaitenn = count
        End If

        ' Per-file rotation from ZoomInstance; 0 means none.
        Dim reDo As Integer = ViewerState.ZoomInstance.GetRotation(p_filename_)

        Dim fromX, fromY As Integer

        fromX = ViewerState.ZoomInstance.AspectX
        fromY = ViewerState.ZoomInstance.AspectY
        fromX = 1
        fromY = 1

        If fromX <> fromY Then
            '横にする必要のある画像の場合

            If reDo <> 0 Then
                App.Settings.Core.Imaging2.CanvasController.RotateImage(picture, reDo)
                If ViewerState.LastValue = True Then
                    Application.DoEvents()
                End If

            Else
                App.Settings.Core.Imaging2.CanvasController.RotateImage(picture, 90)
                If ViewerState.LastValue = True Then
                    Application.DoEvents()
                End If
                App.Settings.Core.Imaging2.CanvasController.RotateImage(picture, 270)
                If ViewerState.LastValue = True Then
                    Application.DoEvents()
                End If

            End If

            Dim OriginalWidth_2 As Integer
            Dim OriginalHeight_2 As Integer
            Dim FromX2 As Integer
            Dim fromY2 As Integer
            Dim moto As Integer

            FromX2 = picture.Width
            fromY2 = picture.Height
            OriginalWidth_2 = FromX2
            OriginalHeight_2 = fromY2

            If fromX * OriginalWidth_2 > fromY * OriginalHeight_2 Then
                FromX2 = CInt(OriginalWidth_2 * fromY / fromX)
                fromY2 = OriginalHeight_2
            Else
                FromX2 = OriginalWidth_2
                fromY2 = CInt(OriginalHeight_2 * fromX / fromY)
            End If

            If ViewerState.IsChanged AndAlso (reDo = 90 Or reDo = 270) Then
                moto = FromX2
                FromX2 = fromY2
                fromY2 = moto
            End If

            Dim resized As Bitmap = New Bitmap(FromX2, fromY2)
            Dim rg As Graphics = Graphics.FromImage(resized)
            rg.DrawImage(picture, 0, 0, FromX2, fromY2)
            picture.Dispose()
            picture = New Bitmap(resized.Width, resized.Height)
            rg = Graphics.FromImage(picture)
            rg.DrawImage(resized, 0, 0, resized.Width, resized.Height)
            resized.Dispose()

        End If

        If fromX = fromY Then
            ' Applies the stored rotation, if any, before PrepareImage.
            If reDo <> 0 Then
                '縦にするべき画像の場合
                App.Settings.Core.Imaging2.CanvasController.RotateImage(picture, reDo)
            End If
        End If

' Both the loaded picture and the fallback icon meet here for PrepareImage.
SkipRotation:
        App.Settings.Core.Imaging2.CanvasController.PrepareImage(picture)

        If ViewerState.LastValue = True Then
            Application.DoEvents()
        End If

        Dim g As Graphics = Graphics.FromImage(out2)

        Dim leftX, topY, rightX, bottomY As Integer

        ' Maps the picture's top-left and bottom-right corners into the ori square. The results
        ' are then clamped to 0 to ori.
        ViewerState.ThumbnailInstance.CalculateCenteredPosition(0, 0, leftX, topY, ori, ori, picture.Width, picture.Height)

        ViewerState.ThumbnailInstance.CalculateCenteredPosition(picture.Width, picture.Height, rightX, bottomY, ori, ori, picture.Width, picture.Height)

        If leftX < 0 Then leftX = 0

        If rightX >= ori Then rightX = ori

        If topY < 0 Then topY = 0

        If bottomY >= ori Then bottomY = ori

        ' Example: corners (0, 24) and (96, 72) in a 96 square give paintW 94 and paintH 46. The
        ' picture is drawn at (2, 26) at a size of 91 by 43.
        Dim paintX As Integer = Int(leftX)
        Dim paintY As Integer = Int(topY)
        Dim paintW As Integer = Int(rightX - leftX - 2)
        Dim paintH As Integer = Int(bottomY - topY - 2)

        g.DrawImage(picture, paintX + 2, paintY + 2, paintW - 4 + 1, paintH - 4 + 1)

        ' The triangle is drawn on a fixed 96 canvas with a 7 px white outline under a 3 px dark
        ' line. It is scaled into the thumbnail inset by ori / 96 * 8, which is 8 px on each side
        ' for ori 96.
        If kaitenn >= 2 Then

            Dim msg_Bitmap As Bitmap = New Bitmap(96, 96)
            Dim g_Graphics As Graphics = Graphics.FromImage(msg_Bitmap)

            Dim p_Point() As Point = {New Point(62 + 4, 44 + 4), New Point(30, 30), New Point(30, 30 + 36)}

            Dim pn As Pen = New Pen(Color.FromArgb(140, 0, 0, 0), 7 - 4)

            Dim p_Point2() As Point = {New Point(62 + 4 + 1, 44 + 4 + 1), New Point(30 - 1, 30 - 1), New Point(30 - 1, 30 + 36 - 1)}

            Dim pn10 As Pen = New Pen(Color.FromArgb(140, 255, 255, 255), 7)

            g_Graphics.DrawPolygon(pn10, p_Point)
            g_Graphics.DrawPolygon(pn, p_Point)

            Dim KaitenW As Single

            KaitenW = CSng(ori / 96 * 8)

            g.DrawImage(msg_Bitmap, 0 + KaitenW, 0 + KaitenW, ori - KaitenW - KaitenW, ori - KaitenW - KaitenW)

        End If

        ' A faint black wash over the picture, a Snow line just inside it and a black outer frame.
        Dim sb As Brush = New SolidBrush(Color.FromArgb(10, 0, 0, 0))
        g.FillRectangle(sb, paintX + 2, paintY + 2, paintW - 4 + 1, paintH - 4 + 1)
        g.DrawRectangle(New Pen(Color.Snow), paintX + 1, paintY + 1, paintW - 2, paintH - 2)
        g.DrawRectangle(New Pen(Color.Black), paintX, paintY, paintW, paintH)

        ' The source picture is freed; only the composed square is returned.
        picture.Dispose()
        ViewerState.LastValue = False
        Return out2

    End Function

    ''' <summary>
    ''' Same layout as RenderThumbnail, but it loads with Image.FromFile, uses a local flag for the
    ''' DoEvents pauses, and applies the stored rotation directly.
    ''' </summary>
    Private Function RenderThumbnailFromFile(ByVal p_filename_ As String) As Bitmap

        Dim siz2Double As Single = ViewerState.ThumbnailInstance.ColorDepth * 2 / ViewerState.ThumbnailInstance.DisplayScale

        Dim siz2Int As Integer = CInt(siz2Double)

        If Int(siz2Int / 2) <> siz2Int / 2 Then
            siz2Int = CInt(Int(siz2Int / 2) * 2)
        End If

        Dim ori As Integer = siz2Int

        Dim kaitenn As Integer = 0
        Dim out2 As Bitmap = New Bitmap(ori, ori)
        Dim out As Boolean = False
        Dim picture As Bitmap

        Try
            ' Image.FromFile keeps the file open until the bitmap is disposed, which happens at
            ' the end of this function.
            picture = DirectCast(Image.FromFile(p_filename_), Bitmap)
        Catch ex As Exception
            picture = CType(ViewerState.IconLarge.Clone, Bitmap)
            GoTo SkipRotation
        End Try

        If picture.Width > 2000 Or picture.Height > 2000 Then
            out = True
            Application.DoEvents()
        End If

        _frameDimension = New FrameDimension(picture.FrameDimensionsList(0))

        Dim count As Integer = picture.GetFrameCount(_frameDimension)

        If count >= 2 Then
            kaitenn = count
        End If

        ' Any nonzero stored rotation is applied before preparation.
        Dim oriAndro As Integer = ViewerState.ZoomInstance.GetRotation(p_filename_)

        If oriAndro <> 0 Then

            App.Settings.Core.Imaging2.CanvasController.RotateImage(picture, oriAndro)

            If out Then
                Application.DoEvents()
            End If
        End If

SkipRotation:
        App.Settings.Core.Imaging2.CanvasController.PrepareImage(picture)

        If out Then
            Application.DoEvents()
        End If

        Dim g As Graphics = Graphics.FromImage(out2)

        Dim leftX, topY, rightX, bottomY As Integer

        ViewerState.ThumbnailInstance.CalculateCenteredPosition(0, 0, leftX, topY, ori, ori, picture.Width, picture.Height)

        ViewerState.ThumbnailInstance.CalculateCenteredPosition(picture.Width, picture.Height, rightX, bottomY, ori, ori, picture.Width, picture.Height)

        If leftX < 0 Then leftX = 0

        If rightX >= ori Then rightX = ori

        If topY < 0 Then topY = 0

        If bottomY >= ori Then bottomY = ori

        Dim PaintX_Single As Integer = Int(leftX)
        Dim PaintY_Single As Integer = Int(topY)
        Dim int_Long As Integer = Int(rightX - leftX - 2)
        Dim int_Long2 As Integer = Int(bottomY - topY - 2)

        g.DrawImage(picture, PaintX_Single + 2, PaintY_Single + 2, int_Long - 4 + 1, int_Long2 - 4 + 1)

        If kaitenn >= 2 Then

            Dim out4 As Bitmap = New Bitmap(96, 96)
            Dim out2_1 As Graphics = Graphics.FromImage(out4)

            Dim p_Point() As Point = {New Point(62 + 4, 44 + 4), New Point(30, 30), New Point(30, 30 + 36)}

            Dim pn As Pen
            pn = New Pen(Color.FromArgb(140, 0, 0, 0), 7 - 4)

            Dim p_Point2() As Point = {New Point(62 + 4 + 1, 44 + 4 + 1), New Point(30 - 1, 30 - 1), New Point(30 - 1, 30 + 36 - 1)}

            Dim pn2 As Pen
            pn2 = New Pen(Color.FromArgb(140, 255, 255, 255), 7)

            out2_1.DrawPolygon(pn2, p_Point)
            out2_1.DrawPolygon(pn, p_Point)

            Dim corangle As Single

            corangle = CSng(ori / 96 * 8)

            g.DrawImage(out4, 0 + corangle, 0 + corangle, ori - corangle - corangle, ori - corangle - corangle)

        End If
        Dim SynonymW As New SolidBrush(Color.FromArgb(10, 0, 0, 0))
        g.FillRectangle(SynonymW, PaintX_Single + 2, PaintY_Single + 2, int_Long - 4 + 1, int_Long2 - 4 + 1)
        g.DrawRectangle(New Pen(Color.Snow), PaintX_Single + 1, PaintY_Single + 1, int_Long - 2, int_Long2 - 2)
        g.DrawRectangle(New Pen(Color.Black), PaintX_Single, PaintY_Single, int_Long, int_Long2)
        picture.Dispose()

        Return out2

    End Function

    ''' <summary>
    ''' Hovering a label paints it red and clears _hoverActive, so that RenderBar fills the matching
    ''' arrow area yellow.
    ''' </summary>
    Private Sub ForwardLabel_MouseEnter(sender As Object, e As EventArgs) Handles ForwardLabel.MouseEnter

        _forwardHover = True
        _hoverActive = False
        ForwardLabel.BackColor = _highlightColor
        RenderBar()

        ArrowBar.Refresh()

    End Sub

    Private Sub ForwardLabel_MouseLeave(sender As Object, e As EventArgs) Handles ForwardLabel.MouseLeave
        _forwardHover = False
        _hoverActive = False
        ForwardLabel.BackColor = Control.DefaultBackColor

        RenderBar()
        ArrowBar.Refresh()

    End Sub

    Private Sub BackLabel_MouseEnter(sender As Object, e As EventArgs) Handles BackLabel.MouseEnter
        _backHover = True
        _hoverActive = False
        BackLabel.BackColor = _highlightColor

        RenderBar()

        ArrowBar.Refresh()

    End Sub
    Private Sub BackLabel_MouseLeave(sender As Object, e As EventArgs) Handles BackLabel.MouseLeave
        _backHover = False
        _hoverActive = False
        BackLabel.BackColor = Control.DefaultBackColor
        RenderBar()

        ArrowBar.Refresh()
    End Sub

    Private Sub ForwardLabel_Paint(sender As Object, e As PaintEventArgs) Handles ForwardLabel.Paint

    End Sub

    Private Sub BackLabel_Paint(sender As Object, e As PaintEventArgs) Handles BackLabel.Paint

    End Sub
    ''' <summary>
    ''' Builds PreviewImage as back arrow, strip and forward arrow. It then dims non-current cells
    ''' and draws the yellow cursor frame with the mode picker, and hands a copy to ArrowBar.
    ''' </summary>
    Private Sub RenderBar()

        If _cellSize <= 1 Then
            UpdateCellSize()
        End If

        ' Holds the last Shift state seen here; a change rebuilds the strip image before
        ' composing.
        Static shiftWasDown As Boolean = False

        Dim f As Boolean = App.Settings.Core.SystemInfo.Keyboard.ShiftKeyDown

        If shiftWasDown <> f Then
            shiftWasDown = f
            BuildStripImage()
        End If

        ' A new bitmap is made on each call; its width is the sum of the three parts and its
        ' height the strip's.
        PreviewImage = New Bitmap(_forwardArrowImage.Width + _backArrowImage.Width + StripMiddleImage.Width, StripMiddleImage.Height)

        Dim g As Graphics = Graphics.FromImage(PreviewImage)

        ' The back area's yellow fill uses the forward arrow's size; the two arrow images are
        ' drawn at the same height.
        If _backHover And Not _hoverActive Then
            g.FillRectangle(New SolidBrush(Color.Yellow), 0, 0, _forwardArrowImage.Width, _forwardArrowImage.Height)
        Else
            ' A label color is painted only when its blue component is 0, as with the red
            ' _highlightColor.
            If BackLabel.BackColor.B = 0 Then
                g.FillRectangle(New SolidBrush(BackLabel.BackColor), 0, 0, _backArrowImage.Width, _backArrowImage.Height)
            End If
        End If

        If _forwardHover And Not _hoverActive Then
            g.FillRectangle(New SolidBrush(Color.Yellow), _backArrowImage.Width + StripMiddleImage.Width, 0, _forwardArrowImage.Width, _forwardArrowImage.Height)
        Else
            If ForwardLabel.BackColor.B = 0 Then
                g.FillRectangle(New SolidBrush(ForwardLabel.BackColor), _backArrowImage.Width + StripMiddleImage.Width, 0, _forwardArrowImage.Width, _forwardArrowImage.Height)
            End If
        End If

        g.DrawImage(_backArrowImage, 0, 0, _backArrowImage.Width, _backArrowImage.Height)
        g.DrawImage(StripMiddleImage, _backArrowImage.Width, 0, StripMiddleImage.Width, _backArrowImage.Height)
        g.DrawImage(_forwardArrowImage, _backArrowImage.Width + StripMiddleImage.Width, 0, _forwardArrowImage.Width, _forwardArrowImage.Height)

        Dim sb2 As New SolidBrush(Color.FromArgb(100, 0, 0, 0))
        Dim i As Integer
        For i = 0 To 7 - 1
            ' Not i = x parses as Not (i = x). The picked cell is never dimmed, and the cursor
            ' cell is dimmed only while _forceRedraw is set.
            If Not i = _currentCell + 3 And (Not i = _cursorCell + 3 Or _forceRedraw) Then
                ' Cells start half a cell in, after the back arrow. Cell 96, index 2: x = 2 * 96 +
                ' 48 = 240.
                Dim xh2 As Integer = CInt(i * _cellSize + _cellSize / 2)

                g.FillRectangle(sb2, xh2, 0, _cellSize, _cellSize)

            End If

        Next

        ' No frame while _suppressFrame is set or an arrow is hovered, and no frame unless
        ' NeedsRedraw is set.
        If _suppressFrame = True Then
        Else
            If _forwardHover Or _backHover Then
            Else
                Dim X_Set As Integer = CInt((_cursorCell + 3) * _cellSize + _cellSize / 2)
                If NeedsRedraw Then

                    Dim yos As Integer = 2
                    g.DrawRectangle(New Pen(Color.Yellow, 1 + yos + yos), X_Set + yos, 0 + yos, _cellSize - yos + yos - 5, _cellSize - yos - yos - 1)
                    g.DrawRectangle(New Pen(Color.Black), X_Set + yos, 0 + yos, _cellSize - yos + yos - 5, _cellSize - yos - yos - 1)

                    ' The three-part mode picker is drawn only when none of IsModifierDown,
                    ' IsKeyDown or IsHistoryFull is set.
                    If Not ViewerState.IsModifierDown And Not ViewerState.IsKeyDown And Not ViewerState.IsHistoryFull Then

                        Dim cks2Int As Integer = CInt(_cellSize / 3)

                        Dim cn As Integer = 0

                        ' Picks the third under the pointer. Cell 96, X 70: cks2Int 32, and 70 >
                        ' 64, so cn is 64 and the blue square starts at X_Set + 64.
                        If _cellMouseX < cks2Int Then
                            cn = 0
                        ElseIf _cellMouseX > _cellSize - cks2Int Then
                            cn = CInt(_cellSize / 3 * 2)
                        Else
                            cn = CInt(_cellSize / 3 * 1)
                        End If

                        Dim save As Color = Color.Blue

                        ' Because UpdateHover zeroes Y above the bottom quarter, the picker icons
                        ' appear only there. Elsewhere the cursor is the horizontal resize shape.
                        If _cellMouseY > _cellSize / 2 Then

                            g.DrawImage(ViewerState.IconFile, X_Set, 0, _cellSize, _cellSize)

                            g.FillRectangle(New SolidBrush(save), X_Set + cn, _cellSize - cks2Int - 4, cks2Int, cks2Int)

                            g.DrawImage(ViewerState.IconFolder, X_Set, 0, _cellSize, _cellSize)

                            Me.Cursor = Cursors.Arrow

                            ViewerState.ViewerWindowInstance.ImagePanel.Cursor = Cursors.Arrow

                        Else

                            Me.Cursor = Cursors.SizeWE
                            ViewerState.ViewerWindowInstance.ImagePanel.Cursor = Cursors.SizeWE

                        End If

                        g.DrawRectangle(New Pen(Color.Yellow, 1 + yos + yos), X_Set + yos, 0 + yos, _cellSize - yos + yos - 5, _cellSize - yos - yos - 1)
                        g.DrawRectangle(New Pen(Color.Black), X_Set + yos, 0 + yos, _cellSize - yos + yos - 5, _cellSize - yos - yos - 1)

                    End If

                End If
            End If
        End If

        ' The composed image reaches ArrowBar only when RetryCount differs from ClickCount.
        If Not ViewerState.RetryCount = ViewerState.ClickCount Then

            ArrowBar.Image = CType(PreviewImage.Clone, Drawing.Image)

            ArrowBar.Refresh()
        End If

    End Sub

    Private Sub ThumbnailBarForm_EnabledChanged(sender As Object, e As EventArgs) Handles MyBase.EnabledChanged
        Dim b As Boolean = True
        If Me.Enabled = True Or b = True Then
            If ViewerState.ClickCount = 0 Then
                Dim gyu2 As Integer = 0
            End If
        End If
    End Sub

    Private Sub ArrowBar_EnabledChanged(sender As Object, e As EventArgs) Handles ArrowBar.EnabledChanged
        Dim b As Boolean = True
        If ArrowBar.Enabled = True Or b = True Then
            If ViewerState.ClickCount = 0 Then
                Dim gyu2 As Integer = 0
            End If
        End If
    End Sub

    ''' <summary>
    ''' Records the press X for TrackDrag and suppresses yellow hover fills while the button is
    ''' down.
    ''' </summary>
    Private Sub ArrowBar_MouseDown(sender As Object, e As MouseEventArgs) Handles ArrowBar.MouseDown
        _hoverActive = True

        ViewerState.IsActionSkipped = False

        _mouseDownX = e.X

        If ViewerState.RetryCount = ViewerState.ClickCount Then
            ViewerState.TimerInstance.Hide()
        Else
            ViewerState.ViewerWindowInstance.ImagePanel.Hide()
        End If

    End Sub

    ''' <summary>
    ''' Lets outside code set the origin TrackDrag measures from, for example when forwarding mouse
    ''' input.
    ''' </summary>
    Public Sub SetMouseOrigin(ByVal p_X As Object)
        _mouseDownX = p_X
    End Sub

    ''' <summary>
    ''' Splits ArrowBar X into three zones: back arrow (first half cell), forward arrow (past the
    ''' strip plus half a cell), and the cells between.
    ''' </summary>
    Public Sub OnBarClick(ByVal p_X)

        ' Static guard: a call that arrives while one is still running returns at once, since
        ' shifts redraw and can pump input.
        Static flgsubin As Boolean = False
        If flgsubin Then Exit Sub
        flgsubin = True

        Dim clickX As Integer = CInt(p_X)

        ' Cell 96: X 30 is below 48, so it calls ShiftBackward.
        If clickX < _cellSize / 2 Then

            ShiftBackward()

        ElseIf clickX > StripMiddleImage.Width + _cellSize / 2 Then
            ShiftForward()

        Else
            ' Moves X back by half a cell into NavBar coordinates, then refreshes slots and strip
            ' after the pick.
            SelectCell(CInt(clickX - _cellSize / 2))
            LoadThumbnails()

            BuildStripImage()

        End If

        ClickHandled = True
        If ViewerState.RetryCount = ViewerState.ClickCount Then ViewerState.TimerInstance.Hide() Else ViewerState.ViewerWindowInstance.ImagePanel.Hide()
        flgsubin = False

    End Sub
    ''' <summary>
    ''' Entering the bar redraws it without the cursor frame; with ClickCount 0 the form goes behind
    ''' the viewer window.
    ''' </summary>
    Private Sub ArrowBar_MouseEnter(sender As Object, e As EventArgs) Handles ArrowBar.MouseEnter

        ShowStrip()
        If ViewerState.ClickCount = 0 Then

            SendToBack()
            ViewerState.ViewerWindowInstance.BringToFront()

        End If
        ViewerState.IsActionSkipped = False
    End Sub

    ''' <summary>
    ''' Redraws with _suppressFrame held for that one RenderBar call, then shows or hides the
    ''' ImagePanel by the RetryCount and ClickCount comparison.
    ''' </summary>
    Public Sub ShowStrip()

        _suppressFrame = True

        NeedsRedraw = True
        RenderBar()
        If ViewerState.RetryCount = ViewerState.ClickCount Then
            ViewerState.TimerInstance.Hide()

            ViewerState.ViewerWindowInstance.ImagePanel.Show()
        Else

            ViewerState.ViewerWindowInstance.ImagePanel.Hide()
        End If

        _suppressFrame = False

    End Sub

    Private Sub ArrowBar_MouseUp(sender As Object, e As MouseEventArgs) Handles ArrowBar.MouseUp
        TrackDrag(e.X)
    End Sub

    Private Sub ArrowBar_MouseLeave(sender As Object, e As EventArgs) Handles ArrowBar.MouseLeave

        HideStrip()

        If ViewerState.ClickCount = 0 Then

            SendToBack()
            ViewerState.ViewerWindowInstance.BringToFront()

        End If

    End Sub

    ''' <summary>
    ''' Clears all hover state and label colors, then redraws once with every non-picked cell dimmed
    ''' and no cursor frame.
    ''' </summary>
    Public Sub HideStrip()

        _forwardHover = False
        _backHover = False
        _hoverActive = False
        _forceRedraw = True
        ForwardLabel.BackColor = Control.DefaultBackColor
        BackLabel.BackColor = Control.DefaultBackColor

        NeedsRedraw = False

        RenderBar()

        _forceRedraw = False
        If ViewerState.RetryCount = ViewerState.ClickCount Then
            ViewerState.TimerInstance.Hide()
        Else
            ViewerState.ViewerWindowInstance.ImagePanel.Hide()
        End If

        ViewerState.ViewerWindowInstance.RedrawView()

    End Sub

    ''' <summary>
    ''' A held button marks the move as a press so arrow zones do not fill yellow.
    ''' </summary>
    Private Sub ArrowBar_MouseMove(sender As Object, e As MouseEventArgs) Handles ArrowBar.MouseMove
        If e.Button <> MouseButtons.None Then
            _hoverActive = True
        Else
            _hoverActive = False
        End If

        HandleMouseMove(e.X, e.Y)
    End Sub

    ''' <summary>
    ''' Routes ArrowBar pointer movement: arrow zones highlight their label, and the middle zone
    ''' goes to UpdateHover in NavBar coordinates.
    ''' </summary>
    Public Sub HandleMouseMove(ByVal p_X, ByVal p_Y)

        ' Clears IsRulerShown for the duration of the call; if it had been set, the view is
        ' redrawn at the end.
        Dim flg2 As Boolean = ViewerState.IsRulerShown
        ViewerState.IsRulerShown = False

        Dim X As Integer = CInt(p_X)
        Dim ichi As Integer = CInt(Int(X / NavBar.Width * 7 * 4))

        ' LastMouseTime only moves when X actually changes.
        If X <> _lastMouseX Then
            _lastMouseX = X
            LastMouseTime = Now
        End If

        Static edgeHighlighted As Boolean = False

        If X < _cellSize / 2 Then '前の１枚分

            ' Arrow highlighting needs at least seven files.
            If ViewerState.ThumbnailInstance.FilePaths.Length >= 7 Then
                edgeHighlighted = True
                ForwardLabel.BackColor = Control.DefaultBackColor

                BackLabel.BackColor = _highlightColor

                If Not _hoverActive Then
                    _backHover = True
                    _forwardHover = False

                End If
                RenderBar()
                _inArrowZone = True
            End If

        ElseIf X > StripMiddleImage.Width + _cellSize / 2 Then '次の１枚分

            ' Forward zone: the mirror of the back zone, again needing at least seven files.
            If ViewerState.ThumbnailInstance.FilePaths.Length >= 7 Then
                edgeHighlighted = True

                BackLabel.BackColor = Control.DefaultBackColor

                ForwardLabel.BackColor = _highlightColor
                If Not _hoverActive Then
                    _forwardHover = True
                    _backHover = False
                End If
                RenderBar()
                _inArrowZone = True
            End If

        Else

            ' Middle zone: arrow highlights are cleared. If an arrow had been highlighted, one
            ' frameless redraw runs first.
            _forwardHover = False
            _backHover = False
            ForwardLabel.BackColor = Control.DefaultBackColor

            BackLabel.BackColor = Control.DefaultBackColor

            If edgeHighlighted Then
                _suppressFrame = True
                RenderBar()
                edgeHighlighted = False
                _suppressFrame = False
            End If

            ' Subtracting half a cell turns ArrowBar X into NavBar X.
            UpdateHover(X - _cellSize / 2, p_Y)
            _inArrowZone = False

        End If
        If flg2 Then ViewerState.ViewerWindowInstance.RedrawView()
        If ViewerState.RetryCount = ViewerState.ClickCount Then
            ViewerState.TimerInstance.Hide()
            ViewerState.ViewerWindowInstance.RedrawView()
        Else
            ViewerState.ViewerWindowInstance.ImagePanel.Hide()
        End If

    End Sub
    ''' <summary>
    ''' Decides on release between a click, a small move and a drag, from where the cursor is on
    ''' screen and how far X moved since the press.
    ''' </summary>
    Public Sub TrackDrag(ByVal p_X As Integer)

        Dim kaisuu As Integer = 50

        Dim section As Integer = 0
        ' Cursor screen X is tested against a window of half the screen width each side of the
        ' form centre. Under IsReady or IsLogEnabled it uses half of SelectedIndex around the
        ' ImagePanel centre instead.
        Dim cX As Integer = System.Windows.Forms.Cursor.Position.X
        Dim cX2 As Integer = CInt(ViewerState.ScreenWidth / 2)
        Dim fc As Integer = CInt(Me.Left + Me.Width / 2)
        If ViewerState.IsReady Or ViewerState.IsLogEnabled Then

            cX2 = CInt(ViewerState.SelectedIndex / 2)
            fc = CInt(ViewerState.ViewerWindowInstance.Left + ViewerState.ViewerWindowInstance.ImagePanel.Left + ViewerState.ViewerWindowInstance.ImagePanel.Width / 2)
        End If

        ' Leaving that window asks for four shifts. Otherwise a move of more than eight cells asks
        ' for two and more than three cells for one. With cell 96, a 400 px move (over 288) gives
        ' one shift.
        If cX < fc - cX2 Or fc + cX2 < cX Then
            section = 4
        ElseIf Math.Abs(p_X - _mouseDownX) > _cellSize * 8 Then
            section = 2
        ElseIf Math.Abs(p_X - _mouseDownX) > _cellSize * 3 Then
            section = 1
        Else
            ' A move of 10 px or less is a click and goes to OnBarClick; a larger move below three
            ' cells just hides the strip.
            If Math.Abs(p_X - _mouseDownX) <= 10 Then

                IsDragging = True

                OnBarClick(p_X)

                IsDragging = False

            Else
                HideStrip()

            End If
            GoTo SH
        End If

        _hoverActive = True

        ' Caps the shift count so that shifts times seven does not exceed the file count when
        ' possible. With 20 files, 4 becomes 2; with 10 files, 4 becomes 2 and then 1.
        If (section * 7) > ViewerState.ThumbnailInstance.FilePaths.Length Then section = 2
        If (section * 7) > ViewerState.ThumbnailInstance.FilePaths.Length Then section = 1

        ' Seven files or fewer never shift on a drag.
        If ViewerState.ThumbnailInstance.FilePaths.Length <= 7 Then section = 0

        IsDragging = True
        ' Dragging right calls ShiftBackward (the viewer steps forward), and dragging left calls
        ' ShiftForward.
        For i = 1 To section
            _hoverActive = True
            If p_X > _mouseDownX Then
                ShiftBackward()

            Else
                ShiftForward()
            End If

        Next

        IsDragging = False

SH:   '2011/2/12

        _hoverActive = False
        If ViewerState.RetryCount = ViewerState.ClickCount Then
            ViewerState.TimerInstance.Hide()
        Else

            ViewerState.ViewerWindowInstance.ImagePanel.Hide()
        End If

    End Sub

    ''' <summary>
    ''' While IsMenuOpen, draws a blue frame, crossing lines and size readouts on the bar.
    ''' </summary>
    Private Sub ArrowBar_Paint(sender As Object, e As PaintEventArgs) Handles ArrowBar.Paint

        If ViewerState.IsMenuOpen = True Then
            With ArrowBar

                e.Graphics.DrawRectangle(New Pen(Color.Blue, 8), 0, 0, .Width, .Height)

                e.Graphics.DrawLine(New Pen(Color.Blue, 8), 0, 0, .Width, .Height)
                e.Graphics.DrawString(_cellSize & "  " & PreviewImage.Height & "  " & ArrowBar.Height & "  " & StripMiddleImage.Height, New Font(" ", 18), Brushes.Orange, 0, 30)

                e.Graphics.DrawLine(New Pen(Color.Cyan, 8), .Width, 0, 0, .Height)
            End With
        End If
    End Sub

    ''' <summary>
    ''' Places the ImagePanel inside the RectPairs entry chosen by RetryCount. It then places the
    ''' form at the same point in screen terms by adding the outer bounds origin.
    ''' </summary>
    Public Sub PositionWindow()

        Dim fd As ViewerState.RectPair

        Dim X_図 As Integer = CInt(ViewerState.ZoomX + ViewerState.PanX / 2 - Me.Width / 2)

        Dim Y_図 As Integer = ViewerState.FilterLevel - Height

        fd = ViewerState.RectPairs(ViewerState.RetryCount)

        Y_図 = fd.OuterBounds.Height - Height

        ' Y sits at the bottom of the inner bounds; the offset term is multiplied by zero.
        Y_図 = fd.InnerBounds.Height - Height + (fd.InnerBounds.Y - fd.OuterBounds.Y) * 0 * 0 * 0

        ' Centred on the inner width when none of the three view flags is set or CurrentIndex is
        ' below TotalCount. Inner width 1920 and form 768 give X 576.
        If (Not ViewerState.IsReady And Not ViewerState.IsBackupEnabled And Not ViewerState.IsLogEnabled) OrElse ViewerState.CurrentIndex < ViewerState.TotalCount Then
            X_図 = CInt(fd.InnerBounds.Width / 2 - Width / 2)
            Y_図 = fd.InnerBounds.Height - Height
        ElseIf ViewerState.IsKeyDown Then
            '上縦封筒の場合
            X_図 = CInt(fd.InnerBounds.Width / 2 / 2 - Width / 2 + fd.InnerBounds.Width / 2)
        ElseIf ViewerState.IsModifierDown Then
            '下縦封筒の場合
            X_図 = CInt(fd.InnerBounds.Width / 2 / 2 - Width / 2)
        Else
            ' IsKeyDown and HistoryHead 2 or 3 centre on the right half (1920 wide: 480 - 384 +
            ' 960 = 1056). IsModifierDown and HistoryHead 0 or 1 centre on the left half (96).
            If ViewerState.IsHistoryFull Then
                Select Case ViewerState.HistoryHead
                    Case 2
                        X_図 = CInt(fd.InnerBounds.Width / 2 / 2 - Width / 2 + fd.InnerBounds.Width / 2)
                    Case 3
                        X_図 = CInt(fd.InnerBounds.Width / 2 / 2 - Width / 2 + fd.InnerBounds.Width / 2)
                    Case 0
                        X_図 = CInt(fd.InnerBounds.Width / 2 / 2 - Width / 2)
                    Case 1
                        X_図 = CInt(fd.InnerBounds.Width / 2 / 2 - Width / 2)
                End Select
            Else
                X_図 = CInt(fd.InnerBounds.Width / 2 - Width / 2)

            End If
        End If
        ' The ImagePanel uses coordinates relative to the bounds, before the outer origin is
        ' added.
        ViewerState.ViewerWindowInstance.ImagePanel.Location = New Point(X_図, Y_図)

        ' Entry 0 shows the first panel; any other entry shows the second.
        If ViewerState.RetryCount = 0 Then
            ViewerState.ShowFirstPanel()
        Else

            ViewerState.ShowSecondPanel()

        End If

        ' The outer bounds origin converts the point to screen coordinates for the form's own
        ' Location.
        X_図 = X_図 + fd.OuterBounds.X
        Y_図 = Y_図 + fd.OuterBounds.Y

        ' The form is shown and moved only when RetryCount differs from ClickCount, the same
        ' condition that lets RenderBar update ArrowBar.
        If Not ViewerState.RetryCount = ViewerState.ClickCount Then

            Me.Show()

            Location = New Point(X_図, Y_図)
            Me.Show()

        End If
    End Sub

    Private Sub ThumbnailBarForm_LocationChanged(sender As Object, e As EventArgs) Handles MyBase.LocationChanged
        Dim kirikae As Boolean = False

        If ViewerState.RetryCount = 0 Then
            If Me.Left > 1200 Then
                kirikae = True
            End If
        Else
            If Me.Left < 1000 Then
                kirikae = True

            End If
        End If

        If kirikae Then

            Dim combo_ImageBar As Integer = 0

        End If
    End Sub

End Class
