' Turns a click on the viewer into an action. The click point is first looked up, in 5-pixel
' cells, on the PreviewImage bitmap, and the colour found there picks a branch. Clicks that match
' no colour fall through to geometric tests against the anchor rectangle and a pair of rotate
' buttons centred on it. Several colour hits jump by GoTo into the labels inside the geometric
' branches, so both paths end in the same handlers, which mostly set flags on the shared
' ViewerState and on form fields. HitTestImage checks the rotate icons' alpha so that only opaque
' pixels count, and NavigatePage turns the page when a rotate button is hit.
Partial Public Class MainForm2
    Inherits Form

    ''' <summary>
    ''' Reads the click from MouseStartX and MouseStartY rather than from event arguments, so those
    ''' must be set before this runs.
    ''' </summary>
    Private Sub HandleMouseClick()

        Dim pixelColor As Color
        Dim cellSize As Integer
        Dim thumbIndex As Integer
        Dim hitCode As Integer
        Dim iconScale As Integer
        Dim mouseX As Integer
        Dim mouseY As Integer

        Dim elapsedSeconds As Long
        Dim neighborColor As Color
        Dim pasteDownColor As Color
        Dim pasteUpColor As Color
        Dim pasteDoneColor As Color
        Dim colorOle As Integer
        Dim pasteOle As Integer
        Dim buttonX As Integer
        Dim buttonY As Integer

        mouseX = MouseStartX
        mouseY = MouseStartY

        ' Outside circle mode, icons are measured at scale 1. In circle mode the scale follows the
        ' view height; for example a ViewHeight of 800 and an IconOpen height of 50 give
        ' 800/50/8*2 = 4, rounded on assignment to Integer.
        iconScale = 1
        If _isCircleMode = True Then
            iconScale = ViewHeight / ViewerState.IconOpen.Height / 8 * 2
        End If
        hitCode = 0
        pixelColor = Color.White
        cellSize = 5
        ' A negative coordinate, an X above ViewerState.SelectedIndex or a Y above
        ' ViewerState.PreviousIndex ends the click with no effect, because those two values serve
        ' as the limits here.
        If mouseX < 0 Or ViewerState.SelectedIndex < mouseX Or mouseY < 0 Or ViewerState.PreviousIndex < mouseY Then
            Exit Sub
        End If
        Dim cellX As Integer
        Dim cellY As Integer
        ' Int floors the quotient, so mouseX 23 gives 23/5 = 4.6, which becomes cell 4.
        cellX = Int(mouseX / cellSize)
        cellY = Int(mouseY / cellSize)

        ' A cell outside the bitmap skips the colour lookup, and the click goes straight to the
        ' geometric tests.
        If 0 <= cellX And cellX <= PreviewImage.Width - 1 And 0 <= cellY And cellY <= PreviewImage.Height - 1 Then
            pixelColor = PreviewImage.GetPixel(cellX, cellY)


            ' The three paste swatches differ only in their red channel (3 for up, 5 for down, 1
            ' for done). They are compared as OLE colour integers, which hold RGB only, so alpha
            ' plays no part.
            If ViewerState.IsPasteToolFound = True Or ViewerState.IsLayerLocked = True Then
                pasteUpColor = Color.FromArgb(255, 3, 1, 255)
                pasteDoneColor = Color.FromArgb(255, 1, 1, 255)
                pasteDownColor = Color.FromArgb(255, 5, 1, 255)
                pasteOle = ColorTranslator.ToOle(pixelColor)

                If pasteOle = ColorTranslator.ToOle(pasteUpColor) Then
                    ' PasteLevel moves by one per click and is held within -10..10. A click at 10
                    ' leaves it at 10.
                    ViewerState.PasteLevel = ViewerState.PasteLevel + 1
                    If ViewerState.PasteLevel >= 10 Then
                        ViewerState.PasteLevel = 10
                    End If
                    _isHighlighted = True
                    _highlightMode2 = 2
                    _isAdjustPending = True
                    ViewerState.PasteCount = 6
                ElseIf pasteOle = ColorTranslator.ToOle(pasteDownColor) Then
                    ViewerState.PasteLevel = ViewerState.PasteLevel - 1
                    If ViewerState.PasteLevel <= -10 Then
                        ViewerState.PasteLevel = -10
                    End If
                    _isHighlighted = True
                    _highlightMode2 = 2
                    _isAdjustPending = True
                    ViewerState.PasteCount = 6
                ElseIf pasteOle = ColorTranslator.ToOle(pasteDoneColor) Then
                    ' The done swatch leaves paste mode by clearing the input flags, with
                    ' IsMouseDown set True. The menu layout is then reapplied before IsEditing is
                    ' switched on.
                    ViewerState.IsPasteToolFound = False
                    ViewerState.IsSaveFolderSet = False
                    ViewerState.IsPointerMoved = False
                    ViewerState.IsMouseDown = True
                    ViewerState.IsKeyDown = False
                    ViewerState.IsModifierDown = False
                    ViewerState.IsCursorFrozen = False
                    _isHighlighted = True
                    ViewerState.PasteCount = 6
                    ApplyMenuLayout()
                    IsEditing = True
                End If
                ' Any click above the IconRedo height plus 40 px sets PasteCount to 6, whatever
                ' colour was hit.
                If MouseStartY < ViewerState.IconRedo.Height + 40 Then
                    ViewerState.PasteCount = 6
                End If
            End If


            ' A blue cell jumps straight to lb04_1. Cells in the last two rows or columns skip
            ' these checks and reach the same label through the colour table below.
            If cellY < PreviewImage.Height - 2 Then
                neighborColor = PreviewImage.GetPixel(cellX, cellY + 1)
                If ColorTranslator.ToOle(pixelColor) <> ColorTranslator.ToOle(Color.Blue) Then
                Else
                    GoTo lb04_1
                End If
            End If
            If cellX < PreviewImage.Width - 2 Then
                neighborColor = PreviewImage.GetPixel(cellX + 1, cellY)
                If ColorTranslator.ToOle(pixelColor) <> ColorTranslator.ToOle(Color.Blue) Then
                Else
                    GoTo lb04_1
                End If
            End If

            ' Each colour sets hitCode and jumps into the matching region handler, skipping that
            ' region's coordinate tests.
            colorOle = ColorTranslator.ToOle(pixelColor)
            If colorOle = ColorTranslator.ToOle(Color.Red) Then
                hitCode = 1
                GoTo lb03_5
            End If
            If colorOle = ColorTranslator.ToOle(Color.Blue) Then
                hitCode = 3
                GoTo lb04_1
            End If
            If colorOle = ColorTranslator.ToOle(Color.Yellow) Then
                hitCode = 2
                GoTo lb04_2
            End If
            If colorOle = ColorTranslator.ToOle(Color.Lime) Then
                hitCode = 5
                GoTo lb04_5
            End If
            If colorOle = ColorTranslator.ToOle(Color.Gray) Then
                hitCode = 4
                GoTo lb04_4
            End If

            ' These colours go to handlers placed after the main exit of the method.
            If ColorTranslator.ToOle(Color.Cyan) = colorOle Then
                GoTo lb03_11
            ElseIf ColorTranslator.ToOle(Color.LightCyan) = colorOle Then
                GoTo lb03_12
            ElseIf ColorTranslator.ToOle(Color.Navy) = colorOle Then
                GoTo lb03_16
            ElseIf ColorTranslator.ToOle(Color.SkyBlue) = colorOle Then
                GoTo lb03_17
            ElseIf ColorTranslator.ToOle(Color.LightSkyBlue) = colorOle Then
                GoTo lb03_18
            ElseIf ColorTranslator.ToOle(Color.Orange) = colorOle Then
                GoTo lb04_19
            ElseIf ColorTranslator.ToOle(Color.OrangeRed) = colorOle Then
                GoTo lb04_20
            ElseIf ColorTranslator.ToOle(Color.Purple) = colorOle Then
                GoTo lb03_13
            ElseIf ColorTranslator.ToOle(Color.Silver) = colorOle Then
                GoTo lb03_14
            End If

            ' No colour matched, so the hit state is cleared and the geometric tests decide.
            hitCode = 0
            _isBlueHit = False
        End If

        ' This is the right-hand strip of the anchor rectangle, two icons wide plus an 8 px
        ' margin. With left 100, width 400, an icon 16 wide and scale 1, it starts past x 460.
        If mouseX > _anchorLeft + _anchorWidth - 8 - ViewerState.IconNormal.Width * 2 * iconScale Then
            ' In the top icon row, the rightmost slot enables snapping and the slot to its left
            ' enables smoothing.
            If mouseY < _anchorTop + ViewerState.IconNormal.Height * iconScale Then
                If mouseX > _anchorLeft + _anchorWidth - 8 - ViewerState.IconNormal.Width * iconScale Then
