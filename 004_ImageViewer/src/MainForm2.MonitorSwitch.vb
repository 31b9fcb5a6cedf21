Imports System.IO            'File、Directoryを扱うのに必要
Imports System.Drawing.Imaging
Imports System.Security.Permissions
Imports System.Threading

Partial Public Class MainForm2
    Inherits Form

    Friend Sub RunLayerSwitch()

        ' Static: set from ClickCount on the first call only, then updated at the end of each run
        ' to the monitor index last applied.
        Static _initRetryCount As Integer = ViewerState.ClickCount
        ' Returns without work unless _busyFlag is set or the selected monitor changed since the
        ' last run.
        If Not _busyFlag And _initRetryCount = ViewerState.ClickCount Then Exit Sub

        'ゾーン枠から座標を利用する計算
        'ゾーン上の座標から比率計算
        Dim centerRatioX As Single = (ViewerState.ZoomX + ViewerState.PanX / 2) / ViewerState.SelectedIndex '中心座標
        ' Centre of the zoom frame as a fraction of SelectedIndex and PreviousIndex, so the frame
        ' can be put back at the same relative spot after those sizes change. Example: ZoomX 100,
        ' PanX 200 and SelectedIndex 1000 give 0.2; with SelectedIndex 1920 the frame is re-placed
        ' at 0.2 * 1920 - 100 = 284.
        Dim centerRatioY As Single = (ViewerState.ZoomY + ViewerState.PanY / 2) / ViewerState.PreviousIndex '中心座標
        ' A ratio above 1 is landscape and below 1 portrait; it is compared after the layout to
        ' detect an orientation flip.
        Dim originalRatio As Single = ViewerState.SelectedIndex / ViewerState.PreviousIndex 'ゾーン上の元の比率

        'この処理繰り返す　無限ループ
        Do

            If _busyFlag And Not (_initRetryCount = ViewerState.ClickCount) Then
                CheckMaxWidth(CInt(ViewerState.ZoomX))
                If ViewerState.IsLoopingEnabled Then
                    ViewerState.SecondViewerInstance.Hide()
                    CanvasController.UpdateScreenLayout()
                    ' The Bitmap follows the current SelectedIndex and PreviousIndex; both must be
                    ' positive.
                    ViewerState.ImageNormal = New Bitmap(ViewerState.SelectedIndex, ViewerState.PreviousIndex)
                    ViewerState.ViewerWindowInstance.Show()
                Else
                    ViewerState.ViewerWindowInstance.Hide()
                    CanvasController.UpdateScreenLayout()
                    ViewerState.ImageNormal = New Bitmap(ViewerState.SelectedIndex, ViewerState.PreviousIndex)
                    ViewerState.SecondViewerInstance.Show()
                End If
                CheckMaxWidth(CInt(ViewerState.ZoomX))
            End If

            '初期値（全モニター）
            If ViewerState.ClickCount = 0 And ViewerState.HoverCount = 0 Then

                ViewerState.IsSecureMode = True
                Me.Location = New Point(ViewerState.UndoDepth, ViewerState.RedoDepth)
                CanvasController.NormalDisplayMenuItem.Checked = True : CanvasController.MultiDisplayMenuItem.Checked = False
                If ViewerState.IsLoopingEnabled Then '表示側を透明に
                    ViewerState.SecondViewerInstance.Hide()
                    CanvasController.UpdateScreenLayout()
                    ViewerState.ViewerWindowInstance.Show()
                Else 'イメージ側を透明に
                    ViewerState.ViewerWindowInstance.Hide()
                    CanvasController.UpdateScreenLayout()
                    ViewerState.SecondViewerInstance.Show()
                End If
                'もしイメージ拡大枠の位置指定があれば
                CanvasController.UpdateScreenLayout()
                If ViewerState.IsGridEnabled = True Then
                    Me.Location = New Point(ViewerState.SearchHits * 0, ViewerState.SearchStart * 0)

                    CanvasController.ApplyLayout("LocationSetから")
                    Me.Location = New Point(0, 0)

                    '中心座標からの位置計算
                    Dim positionSum As Single = ViewerState.ZoomX + ViewerState.ZoomY + ViewerState.PanX + ViewerState.PanY
                Else
                    Me.Location = New Point(0, 0)
                    CanvasController.ApplyLayout("LocationSetから")                 'ロケーション設定
                    Me.Location = New Point(0, 0)
                    RefreshWindowState()
                End If

                ' The frame is re-centred only when none of these input or history flags is set.
                If ViewerState.IsPointerMoved Or ViewerState.IsModifierDown Or ViewerState.IsKeyDown Or ViewerState.IsHistoryFull Then
                Else
                    '中心座標からの位置計算
                    ViewerState.ZoomX = centerRatioX * ViewerState.SelectedIndex - ViewerState.PanX / 2
                    ViewerState.ZoomY = centerRatioY * ViewerState.PreviousIndex - ViewerState.PanY / 2
                End If

                If ViewerState.IsWebpAllowed Then
                    Dim rotatedRatio As Single = ViewerState.SelectedIndex / ViewerState.PreviousIndex '回転後の元の比率比較
                    ' The image is reloaded only when the orientation flipped; a ratio of exactly
                    ' 1 matches both empty branches, so a square never counts as a flip.
                    If originalRatio >= 1 And rotatedRatio >= 1 Then

                    ElseIf originalRatio <= 1 And rotatedRatio <= 1 Then

                    Else
                        ViewerState.AlarmMinutes += LoadCurrentImage()
                        RefreshWindowState()
                    End If

                End If
                ViewerState.IsSecureMode = False
                Exit Do
            ElseIf ViewerState.ClickCount <= 0 Then
                Exit Do
            Else
                '複数モニター
                CheckMaxWidth(CInt(ViewerState.ZoomX))
                CanvasController.UpdateScreenLayout()

                ViewerState.ImageNormal = New Bitmap(ViewerState.SelectedIndex, ViewerState.PreviousIndex)
                CheckMaxWidth(CInt(ViewerState.ZoomX))
                'イメージ側を透過に
                CanvasController.NormalDisplayMenuItem.Checked = False : CanvasController.MultiDisplayMenuItem.Checked = True
                Try   'シングルモニターの変更に伴い追加
                    Dim screenPair As ViewerState.RectPair = ViewerState.RectPairs(ViewerState.ClickCount)
                    Dim topLeft As New Point(screenPair.ScreenBounds.X, screenPair.ScreenBounds.Y)
                    Me.Location = topLeft

                    '複数モニター
                    If ViewerState.IsGridEnabled = True Then
                        Me.Location = topLeft
                        CanvasController.ApplyLayout("マルチから")
                        Me.Location = topLeft
                    Else
                        CheckMaxWidth(CInt(ViewerState.ZoomX))
                        'ロケーション設定
                        Me.Location = topLeft
                        CanvasController.ApplyLayout("Layerから")
                        Me.Location = topLeft
                        CheckMaxWidth(CInt(ViewerState.ZoomX))
                    End If

                    If ViewerState.IsWebpAllowed Then
                        Dim rotatedRatio As Single = ViewerState.SelectedIndex / ViewerState.PreviousIndex '回転後の元の比率比較
                        If originalRatio >= 1 And rotatedRatio >= 1 Then

                        ElseIf originalRatio <= 1 And rotatedRatio <= 1 Then


                        Else
                            ViewerState.AlarmMinutes += LoadCurrentImage()
                            RefreshWindowState()
                        End If
                    End If

                    If ViewerState.IsPointerMoved Or ViewerState.IsModifierDown Or ViewerState.IsKeyDown Or ViewerState.IsHistoryFull Then
                    Else
                        '中心座標からの位置計算
                        ViewerState.ZoomX = centerRatioX * ViewerState.SelectedIndex - ViewerState.PanX / 2
                        ViewerState.ZoomY = centerRatioY * ViewerState.PreviousIndex - ViewerState.PanY / 2
                    End If

                    RefreshWindowState()

                    ' Stamped only after a successful multi-monitor layout.
                    ViewerState.LastBackup = Now
                Catch ex As Exception
                    ' An index past RectPairs throws; this lowers ClickCount by one, never below
                    ' 0, and retries, so the loop walks down to a valid monitor and at 0 either
                    ' takes the all-monitors branch or exits.
                    ViewerState.ClickCount -= 1
                    If ViewerState.ClickCount <= 0 Then ViewerState.ClickCount = 0
                    Continue Do
                End Try

                Exit Do
            End If


        Loop
        ' Compared before _initRetryCount is updated below, so SetEditMode runs only when the
        ' monitor index changed, including after a fallback in the Catch.
        If _initRetryCount <> ViewerState.ClickCount Then
            SetEditMode()
        End If


        Dim thumbWidth As Integer, thumbHeight As Integer
        thumbWidth = ViewerState.SelectedIndex / 16 * 2
        thumbHeight = ViewerState.PreviousIndex / 16 * 2

        ' The thumbnail is one fifth of the size, e.g. 1920x1080 gives 384x216. Each side needs at
        ' least 3, since smaller values round to 0 and a Bitmap of zero size throws.
        thumbWidth = ViewerState.SelectedIndex / 5
        thumbHeight = ViewerState.PreviousIndex / 5
        If thumbWidth = 0 Or thumbHeight = 0 Then
            Dim zeroSize As Integer = 0
        End If

        PreviewImage = New Bitmap(thumbWidth, thumbHeight)         'ムービー保存用
        Dim totalWidth As Integer

        totalWidth = ViewerState.SelectedIndex + ViewerState.SearchEnd + ViewerState.ViewerWindowInstance.Width + ViewerState.ImageNormal.Width + ViewerState.SecondViewerInstance.Width

        '最初の最終選択したモニターを設定 
        _initRetryCount = ViewerState.ClickCount
        ViewerState.IsLayoutWrapped = False
        ' Leaves one viewer shown, chosen by IsLoopingEnabled; dragging hides both.
        If ViewerState.IsLoopingEnabled = True Then ViewerState.ViewerWindowInstance.Show() Else ViewerState.SecondViewerInstance.Show()
        If ViewerState.IsCursorDragging Then ViewerState.ViewerWindowInstance.Hide() : ViewerState.SecondViewerInstance.Hide()

    End Sub

    Private Sub ToggleBlinkOnShiftCtrl()
        If My.Computer.Keyboard.ShiftKeyDown AndAlso My.Computer.Keyboard.CtrlKeyDown AndAlso ViewerState.IsCursorCustom Then
            '課題ページ点滅カウンタ
            Static _cacheBucket5 As Integer = -1

            Dim currentSecond As Integer = Now.Second
            ' Toggles at most once per distinct Now.Second value; the -1 start makes the first
            ' call toggle. Only the second is compared, so a call exactly one minute later in the
            ' same second is skipped.
            If _cacheBucket5 = currentSecond Then
            Else
                _cacheBucket5 = currentSecond
                IsBusy = Not IsBusy
                ' Blocks the calling thread for half a second on each toggle.
                Thread.Sleep(500)
            End If
        End If
    End Sub

    Private Sub CheckIdleCursor()

        Static _cacheDateC As DateTime = Now
        Dim cursorPoint As Point = Cursor.Position
        ' Only a cursor at exactly (0,0) counts as idle; any other position restarts the timer.
        If cursorPoint.X = 0 And cursorPoint.Y = 0 Then
            ' Abs keeps a clock set backwards from giving a negative interval.
            Dim idleSeconds As Long = Math.Abs(DateDiff(DateInterval.Second, _cacheDateC, Now))
            '経過間隔
            If idleSeconds >= 30 Then
                Dim idleCount As Integer = 0
                ' Called on every check after 30 seconds, until the cursor moves.
                CloseWindow()
            End If
        Else
            _cacheDateC = Now
        End If
    End Sub

    Private Sub DoNothing()
    End Sub

    Private Function CheckDesktopChanged() As Boolean

        Dim changed = False
        Static _cacheSpanA As Integer = 0
        Dim currentSecond As Integer = Now.Second
        Dim isNewSecond = False
        ' The checks run at most once per change of Now.Second; other calls return False at once.
        If _cacheSpanA <> currentSecond Then
            _cacheSpanA = currentSecond
            isNewSecond = True
        Else
            Return False
        End If

        If isNewSecond Then

            Static _isCacheRetry As Boolean = False
            ' Once an orientation flip is latched, every later check returns True without reading
            ' the screen again.
            If _isCacheRetry = True Then
                Return True
            End If

            Dim workArea As Rectangle = My.Computer.Screen.WorkingArea
            Dim areaWidth As Integer = workArea.Width
            Dim areaHeight As Integer = workArea.Height

            If ViewerState.IsHidden Then
                ' In hidden mode the width is replaced by three quarters of the height, e.g.
                ' height 1040 gives 780.
                areaWidth = areaHeight / 4 * 3
            End If
            Dim areaX As Integer = workArea.X
            Dim areaY As Integer = workArea.Y
            ' These statics hold the work area seen on the first check and are never updated, so
            ' later values are measured against that first one.
            Static _cacheSpanD As Integer = areaX

            Static _cacheSpanE As Integer = areaY

            Static _cacheSpanF As Integer = areaWidth

            Static _cacheSpanG As Integer = areaHeight

            If _cacheSpanD <> areaX Then
                changed = True
            End If
            If _cacheSpanE <> areaY Then
                changed = True
            End If
            If _cacheSpanF <> areaWidth Then
                changed = True
            End If

            If _cacheSpanG <> areaHeight Then
                changed = True
            End If
            If CanvasController.kj = True Then areaWidth = areaHeight / 4 * 3
            ' A flip is a landscape area (width at least height) where the first-seen area was
            ' portrait, or the reverse.
            If areaWidth >= areaHeight Then
                If _cacheSpanF < _cacheSpanG Then
                    _isCacheRetry = True
                End If
            Else
                If _cacheSpanF > _cacheSpanG Then
                    _isCacheRetry = True
                End If
            End If
            If _isCacheRetry Then
                CanvasController.QuitTimer.Enabled = True
                Me.TopMost = True
                ViewerState.NotYetText = "※ デスクトップの向きが変更されたので強制終了します"
                ViewerState.ShowMessageBox(ViewerState.NotYetText)
                CanvasController.UpdateTrayText(0)
                CanvasController.SaveSettings() : CloseWindow()
            End If
        End If

        Dim sizeChange As Integer = 0
        ' Single-pass loop so Exit For can leave the checks early.
        For z = 0 To 0
            If isNewSecond Then
                Dim pairCount As Integer = ViewerState.RectPairs.Count
                If pairCount >= 1 Then
                    CanvasController.MdComboBox.FormattingEnabled = True
                    CanvasController.MdComboBox.DropDownStyle = ComboBoxStyle.DropDownList 'ComboBoxをDropDownListにする
                    CanvasController.MdComboBox.DisplayMember = "DeviceName"
                    ' Binding to Screen.AllScreens on each pass makes the item list reflect the
                    ' current monitors before comparing.
                    CanvasController.MdComboBox.DataSource = Screen.AllScreens

                    Dim itemCount As Integer = CanvasController.MdComboBox.Items.Count

                    ' In the rotated state the per-monitor comparison is skipped.
                    If ViewerState.IsRotated Then Exit For
                    Try
                        ' sizeChange 1 means the monitor count, bounds or a failed lookup; 2 means
                        ' only a working area differs.
                        If pairCount <> itemCount Then sizeChange = 1 : Exit For
                        Dim savedPair As ViewerState.RectPair = ViewerState.RectPairs(ViewerState.ClickCount)
                        ' An index beyond the list throws and the Catch treats it as a size
                        ' change.
                        Dim currentScreen As Screen = CanvasController.MdComboBox.Items(ViewerState.ClickCount)
                        If savedPair.ScreenBounds.Width <> currentScreen.Bounds.Width Then sizeChange = 1 : Exit For
                        If savedPair.ScreenBounds.Height <> currentScreen.Bounds.Height Then sizeChange = 1 : Exit For
                        If savedPair.ScreenBounds.X <> currentScreen.Bounds.X Then sizeChange = 1 : Exit For
                        If savedPair.ScreenBounds.Y <> currentScreen.Bounds.Y Then sizeChange = 1 : Exit For


                        If savedPair.ScreenWorkingArea.Width <> currentScreen.WorkingArea.Width Then sizeChange = 2 : Exit For
                        If savedPair.ScreenWorkingArea.Height <> currentScreen.WorkingArea.Height Then sizeChange = 2 : Exit For
                        If savedPair.ScreenWorkingArea.X <> currentScreen.WorkingArea.X Then sizeChange = 2 : Exit For
                        If savedPair.ScreenWorkingArea.Y <> currentScreen.WorkingArea.Y Then sizeChange = 2 : Exit For
                    Catch ex As Exception
                        sizeChange = 1
                        Exit For
                    End Try
                End If

            End If
        Next

        If sizeChange = 0 Then
            Static _cacheSpanN As Integer = ViewerState.CurrentIndex

            Static _cacheSpanP As Integer = ViewerState.TotalCount

            Dim screenBounds As Rectangle = My.Computer.Screen.Bounds
            If ViewerState.IsHidden Then ViewerState.CurrentIndex = ViewerState.TotalCount / 4 * 3
            Dim boundsWidth As Integer = screenBounds.Width
            Dim boundsHeight As Integer = screenBounds.Height
            ' Both width and height must differ from the first-seen values; a change in one alone
            ' is not flagged here.
            If Not (boundsWidth = _cacheSpanN) And Not (boundsHeight = _cacheSpanP) Then
                sizeChange = 1
            End If
        End If

        If sizeChange <> 0 Then
            ' A bounds change adds the sign-out notice; a working-area-only change does not.
            If sizeChange = 1 Then
                ViewerState.NotYetText = "※ デスクトップサイズが変更されたので強制終了します" & vbCrLf & "　正常に表示するにはサインアウトする必要があります"
            Else
                ViewerState.NotYetText = "※ デスクトップサイズが変更されたので強制終了します"
            End If
            CanvasController.QuitTimer.Enabled = True
            Me.TopMost = True

            ViewerState.ShowMessageBox(ViewerState.NotYetText)
            CanvasController.UpdateTrayText(0)
            CanvasController.SaveSettings()

            CloseWindow()
        End If
        ' Returns True for work-area offset or size changes even when no shutdown was started.
        Return changed
    End Function

    Private Sub UpdateTimingLog(ByVal section As String)

        Dim lineCount As Integer = 32
        ' New String(32) has 33 slots, 0 through 32.
        Static timingLines As String() = New String(lineCount) {}

        Static _cacheDateF As DateTime = Now

        Static _cacheDateG As DateTime = Now

        Static _cacheDateH As DateTime = Now

        Static _cacheDateI As DateTime = Now

        _cacheDateH = Now '今
        ' Milliseconds within the hour plus 1000; the offset cancels in every difference. The hour
        ' is ignored, so an interval crossing an hour boundary comes out negative, e.g. 59:59.900
        ' to 00:00.100 gives -3,599,800.
        Dim startMs As Long = _cacheDateF.Millisecond + _cacheDateF.Second * 1000 + _cacheDateF.Minute * 60 * 1000 + 1000
        Dim lapMs As Long = _cacheDateG.Millisecond + _cacheDateG.Second * 1000 + _cacheDateG.Minute * 60 * 1000 + 1000
        Dim nowMs As Long = _cacheDateH.Millisecond + _cacheDateH.Second * 1000 + _cacheDateH.Minute * 60 * 1000 + 1000
        Dim beginMs As Long = _cacheDateI.Millisecond + _cacheDateI.Second * 1000 + _cacheDateI.Minute * 60 * 1000 + 1000

        If section = "全体" Then
            '　　全体　() ()　　経過
            Dim elapsed As Long = nowMs - startMs
            ' "#,#" prints nothing for 0.
            _tableTitle = "  全体  " + Format(elapsed, "#,#")
            elapsed = nowMs - lapMs
            _tableTitle += "  " + Format(elapsed, "#,#")

            elapsed = nowMs - beginMs
            _tableTitle += "  表示  " + Format(elapsed, "#,#")
            ' Starts a new lap.
            _cacheDateG = _cacheDateH
        ElseIf section = "時間" Then
            Dim total As Long = nowMs - startMs
            _tableTitle = "時間   " + Format(total, "#,#")

            ' "時間" resets both the overall start and the lap.
            _cacheDateF = _cacheDateH : _cacheDateG = _cacheDateH

        ElseIf section = "開始" Then
            ' "開始" only marks the start of the display interval and adds no line.
            _cacheDateI = Now
            Exit Sub

        Else

        End If

        ' Shifts every line one slot down; the entry in slot 32 is dropped.
        For index = lineCount To 1 Step -1
            timingLines(index) = timingLines(index - 1)
        Next

        Static _cacheSpanAe As Integer = 0
        ' Every 32nd entry is tagged with "***".
        _cacheSpanAe = (_cacheSpanAe + 1) Mod lineCount
        If _cacheSpanAe = 0 Then _tableTitle += "  ***"

        timingLines(0) = _tableTitle

        _tableTitle = ""
        ' Joins oldest first, each line preceded by CRLF; empty slots add blank lines.
        For index = lineCount To 0 Step -1
            _tableTitle = _tableTitle + vbCrLf + timingLines(index)
        Next

    End Sub

    Private Sub OnSmoothCheckChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem173.Click

        ViewerState.IsFadeEnabled = Not MenuItem173.Checked

    End Sub

    Public Sub OnRefreshClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem54.Click
        RefreshImage()
    End Sub

    Private Sub RefreshImage()
        Dim wasFadeEnabled As Boolean = ViewerState.IsFadeEnabled
        ' The fade flag is taken from this menu item's check state for the rest of the refresh.
        ViewerState.IsFadeEnabled = MenuItem54.Checked
        CanvasController.SaveSettings2()
        Dim savedAngle As Integer = ViewerState.AlarmMinutes
        Dim aspectBefore As Single

        ' Adding 0.1 keeps a zero height from dividing by zero; 1920x1080 gives about 1777.6.
        aspectBefore = ViewerState.ImageHover.Width / (ViewerState.ImageHover.Height + 0.1) * 1000

        If ViewerState.IsFadeEnabled = False Then

            If HasCropped Then
            Else
                If (ViewerState.ImageHover.Width) > ViewerState.SelectedIndex Or ViewerState.ImageHover.Height > ViewerState.PreviousIndex Then
                    CanvasController.ShrinkBitmap(ViewerState.ImageHover)
                    CanvasController.ShrinkBitmap(ViewerState.ImageHover)
                End If

                ViewerState.ImageHover = ViewerState.IconHelp.Clone()
                IsRotationPending = True
                If ViewerState.IsWebpAllowed Then
                    CanvasController.RotateForOrientation(ViewerState.ImageHover) : ViewerState.IconHelp = ViewerState.ImageHover.Clone
                End If
                IsRotationPending = False
            End If
            Dim maxWidth As Integer = ViewerState.SearchEnd
            maxWidth -= 12 '少し小さめに調整
            Dim maxHeight As Integer = ViewerState.ReplaceCount
            maxHeight -= 12
            '少し小さめに調整
            If ViewerState.PanX > maxWidth Or ViewerState.PanY > maxHeight Then '今のサイズより大きかったら元に戻す
                ' If the pan size exceeds the available area less 12, zoom and pan return to the
                ' values held in SelectStartX/Y and DragEndX/Y.
                ViewerState.ZoomX = ViewerState.SelectStartX
                ViewerState.ZoomY = ViewerState.SelectStartY
                ViewerState.PanX = ViewerState.DragEndX
                ViewerState.PanY = ViewerState.DragEndY
            End If
        Else
            If _isOverlayShown Then
                ViewerState.ImagePressed = ViewerState.IconHelp.Clone()
                _isOverlayShown = False
                ' PanY is computed from PanX before PanX is reassigned, keeping the image's
                ' aspect. Example: an 800x600 image and PanX 400 give PanY 300.
                ViewerState.PanY = ViewerState.ImagePressed.Height * ViewerState.PanX / ViewerState.ImagePressed.Width
                ViewerState.PanX = ViewerState.ImagePressed.Width * ViewerState.PanX / ViewerState.ImagePressed.Width
            End If

            If HasCropped Then

            Else
                IsRotationPending = True
                ReapplyMask()
                IsRotationPending = False
            End If

        End If
        IsRotationPending = True
        LoadCurrentImage()
        CanvasController.ShrinkBitmap(ViewerState.ImageHover)

        If ViewerState.IsFadeEnabled = False Then
            If (ViewerState.ImageHover.Width) > ViewerState.SelectedIndex Or ViewerState.ImageHover.Height > ViewerState.PreviousIndex Then
                CanvasController.ShrinkBitmap(ViewerState.ImagePressed)
                CanvasController.ShrinkBitmap(ViewerState.ImageHover)
            End If
        End If

        IsRotationPending = False

        If ViewerState.IsTitleVisible Then
        Else
            Dim aspectAfter As Single
            ' Angle that undoes whatever LoadCurrentImage added to AlarmMinutes; adding 360 * 4
            ' keeps the Mod operand positive. Example: saved 95 and AlarmMinutes 0 after the load
            ' give (0 - 0 + 95 + 1440) Mod 360 = 95.
            Dim rotation As Integer = (0 - ViewerState.AlarmMinutes + savedAngle + 360 * 4) Mod 360
            Dim isMirrored As Boolean = False
            ' AlarmMinutes is a multiple of 90 plus 5 when mirrored, so a remainder of 5 means a
            ' mirror step is needed as well as the rotation (95 becomes a mirror plus 90).
            If rotation Mod 10 = 5 Then
                isMirrored = True

                rotation -= 5

            End If
            ' All four images get the same rotation so they stay aligned.
            CanvasController.TurnPicture(ViewerState.ImageHover, rotation)
            CanvasController.TurnPicture(ViewerState.ImagePressed, rotation)
            CanvasController.TurnPicture(ViewerState.IconHelp, rotation)
            CanvasController.TurnPicture(ViewerState.ImageDisabled, rotation)

            If isMirrored Then
                CanvasController.TurnPicture(ViewerState.ImageHover, -1)
                CanvasController.TurnPicture(ViewerState.ImagePressed, -1)
                CanvasController.TurnPicture(ViewerState.IconHelp, -1)
                CanvasController.TurnPicture(ViewerState.ImageDisabled, -1)
            End If

            aspectAfter = ViewerState.ImageHover.Width / (ViewerState.ImageHover.Height + 0.1) * 1000
        End If

        RefreshLayerView()

        ' Restores the angle saved before the reload, so the refresh leaves the recorded
        ' orientation as it was.
        ViewerState.AlarmMinutes = savedAngle
        ViewerState.SelectedStarIndex = 0

        RedrawPicture()
        CanvasController.UpdateTrayText(0)

    End Sub

    Private Sub OnHideClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HideMenuItem.Click, 画面を隠すToolStripMenuItemEasy.Click
        ResetContextMenu() : HideViewer()
    End Sub

    Private Sub HideViewer()

        Me.Text = ("半透明Viewer非表示？？ ")
        ' IsLayoutWrapped is True only while hidden; both show modes clear it.
        ViewerState.CanvasInstance.Text = "非表示" : ViewerState.MainFormInstance.SetFormIcon(AppResources.IconResources.HiddenIcon, ViewerState.CanvasInstance) : ViewerState.IsLayoutWrapped = True
        ViewerState.WatcherInstance.Hide() : ViewerState.ViewerWindowInstance.Hide()
        ' The see-through view is hidden too, as the other two modes pair the windows.
        ViewerState.SecondViewerInstance.Hide()
        OverlayState.IsSuspended = False
        ViewerState.HistoryInstance.Hide()

        CanvasController.UpdateTrayText(0)
    End Sub

    Private Sub ShowViewer()
        Me.Text = ("半透明Viewer表示 ")
        ViewerState.CanvasInstance.Text = "View " : ViewerState.MainFormInstance.SetFormIcon(AppResources.IconResources.ViewIcon, ViewerState.CanvasInstance) : ViewerState.IsLayoutWrapped = False
        ' Normal view: IsLoopingEnabled True shows ViewerWindowInstance and hides
        ' SecondViewerInstance, the same pairing RunLayerSwitch uses.
        ViewerState.WatcherInstance.Hide() : ViewerState.IsLoopingEnabled = True : ViewerState.SecondViewerInstance.Hide() : ViewerState.ViewerWindowInstance.Show() : ViewerState.IsLoopingEnabled = True
        CanvasController.UpdateTrayText(0)
    End Sub

    Private Sub ShowTransparentView2()

        Me.Text = ("半透明Viewer透過表示 ")
        ViewerState.CanvasInstance.Text = "透過 " : ViewerState.MainFormInstance.SetFormIcon(AppResources.IconResources.TransparentIcon, ViewerState.CanvasInstance) : ViewerState.IsLayoutWrapped = False
        ' Transparent view uses the reverse pairing.
        ViewerState.WatcherInstance.Hide() : ViewerState.IsLoopingEnabled = False : ViewerState.ViewerWindowInstance.Hide() : ViewerState.SecondViewerInstance.Show() : ViewerState.IsLoopingEnabled = False
        CanvasController.UpdateTrayText(0)
    End Sub


    Private Sub OnSpacerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Rotate0Item.Click

    End Sub

    Public Sub OnRotate180Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Rotate180Item.Click

        ViewerState.IsCursorTrapped = False : ViewerState.HistoryCursor = 0

        ViewerState.IsRowSelect = False '枠描画を考慮

        ' Set for the transform and redraw, cleared after RedrawImage.
        ViewerState.IsLayoutVertical = True

        ' ImageDisabled is turned first so LayoutColumns and LayoutRows take its rotated size.
        CanvasController.TurnPicture(ViewerState.ImageDisabled, "下")
        ViewerState.LayoutColumns = ViewerState.ImageDisabled.Width : ViewerState.LayoutRows = ViewerState.ImageDisabled.Height
        CanvasController.TurnPicture(ViewerState.ImageHover, "下") : CanvasController.TurnPicture(ViewerState.ImagePressed, "下")
        CanvasController.TurnPicture(ViewerState.IconHelp, "下")
        ViewerState.AlarmMinutes += 180

        ' Keeps the angle in 0 to 359 for any value down to -360. Example: 300 + 180 = 480, and
        ' (480 + 360) Mod 360 = 120.
        ViewerState.AlarmMinutes = (ViewerState.AlarmMinutes + 360) Mod 360


        CanvasController.ResetZoom()
        ColorTables.IsPaletteDirty = True

        RefreshLayerView()
        RedrawPicture() : ViewerState.ViewerWindowInstance.RedrawImage() : ViewerState.IsLayoutVertical = False
        If ViewerState.IsCommandHidden Then
            ViewerState.IsToolbarVisible = True

        End If

        ViewerState.ColumnIndex += 2
        ViewerState.IsGridFlipped = True

    End Sub

    Public Sub OnRotate90Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Rotate90LeftItem.Click
        ViewerState.IsCursorTrapped = False : ViewerState.HistoryCursor = 0

        ViewerState.IsRowSelect = False '枠描画を考慮

        ViewerState.IsLayoutVertical = True

        CanvasController.TurnPicture(ViewerState.ImageDisabled, "左")
        ViewerState.LayoutColumns = ViewerState.ImageDisabled.Width : ViewerState.LayoutRows = ViewerState.ImageDisabled.Height
        CanvasController.TurnPicture(ViewerState.ImageHover, "左") : CanvasController.TurnPicture(ViewerState.ImagePressed, "左")
        CanvasController.TurnPicture(ViewerState.IconHelp, "左")
        ViewerState.AlarmMinutes += 90

        ViewerState.AlarmMinutes = (ViewerState.AlarmMinutes + 360) Mod 360


        CanvasController.ResetZoom()
        ColorTables.IsPaletteDirty = True

        RefreshLayerView()
        RedrawPicture() : ViewerState.ViewerWindowInstance.RedrawImage() : ViewerState.IsLayoutVertical = False
        If ViewerState.IsCommandHidden Then
            ViewerState.IsToolbarVisible = True

        End If

        ViewerState.ColumnIndex -= 1
        ViewerState.IsGridFlipped = True
    End Sub

    Public Sub OnMirrorClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MirrorItem.Click
        ViewerState.IsCursorTrapped = False : ViewerState.HistoryCursor = 0

        ViewerState.IsRowSelect = False '枠描画を考慮

        ViewerState.IsLayoutVertical = True

        CanvasController.TurnPicture(ViewerState.ImageDisabled, "鏡")
        ViewerState.LayoutColumns = ViewerState.ImageDisabled.Width : ViewerState.LayoutRows = ViewerState.ImageDisabled.Height
        CanvasController.TurnPicture(ViewerState.ImageHover, "鏡") : CanvasController.TurnPicture(ViewerState.ImagePressed, "鏡")
        CanvasController.TurnPicture(ViewerState.IconHelp, "鏡")
        Dim symbols As String
        ' Toggles the mirror mark: a multiple of 10 gains 5 and a value ending in 5 loses it, e.g.
        ' 90 becomes 95 and 95 becomes 90. Rotations add multiples of 90, so the mark survives
        ' them (95 + 180 = 275).
        Dim remainder As Integer = ViewerState.AlarmMinutes Mod 10
        If remainder = 0 Then
            ViewerState.AlarmMinutes += 5
        Else
            ViewerState.AlarmMinutes -= 5
        End If

        ViewerState.AlarmMinutes = (ViewerState.AlarmMinutes + 360) Mod 360


        symbols = "↶↷⇔⇅↻"

        CanvasController.ResetZoom()
        ColorTables.IsPaletteDirty = True

        RefreshLayerView()
        RedrawPicture() : ViewerState.ViewerWindowInstance.RedrawImage() : ViewerState.IsLayoutVertical = False
        If ViewerState.IsCommandHidden Then
            ViewerState.IsToolbarVisible = True

        End If

        ViewerState.ColumnIndex += 2
        ViewerState.IsGridFlipped = True
    End Sub


End Class
