' Drives the filter panel and the scrolling of the main thumbnail browser form. The checkbox
' handlers update enabled states through RefreshFilterControls. While IsEnabled is False, these
' handlers and the range and date handlers raise one of four pending flags: IsLoading for width,
' IsSelecting for height, IsDirty for creation date and IsPaused for last write. RefreshTimer then
' calls ApplyFilters on every tenth tick, which rewrites 表示対象 on each entry and the match-count
' labels. The same timer drives UpdateFlickScroll, which turns a finished drag into a decaying
' scroll velocity clamped to AppState.ScrollRange, and OnResize recomputes the ThumbnailsPerRow
' and ScrollRange values that scrolling depends on.
Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Counts entries whose IsChecked is set and shows that count against the total; for example, 3
    ''' checked entries out of 20 show "選択 3/20".
    ''' </summary>
    Private Sub UpdateSelectionCount()
        Dim v As Integer
        v = 0
        ' Entries are 1-based, and EntryCount is the number of entries.
        For i As Integer = 1 To AppState.EntryCount
            If AppState.Entries(i).IsChecked Then v += 1
        Next
        SelectedCountLabel.Text = "選択 " & v & "/" & AppState.EntryCount
    End Sub

    ''' <summary>
    ''' MultiDisplayCheckBox sets AppState.IsLoading and AppState.SelectedIndex (1 when checked, 0
    ''' otherwise), and both are assigned before ApplyScreenLayout is called.
    ''' </summary>
    Private Sub ApplyWindowState()
        If MultiDisplayCheckBox.Checked Then
            AppState.IsLoading = True
            AppState.SelectedIndex = 1
        Else
            AppState.IsLoading = False
            AppState.SelectedIndex = 0
        End If
        ApplyScreenLayout()
        ' Compact layout takes priority over the multi-display setting: the big window is restored
        ' and fitted to its image even when AppState.IsLoading is True.
        If IsCompactLayout Then
            AppState.BigImageWindow.WindowState = FormWindowState.Normal
            AppState.BigImageWindow.FitWindowToImage()
        ElseIf AppState.IsLoading Then
            ' An already maximized window is first restored and moved so its top-left corner sits
            ' at (WindowWidth, WindowHeight), so the maximize that follows starts from that
            ' location rather than the old one.
            If AppState.BigImageWindow.WindowState = FormWindowState.Maximized Then
                AppState.BigImageWindow.WindowState = FormWindowState.Normal
                Dim vPoint As New Point(AppState.WindowWidth, AppState.WindowHeight)
                AppState.BigImageWindow.Location = vPoint
            End If
            AppState.BigImageWindow.WindowState = FormWindowState.Maximized
        Else
            AppState.BigImageWindow.WindowState = FormWindowState.Normal
        End If
    End Sub

    ''' <summary>
    ''' Keeps the two BigImageWindow menu items mutually exclusive and in step with the checkbox:
    ''' checked selects OriginalSizeMenuItem, unchecked selects BigDisplayItem.
    ''' </summary>
    Private Sub OnLayoutModeChanged(ByVal thisform As System.Object, ByVal e As System.EventArgs) Handles ShowOriginalSizeCheckBox.CheckedChanged
        IsCompactLayout = ShowOriginalSizeCheckBox.Checked
        ' Exceptions from the BigImageWindow menu items are ignored, so ApplyWindowState below still
        ' runs.
        Try
            With AppState.BigImageWindow
                If IsCompactLayout Then
                    .OriginalSizeMenuItem.Checked = True
                    .BigDisplayItem.Checked = False
                Else
                    .OriginalSizeMenuItem.Checked = False
                    .BigDisplayItem.Checked = True
                End If
            End With
        Catch ex As Exception

        End Try
        ApplyWindowState()
    End Sub

    Private Sub AnimatePanelSlide(ByVal thisform As System.Object, ByVal e As System.EventArgs) Handles VerticalLabel.Click
        ' VerticalLabel is disabled at the start of an animation and re-enabled at its end, so
        ' this exit drops clicks that reach the handler while a slide is running.
        If Not VerticalLabel.Enabled Then Exit Sub
        ' BigImageWindow is faded out and hidden before the panel moves, whichever direction the
        ' slide takes.
        AppState.BigImageWindow.FadeOut()
        AppState.BigImageWindow.Hide()
        VerticalLabel.Enabled = False
        Dim vNum As Integer
        Dim vY As Integer
        Dim vYf As Single
        Dim vToY As Integer
        Dim i As Integer
        Dim vCount As Integer
        Dim vFromHeight As Integer
        ' vFromHeight is the distance the panel travels, which is its whole height except the
        ' label strip; for example, a 400-pixel panel with a 20-pixel label moves 380 pixels.
        vFromHeight = ContentPanel.Height - VerticalLabel.Height
        vToY = VerticalLabel.Height
        ' vTime is the per-frame speed change for opening, and vNum is the larger one for closing.
        Dim vTime As Integer = 4
        vNum = 8

        ' A negative Top means the panel is collapsed, so this branch opens it.
        If ContentPanel.Top < 0 Then
            vCount = 1
            ' The body advances vY itself by vCount, and the loop ends once vY passes 0. vCount
            ' grows by vTime per frame over the first half of the travel and shrinks by vTime over
            ' the second half, never dropping below 2, which gives an ease-in, ease-out slide;
            ' with vTime 4 the first steps are 5, 9 and 13.
            For vY = -vFromHeight To vToY * 0 Step 0
                ContentPanel.Top = vY
                ContentPanel.Refresh()
                If vY < -vFromHeight / 2 Then
                    vCount += (1 * vTime)
                Else
                    vCount -= (1 * vTime)
                    If vCount < vTime Then vCount = 2
                End If
                vY += vCount
            Next
            ' The last frame lands at or below 0, so Top is set to exactly 0 here.
            ContentPanel.Top = 0
            ContentPanel.Refresh()
            Me.Refresh()
            Dim vFormFromWidth As Integer
            Dim vFormToWidth As Integer
            Dim vScreenWidth As Integer
            Dim vWidth As Integer
            Dim vRight As Integer
            vFormFromWidth = Me.Width
            ' The target width fits the panel, the vertical bar and a 32-pixel margin; a panel at
            ' Left 10 that is 500 wide, with a 17-pixel bar, gives 559.
            vFormToWidth = ContentPanel.Left + ContentPanel.Width + VerticalBarPictureBox.Width + 32
            vScreenWidth = UserSettings.DisplayHelper.ComputerHost.Screen.WorkingArea.Width
            vWidth = (vFormToWidth - vFormFromWidth)
            ' The form only grows here; a form already at or past the target keeps its width.
            If vFormFromWidth < vFormToWidth Then
                vCount = 1
                ' On top of the loop's own Step 1, the body advances i by the eased vCount, so the
                ' form widens in accelerating, then decelerating, steps until i passes vWidth.
                For i = 0 To vWidth Step 1
                    Me.Width = vFormFromWidth + i
                    vRight = Me.Left + Me.Width
                    ' When the growing right edge passes the working-area width, the form is
                    ' shifted left to leave a 32-pixel gap, but never past 0; a form whose Left is
                    ' 32 or less is not moved.
                    If vRight > vScreenWidth And Me.Left > 32 Then
                        Me.Left = vScreenWidth - Me.Width - 32
                        If Me.Left < 0 Then
                            Me.Left = 0
                        End If
                    End If
                    If i < vWidth / 2 Then
                        vCount += (1 * vTime)
                    Else
                        vCount -= (1 * vTime)
                        If vCount < vTime Then vCount = 2
                    End If
                    i += vCount
                Next
                ' Width is set to the exact target because the eased steps rarely land on it.
                Me.Width = vFormToWidth
                Me.Refresh()
            End If
        Else
            vCount = 1
            ' Closing slide: the tiny negative Step only keeps the loop running. The body moves
            ' vYf by the eased vCount, which grows by vNum and then shrinks but never drops below
            ' vNum, and Int rounds each position down to a whole pixel. The loop ends once vYf
            ' drops below -vFromHeight.
            For vYf = 0 To -vFromHeight Step -0.0001!
                vYf = Int(vYf)
                ContentPanel.Top = CInt(vYf)
                Me.Refresh()
                ContentPanel.Refresh()
                If vYf > -vFromHeight / 2 Then
                    vCount += (1 * vNum)
                Else
                    vCount -= (1 * vNum)
                    If vCount < vNum Then vCount = vNum
                End If
                vYf -= vCount
            Next
            ' The closed position leaves the bottom VerticalLabel.Height pixels of the panel visible,
            ' so the toggle label stays on screen. Example: panel 300 high, label 24 high, Top
            ' ends at -276.
            ContentPanel.Top = -vFromHeight
            ContentPanel.Refresh()
            Me.Refresh()
        End If
        VerticalLabel.Enabled = True
    End Sub

    Private Sub OnPanelPaint(ByVal thisform As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles ContentPanel.Paint

    End Sub

    ''' <summary>
    ''' Recomputes Enabled on every filter control from the checkbox states and never changes
    ''' Checked or any filter value. In each group the master checkbox (DateCheckBox,
    ''' XRangeCheckBox, YRangeCheckBox) is applied last, so when it is off the whole group is
    ''' disabled regardless of the inner boxes.
    ''' </summary>
    Private Sub RefreshFilterControls()
        ' IsDragging stays True for the whole method, so any Toggled handler raised meanwhile
        ' returns at once instead of re-entering here.
        IsDragging = True
        CreatedTimeCheckBox.Enabled = True
        UpdatedTimeCheckBox.Enabled = True
        Dim vCheck As Boolean = CreatedTimeCheckBox.Checked
        CreatedBeforePicker.Enabled = vCheck
        CreatedAfterPicker.Enabled = vCheck
        MatchCreatedLabel.Enabled = vCheck
        Label作成_.Enabled = vCheck
        vCheck = UpdatedTimeCheckBox.Checked
        UpdatedBeforePicker.Enabled = vCheck
        UpdatedAfterPicker.Enabled = vCheck
        UpdatedLabel.Enabled = vCheck
        MatchUpdatedLabel.Enabled = vCheck
        ' The outer date switch is applied after the per-date settings, so it can only turn
        ' controls off.
        vCheck = DateCheckBox.Checked
        If Not vCheck Then
            CreatedTimeCheckBox.Enabled = vCheck
            UpdatedTimeCheckBox.Enabled = vCheck
            CreatedBeforePicker.Enabled = vCheck
            CreatedAfterPicker.Enabled = vCheck
            Label作成_.Enabled = vCheck
            MatchCreatedLabel.Enabled = vCheck
            UpdatedBeforePicker.Enabled = vCheck
            UpdatedAfterPicker.Enabled = vCheck
            UpdatedLabel.Enabled = vCheck
            MatchUpdatedLabel.Enabled = vCheck
        End If
        XMinCheckBox.Enabled = True
        XMaxCheckBox.Enabled = True
        XRangeLabel.Enabled = True
        Dim vCheckA As Boolean = XMinCheckBox.Checked
        XMinNumeric.Enabled = vCheckA
        vCheckA = XMaxCheckBox.Checked
        XMaxNumeric.Enabled = vCheckA
        ' XRangeLabel sits between the two bounds and is greyed out when neither bound is in use.
        If Not XMinCheckBox.Checked And Not XMaxCheckBox.Checked Then
            XRangeLabel.Enabled = False
        End If
        vCheckA = XRangeCheckBox.Checked
        MatchXLabel.Enabled = vCheckA
        If Not vCheckA Then
            XMinCheckBox.Enabled = vCheckA
            XMinNumeric.Enabled = vCheckA
            XMaxCheckBox.Enabled = vCheckA
            XMaxNumeric.Enabled = vCheckA
            XRangeLabel.Enabled = vCheckA
        End If
        YMinCheckBox.Enabled = True
        YMaxCheckBox.Enabled = True
        YRangeLabel.Enabled = True
        Dim vCheckB As Boolean = YMinCheckBox.Checked
        YMinNumeric.Enabled = vCheckB
        vCheckB = YMaxCheckBox.Checked
        YMaxNumeric.Enabled = vCheckB
        If Not YMinCheckBox.Checked And Not YMaxCheckBox.Checked Then
            YRangeLabel.Enabled = False
        End If
        vCheckB = YRangeCheckBox.Checked
        MatchYLabel.Enabled = vCheckB
        If Not vCheckB Then
            YMinCheckBox.Enabled = vCheckB
            YMinNumeric.Enabled = vCheckB
            YMaxCheckBox.Enabled = vCheckB
            YMaxNumeric.Enabled = vCheckB
            YRangeLabel.Enabled = vCheckB
        End If
        ' The rating boxes follow RatingCheckBox alone, without the per-bound switches the range
        ' groups have.
        Dim vCheckRoom As Boolean = RatingCheckBox.Checked
        NoRatingCheckBox.Enabled = vCheckRoom
        Rating1CheckBox.Enabled = vCheckRoom
        Rating2CheckBox.Enabled = vCheckRoom
        Rating3CheckBox.Enabled = vCheckRoom
        Rating4CheckBox.Enabled = vCheckRoom
        Rating5CheckBox.Enabled = vCheckRoom
        MatchRatingLabel.Enabled = vCheckRoom
        MatchGifLabel.Enabled = GifAnimationCheckBox.Checked
        IsDragging = False
    End Sub

    ''' <summary>
    ''' Every toggle handler below follows one pattern: it skips while RefreshFilterControls holds
    ''' IsDragging, refreshes the enabled states, then, when IsEnabled is False, raises the pending
    ''' flag of its filter so a later RefreshTimer tick reruns ApplyFilters. The last-write date
    ''' filter uses IsPaused.
    ''' </summary>
    Private Sub OnUpdatedTimeToggled(ByVal thisform As System.Object, ByVal e As System.EventArgs) Handles UpdatedTimeCheckBox.CheckedChanged
        If IsDragging Then Exit Sub
        RefreshFilterControls()
        If Not IsEnabled Then IsPaused = True
    End Sub

    Private Sub OnDateToggled(ByVal thisform As System.Object, ByVal e As System.EventArgs) Handles DateCheckBox.CheckedChanged
        If IsDragging Then Exit Sub
        RefreshFilterControls()
        If Not IsEnabled Then IsPaused = True
    End Sub

    ''' <summary>
    ''' Changes to the creation-date filter mark IsDirty.
    ''' </summary>
    Private Sub OnCreatedTimeToggled(ByVal thisform As System.Object, ByVal e As System.EventArgs) Handles CreatedTimeCheckBox.CheckedChanged
        If IsDragging Then Exit Sub
        RefreshFilterControls()
        If Not IsEnabled Then IsDirty = True
    End Sub

    ''' <summary>
    ''' Changes to the width-range filter mark IsLoading.
    ''' </summary>
    Private Sub OnXRangeToggled(ByVal thisform As System.Object, ByVal e As System.EventArgs) Handles XRangeCheckBox.CheckedChanged
        If IsDragging Then Exit Sub
        RefreshFilterControls()
        If Not IsEnabled Then IsLoading = True
    End Sub

    Private Sub OnXMinToggled(ByVal thisform As System.Object, ByVal e As System.EventArgs) Handles XMinCheckBox.CheckedChanged
        If IsDragging Then Exit Sub
        RefreshFilterControls()
        If Not IsEnabled Then IsLoading = True
    End Sub

    Private Sub OnXMaxToggled(ByVal thisform As System.Object, ByVal e As System.EventArgs) Handles XMaxCheckBox.CheckedChanged
        If IsDragging Then Exit Sub
        RefreshFilterControls()
        If Not IsEnabled Then IsLoading = True
    End Sub

    ''' <summary>
    ''' Changes to the height-range filter mark IsSelecting.
    ''' </summary>
    Private Sub OnYRangeToggled(ByVal thisform As System.Object, ByVal e As System.EventArgs) Handles YRangeCheckBox.CheckedChanged
        If IsDragging Then Exit Sub
        RefreshFilterControls()
        If Not IsEnabled Then IsSelecting = True
    End Sub

    Private Sub OnYMinToggled(ByVal thisform As System.Object, ByVal e As System.EventArgs) Handles YMinCheckBox.CheckedChanged
        If IsDragging Then Exit Sub
        RefreshFilterControls()
        If Not IsEnabled Then IsSelecting = True
    End Sub

    Private Sub OnYMaxToggled(ByVal thisform As System.Object, ByVal e As System.EventArgs) Handles YMaxCheckBox.CheckedChanged
        If IsDragging Then Exit Sub
        RefreshFilterControls()
        If Not IsEnabled Then IsSelecting = True
    End Sub

    ''' <summary>
    ''' The lower width bound is stored in Columns. A value above XMaxNumeric snaps to
    ''' FirstRangeMax, and assigning Value raises ValueChanged again, which reruns this check with
    ''' the new value. For example, with FirstRangeMax and the upper box both at 800, typing 900
    ''' here gives 800.
    ''' </summary>
    Private Sub OnRangeAMinChanged(ByVal thisform As System.Object, ByVal e As System.EventArgs) Handles XMinNumeric.ValueChanged
        Dim v As Integer = XMinNumeric.Value
        If v > XMaxNumeric.Value Then
            XMinNumeric.Value = FirstRangeMax
            Exit Sub
        End If
        Columns = v
        If Not IsEnabled Then IsLoading = True
    End Sub

    ''' <summary>
    ''' The upper width bound is stored in FirstRangeMax; a value below XMinNumeric snaps back to
    ''' Columns in the same re-raising way.
    ''' </summary>
    Private Sub OnRangeAMaxChanged(ByVal thisform As System.Object, ByVal e As System.EventArgs) Handles XMaxNumeric.ValueChanged
        Dim v As Integer = XMaxNumeric.Value
        If v < XMinNumeric.Value Then
            XMaxNumeric.Value = Columns
            Exit Sub
        End If
        FirstRangeMax = v
        If Not IsEnabled Then IsLoading = True
    End Sub

    ''' <summary>
    ''' The height bounds mirror the width ones: Rows is the lower bound and MaxHeight the upper.
    ''' </summary>
    Private Sub OnRangeBMinChanged(ByVal thisform As System.Object, ByVal e As System.EventArgs) Handles YMinNumeric.ValueChanged
        Dim v As Integer = YMinNumeric.Value
        If v > YMaxNumeric.Value Then
            YMinNumeric.Value = MaxHeight
            Exit Sub
        End If
        Rows = v
        If Not IsEnabled Then IsSelecting = True
    End Sub

    Private Sub OnRangeBMaxChanged(ByVal thisform As System.Object, ByVal e As System.EventArgs) Handles YMaxNumeric.ValueChanged
        Dim v As Integer = YMaxNumeric.Value
        If v < YMinNumeric.Value Then
            YMaxNumeric.Value = Rows
            Exit Sub
        End If
        MaxHeight = v
        If Not IsEnabled Then IsSelecting = True
    End Sub

    ''' <summary>
    ''' Rating and GIF toggles also mark IsLoading; ApplyFilters recomputes both of those filters on
    ''' every pass, whichever flag started it.
    ''' </summary>
    Private Sub OnRatingToggled(ByVal thisform As System.Object, ByVal e As System.EventArgs) Handles RatingCheckBox.CheckedChanged
        If IsDragging Then Exit Sub
        RefreshFilterControls()
        If Not IsEnabled Then IsLoading = True
    End Sub

    Private Sub OnNoRatingToggled(ByVal thisform As System.Object, ByVal e As System.EventArgs) Handles NoRatingCheckBox.CheckedChanged
        If IsDragging Then Exit Sub
        RefreshFilterControls()
        If Not IsEnabled Then IsLoading = True
    End Sub

    Private Sub OnRating1Toggled(ByVal thisform As System.Object, ByVal e As System.EventArgs) Handles Rating1CheckBox.CheckedChanged
        If IsDragging Then Exit Sub
        RefreshFilterControls()
        If Not IsEnabled Then IsLoading = True
    End Sub

    Private Sub OnRating2Toggled(ByVal thisform As System.Object, ByVal e As System.EventArgs) Handles Rating2CheckBox.CheckedChanged
        If IsDragging Then Exit Sub
        RefreshFilterControls()
        If Not IsEnabled Then IsLoading = True
    End Sub

    Private Sub OnRating3Toggled(ByVal thisform As System.Object, ByVal e As System.EventArgs) Handles Rating3CheckBox.CheckedChanged
        If IsDragging Then Exit Sub
        RefreshFilterControls()
        If Not IsEnabled Then IsLoading = True
    End Sub

    Private Sub OnRating4Toggled(ByVal thisform As System.Object, ByVal e As System.EventArgs) Handles Rating4CheckBox.CheckedChanged
        If IsDragging Then Exit Sub
        RefreshFilterControls()
        If Not IsEnabled Then IsLoading = True
    End Sub

    Private Sub OnRating5Toggled(ByVal thisform As System.Object, ByVal e As System.EventArgs) Handles Rating5CheckBox.CheckedChanged
        If IsDragging Then Exit Sub
        RefreshFilterControls()
        If Not IsEnabled Then IsLoading = True
    End Sub

    Private Sub OnGifAnimationToggled(ByVal thisform As System.Object, ByVal e As System.EventArgs) Handles GifAnimationCheckBox.CheckedChanged
        If IsDragging Then Exit Sub
        RefreshFilterControls()
        If Not IsEnabled Then IsLoading = True
    End Sub

    ''' <summary>
    ''' UpdatedBeforePicker sets LastCheckTime, the earliest last-write day that passes, and
    ''' UpdatedAfterPicker sets LastRefreshTime, the latest. A lower bound later than the upper one
    ''' is replaced by LastRefreshTime, and the reassignment raises ValueChanged again.
    ''' </summary>
    Private Sub OnDateFromBChanged(ByVal thisform As System.Object, ByVal e As System.EventArgs) Handles UpdatedBeforePicker.ValueChanged
        Dim v0 As DateTime = UpdatedBeforePicker.Value
        If LastRefreshTime < v0 Then
            UpdatedBeforePicker.Value = LastRefreshTime
            Exit Sub
        End If
        LastCheckTime = v0
        If Not IsEnabled Then IsPaused = True
    End Sub

    ''' <summary>
    ''' An upper bound earlier than LastCheckTime is raised to it, which keeps LastCheckTime no
    ''' later than LastRefreshTime.
    ''' </summary>
    Private Sub OnDateToBChanged(ByVal thisform As System.Object, ByVal e As System.EventArgs) Handles UpdatedAfterPicker.ValueChanged
        Dim v0 As DateTime = UpdatedAfterPicker.Value
        If LastCheckTime > v0 Then
            UpdatedAfterPicker.Value = LastCheckTime
            Exit Sub
        End If
        LastRefreshTime = v0
        If Not IsEnabled Then IsPaused = True
    End Sub

    ''' <summary>
    ''' For creation dates, LastLoadTime is the lower bound and LastSaveTime the upper. A lower
    ''' bound past LastSaveTime reverts the picker to the previous LastLoadTime instead of clamping
    ''' it to the upper bound.
    ''' </summary>
    Private Sub OnDateFromAChanged(ByVal thisform As System.Object, ByVal e As System.EventArgs) Handles CreatedBeforePicker.ValueChanged
        Dim v0 As DateTime = CreatedBeforePicker.Value
        If LastSaveTime < v0 Then
            CreatedBeforePicker.Value = LastLoadTime
            Exit Sub
        End If
        LastLoadTime = v0
        If Not IsEnabled Then IsDirty = True
    End Sub

    ''' <summary>
    ''' An upper bound earlier than LastLoadTime reverts the picker to the previous LastSaveTime.
    ''' </summary>
    Private Sub OnDateToAChanged(ByVal thisform As System.Object, ByVal e As System.EventArgs) Handles CreatedAfterPicker.ValueChanged
        Dim v0 As DateTime = CreatedAfterPicker.Value
        If LastLoadTime > v0 Then
            CreatedAfterPicker.Value = LastSaveTime
            Exit Sub
        End If
        LastSaveTime = v0
        If Not IsEnabled Then IsDirty = True
    End Sub

    ''' <summary>
    ''' StaticLevel cycles through 1 to 9 and then 0, so filtering can run only on ticks 10, 20, 30
    ''' and so on, and only when at least one pending flag is set. StaticActive stops a second pass
    ''' from starting while one is still running.
    ''' </summary>
    Private Sub OnRefreshTick(ByVal thisform As System.Object, ByVal e As System.EventArgs) Handles RefreshTimer.Tick
        Static StaticLevel As Integer = 0
        StaticLevel = (StaticLevel + 1) Mod 10
        If StaticLevel <> 0 Then Exit Sub
        Static StaticActive As Boolean = False
        If StaticActive Then Exit Sub
        StaticActive = True

        If Not IsLoading And Not IsSelecting And Not IsDirty And Not IsPaused Then
            StaticActive = False
            Exit Sub
        End If
        ApplyFilters()
        StaticActive = False
    End Sub

    Private Sub AdvanceFrameCounter()
        Static StaticIndex As Integer = 0
        StaticIndex = StaticIndex + 1
        If StaticIndex >= 1 Then
            StaticIndex = 0
        End If
    End Sub

    ''' <summary>
    ''' Scrolls the list from a drag gesture. IsGrouped latches the drag start; IsChecked with a
    ''' latched start turns the finished drag into _scrollVelocity, measured in pixels per RefreshTimer
    ''' tick.
    ''' </summary>
    Private Sub UpdateFlickScroll() Handles RefreshTimer.Tick
        ' With no more than four rows of ThumbnailsPerRow thumbnails there is nothing to scroll. Example:
        ' 5 per row and 20 entries exit here.
        If AppState.EntryCount <= AppState.ThumbnailsPerRow * 4 Then Exit Sub
        Dim MoveDt As Integer
        Dim gMoveDy As Integer
        Dim MoveMsfromKeijou As String
        Dim MoveVyFromDySmall As Single
        Dim SimulationMoveY As Single
        Static StaticOpen As Boolean = False
        Static StaticSlot As Integer
        Static StaticDepth As Integer
        Static StaticWidth As Integer
        Static StaticHeight As Integer

        ' IsGrouped marks an active press: the start point is copied and StaticOpen is latched, so
        ' the release below is handled exactly once per press.
        If IsGrouped Then
            StaticWidth = DragStartX
            StaticHeight = DragStartY
            StaticOpen = True
        End If

        If IsChecked AndAlso StaticOpen Then
            StaticOpen = False
            StaticSlot = DragEndX
            StaticDepth = DragEndY
            gMoveDy = StaticDepth - StaticHeight
            gMoveDy = DragEndY - DragStartY
            ' MoveDt is the drag duration, taken from the two tick stamps and shown below as ms.
            MoveDt = CInt(DragEndTicks - DragStartTicks)
            ' A new flick replaces the velocity only while the list is nearly still, at 3 pixels
            ' per tick or less; a release during faster scrolling instead sets IsZoomed, which
            ' brakes the current motion below.
            If Math.Abs(_scrollVelocity) <= 3! Then
                IsZoomed = False
                If Math.Abs(gMoveDy) >= 0 Then
                    ' Pixels per tick are the drag distance over its duration times the timer
                    ' interval, and the 0.001 prevents division by zero; 300 pixels over 150 ms
                    ' with a 20 ms interval gives about 40 per tick.
                    _scrollVelocity = gMoveDy / (MoveDt + 0.001) * RefreshTimer.Interval
                End If
                ' With IsResized set, the speed depends only on list length and keeps the drag's
                ' direction; 500 entries give 500/100*120/5 = 120 per tick.
                If IsResized Then
                    _scrollVelocity = AppState.EntryCount / 100 * 120 * Math.Sign(_scrollVelocity) / 5
                End If

                ' A drag longer than 1000 ms is treated as a slow push and becomes a drift of 1
                ' pixel per tick in its direction.
                If MoveDt > 1000 Then _scrollVelocity = CInt(1 * Math.Sign(_scrollVelocity))
                ' ScaleX carries the fractional scroll position between ticks, starting here from
                ' the current ScrollPosition.
                ScaleX = ScrollPosition
                ' The measured flick is shown in the form's caption.
                MoveMsfromKeijou = "dy = " & gMoveDy _
                    & "dot" & "   dt = " & MoveDt _
                    & "ms" & "  MoveVy = " _
                    & _scrollVelocity & "Dot/s"
                Text = MoveMsfromKeijou
            Else
                IsZoomed = True
            End If
        End If
        If _scrollVelocity = 0! Then Exit Sub
        ' Braking after a fast release: a speed above 20 is halved, and a speed above 2 also loses
        ' 2 per tick without changing sign. For example, 40 drops to 18 on the first tick, then
        ' falls by about 2 per tick.
        If IsZoomed Then
            If Math.Abs(_scrollVelocity) > 20 Then
                _scrollVelocity = CSng(_scrollVelocity * 0.5)
            End If
            If Math.Abs(_scrollVelocity) > 2! Then
                MoveVyFromDySmall = _scrollVelocity
                MoveVyFromDySmall += -Math.Sign(_scrollVelocity) * 2
                If Math.Sign(MoveVyFromDySmall) = Math.Sign(_scrollVelocity) Then _scrollVelocity = MoveVyFromDySmall
            End If
        End If
        ' The motion stops below a quarter pixel per tick. A positive velocity lowers the
        ' position, so dragging downward scrolls toward the top.
        If Math.Abs(_scrollVelocity) >= 1 / 4 Then
            SimulationMoveY = ScaleX - _scrollVelocity
            ' Valid positions run from 0 to ScrollRange - IntervalMs. Reaching either end clamps
            ' the position there and stops the motion.
            If 0 <= SimulationMoveY And SimulationMoveY <= AppState.ScrollRange - IntervalMs Then
                ScaleX = SimulationMoveY
                ' ScrollPosition and _scrollOffset take the whole-pixel value while ScaleX keeps
                ' the fraction, so small speeds still add up across ticks.
                ScrollPosition = CInt(SimulationMoveY)
                _scrollOffset = ScrollPosition
                AllPictureBox.Refresh()
                VerticalBarPictureBox.Refresh()
            Else
                If SimulationMoveY <= 0! Then
                    SimulationMoveY = 0!
                Else
                    SimulationMoveY = AppState.ScrollRange - IntervalMs
                End If
                _scrollVelocity = 0!
                ScrollPosition = CInt(SimulationMoveY)
                _scrollOffset = ScrollPosition
                ScaleX = SimulationMoveY
                AllPictureBox.Refresh()
                VerticalBarPictureBox.Refresh()
                Exit Sub
            End If

            ' Constant friction removes 0.03 per tick toward zero; a speed of 1 takes 25 ticks to
            ' fall under the 1/4 cutoff.
            _scrollVelocity = CSng(_scrollVelocity + -Math.Sign(_scrollVelocity) * 0.03)
        Else
            _scrollVelocity = 0!
        End If

    End Sub

    ''' <summary>
    ''' Rebuilds 表示対象 for every entry and recounts each filter's matches. Entries are read from
    ''' index 1 to EntryCount; index 0 is reset but never counted or filtered.
    ''' </summary>
    Private Sub ApplyFilters()
        ' Runs only when a pending flag is set, but then sets all four flags itself, so every
        ' started pass recounts the width, height and both date filters; the rating and GIF steps
        ' run on every pass.
        If Not IsLoading And Not IsSelecting And Not IsDirty And Not IsPaused Then Exit Sub
        Dim bFreshButtons() As Boolean
        Dim lbLv As String = "該当 なし"
        Static StaticChecked As Boolean = False
        ' While a pass is running, a nested call, such as one raised by changing GifAnimationCheckBox below,
        ' returns without doing anything.
        If StaticChecked Then Exit Sub
        StaticChecked = True
        IsLoading = True
        IsSelecting = True
        IsDirty = True
        IsPaused = True
        ' Each filter below can only clear 表示対象, never set it, so an entry ends up visible only if
        ' every active filter passes it.
        ReDim bFreshButtons(AppState.EntryCount)
        For i As Integer = 0 To AppState.EntryCount
            AppState.Entries(i).表示対象 = True
            bFreshButtons(i) = True
        Next

        If IsLoading Then
            Dim MinButton As Boolean = False
            Dim MaxButton As Boolean = False
            Dim IsCheckedButton As Boolean = XRangeCheckBox.Checked
            If XMinCheckBox.Checked Then MinButton = True
            If XMaxCheckBox.Checked Then MaxButton = True
            Dim CounterFromDateOrID As Integer = 0
            ' Counts entries whose Width lies within the enabled bounds, inclusive, whether or not
            ' the filter is switched on; XRangeCheckBox only decides whether failing entries are
            ' hidden. With only the lower bound in use, set to 800, a 640-wide entry fails and is
            ' hidden only while XRangeCheckBox is checked.
            For i As Integer = 1 To AppState.EntryCount
                Dim AddsForSlide As Boolean = True
                Dim ThisLeft As Integer = AppState.Entries(i).Width
                If MinButton Then
                    If Columns > ThisLeft Then AddsForSlide = False
                End If
                If MaxButton Then
                    If FirstRangeMax < ThisLeft Then AddsForSlide = False
                End If
                If AddsForSlide Then
                    CounterFromDateOrID = CounterFromDateOrID + 1
                Else
                    If IsCheckedButton Then
                        AppState.Entries(i).表示対象 = False
                    End If
                End If
            Next
            If CounterFromDateOrID = 0 Then
                MatchXLabel.Text = lbLv
            Else
                MatchXLabel.Text = "該当 " & CounterFromDateOrID
            End If
        End If

        If IsSelecting Then
            Dim MinButton As Boolean = False
            Dim MaxButton As Boolean = False
            Dim IsCheckedButton As Boolean = YRangeCheckBox.Checked

            If YMinCheckBox.Checked Then MinButton = True
            If YMaxCheckBox.Checked Then MaxButton = True
            Dim CounterFromDateOrID As Integer = 0
            ' Applies the same rule to Height, with Rows as the lower bound and MaxHeight as the
            ' upper.
            For i As Integer = 1 To AppState.EntryCount
                Dim AddsForSlide As Boolean = True
                Dim ThisVar As Integer = AppState.Entries(i).Height
                If MinButton Then
                    If Rows > ThisVar Then AddsForSlide = False
                End If
                If MaxButton Then
                    If MaxHeight < ThisVar Then AddsForSlide = False
                End If
                If AddsForSlide Then
                    CounterFromDateOrID = CounterFromDateOrID + 1
                Else
                    If IsCheckedButton Then
                        AppState.Entries(i).表示対象 = False
                    End If
                End If
            Next
            If CounterFromDateOrID = 0 Then
                MatchYLabel.Text = lbLv
            Else
                MatchYLabel.Text = "該当 " & CounterFromDateOrID
            End If
        End If

        If IsDirty Then
            Dim IsCheckedButton As Boolean
            IsCheckedButton = CreatedTimeCheckBox.Checked
            ' The date filters hide entries only while DateCheckBox is also checked; their counts are
            ' still computed when it is off.
            If Not DateCheckBox.Checked Then IsCheckedButton = False

            Dim CounterFromDateOrID As Integer = 0
            For i As Integer = 1 To AppState.EntryCount
                Dim AddsForSlide As Boolean = True
                Dim ThisDT As DateTime = AppState.Entries(i).CreationLimit
                ' DateDiff by day compares calendar days, so both bounds are inclusive whole days:
                ' D1 < 0 means the entry falls on a day before LastLoadTime's, and D2 > 0 means a
                ' day after LastSaveTime's. An entry stamped late on the upper bound's day has D2
                ' = 0 and still passes.
                Dim D1 As Long = DateDiff(DateInterval.Day, LastLoadTime, ThisDT)
                Dim D2 As Long = DateDiff(DateInterval.Day, LastSaveTime, ThisDT)
                If D1 < 0 Then AddsForSlide = False
                If D2 > 0 Then AddsForSlide = False

                If AddsForSlide Then
                    CounterFromDateOrID = CounterFromDateOrID + 1
                Else
                    If IsCheckedButton Then
                        AppState.Entries(i).表示対象 = False
                    End If
                End If
            Next
            If CounterFromDateOrID = 0 Then
                MatchCreatedLabel.Text = lbLv
            Else
                MatchCreatedLabel.Text = "該当 " & CounterFromDateOrID
            End If
        End If


        If IsPaused Then
            ' Applies the same day-based window to LastWriteLimit, between LastCheckTime and
            ' LastRefreshTime.
            Dim IsCheckedButton As Boolean = UpdatedTimeCheckBox.Checked
            If Not DateCheckBox.Checked Then IsCheckedButton = False
            Dim CounterFromDateOrID As Integer = 0
            For i As Integer = 1 To AppState.EntryCount
                Dim AddsForSlide As Boolean = True
                Dim ThisDT As DateTime = AppState.Entries(i).LastWriteLimit
                Dim D1 As Long = DateDiff(DateInterval.Day, LastCheckTime, ThisDT)
                Dim D2 As Long = DateDiff(DateInterval.Day, LastRefreshTime, ThisDT)
                If D1 < 0 Then AddsForSlide = False
                If D2 > 0 Then AddsForSlide = False
                If AddsForSlide Then
                    CounterFromDateOrID = CounterFromDateOrID + 1
                Else
                    If IsCheckedButton Then
                        AppState.Entries(i).表示対象 = False
                        bFreshButtons(i) = False
                    End If
                End If

            Next
            If CounterFromDateOrID = 0 Then
                MatchUpdatedLabel.Text = lbLv
            Else
                MatchUpdatedLabel.Text = "該当 " & CounterFromDateOrID
            End If
        End If

        Dim Cnt3 As Integer = 0
        ' Indexed directly by Rating, so each entry's Rating must be 0 to 5, with slot 0 driven by
        ' NoRatingCheckBox. An entry counts when the box for its rating is checked, and is hidden
        ' otherwise only while RatingCheckBox is on.
        Dim MichiRooms(5) As Boolean
        If NoRatingCheckBox.Checked Then MichiRooms(0) = True
        If Rating1CheckBox.Checked Then MichiRooms(1) = True
        If Rating2CheckBox.Checked Then MichiRooms(2) = True
        If Rating3CheckBox.Checked Then MichiRooms(3) = True
        If Rating4CheckBox.Checked Then MichiRooms(4) = True
        If Rating5CheckBox.Checked Then MichiRooms(5) = True

        Dim Checkd As Boolean = RatingCheckBox.Checked
        For i As Integer = 1 To AppState.EntryCount
            Dim fk As Integer = AppState.Entries(i).Rating
            If MichiRooms(fk) Then
                Cnt3 += 1
            ElseIf Checkd Then
                AppState.Entries(i).表示対象 = False
            End If
        Next
        If Cnt3 = 0 Then
            MatchRatingLabel.Text = lbLv
        Else
            MatchRatingLabel.Text = "該当 " & Cnt3
        End If

        Dim Checkd3 As Boolean = GifAnimationCheckBox.Checked
        Dim Cnt4 As Integer = 0
        ' Counts animated entries; entries that are not animated are hidden while
        ' GifAnimationCheckBox is checked.
        For i As Integer = 1 To AppState.EntryCount
            If AppState.Entries(i).IsAnimated Then
                Cnt4 += 1
            ElseIf Checkd3 Then
                AppState.Entries(i).表示対象 = False
            End If
        Next
        If Cnt4 = 0 Then
            MatchGifLabel.Text = lbLv
        Else
            MatchGifLabel.Text = "該当 " & Cnt4
        End If

        ' With no animated entries, the GIF filter is unchecked and disabled, since checking it
        ' would hide everything; with all entries animated it is disabled because it would hide
        ' nothing. Unchecking raises OnGifAnimationToggled during this pass, and the flags it may
        ' set are cleared just below.
        If Cnt4 = 0 Then
            GifAnimationCheckBox.Checked = False
            GifAnimationCheckBox.Enabled = False
            MatchGifLabel.Enabled = False
        ElseIf Cnt4 = AppState.EntryCount Then
            GifAnimationCheckBox.Enabled = False
        Else
            GifAnimationCheckBox.Enabled = True
        End If

        IsLoading = False
        IsSelecting = False
        IsDirty = False
        IsPaused = False
        ' PlannedSelectionLabel shows how many entries passed all active filters, for example "37
        ' / 120".
        Dim CounterFromAddress As Integer = 0
        For q As Integer = 1 To AppState.EntryCount
            If AppState.Entries(q).表示対象 Then CounterFromAddress += 1
        Next
        If CounterFromAddress = 0 Then
            PlannedSelectionLabel.Text = lbLv
        Else
            PlannedSelectionLabel.Text = CounterFromAddress & " / " & AppState.EntryCount
        End If

        IsSaved = True
        StaticChecked = False
    End Sub

    Private Sub OnResize(ByVal thisform As System.Object, ByVal e As System.EventArgs) Handles Me.ResizeEnd, Me.Resize
        ' Skipped while IsEnabled is True; otherwise fits the thumbnail area and scroll bar to the
        ' client area on both Resize and ResizeEnd, then derives the column count and scroll
        ' range.
        If IsEnabled Then Exit Sub
        AllPictureBox.Width = ClientSize.Width - StepX
        AllPictureBox.Height = ClientSize.Height - (AllPictureBox.Top)
        AllPictureBox.Refresh()
        ' StepY records the thumbnail area's width, which is also where the vertical bar picture
        ' box starts.
        StepY = AllPictureBox.Width
        VerticalBarPictureBox.Left = StepY
        VerticalScrollBar.Height = AllPictureBox.Height
        VerticalBarPictureBox.Height = AllPictureBox.Height

        ' Thumbnails are spaced 120 pixels apart, with at least 4 columns, so a 400-pixel area
        ' still gets 4.
        AppState.ThumbnailsPerRow = CInt(Int(AllPictureBox.Width / 120))
        If AppState.ThumbnailsPerRow < 4 Then AppState.ThumbnailsPerRow = 4
        ' The constants cancel, leaving whole rows times 120. Example: 50 entries at a 610-pixel
        ' width give ThumbnailsPerRow 5, vTem 1200 and ScrollRange 1201.
        Dim vTem As Integer = CInt((Int(AppState.EntryCount / AppState.ThumbnailsPerRow) - 3 + 1 + 2) * 120)
        If vTem < 0 Then vTem = 0
        AppState.ScrollRange = vTem + 1
        ' Scrolls so the row holding the 1-based CurrentItemIndex is at the top; index 12 with 5
        ' per row is in row 2, at offset 240. An offset beyond ScrollRange leaves the position
        ' unchanged.
        Dim vTem2 As Integer = CInt(Int((CurrentItemIndex - 1) / AppState.ThumbnailsPerRow))
        vTem2 = vTem2 * 120
        If 0 <= vTem2 And vTem2 <= AppState.ScrollRange Then
            _scrollOffset = vTem2
            ScrollPosition = _scrollOffset
            AllPictureBox.Refresh()
        End If
        VerticalBarPictureBox.Refresh()
        AllPictureBox.Refresh()
    End Sub

End Class