lb03_5:
                    ' The red colour hit also arrives at this label.
                    elapsedSeconds = DateDiff(DateInterval.Second, ViewerState.ViewerWindowInstance.LastAutoAdvanceTime, Now)
                    ViewerState.IsSnapEnabled = True
                    Exit Sub
                Else
                    ViewerState.IsSmoothed = True
                End If
            ElseIf mouseY > _anchorTop + _anchorHeight - ViewerState.IconHover.Height * iconScale - ViewerState.IconActive.Height * iconScale Then
                If mouseY > _anchorTop + _anchorHeight - ViewerState.IconHover.Height * iconScale Then
lb04_1:
                    ViewerState.IsAntialiased = True
                    ' While the pointer has moved or a key or modifier is held, the anchor
                    ' rectangle is copied into ZoomX/ZoomY/PanX/PanY. lb03_22 repeats this same
                    ' copy.
                    If ViewerState.IsPointerMoved = True Or ViewerState.IsModifierDown = True Or ViewerState.IsKeyDown = True Then
                        ViewerState.ZoomX = _anchorLeft
                        ViewerState.ZoomY = _anchorTop
                        ViewerState.PanX = _anchorWidth
                        ViewerState.PanY = _anchorHeight
                    End If
                Else
lb04_2:
                    ShowCircleList()
                    Exit Sub
                End If
            ElseIf _anchorTop + ViewerState.IconNormal.Height * iconScale < mouseY And mouseY < _anchorTop + _anchorHeight - ViewerState.IconHover.Height * iconScale Then
