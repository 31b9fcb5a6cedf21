' A timed pop-up menu over the image viewer. While loading it hides itself, sizes itself, and
' places itself at the bottom (or top) centre of the chosen screen. It closes itself when its
' countdown runs out, and each mouse-over or selection resets the countdown to 10. Almost every
' control passes its choice to ViewerState.ViewerWindowInstance or other shared ViewerState
' members and then closes the dialog. Layout is done in code: ApplyLayout sends fixed unscaled
' coordinates, sizes and fonts through ApplyControlLayout, which multiplies them by _scaleFactor,
' derived from the screen size and the large-display option. ViewerState.IsActionDone stops a
' second copy from opening, and FormClosed restores the viewer flags that Load changed.
Partial Public Class OptionsDialog

    ''' <summary>
    ''' Stays True until Load has set up the controls, so the checkbox handlers and CloseRadio
    ''' ignore the changes Load makes; Load clears it near its end.
    ''' </summary>
    Public _suppressEvents As Boolean = True
    ''' <summary>
    ''' Ticks left before CountTimer closes the dialog; hovering or choosing resets it to 10, and
    ''' several radio handlers set it to 0.
    ''' </summary>
    Private _countdown As Integer = 10
    ''' <summary>
    ''' Public; Load first places the form here before ReturnToPosition works out the final
    ''' location.
    ''' </summary>
    Public InitialLeft As Integer
    Public InitialTop As Integer
    ''' <summary>
    ''' Location that CountTimer snaps the form back to during its first two ticks if the form has
    ''' drifted away.
    ''' </summary>
    Private _targetX As Integer
    Private _targetY As Integer
    ''' <summary>
    ''' Item labels added to PositionComboBox for the screens; PositionComboBox_SelectedIndexChanged
    ''' matches on them, with "#n" suffixes when there are three or more screens.
    ''' </summary>
    Private MainDisplayText As String = "ﾒｲﾝﾃﾞｨｽﾌﾟﾚｲ"
    Private SubDisplayText As String = "ｻﾌﾞﾃﾞｨｽﾌﾟﾚｲ"
    ''' <summary>
    ''' Counts CountTimer ticks up to 2; only the first two ticks restore opacity and position.
    ''' </summary>
    Private _tickCount As Integer = 0
    ''' <summary>
    ''' Declared as Object, so the comparisons with True are late-bound; holds the
    ''' BigDisplayCheckBox state and selects the 1.5 multiplier for _scaleFactor.
    ''' </summary>
    Private _isLarge As Object = False
    Private _isFlagged As Boolean = False
    Private _spareX As Integer
    Private _spareY As Integer
    Private _openedAt As Date = Now
    ''' <summary>
    ''' When True, ReturnToPosition puts the dialog at the top of the screen instead of the bottom
    ''' of its working area.
    ''' </summary>
    Private _isTopPosition As Boolean = False
    ''' <summary>
    ''' Set once a screen switch starts, so CountTimer does not raise the opacity back to 1 while
    ''' the dialog is being hidden.
    ''' </summary>
    Private _isSwitching As Boolean = False

    ''' <summary>
    ''' Helper programs expected next to the executable; Load hides the matching radio button when
    ''' the file is missing, and the handlers check again before starting them.
    ''' </summary>
    Private _commandToolPath As String = Application.StartupPath & "\" & "Viewerのコマンド.exe"
    Private _trayToolPath As String = Application.StartupPath & "\" & "Viewer用トレイ表示.exe"

    Public DefaultWidth As Integer
    Public DefaultHeight As Integer

    ''' <summary>
    ''' Multiplier applied to every coordinate, size and font size in ApplyControlLayout and
    ''' ParseFont; equals _baseScale, or 1.5 times it in large display.
    ''' </summary>
    Public _scaleFactor As Single = 1
    ''' <summary>
    ''' Screen-dependent scale computed by UpdateBaseScale; _scaleFactor is always rebuilt from it.
    ''' </summary>
    Public _baseScale As Single = 1

    Public PreviewWidth As Integer
    Public PreviewHeight As Integer

    Private _workX As Integer
    Private _workY As Integer
    Private _homeX As Integer = 632
    Private _homeY As Integer = 238
    ''' <summary>
    ''' True while NextButton or PrevButton is navigating; blocks re-entry and makes the buttons
    ''' paint a yellow highlight.
    ''' </summary>
    Private _isNavigating As Boolean = False
    ''' <summary>
    ''' Never shown; these Labels serve only as identity keys that tell ApplyControlLayout to resize
    ''' the form or set the default font instead of laying out a control.
    ''' </summary>
    Private _formSizeKey As New Label
    Private _fontKey As New Label
    ''' <summary>
    ''' Font given to controls whose layout passes "-" for all font fields; replaced by the _fontKey
    ''' call at the start of ApplyLayout.
    ''' </summary>
    Private _defaultFont As Font = Control.DefaultFont
    ''' <summary>
    ''' Re-entrancy guard for ApplyLayout, which can be reached again through the handlers it
    ''' triggers.
    ''' </summary>
    Private _isApplyingLayout As Boolean = False
    ''' <summary>
    ''' Set when Load closes a duplicate dialog, so FormClosed leaves the shared viewer flags
    ''' untouched.
    ''' </summary>
    Private _closedOnLoad As Boolean = False
    ''' <summary>
    ''' Fonts built by ParseFont, keyed by name, em size and style, so controls with the same
    ''' settings share one Font object.
    ''' </summary>
    Private _fontCache As New System.Collections.Generic.Dictionary(Of String, Font)

    Public Sub New()
        MyBase.New()

        ' この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Undoes Load's claim on the viewer. It clears IsActionDone so the next dialog can open, sets
    ''' _isFiltered back to False and resets the other viewer flags. A duplicate dialog closed
    ''' during Load skips all of this.
    ''' </summary>
    Private Sub OptionsDialog_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        If _closedOnLoad Then Exit Sub
        ViewerState.IsActionDone = False
        ViewerState.ViewerWindowInstance._isLoaded = False
        ViewerState.ViewerWindowInstance._isArmed = True
        ViewerState.ViewerWindowInstance._isFiltered = False
    End Sub

    ''' <summary>
    ''' Builds the dialog while it is almost invisible. It claims IsActionDone, fills the combo
    ''' boxes for the screen count, hides options whose helper files or conditions are missing, lays
    ''' out the controls, places the form, starts CountTimer and then makes it visible.
    ''' _suppressEvents stays True until late, so only the BigDisplayCheckBox change near the end
    ''' runs its handler.
    ''' </summary>
    Private Sub OptionsDialog_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Another dialog is already active (IsActionDone set), so this one marks itself and closes
        ' at once; FormClosed then skips its reset, so the active dialog's state survives.
        If ViewerState.IsActionDone Then _closedOnLoad = True : Me.Close() : Exit Sub

        ViewerState.IsActionDone = True

        ViewerState.IsBorderGlowing = False
        ViewerState.IsBorderShown = False
        ViewerState.ViewerWindowInstance._isFiltered = True
        ' Near-zero rather than zero opacity keeps the form shown but practically invisible while
        ' controls move and resize; it goes back to 1 near the end of Load.
        Me.Opacity = 0.01

        ' Index 0 of each combo box is a heading, and every SelectedIndexChanged handler returns
        ' on index 0, so setting it here triggers no action.
        Me.ModeComboBox.SelectedIndex = 0

        ' A queued action is consumed here: the timer window and the strip picture box are hidden
        ' before the dialog appears.
        If ViewerState.IsActionQueued Then
            ViewerState.IsActionQueued = False
            ViewerState.TimerInstance.Hide()
            ViewerState.ViewerWindowInstance.StripPictureBox.Hide()
        End If

        UpdateBaseScale()

        ' Starts at normal size; the large size is applied later through BigDisplayCheckBox.
        _scaleFactor = 1 * _baseScale
        ViewerState.ViewerWindowInstance.UpdateImageDisplay()

        ' With one screen the same-screen option is fixed on and hidden; with more screens it is
        ' set later from ViewerState.IsReady.
        If ViewerState.RectPairs.Count() <= 1 Then SameDialogCheckBox.Checked = True : SameDialogCheckBox.Visible = False

        Dim c1 As ViewerState.RectPair = ViewerState.RectPairs(ViewerState.RetryCount)
        Dim px As Integer = CInt(c1.ScreenWorkingArea.Width / 2 - Me.Width / 2)
        Dim py As Integer = c1.ScreenWorkingArea.Height - Me.Height

        _targetX = Me.Left
        _targetY = Me.Top

        _targetX = px
        _targetY = py

        _targetX = InitialLeft
        _targetY = InitialTop

        ' At this point the target holds InitialLeft and InitialTop; ReturnToPosition replaces
        ' this location further down.
        Me.Location = New Point(_targetX, _targetY)

        PositionComboBox.SelectedIndex = 0
        Me.OpacityComboBox.SelectedIndex = 0

        ' With a custom cursor the blur and rotation boxes are disabled and left without a
        ' selection.
        If ViewerState.IsCursorCustom Then

            BlurComboBox.Enabled = False
            Me.RotationComboBox.Enabled = False

        Else
            BlurComboBox.SelectedIndex = 0
            Me.RotationComboBox.SelectedIndex = 0
        End If

        If Not IO.File.Exists(_commandToolPath) Then ViewerCommandRadio.Visible = False
        If Not IO.File.Exists(_trayToolPath) Then ViewerTrayRadio.Visible = False

        ' Two screens add the plain main and sub labels. Three or more add main "#1" and sub "#2"
        ' up to "#n"; for example, three screens add main#1, sub#2 and sub#3. One screen adds
        ' none.
        If ViewerState.RectPairs.Count() = 2 Then
            PositionComboBox.Items.Add(MainDisplayText)
            PositionComboBox.Items.Add(SubDisplayText)

        ElseIf ViewerState.RectPairs.Count() >= 3 Then

            PositionComboBox.Items.Add(MainDisplayText & "#1")
            For i As Integer = 1 To ViewerState.RectPairs.Count() - 1
                PositionComboBox.Items.Add(SubDisplayText & "#" & CStr(i + 1))
            Next i
        End If

        If ViewerState.IsCursorLoading Then
            NextButton.Visible = False
            PrevButton.Visible = False

        End If

        If Not IO.File.Exists(ViewerState.PasteToolExeName) Then
            SemiTransparentPasteRadio.Visible = False

        End If

        ' Runs while _suppressEvents is True, so the handler does not fire; _isLarge starts False
        ' here.
        BigDisplayCheckBox.Checked = CBool(_isLarge)

        ' Layout must run before ReturnToPosition, which centres the form using its scaled width
        ' and height.
        ApplyLayout()

        ' The circle, 36 and slideshow choices need more than one thumbnail entry.
        If ViewerState.ThumbnailInstance.EntryCount <= 1 Then

            CircleRadio.Enabled = False
            Radio36Button.Enabled = False
            SlideShowRadio.Enabled = False

        End If

        ViewerState.ViewerWindowInstance._isTableEditable = True
        ViewerState.IsCursorAnimated = False
        ViewerState.IsRulerShown = False
        ViewerState.ViewerWindowInstance.CompactMode = False
        ViewerState.ViewerWindowInstance.IsBusy = False

        ' Still under _suppressEvents, so this only shows the stored setting without rescaling.
        Me.SameDialogCheckBox.Checked = ViewerState.IsReady

        ViewerState.ViewerWindowInstance.RedrawPicture()

        ReturnToPosition()
        CountTimer.Enabled = True
        ViewerState.IsActionDone = True
        Me.Focus()

        System.Windows.Forms.Cursor.Show()

        ' From here on, checkbox changes run their handlers.
        _suppressEvents = False

        ' Events are live now, so checking the box runs BigDisplayCheckBox_CheckedChanged. That
        ' handler sets _scaleFactor to 1.5 times _baseScale, redoes the layout and re-centres the
        ' form.
        If ViewerState.CurrentIndex <= 800 Then
            Me.BigDisplayCheckBox.Checked = True
        End If

        Me.Opacity = 1

        ' Lets pending paint and move messages run, so the form is drawn at full opacity before
        ' the cursor animation starts.
        System.Windows.Forms.Application.DoEvents()

        ' When the dialog is not tied to the viewer's screen and there are two or more screens,
        ' the cursor glides to the dialog.
        If Not ViewerState.IsReady AndAlso ViewerState.RectPairs.Length >= 2 Then AnimateCursorMove()

        ViewerState.IsActionDone = True
        ViewerState.IsRulerShown = False
        ViewerState.ViewerWindowInstance.CompactMode = False
        ViewerState.ViewerWindowInstance.IsCentered = False
        ViewerState.ViewerWindowInstance.RedrawPicture()
        CountTimer.Enabled = True

    End Sub

    Private Sub OptionsDialog_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseDown

    End Sub

    Private Sub OptionsDialog_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseMove

    End Sub

    Private Sub OptionsDialog_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.MouseEnter

    End Sub

    Private Sub OptionsDialog_Move(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Move

    End Sub

    Private Sub RemoveFrame()

    End Sub

    ''' <summary>
    ''' Centres the form horizontally on the working area of screen RetryCount (screen 0 when there
    ''' is only one screen). It sits at the bottom of that area, or at the top of the screen when
    ''' _isTopPosition is set. Example: working area 1920x1040 on a screen at (1920, 0), form
    ''' 728x236, SearchHits 0 gives x = 960 - 364 + 1920 = 2516 and y = 1040 - 236 + 0 = 804.
    ''' </summary>
    Private Sub ReturnToPosition()

        ViewerState.ViewerWindowInstance.UpdateImageDisplay()
        Dim t1, t2 As ViewerState.RectPair
        If ViewerState.RectPairs.Count() <= 1 Then
            t1 = ViewerState.RectPairs(0)
            t2 = ViewerState.RectPairs(0)
        Else
            t1 = ViewerState.RectPairs(ViewerState.ClickCount)
            t2 = ViewerState.RectPairs(ViewerState.RetryCount)
        End If

        ' The ScreenBounds offsets turn the working-area size into desktop coordinates; SearchHits
        ' adds a further horizontal shift.
        Dim px As Integer = CInt(t2.ScreenWorkingArea.Width / 2 - Me.Width / 2 + t2.ScreenBounds.X + ViewerState.SearchHits)
        Dim py As Integer = t2.ScreenWorkingArea.Height - Me.Height + t2.ScreenBounds.Y

        If _isTopPosition Then
            py = t2.ScreenBounds.Y
        End If

        ' Stored as the target that CountTimer snaps back to.
        _targetX = px
        _targetY = py

        Me.Location = New Point(px, py)

        ViewerState.ViewerWindowInstance.UpdateImageDisplay()
        Me.Show()

        System.Windows.Forms.Application.DoEvents()

        ' Applied again after DoEvents so the computed position holds after the pending messages
        ' have been processed.
        Me.Location = New Point(px, py)

    End Sub

    ''' <summary>
    ''' ViewerState.IsBusy is set while a drop-down list is open, and cleared when the list closes
    ''' or an item is selected.
    ''' </summary>
    Private Sub ComboBox_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles BlurComboBox.DropDown, PositionComboBox.DropDown, RotationComboBox.DropDown, OpacityComboBox.DropDown, ModeComboBox.DropDown
        ViewerState.IsBusy = True
    End Sub

    Private Sub ComboBox_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles BlurComboBox.DropDownClosed, PositionComboBox.DropDownClosed, RotationComboBox.DropDownClosed, OpacityComboBox.DropDownClosed, ModeComboBox.DropDownClosed
        ViewerState.IsBusy = False

        Global.App.Settings.Core.Imaging2.CanvasController.HideThumbnailWindows()

        ViewerState.IsBusy = False

        ' If the cursor is below ViewerState.FilterLevel when the list closes, the dialog moves to
        ' the top of the screen.
        If System.Windows.Forms.Cursor.Position.Y > ViewerState.FilterLevel Then
            _isTopPosition = True
            ReturnToPosition()
        End If
    End Sub

    ''' <summary>
    ''' Clicking a combo box marks the viewer busy before its list opens.
    ''' </summary>
    Private Sub ComboBox_MouseDown(sender As Object, e As MouseEventArgs) Handles BlurComboBox.MouseDown, PositionComboBox.MouseDown, RotationComboBox.MouseDown, OpacityComboBox.MouseDown, ModeComboBox.MouseDown
        ViewerState.IsBusy = True
    End Sub

    ''' <summary>
    ''' Hovering a combo box restarts the countdown, so the dialog stays open while the user reads
    ''' it.
    ''' </summary>
    Private Sub BlurComboBox_MouseEnter(sender As Object, e As EventArgs) Handles BlurComboBox.MouseEnter
        _countdown = 10
    End Sub

    ''' <summary>
    ''' Chooses a viewer handler by the exact item text and passes this handler's sender and e to
    ''' it. Item 0 is the heading and does nothing. The countdown is reset both before and after the
    ''' call.
    ''' </summary>
    Private Sub BlurComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles BlurComboBox.SelectedIndexChanged
        ViewerState.IsBusy = False

        If BlurComboBox.SelectedIndex = 0 Then Exit Sub

        Dim selected As String = CStr(BlurComboBox.SelectedItem)

        _countdown = 10

        Select Case selected
            Case "ぼかさない"
                ViewerState.ViewerWindowInstance.OnSaveRequested(sender, e)
            Case "フチぼかし"
                ViewerState.ViewerWindowInstance.OnAltTransformClicked(sender, e)
            Case "円状ぼかし"
                ViewerState.ViewerWindowInstance.OnTransformClicked(sender, e)
            Case "楕円"
                ViewerState.ViewerWindowInstance.OnNewCanvasClicked(sender, e)
        End Select

        _countdown = 10

    End Sub

    Private Sub BlurComboBox_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles BlurComboBox.SelectionChangeCommitted

    End Sub

    Private Sub PositionComboBox_MouseEnter(sender As Object, e As EventArgs) Handles PositionComboBox.MouseEnter
        _countdown = 10
        ' Thumbnail windows are shown only while the pointer is over this box; they are hidden on
        ' leave, when the list closes and when a choice is made.
        Global.App.Settings.Core.Imaging2.CanvasController.ShowThumbnailWindows()
    End Sub

    Private Sub PositionComboBox_MouseLeave(sender As Object, e As EventArgs) Handles PositionComboBox.MouseLeave
        Global.App.Settings.Core.Imaging2.CanvasController.HideThumbnailWindows()
    End Sub

    ''' <summary>
    ''' Applies the chosen view or screen. View items go to ViewerWindowInstance when
    ''' IsLoopingEnabled is set and to SecondViewerInstance otherwise. Zoom items set Zoom and call
    ''' RecalculateView on the main viewer. Screen items move the viewer and close the dialog.
    ''' IsFitted is cleared for every non-heading choice.
    ''' </summary>
    Private Sub PositionComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles PositionComboBox.SelectedIndexChanged

        ViewerState.IsBusy = False
        If PositionComboBox.SelectedIndex = 0 Then Exit Sub

        ' Thumbnail windows shown on hover are hidden before any action runs.
        Global.App.Settings.Core.Imaging2.CanvasController.HideThumbnailWindows()

        _countdown = 10

        ViewerState.IsFitted = False

        Dim selected As String = CStr(PositionComboBox.SelectedItem)
        Dim c1 As ViewerState.RectPair

        Select Case selected

            Case "中央に表示"

                If ViewerState.IsLoopingEnabled Then
                    ViewerState.ViewerWindowInstance.OnResetSelected(sender, e)
                Else
                    ViewerState.SecondViewerInstance.OnResetSelected(sender, e)
                End If

            Case "大きく表示"

                If ViewerState.IsLoopingEnabled Then
                    ViewerState.ViewerWindowInstance.OnFitModeSelected(sender, e)
                Else
                    ViewerState.SecondViewerInstance.OnFitModeSelected(sender, e)
                End If

            Case "右に表示"

                If ViewerState.IsLoopingEnabled Then
                    ViewerState.ViewerWindowInstance.OnRotateSelected(sender, e)
                Else
                    ViewerState.SecondViewerInstance.OnRotateSelected(sender, e)
                End If

            Case "左に表示"

                If ViewerState.IsLoopingEnabled Then
                    ViewerState.ViewerWindowInstance.OnFlipSelected(sender, e)
                Else
                    ViewerState.SecondViewerInstance.OnFlipSelected(sender, e)
                End If

            Case "元型表示"

                ' IsEditable is set before the auto-size handler runs, so that handler sees it.
                ViewerState.IsEditable = True
                If ViewerState.IsLoopingEnabled Then
                    ViewerState.ViewerWindowInstance.OnAutoSizeSelected(sender, e)
                Else
                    ViewerState.SecondViewerInstance.OnAutoSizeSelected(sender, e)
                End If

            Case "400%で表示"
                ViewerState.ViewerWindowInstance.Zoom = 4
                ViewerState.ViewerWindowInstance.RecalculateView()

            Case "200%で表示"
                ViewerState.ViewerWindowInstance.Zoom = 2
                ViewerState.ViewerWindowInstance.RecalculateView()

            Case "100%で表示"
                ViewerState.ViewerWindowInstance.Zoom = 1
                ViewerState.ViewerWindowInstance.RecalculateView()

            Case "50%で表示"
                ViewerState.ViewerWindowInstance.Zoom = 0.5
                ViewerState.ViewerWindowInstance.RecalculateView()

            Case "25%で表示"
                ViewerState.ViewerWindowInstance.Zoom = 0.25
                ViewerState.ViewerWindowInstance.RecalculateView()

            Case "70%で表示"
                ' Steps of the square root of two: sqrt(2)/2 is about 0.7071, sqrt(2)/4 about
                ' 0.3536, sqrt(2) about 1.4142 and 2*sqrt(2) about 2.8284; these match the rounded
                ' percentages in the labels.
                ViewerState.ViewerWindowInstance.Zoom = CSng(Math.Sqrt(2) / 2.0)
                ViewerState.ViewerWindowInstance.RecalculateView()

            Case "35%で表示"
                ViewerState.ViewerWindowInstance.Zoom = CSng(Math.Sqrt(2) / 4.0)
                ViewerState.ViewerWindowInstance.RecalculateView()

            Case "140%で表示"
                ViewerState.ViewerWindowInstance.Zoom = CSng(Math.Sqrt(2))
                ViewerState.ViewerWindowInstance.RecalculateView()

            Case "280%で表示"
                ViewerState.ViewerWindowInstance.Zoom = CSng(Math.Sqrt(2) * 2.0)
                ViewerState.ViewerWindowInstance.RecalculateView()

            ' Fits the image to the window with selection and wheel zoom switched off.
            Case "平均的大きさ"

                ViewerState.ViewerWindowInstance._isSelectionLocked = False
                ViewerState.ViewerWindowInstance._isSelectionVisible = False
                ViewerState.IsEditable = False
                ViewerState.ViewerWindowInstance.FitImageToWindow()
                ViewerState.ViewerWindowInstance.IsRefreshing2 = False
                ViewerState.IsWheelZoom = False
                ViewerState.ViewerWindowInstance.RedrawPicture()

                ' The second fit-and-redraw pass runs unless the calls above set both selection
                ' flags back to True.
                If Not ViewerState.ViewerWindowInstance._isSelectionVisible Or Not ViewerState.ViewerWindowInstance._isSelectionLocked Then
                    ViewerState.IsEditable = False
                    ViewerState.ViewerWindowInstance.FitImageToWindow()
                    ViewerState.ViewerWindowInstance.IsRefreshing2 = False
                    ViewerState.IsWheelZoom = False
                    ViewerState.ViewerWindowInstance.RedrawPicture()
                    ViewerState.IsWheelZoom = False
                    ViewerState.ViewerWindowInstance.RedrawPicture()
                End If

            ' Main screen when there are exactly two screens (plain label). The order is: hide and
            ' disable the dialog, save the viewer's layout ratios, and move the viewer to screen
            ' 0's top-left corner. Then run the layer switch and restore the ratios. Finally
            ' re-lay and re-place the dialog, close it and move the cursor to the image.
            Case MainDisplayText

                _isSwitching = True
                Me.Enabled = False
                Me.Opacity = 0.01
                ViewerState.ViewerWindowInstance.SaveLayoutRatios()
                c1 = ViewerState.RectPairs(0)
                ViewerState.ViewerWindowInstance.Location = c1.ScreenBounds.Location
                ViewerState.ClickCount = 0
                ViewerState.ViewerWindowInstance.RunLayerSwitch()
                ViewerState.ViewerWindowInstance.RestoreFromRatios()
                Me.Opacity = 0.01
                ViewerState.ViewerWindowInstance.UpdateImageDisplay()
                ' When the dialog follows the viewer's screen (IsReady), RetryCount tracks
                ' ClickCount, so ReturnToPosition uses the same screen.
                If ViewerState.IsReady Then ViewerState.RetryCount = ViewerState.ClickCount

                Global.App.Settings.Core.Imaging2.CanvasController.UpdateScreenLayout()

                ReturnToPosition()

                ApplyLayout()

                ViewerState.ViewerWindowInstance.RestoreFromRatios()
                ViewerState.ViewerWindowInstance.UpdateImageDisplay()
                ViewerState.ViewerWindowInstance.UpdateActiveView()
                ReturnToPosition()

                Me.Close()
                ViewerState.ViewerWindowInstance.AnimateCursorToImage()

            ' Sub screen when there are two screens: the dialog is hidden before StartSlideshow
            ' and the cursor animation, then closed; Exit Sub skips the countdown reset at the
            ' end.
            Case SubDisplayText

                _isSwitching = True
                Me.Enabled = False
                Me.Opacity = 0.01
                Me.Hide()
                ViewerState.ViewerWindowInstance.StartSlideshow()
                ViewerState.ViewerWindowInstance.AnimateCursorToImage()
                Me.Close()
                Exit Sub

            Case Else

                ' Numbered labels come from three or more screens. Removing the last two
                ' characters strips the "#n" suffix, so main "#1" leaves the plain main label.
                Dim prefix As String = Mid(selected, 1, Len(selected) - 2)

                Select Case prefix
                    Case MainDisplayText
                        _isSwitching = True
                        Me.Enabled = False
                        Me.Opacity = 0.01
                        ViewerState.ViewerWindowInstance.SaveLayoutRatios()
                        c1 = ViewerState.RectPairs(0)
                        ViewerState.ViewerWindowInstance.Location = c1.ScreenBounds.Location
                        ViewerState.ClickCount = 0
                        ViewerState.ViewerWindowInstance.RunLayerSwitch()
                        ViewerState.ViewerWindowInstance.RestoreFromRatios()
                        Me.Opacity = 0.01
                        ViewerState.ViewerWindowInstance.UpdateImageDisplay()
                        If ViewerState.IsReady Then ViewerState.RetryCount = ViewerState.ClickCount

                        Global.App.Settings.Core.Imaging2.CanvasController.UpdateScreenLayout()

                        ReturnToPosition()

                        ApplyLayout()

                        ViewerState.ViewerWindowInstance.RestoreFromRatios()
                        ViewerState.ViewerWindowInstance.UpdateImageDisplay()
                        ViewerState.ViewerWindowInstance.UpdateActiveView()
                        ReturnToPosition()

                        Me.Close()
                        ViewerState.ViewerWindowInstance.AnimateCursorToImage()

                    Case SubDisplayText

                        ' The last character is the one-based screen number, so "#3" gives
                        ' ClickCount 2.
                        ViewerState.ClickCount = CInt(CDbl(Microsoft.VisualBasic.Right(selected, 1)) - 1)

                        ' Screen indexes of 6 or more are clamped to 6 before the same switch
                        ' runs.
                        If ViewerState.ClickCount < 6 Then
                            _isSwitching = True
                            Me.Enabled = False
                            Me.Opacity = 0.01
                            Me.Hide()
                            ViewerState.ViewerWindowInstance.StartSlideshow()
                            ViewerState.ViewerWindowInstance.AnimateCursorToImage()
                            Me.Close()
                            Exit Sub
                        Else
                            ViewerState.ClickCount = 6
                            _isSwitching = True
                            Me.Enabled = False
                            Me.Opacity = 0.01
                            Me.Hide()
                            ViewerState.ViewerWindowInstance.StartSlideshow()
                            ViewerState.ViewerWindowInstance.AnimateCursorToImage()
                            Me.Close()
                            Exit Sub

                        End If
                End Select
        End Select
        ' Reached only when the choice did not close the dialog or exit.
        _countdown = 10

    End Sub

    Private Sub RotationComboBox_MouseEnter(sender As Object, e As EventArgs) Handles RotationComboBox.MouseEnter
        _countdown = 10
    End Sub

    ''' <summary>
    ''' Rotation items call the viewer's rotate or mirror handlers. Quality items set
    ''' ViewerState.ActionPriority, redraw and save through SaveSettings2. Each quality level
    ''' accepts two alternative label texts.
    ''' </summary>
    Private Sub RotationComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RotationComboBox.SelectedIndexChanged
        ViewerState.IsBusy = False

        If RotationComboBox.SelectedIndex = 0 Then Exit Sub

        _countdown = 10
        Dim selected As String = CStr(RotationComboBox.SelectedItem)

        Select Case selected

            Case "右90度回転"
                ViewerState.ViewerWindowInstance.OnRotateRight90Click(sender, e)

            Case "左90度回転"
                ViewerState.ViewerWindowInstance.OnRotate90Click(sender, e)

            Case "180度回転"
                ViewerState.ViewerWindowInstance.OnRotate180Click(sender, e)

            Case "鏡像反転"
                ViewerState.ViewerWindowInstance.OnMirrorClick(sender, e)

            ' Priority values run from 0 to 8 in the order listed, except that the high-quality
            ' item maps to 4 and the low-quality item to 3.
            Case "おまかせ", "おまかせ品質"
                ViewerState.ActionPriority = 0
                ViewerState.ViewerWindowInstance.RedrawPicture()
                Global.App.Settings.Core.Imaging2.CanvasController.SaveSettings2()

            Case "通常", "通常品質"
                ViewerState.ActionPriority = 1
                ViewerState.ViewerWindowInstance.RedrawPicture()
                Global.App.Settings.Core.Imaging2.CanvasController.SaveSettings2()

            Case "モザイク", "弱モザイク状"
                ViewerState.ActionPriority = 2
                ViewerState.ViewerWindowInstance.RedrawPicture()
                Global.App.Settings.Core.Imaging2.CanvasController.SaveSettings2()

            Case "高品質"
                ViewerState.ActionPriority = 4
                ViewerState.ViewerWindowInstance.RedrawPicture()
                Global.App.Settings.Core.Imaging2.CanvasController.SaveSettings2()

            Case "低品質"
                ViewerState.ActionPriority = 3
                ViewerState.ViewerWindowInstance.RedrawPicture()
                Global.App.Settings.Core.Imaging2.CanvasController.SaveSettings2()

            Case "拡大用高品質2", "品質BL"
                ViewerState.ActionPriority = 5
                ViewerState.ViewerWindowInstance.RedrawPicture()
                Global.App.Settings.Core.Imaging2.CanvasController.SaveSettings2()

            Case "拡大用高品質3", "品質BC"
                ViewerState.ActionPriority = 6
                ViewerState.ViewerWindowInstance.RedrawPicture()
                Global.App.Settings.Core.Imaging2.CanvasController.SaveSettings2()

            Case "縮小用高品質2", "高品質HQBL"
                ViewerState.ActionPriority = 7
                ViewerState.ViewerWindowInstance.RedrawPicture()
                Global.App.Settings.Core.Imaging2.CanvasController.SaveSettings2()

            Case "縮小用高品質3", "高品質HQBC"
                ViewerState.ActionPriority = 8
                ViewerState.ViewerWindowInstance.RedrawPicture()
                Global.App.Settings.Core.Imaging2.CanvasController.SaveSettings2()
        End Select

    End Sub

    ''' <summary>
    ''' Reacts only when the button becomes checked after Load has finished, and ignores the uncheck
    ''' event; the timer is stopped before the form closes.
    ''' </summary>
    Private Sub CloseRadio_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseRadio.CheckedChanged

        If _suppressEvents Then Exit Sub

        If Not CloseRadio.Checked Then Exit Sub
        CountTimer.Enabled = False
        Me.Close()

    End Sub

    ''' <summary>
    ''' Sets the border-shown flag, requests a refresh and runs one viewer tick straight away so the
    ''' change appears, then closes.
    ''' </summary>
    Private Sub HelpRadio_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HelpRadio.CheckedChanged
        ViewerState.IsBorderShown = True
        ViewerState.ViewerWindowInstance.IsRefreshRequested = True

        ViewerState.ViewerWindowInstance.ProcessTick()
        Me.Close()
    End Sub

    ''' <summary>
    ''' Opens the homepage through the viewer, then closes.
    ''' </summary>
    Private Sub ManualRadio_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ManualRadio.CheckedChanged
        ViewerState.ViewerWindowInstance.OnOpenHomepageClick(sender, e)
        Me.Close()
    End Sub

    ''' <summary>
    ''' Closes first, then asks the viewer to refresh.
    ''' </summary>
    Private Sub TransparentRadio_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TransparentRadio.CheckedChanged
        Me.Close()
        ViewerState.ViewerWindowInstance.OnRefreshRequested(sender, e)
    End Sub

    ''' <summary>
    ''' Hidden before the viewer handler runs so the dialog is not visible while it works, then
    ''' closed afterwards.
    ''' </summary>
    Private Sub TracingPaperRadio_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TracingPaperRadio.CheckedChanged
        Me.Hide()
        ViewerState.ViewerWindowInstance.OnRefreshClick3(sender, e)
        Me.Close()
    End Sub

    ''' <summary>
    ''' With a custom cursor, cursor animation, panning and the viewer's busy state are cleared
    ''' first. Then MenuItem293 is checked and OnOptionsChanged applies it.
    ''' </summary>
    Private Sub ClockRadio_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ClockRadio.CheckedChanged

        If ViewerState.IsCursorCustom Then ViewerState.IsCursorAnimated = False : MainForm2.IsPanning = False : ViewerState.ViewerWindowInstance.IsBusy = False
        ViewerState.ViewerWindowInstance.MenuItem293.Checked = True
        ViewerState.ViewerWindowInstance.OnOptionsChanged(sender, e)
        Me.Close()
    End Sub

    ''' <summary>
    ''' CircleRadio and Radio36Button differ only in IsExportConfirmed (False here, True there). On
    ''' screen 0 the rotate handler runs first. Dormant is set in every case, but when
    ''' IsExportOverwrite or IsCommandHidden is set the dialog stays open and ImagesChanged is not
    ''' set.
    ''' </summary>
    Private Sub CircleRadio_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CircleRadio.CheckedChanged

        If ViewerState.ClickCount = 0 Then ViewerState.ViewerWindowInstance.OnRotateSelected(sender, e)

        ViewerState.ViewerWindowInstance.Dormant = True

        If ViewerState.IsExportOverwrite Then Exit Sub
        If ViewerState.IsCommandHidden Then Exit Sub

        ViewerState.IsExportConfirmed = False
        ViewerState.ViewerWindowInstance.ImagesChanged = True

        Me.Close()
    End Sub

    Private Sub CircleRadio_MouseMove(sender As Object, e As MouseEventArgs) Handles CircleRadio.MouseMove

    End Sub

    Private Sub Radio36Button_CheckedChanged(sender As Object, e As EventArgs) Handles Radio36Button.CheckedChanged

        If ViewerState.ClickCount = 0 Then ViewerState.ViewerWindowInstance.OnRotateSelected(sender, e)
        ViewerState.ViewerWindowInstance.Dormant = True
        If ViewerState.IsExportOverwrite Then Exit Sub
        If ViewerState.IsCommandHidden Then Exit Sub
        ViewerState.IsExportConfirmed = True
        ViewerState.ViewerWindowInstance.ImagesChanged = True
        Me.Close()

    End Sub

    ''' <summary>
    ''' Starts the paste helper with ExportFolder wrapped in double quotes so a path with spaces
    ''' stays one argument, then closes the viewer window. Nothing happens if the helper file has
    ''' gone since Load.
    ''' </summary>
    Private Sub SemiTransparentPasteRadio_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SemiTransparentPasteRadio.CheckedChanged

        If IO.File.Exists(ViewerState.PasteToolExeName) Then
            ViewerState.ViewerWindowInstance.Hide()
            Me.Hide()
            System.Diagnostics.Process.Start(ViewerState.PasteToolExeName, """" & ViewerState.ExportFolder & """")
            ViewerState.ViewerWindowInstance.CloseWindow()
        End If

    End Sub

    ''' <summary>
    ''' The dialog is removed before the viewer renders its preview.
    ''' </summary>
    Private Sub PrintScreenRadio_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles PrintScreenRadio.CheckedChanged
        Me.Hide()
        Me.Close()
        ViewerState.ViewerWindowInstance.RenderPreview()
    End Sub

    ''' <summary>
    ''' Resets the history cursor, hides the preview and sets histogram clipping before closing.
    ''' CutOutRadio shows the preview instead, VersionInfoRadio also sets IsActionReplayed, and
    ''' ListKeyRadio clears it and sets IsActionBlocked.
    ''' </summary>
    Private Sub SettingsScreenRadio_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SettingsScreenRadio.CheckedChanged
        ViewerState.HistoryCursor = 0
        _countdown = 0
        ViewerState.ViewerWindowInstance._isPreviewVisible = False
        ViewerState.ViewerWindowInstance._isHistogramClip = True
        Me.Close()
    End Sub

    ''' <summary>
    ''' Closes first, then sets MainForm2.IsActivated.
    ''' </summary>
    Private Sub SlideShowRadio_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SlideShowRadio.CheckedChanged
        Me.Close()
        MainForm2.IsActivated = True
    End Sub

    ''' <summary>
    ''' Opens the viewer through the main window's handler, then closes.
    ''' </summary>
    Private Sub ColorChangeRadio_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ColorChangeRadio.CheckedChanged
        ViewerState.ViewerWindowInstance.OnOpenViewerClicked(sender, e)
        Me.Close()
    End Sub

    Private Sub CutOutRadio_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CutOutRadio.CheckedChanged
        _countdown = 0
        ViewerState.ViewerWindowInstance._isPreviewVisible = True
        ViewerState.ViewerWindowInstance._isHistogramClip = True
        Me.Close()
    End Sub

    ''' <summary>
    ''' Closed before the viewer starts a new drawing.
    ''' </summary>
    Private Sub DoodleRadio_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DoodleRadio.CheckedChanged
        Me.Hide()
        Me.Close()
        ViewerState.ViewerWindowInstance.OnNewDrawingClick(sender, e)
    End Sub

    ''' <summary>
    ''' The half-second sleep blocks the UI thread between closing the dialog and starting the
    ''' capture.
    ''' </summary>
    Private Sub CaptureRadio_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CaptureRadio.CheckedChanged
        Me.Hide()
        Me.Close()
        System.Threading.Thread.Sleep(500)
        ViewerState.ViewerWindowInstance.OnStartClick(sender, e)
    End Sub

    ''' <summary>
    ''' Hidden while the viewer's settings dialog runs, closed after it returns.
    ''' </summary>
    Private Sub SaveImageRadio_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SaveImageRadio.CheckedChanged
        Me.Hide()
        ViewerState.ViewerWindowInstance.ShowSettingsDialog(sender, e)
        Me.Close()
    End Sub

    ''' <summary>
    ''' ActiveOperations is set to 2 before the interval handler runs, so that handler sees the
    ''' continuous mode.
    ''' </summary>
    Private Sub ContinuousCaptureRadio_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ContinuousCaptureRadio.CheckedChanged
        Me.Hide()
        ViewerState.ViewerWindowInstance.ActiveOperations = 2
        ViewerState.ViewerWindowInstance.OnIntervalSelected(sender, e)
        Me.Close()
    End Sub

    ''' <summary>
    ''' Checks the file again because it may have been removed after Load. It then clears the
    ''' viewer's TopMost, MenuItem55 and hex, redraws and starts the helper. The tray variant below
    ''' does the same without the redraw.
    ''' </summary>
    Private Sub ViewerCommandRadio_CheckedChanged(sender As Object, e As EventArgs) Handles ViewerCommandRadio.CheckedChanged
        If Not IO.File.Exists(_commandToolPath) Then Exit Sub
        _countdown = 0
        Me.Hide()
        PrepareForExternalTool()

        ViewerState.ViewerWindowInstance.TopMost = False
        ViewerState.ViewerWindowInstance.MenuItem55.Checked = False
        ViewerState.hex = False
        ViewerState.ViewerWindowInstance.RedrawPicture()
        System.Diagnostics.Process.Start(_commandToolPath)
        Me.Close()

    End Sub

    Private Sub ViewerTrayRadio_CheckedChanged(sender As Object, e As EventArgs) Handles ViewerTrayRadio.CheckedChanged

        If Not IO.File.Exists(_trayToolPath) Then Exit Sub
        _countdown = 0
        Me.Hide()
        PrepareForExternalTool()

        ViewerState.ViewerWindowInstance.TopMost = False
        ViewerState.ViewerWindowInstance.MenuItem55.Checked = False
        ViewerState.hex = False
        System.Diagnostics.Process.Start(_trayToolPath)
        Me.Close()

    End Sub

    ''' <summary>
    ''' With a custom cursor, animation and panning are cleared and the viewer is marked busy. If
    ''' PanX comes within 40 of FilterMode or PanY within 40 of FilterLevel (or goes past them), fit
    ''' mode is applied before editing finishes.
    ''' </summary>
    Private Sub TextCompositeRadio_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextCompositeRadio.CheckedChanged

        If ViewerState.IsCursorCustom Then ViewerState.IsCursorAnimated = False : MainForm2.IsPanning = False : ViewerState.ViewerWindowInstance.IsBusy = True

        If ViewerState.PanX > ViewerState.FilterMode - 40 Or ViewerState.PanY > ViewerState.FilterLevel - 40 Then
            ViewerState.ViewerWindowInstance.OnFitModeSelected(sender, e)
        End If

        ViewerState.IsFadeEnabled = False
        Me.Close()

        ViewerState.ViewerWindowInstance.OnFinishEditing(sender, e)
    End Sub

    ''' <summary>
    ''' The loader is shown at near-zero opacity and raised to 1 only after the viewer's flags are
    ''' updated. hex is copied into _isHistogramEnabled before it is cleared.
    ''' </summary>
    Private Sub GifSettingsRadio_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles GifSettingsRadio.CheckedChanged

        ViewerState.IsCursorCaptured = True

        ViewerState.LoaderInstance.Opacity = 0.01

        CountTimer.Enabled = False
        Me.Close()

        ViewerState.LoaderInstance.Show()

        ViewerState.ViewerWindowInstance._isHistogramEnabled = ViewerState.hex

        ViewerState.hex = False

        ViewerState.ViewerWindowInstance.TopMost = False

        ViewerState.LoaderInstance.Opacity = 1

    End Sub

    ''' <summary>
    ''' Passes the choice to the viewer's transparency handler, then closes.
    ''' </summary>
    Private Sub ExactTransparentRadio_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ExactTransparentRadio.CheckedChanged
        ViewerState.ViewerWindowInstance.OnTransparencyClicked(sender, e)
        Me.Close()
    End Sub

    ''' <summary>
    ''' Closed before cropping starts.
    ''' </summary>
    Private Sub CropRadio_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CropRadio.CheckedChanged
        Me.Close()
        ViewerState.ViewerWindowInstance.StartCrop()
    End Sub

    ''' <summary>
    ''' Toggles ViewerState.IsBlinking, so choosing it again switches it back.
    ''' </summary>
    Private Sub GridPaperRadio_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridPaperRadio.CheckedChanged

        ViewerState.IsBlinking = Not ViewerState.IsBlinking
        ViewerState.ViewerWindowInstance.RedrawPicture()
        Me.Close()
    End Sub

    ''' <summary>
    ''' Hidden while the viewer's rename runs, closed after.
    ''' </summary>
    Private Sub RenameRadio_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RenameRadio.CheckedChanged
        Me.Hide()
        ViewerState.ViewerWindowInstance.OnRenameClick(sender, e)
        Me.Close()
    End Sub

    ''' <summary>
    ''' Runs the auto-close countdown. On the first two ticks the form becomes opaque (unless it is
    ''' disabled or switching). It also snaps back to its target if its left edge is at or past
    ''' ViewerState.CurrentIndex or it lies fully off the left side. Every tick decrements
    ''' _countdown: from 10 it reaches 0 on the tenth tick and closes on the eleventh.
    ''' </summary>
    Private Sub CountTimer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles CountTimer.Tick

        If _tickCount < 2 Then
            _tickCount += 1
            Dim currentLeft As Integer = Me.Left

            If Me.Enabled And Not _isSwitching Then Me.Opacity = 1
            If currentLeft <> _targetX Then
                If currentLeft >= ViewerState.CurrentIndex Then
                    Me.Location = New Point(_targetX, _targetY)
                ElseIf currentLeft + Me.Width < 0 Then
                    Me.Location = New Point(_targetX, _targetY)
                End If
            End If
        End If

        _countdown -= 1
        If _countdown < 0 Then

            CountTimer.Enabled = False

            Me.Close()
            Exit Sub
        Else
            ' The title shows one asterisk per remaining tick; for example, 3 gives "***".
            Me.Text = "何かする " & StrDup(_countdown, "*")
        End If
        ' Static keeps the blink state between ticks, so the close glyph switches sides on every
        ' tick.
        Static blink As Boolean = False
        blink = Not blink
        If blink Then
            CloseButton.Text = "× "
        Else
            CloseButton.Text = " ×"
        End If

        ' The dialog also closes at once whenever IsLoopingEnabled is off.
        If ViewerState.IsLoopingEnabled = False Then Me.Close()

    End Sub

    Private Sub CloseButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseButton.Click

        CountTimer.Enabled = False
        Me.Close()
    End Sub

    ''' <summary>
    ''' Restores the 632x238 default size values and a scale of 1.
    ''' </summary>
    Private Sub ResetPosition()
        DefaultWidth = 632
        DefaultHeight = 238

        _scaleFactor = 1
    End Sub

    Private Sub OpacityComboBox_MouseEnter(sender As Object, e As EventArgs) Handles OpacityComboBox.MouseEnter
        _countdown = 10
    End Sub

    ''' <summary>
    ''' Percentage items set the alpha range to that share of 255. The three background-colour items
    ''' set BorderWidth to 0, 1 or 2, and the opaque item uses 255 and locks settings. Any other
    ''' text exits.
    ''' </summary>
    Private Sub OpacityComboBox_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles OpacityComboBox.SelectedIndexChanged
        ViewerState.IsBusy = False

        If OpacityComboBox.SelectedIndex = 0 Then Exit Sub

        _countdown = 10

        Dim selected As String = CStr(OpacityComboBox.SelectedItem)
        Dim lastChar As String = Mid(selected, Len(selected), 1)

        ' Percentage items fall through to the calculation below, so this branch needs no body.
        If lastChar = "%" Then

        ElseIf selected = "不透明" Then
            ViewerState.MinAlpha = 255
            ViewerState.AlphaMax = 255
            ViewerState.RedMax = ViewerState.AlphaMax
            ViewerState.IsSettingsLocked = True
            ViewerState.ViewerWindowInstance.RedrawPicture()

        ElseIf selected = "背色白" Then
            ViewerState.BorderWidth = 0
            ViewerState.MinAlpha = 255
            ViewerState.AlphaMax = 255
            ViewerState.RedMax = ViewerState.AlphaMax
            ViewerState.IsSettingsLocked = True
            ViewerState.ViewerWindowInstance.RedrawPicture()

        ElseIf selected = "背色黒" Then
            ViewerState.BorderWidth = 1
            ViewerState.MinAlpha = 255
            ViewerState.AlphaMax = 255
            ViewerState.RedMax = ViewerState.AlphaMax
            ViewerState.IsSettingsLocked = True
            ViewerState.ViewerWindowInstance.RedrawPicture()

        ElseIf selected = "背色灰" Then
            ViewerState.BorderWidth = 2
            ViewerState.MinAlpha = 255
            ViewerState.AlphaMax = 255
            ViewerState.RedMax = ViewerState.AlphaMax
            ViewerState.IsSettingsLocked = True
            ViewerState.ViewerWindowInstance.RedrawPicture()
        Else
            Exit Sub
        End If

        ' Drops the trailing "%" and scales: "50%" gives 50/100*255 = 127.5, which CInt rounds to
        ' the even 128. For the named items Val finds no leading number, so level is 0 and the
        ' range check skips the block.
        Dim level As Integer = CInt(Val(Mid(selected, 1, Len(selected) - 1)) / 100 * 255)

        ' The 1 to 255 range also rejects anything above 100%.
        If 1 <= level And level <= 255 Then
            ViewerState.IsSettingsLocked = False

            ViewerState.MinAlpha = level
            ViewerState.AlphaMax = level
            ViewerState.RedMax = ViewerState.AlphaMax

            ViewerState.ViewerWindowInstance.RedrawPicture()
        End If

        Select Case selected
            Case "右90度回転"
                ViewerState.ViewerWindowInstance.OnRotateRight90Click(sender, e)
            Case "左90度回転"
                ViewerState.ViewerWindowInstance.OnRotate90Click(sender, e)
            Case "180度回転"
                ViewerState.ViewerWindowInstance.OnRotate180Click(sender, e)
            Case "鏡像反転"
                ViewerState.ViewerWindowInstance.OnMirrorClick(sender, e)
        End Select
    End Sub

    ''' <summary>
    ''' IsCommandQueued is set before the settings dialog opens; otherwise this is the same as
    ''' SaveImageRadio.
    ''' </summary>
    Private Sub TransparentGifSaveRadio_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TransparentGifSaveRadio.CheckedChanged
        ViewerState.IsCommandQueued = True
        Me.Hide()

        ViewerState.ViewerWindowInstance.ShowSettingsDialog(sender, e)
        Me.Close()
    End Sub

    Private Sub VersionInfoRadio_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles VersionInfoRadio.CheckedChanged
        ViewerState.HistoryCursor = 0
        _countdown = 0
        ViewerState.ViewerWindowInstance._isPreviewVisible = False
        ViewerState.IsActionReplayed = True
        ViewerState.ViewerWindowInstance._isHistogramClip = True
        Me.Close()
    End Sub

    Private Sub ListKeyRadio_CheckedChanged(sender As Object, e As EventArgs) Handles ListKeyRadio.CheckedChanged
        ViewerState.HistoryCursor = 0
        ViewerState.IsActionBlocked = True
        _countdown = 0
        ViewerState.ViewerWindowInstance._isPreviewVisible = False
        ViewerState.IsActionReplayed = False
        ViewerState.ViewerWindowInstance._isHistogramClip = True
        Me.Close()
    End Sub

    ''' <summary>
    ''' Opens the colour picker at the dialog's position. It hides the picker's navigation buttons
    ''' when IsCursorLoading is set, matching what Load does to NextButton and PrevButton.
    ''' </summary>
    Private Sub SimpleButtonRadio_CheckedChanged(sender As Object, e As EventArgs) Handles SimpleButtonRadio.CheckedChanged
        _countdown = 0
        ViewerState.ColorPickerInstance.Location = Me.Location
        ViewerState.ColorPickerInstance.Show()
        If ViewerState.IsCursorLoading Then
            ViewerState.ColorPickerInstance.Button進む.Visible = False
            ViewerState.ColorPickerInstance.Button戻る.Visible = False
            ViewerState.ColorPickerInstance.Button円.Visible = False
        End If
        ViewerState.ColorPickerInstance.UpdateLabels()
        Me.Close()
    End Sub

    Private Sub FineTuneRadio_CheckedChanged(sender As Object, e As EventArgs) Handles FineTuneRadio.CheckedChanged
        _countdown = 0
        ViewerState.ColorPickerInstance.Location = Me.Location
        ViewerState.ColorPickerInstance.Show()
        ViewerState.ColorPickerInstance.UpdateLabels()
        If ViewerState.IsCursorLoading Then
            ViewerState.ColorPickerInstance.Button進む.Visible = False
            ViewerState.ColorPickerInstance.Button戻る.Visible = False
            ViewerState.ColorPickerInstance.Button円.Visible = False
        End If
        ViewerState.ColorPickerInstance.UpdateLabels()
        Me.Close()
    End Sub

    ''' <summary>
    ''' Brought to the front so an overlapping control cannot cover it while hovered.
    ''' </summary>
    Private Sub ListKeyRadio_MouseEnter(sender As Object, e As EventArgs) Handles ListKeyRadio.MouseEnter
        ListKeyRadio.BringToFront()
    End Sub

    Private Sub ListKeyRadio_MouseLeave(sender As Object, e As EventArgs) Handles ListKeyRadio.MouseLeave

    End Sub

    ''' <summary>
    ''' Draws the icon stretched to the button, a yellow disc over it while navigating, and a black
    ''' overlay at alpha 120 when IsLoopingEnabled is off. Nothing is drawn while IsStartupShown is
    ''' set.
    ''' </summary>
    Private Sub NextButton_Paint(sender As Object, e As PaintEventArgs) Handles NextButton.Paint

        If ViewerState.IsStartupShown Then Exit Sub
        e.Graphics.DrawImage(ViewerState.IconRotateLeft, 0, 0, NextButton.Width, NextButton.Height)
        If _isNavigating Then

            e.Graphics.FillEllipse(Brushes.Yellow, 0, 0, NextButton.Width, NextButton.Height)
        End If

        If Not ViewerState.IsLoopingEnabled Then

            Using dim1 As New SolidBrush(Color.FromArgb(120, 0, 0, 0))
                e.Graphics.FillRectangle(dim1, 0, 0, NextButton.Width, NextButton.Height)
            End Using
        End If

    End Sub

    Private Sub PrevButton_Paint(sender As Object, e As PaintEventArgs) Handles PrevButton.Paint
        If ViewerState.IsStartupShown Then Exit Sub
        e.Graphics.DrawImage(ViewerState.IconRotateRight, 0, 0, PrevButton.Width, PrevButton.Height)

        If _isNavigating Then

            e.Graphics.FillEllipse(Brushes.Yellow, 0, 0, PrevButton.Width, PrevButton.Height)

        End If

        If Not ViewerState.IsLoopingEnabled Then

            Using dim1 As New SolidBrush(Color.FromArgb(120, 0, 0, 0))
                e.Graphics.FillRectangle(dim1, 0, 0, PrevButton.Width, PrevButton.Height)
            End Using

        End If

    End Sub

    ''' <summary>
    ''' Navigation runs synchronously on the UI thread. Refresh forces the yellow highlight to paint
    ''' before NavigateToImage runs. The viewer is then sent behind and the dialog made topmost, and
    ''' a one-second sleep follows before the countdown resets. _isNavigating rejects re-entry
    ''' during the call.
    ''' </summary>
    Private Sub NextButton_MouseUp(sender As Object, e As MouseEventArgs) Handles NextButton.MouseUp

        If _isNavigating Then Exit Sub

        ViewerState.ViewerWindowInstance.TopMost = False
        _isNavigating = True
        NextButton.Refresh()

        ViewerState.ViewerWindowInstance.NavigateToImage(1)
        ViewerState.ViewerWindowInstance.SendToBack()

        _isNavigating = False
        NextButton.Refresh()
        Me.TopMost = True

        System.Threading.Thread.Sleep(1000)

        _countdown = 10

    End Sub

    ''' <summary>
    ''' Same sequence as NextButton_MouseUp with a step of -1.
    ''' </summary>
    Private Sub PrevButton_MouseUp(sender As Object, e As MouseEventArgs) Handles PrevButton.MouseUp

        If _isNavigating Then Exit Sub

        ViewerState.ViewerWindowInstance.TopMost = False

        _isNavigating = True

        PrevButton.Refresh()
        ViewerState.ViewerWindowInstance.NavigateToImage(-1)
        ViewerState.ViewerWindowInstance.SendToBack()

        _isNavigating = False

        PrevButton.Refresh()
        Me.TopMost = True

        System.Threading.Thread.Sleep(1000)

        _countdown = 10

    End Sub

    ''' <summary>
    ''' When NextIndex &gt;= RepeatCount the scale is RepeatCount/800, otherwise NextIndex/1280*1.5.
    ''' Example: NextIndex 1024 with RepeatCount 1200 gives 1024/1280*1.5 = 1.2; NextIndex 1920 with
    ''' RepeatCount 1080 gives 1080/800 = 1.35.
    ''' </summary>
    Private Sub UpdateBaseScale()

        If ViewerState.NextIndex >= ViewerState.RepeatCount Then
            _baseScale = CSng(ViewerState.RepeatCount / 800)
        Else
            _baseScale = CSng(ViewerState.NextIndex / 1280 * 1.5)
        End If
    End Sub

    ''' <summary>
    ''' Lays out one control from unscaled values, and "-" in both halves of a pair leaves that
    ''' property unchanged. target is Object, so Location, Size and Font are set by late binding.
    ''' Numbers from ApplyLayout arrive converted to strings and Val parses them back. Example at
    ''' _scaleFactor 1.5: width 137 becomes 205.5, which CInt rounds to the even 206.
    ''' </summary>
    Public Sub ApplyControlLayout(ByVal target As Object, ByVal posX As String, ByVal posY As String, ByVal sizeWidth As String, ByVal sizeHeight As String, ByVal fontName As String, ByVal fontSize As String, ByVal styleCode As String)
        Dim w, h As Integer

        ' Form-size key: sets ClientSize rather than the outer size, and lowers opacity first so
        ' the resize is barely visible. For example, 728x236 at scale 1.2 gives 874x283.
        If target.Equals(_formSizeKey) Then

            If sizeWidth = "-" And sizeHeight = "-" Then

            Else
                Me.Opacity = 0.01
                w = CInt(Val(sizeWidth) * _scaleFactor)
                h = CInt(Val(sizeHeight) * _scaleFactor)
                Me.ClientSize = New Size(w, h)

            End If
            Me.Refresh()
            Exit Sub
        End If

        ' Font key: the parsed font becomes the default, and because remember is True it is also
        ' ParseFont's fallback for "-" fields.
        If target.Equals(_fontKey) Then
            _defaultFont = ParseFont(fontName, fontSize, styleCode, True)
            Exit Sub
        End If

        If posX = "-" And posY = "-" Then

        Else
            w = CInt(Val(posX) * _scaleFactor)
            h = CInt(Val(posY) * _scaleFactor)
            target.Location = New Point(w, h)

        End If

        If sizeWidth = "-" And sizeHeight = "-" Then

        Else
            w = CInt(Val(sizeWidth) * _scaleFactor)
            h = CInt(Val(sizeHeight) * _scaleFactor)
            target.Size = New Size(w, h)

        End If

        ' All-"-" font fields take the default font from the _fontKey call, so that call has to
        ' come first.
        If fontName = "-" And fontSize = "-" And styleCode = "-" Then
            target.Font = _defaultFont
        Else
            target.font = ParseFont(fontName, fontSize, styleCode, False)
        End If

    End Sub

    ''' <summary>
    ''' Builds or reuses a Font. The size is fontSize * _scaleFactor * ViewerState.LabelScale. Style
    ''' letters R, B, I, U and S are OR-ed together (R adds nothing because Regular is zero), and
    ''' other letters are ignored. A "-" field falls back to the last remembered value, which only
    ''' calls with remember True update. A size that Val reads as 0 gives em size 0, which the Font
    ''' constructor rejects with an exception.
    ''' </summary>
    Private Function ParseFont(ByVal fontName As String, ByVal fontSize As String, ByVal styleCode As String, ByVal remember As Boolean) As Font
        ' Static locals in an instance method are kept per dialog instance, between calls.
        Static lastName As String = Control.DefaultFont.Name
        Static lastEmSize As Single = Control.DefaultFont.Size
        Static lastStyle As FontStyle = Control.DefaultFont.Style
        Static lastFont As Font = Control.DefaultFont

        If fontName = "-" And fontSize = "-" And styleCode = "-" Then Return lastFont

        Dim emSize As Single = CSng(Val(fontSize) * _scaleFactor * ViewerState.LabelScale)
        Dim style As FontStyle
        For i As Integer = 1 To Len(styleCode)
            Dim code As String = Mid(styleCode, i, 1)
            If code = "R" Then style = style Or FontStyle.Regular
            If code = "B" Then style = style Or FontStyle.Bold
            If code = "I" Then style = style Or FontStyle.Italic
            If code = "U" Then style = style Or FontStyle.Underline
            If code = "S" Then style = style Or FontStyle.Strikeout
        Next i

        If fontName = "-" Then fontName = lastName
        If fontSize = "-" Then emSize = lastEmSize
        If styleCode = "-" Then style = lastStyle

        ' For example, a 9-point request at scale 1.5 with LabelScale 1 and regular style is keyed
        ' with em size 13.5 and style 0, so every later identical request returns the same object.
        Dim key As String = fontName & "|" & CStr(emSize) & "|" & CStr(CInt(style))
        Dim result As Font = Nothing
        If Not _fontCache.TryGetValue(key, result) Then
            result = New Font(fontName, emSize, style)
            _fontCache(key) = result
        End If
        If remember Then
            lastName = fontName
            lastEmSize = emSize
            lastStyle = style
            lastFont = result
        End If
        Return result
    End Function

    ''' <summary>
    ''' Sets Left to the horizontal centre of the export area plus the form width.
    ''' </summary>
    Private Sub PlaceBesideExport()
        Dim w, h As Integer
        Dim centerX As Integer = CInt(ViewerState.ExportWidth + ViewerState.DisplayAreaWidth / 2)
        Dim centerY As Integer = CInt(ViewerState.ExportHeight + ViewerState.ExportQuality / 2)
        w = Me.Width
        h = Me.Height
        Me.Left = centerX + w
    End Sub

    ''' <summary>
    ''' Lays out every control from fixed unscaled coordinates, which ApplyControlLayout multiplies
    ''' by _scaleFactor. The default font is set first, then the form size, then the controls that
    ''' depend on the default font. The guard stops nested calls while a layout is running.
    ''' </summary>
    Private Sub ApplyLayout()

        If _isApplyingLayout Then Exit Sub
        _isApplyingLayout = True

        ' Numeric arguments such as 17.0F are converted to strings for the String parameters and
        ' parsed back by Val.
        ApplyControlLayout(_fontKey, "-", "-", "-", "-", "ＭＳ 明朝", 17.0F, "R")
        ApplyControlLayout(_formSizeKey, "-", "-", 728, 236, "-", "-", "-")
        ApplyControlLayout(BlurComboBox, 13, 7, 137, 29, "ＭＳ 明朝", 16.0F, "R")

        ApplyControlLayout(PositionComboBox, 157, 7, 179, 29, "ＭＳ 明朝", 16.0F, "R")
        ApplyControlLayout(HelpLinkLabel, 738, 414, 82, 23, "-", "-", "-")

        ApplyControlLayout(TransparentRadio, 16, 48, 76, 27, "-", "-", "-")
        ApplyControlLayout(SlideShowRadio, 280, 72, 124, 27, "-", "-", "-")
        ApplyControlLayout(CircleRadio, 144, 48, 124, 27, "-", "-", "-")
        ApplyControlLayout(CloseRadio, 795, 7, 100, 27, "-", "-", "-")
        ApplyControlLayout(CaptureRadio, 416, 72, 148, 27, "-", "-", "-")
        ApplyControlLayout(DoodleRadio, 416, 48, 100, 27, "-", "-", "-")
        ApplyControlLayout(CutOutRadio, 280, 96, 100, 27, "-", "-", "-")
        ApplyControlLayout(TracingPaperRadio, 16, 72, 100, 27, "-", "-", "-")
        ApplyControlLayout(UnusedRadio, 738, 383, 172, 27, "-", "-", "-")
        ApplyControlLayout(ManualRadio, 576, 96, 100, 27, "-", "-", "-")
        ApplyControlLayout(HelpRadio, 576, 72, 148, 27, "-", "-", "-")

        ApplyControlLayout(SettingsScreenRadio, 576, 120, 124, 27, "-", "-", "-")
        ApplyControlLayout(PrintScreenRadio, 144, 120, 124, 27, "-", "-", "-")
        ApplyControlLayout(ClockRadio, 16, 96, 124, 27, "-", "-", "-")
        ApplyControlLayout(ColorChangeRadio, 280, 48, 100, 27, "-", "-", "-")
        ApplyControlLayout(SaveImageRadio, 144, 96, 124, 27, "-", "-", "-")
        ApplyControlLayout(CloseButton, 664, 0, 59, 46, "-", "-", "-")

        ApplyControlLayout(ContinuousCaptureRadio, 416, 96, 148, 27, "-", "-", "-")
        ApplyControlLayout(RotationComboBox, 343, 7, 159, 29, "ＭＳ 明朝", 16.0F, "R")
        ApplyControlLayout(ViewerCommandRadio, 280, 144, 125, 22, "ＭＳ 明朝", 13.0F, "R")
        ApplyControlLayout(ViewerTrayRadio, 416, 144, 146, 20, "ＭＳ 明朝", 12.0F, "R")

        ApplyControlLayout(GifSettingsRadio, 144, 144, 112, 27, "-", "-", "-")
        ApplyControlLayout(TextCompositeRadio, 16, 120, 124, 27, "-", "-", "-")

        ApplyControlLayout(ExactTransparentRadio, 16, 144, 134, 22, "ＭＳ 明朝", 13.0F, "R")

        ApplyControlLayout(CropRadio, 280, 120, 124, 27, "-", "-", "-")
        ApplyControlLayout(RenameRadio, 576, 144, 124, 27, "-", "-", "-")

        ApplyControlLayout(GridPaperRadio, 416, 120, 100, 27, "-", "-", "-")
        ApplyControlLayout(OpacityComboBox, 507, 7, 103, 29, "ＭＳ 明朝", 16.0F, "R")

        ApplyControlLayout(TransparentGifSaveRadio, 144, 168, 125, 22, "ＭＳ 明朝", 13.0F, "R")
        ApplyControlLayout(VersionInfoRadio, 416, 190, 138, 20, "ＭＳ 明朝", 12.0F, "R")
        ApplyControlLayout(ListKeyRadio, 576, 168, 98, 22, "ＭＳ 明朝", 13.0F, "R")

        ApplyControlLayout(SameDialogCheckBox, 16, 216, 178, 24, "ＭＳ 明朝", 15.0F, "R")

        ApplyControlLayout(BigDisplayCheckBox, 576, 192, 81, 22, "ＭＳ 明朝", 13.0F, "R")

        ApplyControlLayout(UpDownButton, 616, 0, 48, 46, "-", "-", "-")
        ApplyControlLayout(SimpleButtonRadio, 280, 168, 106, 20, "ＭＳ 明朝", 12.0F, "R")
        ApplyControlLayout(NextButton, 696, 184, 24, 24, "MS UI Gothic", 9.0F, "R")
        ApplyControlLayout(PrevButton, 672, 184, 24, 24, "MS UI Gothic", 9.0F, "R")
        ApplyControlLayout(ButtonFrameLabel, 664, 176, 64, 40, "-", "-", "-")
        ApplyControlLayout(Radio36Button, 144, 72, 124, 27, "-", "-", "-")
        ApplyControlLayout(SemiTransparentPasteRadio, 16, 168, 116, 22, "ＭＳ 明朝", 13.0F, "R")
        ApplyControlLayout(ModeComboBox, 280, 208, 272, 28, "MS UI Gothic", 15.0F, "R")
        ApplyControlLayout(SimpleHelpRadio, 576, 48, 148, 27, "ＭＳ 明朝", 17.0F, "R")
        ApplyControlLayout(FollowCursorRadio, 416, 168, 154, 20, "ＭＳ 明朝", 12.0F, "R")
        ApplyControlLayout(IconGenRadio, 16, 192, 134, 22, "ＭＳ 明朝", 13.0F, "R")
        ApplyControlLayout(FineTuneRadio, 280, 190, 74, 20, "ＭＳ 明朝", 12.0F, "R")

        _isApplyingLayout = False

    End Sub

    ''' <summary>
    ''' Picks the viewer mode by comparing the first 2, 4 or 3 characters of the item text. One
    ''' branch sets IsEnabled, gives the picture box the tool context menu and enters presentation
    ''' mode. The other two apply the menu layout with IsCursorHidden True or False. The dialog is
    ''' hidden first and closed at the end in every case.
    ''' </summary>
    Private Sub ModeComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ModeComboBox.SelectedIndexChanged
        ViewerState.IsBusy = False
        If Me.ModeComboBox.SelectedIndex = 0 Then Exit Sub

        Dim index As Integer = ModeComboBox.SelectedIndex

        Dim selected As String = ModeComboBox.Items(index).ToString
        Me.Hide()

        If Mid(selected, 1, 2) = "表示" Then
            ViewerState.IsEnabled = True
            ViewerState.ViewerWindowInstance.ScreenPictureBox.ContextMenuStrip = ViewerState.ViewerWindowInstance.ToolContextMenu
            ViewerState.ViewerWindowInstance.EnterPresentationMode()
        ElseIf Mid(selected, 1, 4) = "シンプル" Then
            ViewerState.IsEnabled = False
            ViewerState.IsCursorHidden = True
            ViewerState.ViewerWindowInstance.ApplyMenuLayout()
        ElseIf Mid(selected, 1, 3) = "全機能" Then
            ViewerState.IsEnabled = False
            ViewerState.IsCursorHidden = False
            ViewerState.ViewerWindowInstance.ApplyMenuLayout()
        End If

        Me.Close()

    End Sub

    ''' <summary>
    ''' Same as HelpRadio but sets the glowing-border flag instead of the shown flag.
    ''' </summary>
    Private Sub SimpleHelpRadio_CheckedChanged(sender As Object, e As EventArgs) Handles SimpleHelpRadio.CheckedChanged

        ViewerState.IsBorderGlowing = True
        ViewerState.ViewerWindowInstance.IsRefreshRequested = True

        ViewerState.ViewerWindowInstance.ProcessTick()
        Me.Close()

    End Sub

    ''' <summary>
    ''' Hides the dialog and starts following without closing it.
    ''' </summary>
    Private Sub FollowCursorRadio_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles FollowCursorRadio.CheckedChanged

        Me.Hide()

        ViewerState.ViewerWindowInstance.OnFollowTick(sender, e)
    End Sub

    ''' <summary>
    ''' Saves through the viewer's icon handler, then closes.
    ''' </summary>
    Private Sub IconGenRadio_CheckedChanged(sender As Object, e As EventArgs) Handles IconGenRadio.CheckedChanged

        ViewerState.ViewerWindowInstance.SaveAsIcon(sender, e)
        Me.Close()
    End Sub

    Private Sub OptionsDialog_LocationChanged(sender As Object, e As EventArgs) Handles MyBase.LocationChanged

    End Sub

    Private Sub OptionsDialog_LostFocus(sender As Object, e As EventArgs) Handles MyBase.LostFocus

    End Sub

    ''' <summary>
    ''' Toggles between bottom and top placement, moves the form at once and restarts the countdown.
    ''' </summary>
    Private Sub UpDownButton_MouseDown(sender As Object, e As MouseEventArgs) Handles UpDownButton.MouseDown
        _isTopPosition = Not _isTopPosition
        ReturnToPosition()
        _countdown = 10
    End Sub

    ''' <summary>
    ''' Stores whether the dialog follows the viewer's screen, then updates the screen layout and
    ''' recomputes the scale for a possibly different screen. After that it re-lays and re-places
    ''' the dialog, glides the cursor to it and saves the setting.
    ''' </summary>
    Private Sub SameDialogCheckBox_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SameDialogCheckBox.CheckedChanged

        If _suppressEvents Then Exit Sub

        ViewerState.IsReady = SameDialogCheckBox.Checked

        ViewerState.ViewerWindowInstance.UpdateImageDisplay()
        Global.App.Settings.Core.Imaging2.CanvasController.UpdateScreenLayout()
        UpdateBaseScale()
        If _isLarge = True Then
            _scaleFactor = CSng(1.5 * _baseScale)
        Else
            _scaleFactor = 1 * _baseScale
        End If

        ApplyLayout()

        ReturnToPosition()

        ViewerState.ViewerWindowInstance.RestoreFromRatios()

        AnimateCursorMove()

        Global.App.Settings.Core.Imaging2.CanvasController.SaveSettings2()

        Me.Opacity = 1
        _countdown = 10
    End Sub

    ''' <summary>
    ''' Keeps the chosen size: large uses 1.5 times _baseScale (for example 1.2 becomes 1.8), then
    ''' the layout is redone and the form re-centred at its new size.
    ''' </summary>
    Private Sub BigDisplayCheckBox_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles BigDisplayCheckBox.CheckedChanged
        If _suppressEvents Then Exit Sub

        _isLarge = BigDisplayCheckBox.Checked
        If _isLarge = True Then
            _scaleFactor = CSng(1.5 * _baseScale)
        Else
            _scaleFactor = 1 * _baseScale
        End If

        ViewerState.ViewerWindowInstance.UpdateImageDisplay()
        ApplyLayout()

        ReturnToPosition()

        Me.Opacity = 1

    End Sub

    ''' <summary>
    ''' Glides the mouse cursor in straight steps from where it is to the point 40,10 inside the
    ''' form's top-left corner. Each step is the weighted average (target*i + start*(cnt-i))/cnt,
    ''' with 10 ms between steps. Only the horizontal distance sets the step count: 600 pixels gives
    ''' 600/1000*60*0.5 = 18, so 19 positions.
    ''' </summary>
    Public Sub AnimateCursorMove()

        Dim cnt As Integer

        Dim px As Integer = System.Windows.Forms.Cursor.Position.X
        Dim py As Integer = System.Windows.Forms.Cursor.Position.Y

        Dim tx As Integer = Me.Location.X + 40
        Dim ty As Integer = Me.Location.Y + 10

        Dim distance As Integer = Math.Abs(tx - px)

        If distance = 0 Then distance = 1

        cnt = 80
        cnt = CInt(distance / 1000 * 60 * 0.5)
        ' At least one step keeps the division by cnt valid; distances under about 17 pixels round
        ' to 0 in the line above.
        If cnt = 0 Then cnt = 1

        For i As Integer = 0 To cnt
            Dim ds1 As Integer = CInt(((tx * i) + px * (cnt - i)) / cnt)
            Dim hs1 As Integer = CInt(((ty * i) + py * (cnt - i)) / cnt)
            ViewerState.MoveCursorTo(ds1, hs1)
            System.Threading.Thread.Sleep(10)
        Next i
    End Sub
End Class