lb04_4:
                ViewerState.IsSharpened = True
                ViewerState.MinAlpha = ViewerState.AlphaMax
                ' The first half of the IconChecked height below the top icon selects cropping
                ' with a left drag, and the second half selects cropping marked dirty. With top 0,
                ' IconNormal 16, IconChecked 20 and scale 1, those ranges are y 17..25 and y
                ' 26..35.
                If mouseY < _anchorTop + ViewerState.IconNormal.Height * iconScale + ViewerState.IconChecked.Height * iconScale / 2 Then
                    _isCropped = True
                    _isDraggingLeft = True
                    _isDirty = False
                ElseIf mouseY < _anchorTop + ViewerState.IconNormal.Height * iconScale + ViewerState.IconChecked.Height * iconScale Then
                    _isCropped = True
                    _isDraggingLeft = False
                    _isDirty = True
                End If
                If mouseY > _anchorTop + _anchorHeight - ViewerState.IconHover.Height * iconScale * 3 And _anchorTop + ViewerState.IconNormal.Height * iconScale * 2 < mouseY Then
lb04_5:
                    If ViewerState.HelpLinkText = True Then
                        ViewerState.LastAccess = Now
                        ViewerState.IsAlwaysOnTop = True
                        ViewerState.AlphaMax = 100
                        ViewerState.MinAlpha = ViewerState.AlphaMax
                        ' The display is refreshed and laid out again, and the cursor is centred,
                        ' before the manual file is started through the shell.
                        RefreshDisplay()

                        ViewerState.CanvasInstance.ResetLayout()
                        UpdateImageDisplay()
                        CenterCursorOnImage()
                        System.Diagnostics.Process.Start(ViewerState.ManualChmName)

                    End If
                End If
            End If
        End If

        ' The rotate pair is centred at (_centerX, the anchor's vertical middle). Its box is
        ' IconRotateLeft.Width*iconScale wide and a quarter of its height tall on each side; a
        ' 40×40 icon at scale 1 gives x within ±20 and y within ±10.
        buttonX = _centerX
        buttonY = _anchorTop + _anchorHeight / 2

        If (buttonX - ViewerState.IconRotateLeft.Width / 2 * iconScale < mouseX And mouseX < buttonX + ViewerState.IconRotateLeft.Width / 2 * iconScale) AndAlso
           (buttonY - ViewerState.IconRotateLeft.Height / 2 / 2 * iconScale < mouseY And mouseY < buttonY + ViewerState.IconRotateLeft.Height / 2 / 2 * iconScale) Then
            If ViewerState.IsExportOverwrite = True Then
                Exit Sub
            End If
            ' The right half pages forward and the left half pages back. A hit counts only where
            ' the icon pixel under the pointer is not fully transparent.
            If mouseX > buttonX Then
                If HitTestImage(buttonX, buttonY, mouseX, mouseY, 1, iconScale) = True Then
lb04_19:
                    NavigatePage(1)
                    _isDraggingImage = False
                    _isDragging = True
                    _isPageTurned = True
                Else
                    GoTo lb05_4
                End If
            Else
                If HitTestImage(buttonX, buttonY, mouseX, mouseY, -1, iconScale) = True Then
lb04_20:
                    NavigatePage(-1)
                    _isDraggingImage = False
                    _isDragging = True
                    _isPageTurned = True
                Else
                    GoTo lb05_4
                End If
            End If
            ' This stores milliseconds since midnight; 01:02:03.004 gives (3600+120+3)*1000+4 =
            ' 3723004.
            _lastActivityMs = (Now.Hour * 3600 + Now.Minute * 60 + Now.Second) * 1000 + Now.Millisecond
            Exit Sub
        End If
' This is the default case, which starts a drag. The click offset from ZoomX/ZoomY is stored, so
' MouseStartX 150 with ZoomX 100 stores 50 in GridSpacing.
lb05_4:
        ViewerState.ScaleX = Me.Left * 0
        ViewerState.ScaleY = Me.Top * 0
        ViewerState.OffsetX = MouseStartX
        ViewerState.OffsetY = MouseStartY
        ViewerState.ScaleX = ViewerState.ZoomX
        ViewerState.ScaleY = ViewerState.ZoomY
        ViewerState.GridSpacing = CSng(MouseStartX - ViewerState.ZoomX)
        ViewerState.GridOffset = CSng(MouseStartY - ViewerState.ZoomY)
        Exit Sub
lb03_11:
        ViewerState.IsInverted = True
        GoTo lb03_22
lb03_12:
        ViewerState.IsGrayscale = True
        GoTo lb03_22
lb03_13:
        ViewerState.IsSepia = True
        GoTo lb03_22
lb03_14:
        ' A Yes/No prompt asks whether to load the folder's thumbnails. Either answer then
        ' continues into lb03_22.
        If ViewerState.ConfirmMessage("フォルダのサムネイルを読み込みますか", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            Global.App.Settings.Core.Imaging2.CanvasController.SetMode(0)
            LoadCurrentFolder()
        End If
lb03_22:
        If ViewerState.IsPointerMoved = True Or ViewerState.IsModifierDown = True Or ViewerState.IsKeyDown = True Then
            ViewerState.ZoomX = _anchorLeft
            ViewerState.ZoomY = _anchorTop
            ViewerState.PanX = _anchorWidth
            ViewerState.PanY = _anchorHeight
            Exit Sub
        End If
        Exit Sub
' Navy hides the ruler, leaves compact and centred mode, and refreshes before opening the colour
' picker.
lb03_16:
        ViewerState.IsRulerShown = False
        ViewerState.IsRulerShown = False
        CompactMode = False
        IsCentered = False
        RefreshDisplay()
        ViewerState.ColorPickerInstance.ShowPicker()
        Exit Sub
lb03_17:
        ' SkyBlue sets a page size of 1 and LightSkyBlue sets 10, and both share the code at
        ' lb03_20.
        ViewerState.PageSize = 1
        GoTo lb03_20
lb03_18:
        ViewerState.PageSize = 10
lb03_20:
        ' While the cursor is wrapped, this exits before any state changes.
        If ViewerState.IsCursorWrapped Then
            Exit Sub
        End If
        ViewerState.IsRulerShown = False
        CompactMode = False
        IsCentered = False
        ViewerState.IsRulerShown = False

        ViewerState.IsPagingEnabled = True
        ' Paging starts from the angle between the centre and the click, with AngleDelta starting
        ' equal to BaseAngle. The current HistoryCursor is saved as PageOffset.
        BaseAngle = ComputeAngle(CenterX, CenterY, MouseStartX, MouseStartY)
        AngleDelta = BaseAngle
        ViewerState.PageOffset = ViewerState.HistoryCursor

        RefreshDisplay()
        Exit Sub

    End Sub

    ''' <summary>
    ''' Parameters are Object, so the arithmetic is late-bound and the offsets are rounded when
    ''' assigned to Integer. The offset from the button centre is divided by the scale and doubled,
    ''' and Y is shifted down by half the icon height. For a button at (200,100), a point at
    ''' (210,103), scale 1 and a 40-px icon, this reads pixel (20,26). Direction 1 and above tests
    ''' IconRotateLeft; anything else mirrors X and tests IconRotateRight. Points outside the icon
    ''' return False.
    ''' </summary>
    Private Function HitTestImage(ByVal buttonX As Object, ByVal buttonY As Object, ByVal pointX As Object, ByVal pointY As Object, ByVal direction As Object, ByVal scale As Object) As Object

        Dim pixel As Color
        Dim isHit As Boolean
        isHit = False

        Dim offsetX As Integer
        Dim offsetY As Integer

        If direction >= 1 Then

            offsetX = pointX - buttonX
            offsetY = pointY - buttonY
            offsetX = offsetX / scale * 2
            offsetY = offsetY / scale * 2 + ViewerState.IconRotateLeft.Height / 2

            If (offsetX >= 0 And offsetX <= ViewerState.IconRotateLeft.Width - 1) Then
                If (offsetY >= 0 And offsetY <= ViewerState.IconRotateLeft.Height - 1) Then
                    pixel = ViewerState.IconRotateLeft.GetPixel(offsetX, offsetY)
                    If pixel.A >= 1 Then
                        isHit = True
                    End If
                End If
            End If

        Else

            offsetX = -pointX + buttonX
            offsetY = pointY - buttonY
            offsetX = offsetX / scale * 2
            offsetY = offsetY / scale * 2 + ViewerState.IconRotateLeft.Height / 2

            If (offsetX >= 0 And offsetX <= ViewerState.IconRotateRight.Width - 1) AndAlso (offsetY >= 0 And offsetY <= ViewerState.IconRotateRight.Height - 1) Then
                pixel = ViewerState.IconRotateRight.GetPixel(offsetX, offsetY)
                If pixel.A >= 1 Then
                    isHit = True
                End If
            End If

        End If
        Return isHit
    End Function
    ''' <summary>
    ''' Returns the FrameInfos field chosen by SelectedToolIndex 0..4. Any other index, or an
    ''' exception such as a bad frame index, leaves the result at 0.
    ''' </summary>
    Private Function GetModeValue(ByVal index As Integer) As Integer
        Dim value As Integer
        Try
            Select Case ViewerState.SelectedToolIndex
                Case 0
                    value = ViewerState.FrameInfos(index).Value0
                Case 3
                    value = ViewerState.FrameInfos(index).Value3
                Case 1
                    value = ViewerState.FrameInfos(index).Value1
                Case 2
                    value = ViewerState.FrameInfos(index).Value2
                Case 4
                    value = ViewerState.FrameInfos(index).Value4
            End Select
        Catch ex As Exception

        End Try
        Return value
    End Function
    ''' <summary>
    ''' Nothing converts to 0 for an Integer return.
    ''' </summary>
    Public Function GetDefaultValue(ByVal index As Integer) As Integer
        Return Nothing
    End Function
    ''' <summary>
    ''' While the cursor is loading, returns -1 and changes nothing. Otherwise it returns
    ''' NavigateToImage's result, after NavigatePages runs first; DisplayedPage is then synced to
    ''' CurrentPage and the state is saved.
    ''' </summary>
    Public Function NavigatePage(ByVal index As Integer) As Integer
        If ViewerState.IsCursorLoading = True Then
            Return -1
        End If

        NavigatePages()

        NavigatePage = NavigateToImage(index)
        DisplayedPage = CurrentPage
        SavePageState()
    End Function
End Class
