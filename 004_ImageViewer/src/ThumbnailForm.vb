Option Explicit On
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Threading

Public Class ThumbnailForm
    Inherits Form

    ''' <summary>
    ''' Seconds between the last two PollWorker iterations, written from the background thread.
    ''' </summary>
    Private _elapsedSeconds As Integer

    ''' <summary>
    ''' When True, the tick's once-per-second topmost step brings the second viewer to the front
    ''' instead of setting its TopMost, and IdleTimer skips re-applying TopMost to the toolbars.
    ''' </summary>
    Public _isPaused As Boolean = False

    Private 初回LoadTime As Date = Now

    ''' <summary>
    ''' Starts True and is cleared at the end of Load; while it is True, RenderThumbnail only sets
    ''' the canvas opacity, and UpdateCaption returns before its one-time hide-and-show redraw.
    ''' </summary>
    Private 開始済 As Boolean = True

    ''' <summary>
    ''' Lets the tick make its one-time fade-direction choice even while the startup screen flag is
    ''' still set.
    ''' </summary>
    Public _forceVisible As Boolean = False

    ''' <summary>
    ''' Set by MinimumSizeChanged and consumed in the tick's restore handling, where it closes the
    ''' window if AutoScrollEnabled is off and a paste tool or a layer lock is present.
    ''' </summary>
    Private Move透過Window開始後読込み待ち As Boolean = False

    ''' <summary>
    ''' Set while a PasteIndex display-time limit is counting; the tick then runs its one-time
    ''' viewer reset and its five-tick countdown.
    ''' </summary>
    Private _timedShow As Boolean = False

    ''' <summary>
    ''' Becomes True on the fifth tick counted after the timed-show reset.
    ''' </summary>
    Public _fadeDone As Boolean = False

    Private _windowsReset As Boolean = False

    ''' <summary>
    ''' Set after each ResetViewerWindows call; the next restore of this form is absorbed (the form
    ''' is minimized again with no mode change), and that absorption clears the flag.
    ''' </summary>
    Private _windowsRefreshed As Boolean = False

    ''' <summary>
    ''' Time of the last IdleTimer tick that saw IsBorderDashed off; the slide tick measures idle
    ''' seconds from here.
    ''' </summary>
    Private _idleTime As Date = Now

    ''' <summary>
    ''' Guard shared by ShowWindowNormal and RestoreFromHidden: each one waits in 100 ms sleeps
    ''' while it is set, then holds it around its own WindowState change.
    ''' </summary>
    Public _isChangingState As Boolean = False

    ''' <summary>
    ''' Raised by PollWorker after a time gap; IdleTimer turns it into a run of up to five redraws.
    ''' </summary>
    Private _resumeRequested As Boolean = False

    ''' <summary>
    ''' Raised by PollWorker together with the other resume flags.
    ''' </summary>
    Public _flagPending As Boolean = False

    ''' <summary>
    ''' While set, the tick skips its focus and mode-switch section; it is cleared once more than 10
    ''' seconds have passed since _resumeTime.
    ''' </summary>
    Private _isResuming As Boolean = False

    Private _resumeTime As Date = Now

    ''' <summary>
    ''' Set during thumbnail capture, and by the Resize handler during a pinned-tool restore;
    ''' combined with IsToolPinned, it makes the next restore be absorbed instead of switching
    ''' modes.
    ''' </summary>
    Public _isCapturing As Boolean

    Private _isScaling As Boolean = False

    ''' <summary>
    ''' Multiplier applied to ApplyScale's base layout of 192 by 165.
    ''' </summary>
    Public _scaleFactor As Single = 1.0F

    ''' <summary>
    ''' The title that was last mapped to a tray icon, so UpdateIcon swaps icons only when Me.Text
    ''' actually changes.
    ''' </summary>
    Private _lastText As String = ""

    ''' <summary>
    ''' Image currently assigned to CanvasInstance.ThumbnailBox; SetRenderedImage disposes it when
    ''' it is replaced.
    ''' </summary>
    Private _renderedImage As Image

    ''' <summary>
    ''' Caption font owned by this form; UpdateCaption disposes the old one after TitleLabel already
    ''' holds the new one.
    ''' </summary>
    Private _captionFont As Font

    ''' <summary>
    ''' Tray icon clone owned by this form; SetTrayIcon disposes it after the next icon is
    ''' installed.
    ''' </summary>
    Private _trayIcon As Icon

    ''' <summary>
    ''' Records a closing status text and hands the rest of shutdown to CanvasController; this runs
    ''' after FormClosing.
    ''' </summary>
    Private Sub SumWindow_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ViewerState.NotYetText = "サムネイルClose"
        CanvasController.SumW_Close()
    End Sub

    Private Sub SumWindow_FormClosing(sender As System.Object, e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing

        ' Only a close that arrives with NotYetText empty notifies SumW_Closing. Close paths that
        ' set NotYetText first, such as the display-time and fade-out exits, skip this step.
        ' Setting the marker here keeps a repeated Closing event from notifying twice.
        If ViewerState.NotYetText = "" Then

            ViewerState.NotYetText = "SumnailClosing **"
            CanvasController.SumW_Closing()
        End If

    End Sub

    Private Sub SumWindow_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' SlideTimer is kept off while overlays, scale, icon and position are prepared; in the
        ' shown code, ResetViewerWindows is what turns it back on for this form.
        SlideTimer.Enabled = False
        初回LoadTime = Now

        PositionOverlays()

        ApplyScale()
        Dim viewIcon As Icon = My.Resources.IconView
        ViewerState.MainFormInstance.SetFormIcon(viewIcon, Me)
        ' When either paste-visibility flag is set, the form starts with the IconTransparent icon
        ' and the matching title, and UpdateIcon installs the matching tray icon.
        If ViewerState.IsPasteVisible Or ViewerState.IsPasteHidden Then
            ViewerState.MainFormInstance.SetFormIcon(My.Resources.IconTransparent, Me)
            Me.Text = "透過"
            UpdateIcon()
        End If
        Me.Top = ViewerState.FilterLevel - 128
        Me.Left = 0

        ' PollWorker starts only after the form is shown, and it waits for the startup screen flag
        ' to clear before it begins polling.
        Me.Show()
        PollWorker.RunWorkerAsync()
        開始済 = False


    End Sub

    ''' <summary>
    ''' Moves the form to the same spot the tick uses for a restored form and arms
    ''' Move透過Window開始後読込み待ち for the next restore.
    ''' </summary>
    Private Sub SumWindow_MinimumSizeChanged(sender As Object, e As System.EventArgs) Handles Me.MinimumSizeChanged

        Me.Top = ViewerState.FilterLevel - 32
        Me.Left = 0
        Move透過Window開始後読込み待ち = True

    End Sub

    ''' <summary>
    ''' The sections before the isTicking guard run on every tick. From the guard onward, re-entry
    ''' is blocked, and every later Return clears isTicking first. The Do loop makes one pass unless
    ''' a mode step asks to repeat it.
    ''' </summary>
    Private Sub TimerがTick(ByVal sender As System.Object,
                            ByVal e As System.EventArgs) Handles SlideTimer.Tick

        ' Alpha step used per tick while fading; for example, SettingsVersion 2,000,000 gives
        ' 2,000,000 / 1,000,000 * 10 = 20.
        Dim 透視時間Monoscale As Integer = CInt(ViewerState.SettingsVersion / 1000 / 1000 * 10)
        ' VB Static locals keep their values across ticks for this form instance, so the fade
        ' state, counters and start times below last as long as the form.
        Static fadeCount As Integer = 0
        Static isFadingIn As Boolean = False
        Static isFadingOut As Boolean = False

        ' The fade direction is chosen on the first qualifying tick only: fade out normally, or
        ' fade in when IsPasteMirrored is set.
        If Not ViewerState.IsStartupShown Or _forceVisible Then
            Static fadeDirectionSet As Boolean = False
            If Not fadeDirectionSet Then
                fadeDirectionSet = True
                If Not ViewerState.IsPasteMirrored Then
                    isFadingIn = False
                    isFadingOut = True
                Else
                    isFadingIn = True
                    isFadingOut = False
                End If
            End If
        End If

        ' With IsGridFixed set, both viewers are hidden on every tick until the clock second
        ' equals GridMargin. On that tick the windows are reset once, and after that this block
        ' does nothing.
        If ViewerState.IsGridFixed Then
            Static waitingForSecond As Boolean = True
            If waitingForSecond Then
                If Now.Second = ViewerState.GridMargin Then
                    waitingForSecond = False
                End If
                If ViewerState.IsGridFixed Then
                    ViewerState.ViewerWindowInstance.Hide()
                    ViewerState.SecondViewerInstance.Hide()
                End If
                If waitingForSecond Then
                    Return
                End If
                初回LoadTime = Now
                ViewerState.IsUpdatePending = True
                ResetViewerWindows()
                _windowsRefreshed = True
            End If
        Else
            Static showCount As Integer = 0
            ' On the first tick with a display-time limit: if no update is pending, the viewers
            ' are reset and the countdown starts at 1; otherwise both viewers are only hidden.
            If _timedShow Then
                Static isFirstTimedShow As Boolean = True
                If isFirstTimedShow Then
                    isFirstTimedShow = False
                    If Not ViewerState.IsUpdatePending Then
                        ViewerState.IsUpdatePending = True
                        ResetViewerWindows()
                        _windowsRefreshed = True
                        showCount = 1
                    Else
                        ViewerState.ViewerWindowInstance.Hide()
                        ViewerState.SecondViewerInstance.Hide()
                    End If
                End If
            End If
            ' showCount reaches 5 four ticks after the reset, which sets _fadeDone; the count
            ' keeps rising afterwards, so this fires once.
            If showCount > 0 Then
                showCount += 1
                If showCount = 5 Then
                    _fadeDone = True
                End If
            End If
        End If

        ' A restored form with IsBorderDashed set goes back to the main-viewer path after 2 idle
        ' seconds, counted from the last IdleTimer tick that saw the flag off.
        If Me.WindowState = FormWindowState.Normal AndAlso ViewerState.IsBorderDashed Then
            Dim idleSeconds As Long = DateDiff(DateInterval.Second, _idleTime, Now)
            If Math.Abs(idleSeconds) >= 2 Then
                ViewerState.IsBorderDashed = False
                RestoreFromHidden()
            End If
        End If

        ' Runs until 10 seconds have passed since LastAccess. Then AlwaysOnTop is cleared,
        ' fadeCount is bumped, and adding 20 pushes topMostSeconds past the < 20 gate so that this
        ' happens only once.
        If Not ViewerState.IsStartupShown Then
            Static topMostSeconds As Long = 0
            If ViewerState.IsAlwaysOnTop AndAlso topMostSeconds < 20 Then
                topMostSeconds = Math.Abs(DateDiff(DateInterval.Second, Now, ViewerState.LastAccess))
                If topMostSeconds >= 10 Then
                    ViewerState.IsAlwaysOnTop = False
                    fadeCount += 1
                    topMostSeconds += 20
                End If
            End If
        End If

        ' One-time startup check. After more than 5 seconds (more than 2 when a manual file was
        ' found or AlwaysOnTop is set, because 3 is added), grid mode is turned off and the active
        ' viewer is brought forward unless autoplay or wheel zoom is on. The start time is taken
        ' on the first tick that reaches this code.
        If Not ViewerState.IsStartupShown AndAlso Not DrawingResources.Canvas.IsRendering Then
            Static gridChecked As Boolean = False
            If Not gridChecked Then
                Dim extraSeconds As Integer = 0
                If ViewerState.IsManualFileFound Then
                    extraSeconds = 3
                End If
                If ViewerState.IsAlwaysOnTop Then
                    extraSeconds = 3
                End If
                Static gridStartTime As Date = Now
                Dim gridCheckTime As Date = Now
                Dim gridSeconds As Long = Math.Abs(DateDiff(DateInterval.Second, gridStartTime, gridCheckTime))
                If gridSeconds + extraSeconds > 5 Then
                    gridChecked = True
                    ViewerState.IsGridEnabled = False
                    If Not ViewerState.IsAutoPlay AndAlso Not ViewerState.IsWheelZoom Then
                        If ViewerState.IsLoopingEnabled Then
                            ViewerState.ViewerWindowInstance.ShowInFront()
                        Else
                            ViewerState.SecondViewerInstance.ShowInFront()
                        End If
                    End If
                End If
            End If
        End If

        ' Re-entrancy guard for the rest of the tick; every Return below clears it before leaving.
        Static isTicking As Boolean = False
        If isTicking Then
            Return
        End If
        isTicking = True
        Dim timeUp As Boolean = False
        ' Sets IsExportHidden whenever the clock second differs from the stored one by 3 or more.
        ' Across a minute boundary the difference is large: 58 followed by 1 gives 57, which
        ' triggers.
        Static exportCheckSecond As Integer = Now.Second
        Dim currentSecond As Integer = Now.Second
        If Math.Abs(exportCheckSecond - currentSecond) >= 3 Then
            exportCheckSecond = currentSecond
            ViewerState.IsExportHidden = True
        End If

        ' Auto-hide countdown, started when the flag is first seen. After more than 5 seconds
        ' (after 1 second if the viewer was already shown this way, or at once when fadeCount is
        ' at least 1), the flag clears and the active viewer is brought forward. The countdown
        ' does not run while IsLayoutWrapped is set.
        If ViewerState.IsAutoHide Then
            Dim hideCheckTime As Date = Now
            Static hideStartTime As Date = Now
            Static hideTimerStarted As Boolean = False
            Static hideShown As Boolean = False
            If Not hideTimerStarted Then
                hideTimerStarted = True
                hideStartTime = Now
            End If
            If Not ViewerState.IsLayoutWrapped Then
                Dim hideSeconds As Integer = CInt(Math.Abs(DateDiff(DateInterval.Second, hideCheckTime, hideStartTime)))
                If hideSeconds > 5 Or (hideSeconds >= 1 And hideShown) Or fadeCount >= 1 Then
                    hideTimerStarted = False
                    ViewerState.IsAutoHide = False
                    If ViewerState.IsLoopingEnabled Then
                        hideShown = True
                        fadeCount += 1
                        ViewerState.ViewerWindowInstance.ShowInFront()
                    Else
                        ViewerState.SecondViewerInstance.ShowInFront()
                    End If
                End If
            End If
        End If

        ' PasteIndex serves as a display limit in seconds, counted from the first tick that
        ' reaches this block. For example, with PasteIndex 10, timeUp is set at 11 elapsed
        ' seconds; mirrored mode then fades toward WindowY 0, and otherwise the state is saved and
        ' the window is closed.
        If ViewerState.PasteIndex > 0 AndAlso Not ViewerState.IsStartupShown Then
            Static showStartTime As Date = Now
            Dim showCheckTime As Date = Now
            Dim shownSeconds As Integer = CInt(DateDiff(DateInterval.Second, showStartTime, showCheckTime))
            _timedShow = True
            If shownSeconds <> 0 AndAlso ViewerState.PasteIndex < shownSeconds Then
                timeUp = True
                If ViewerState.IsPasteMirrored Then
                    ViewerState.WindowY = 0
                Else
                    ViewerState.NotYetText = "表示時間いっぱいで終了"
                    CanvasController.SaveState()
                    CanvasController.SumW_Close()
                End If
            End If
        End If

        ' After a resume detected by PollWorker, the focus and mode section is skipped until more
        ' than 10 seconds have passed since _resumeTime.
        Dim skipToEnd As Boolean = False
        If Not ViewerState.IsStartupShown Then
            If _isResuming Then
                Dim resumeSeconds As Long = DateDiff(DateInterval.Second, _resumeTime, Now)
                If Math.Abs(resumeSeconds) > 10 Then
                    _isResuming = False
                End If
                skipToEnd = True
            Else
                ' A pinned tool is released 5 seconds after CanvasController.LastToolTime, and the
                ' viewer that matches IsLoopingEnabled is shown in place of the other one.
                If ViewerState.IsToolPinned Then
                    Dim toolSeconds As Long = DateDiff(DateInterval.Second, CanvasController.LastToolTime, Now)
                    If toolSeconds > 5 AndAlso ViewerState.IsToolPinned Then
                        ViewerState.IsToolPinned = False
                        If ViewerState.IsLoopingEnabled Then
                            ViewerState.ViewerWindowInstance.Show()
                            ViewerState.ViewerWindowInstance.ShowInFront()
                            ViewerState.SecondViewerInstance.Hide()
                        Else
                            ViewerState.SecondViewerInstance.Show()
                            ViewerState.SecondViewerInstance.ShowInFront()
                            ViewerState.ViewerWindowInstance.Hide()
                        End If
                    End If
                End If
                ' From the second restored tick onward, an active paste limit combined with
                ' IsPasteFaded closes the window.
                If Me.WindowState = FormWindowState.Normal Then
                    Static normalTickCount As Integer = 0
                    normalTickCount += 1
                    If normalTickCount >= 2 AndAlso ViewerState.PasteIndex >= 1 AndAlso ViewerState.IsPasteFaded Then
                        CanvasController.SumW_Close()
                    End If
                End If
            End If
        End If

        ' focusViewer stays True only on a tick where something has just changed:
        ' IsExportOverwrite, IsLegacyMode turning off, IsPinned, or the clock minute. In legacy
        ' mode while pinned and not wrapped, it also stays True when the clock second differs from
        ' the one last stored. Otherwise the viewer is not pulled forward.
        If Not skipToEnd Then
            Static lastExportOverwrite As Boolean
            Dim focusViewer As Boolean = True
            If ViewerState.IsExportOverwrite <> lastExportOverwrite Then
                lastExportOverwrite = ViewerState.IsExportOverwrite
            Else
                Static lastLegacyMode As Boolean = False
                Dim legacyModeOff As Boolean = False
                If lastLegacyMode <> ViewerState.IsLegacyMode Then
                    lastLegacyMode = ViewerState.IsLegacyMode
                    legacyModeOff = Not ViewerState.IsLegacyMode
                End If
                If Not legacyModeOff Then
                    If ViewerState.IsExportOverwrite OrElse Not ViewerState.IsLegacyMode Then
                        focusViewer = False
                    Else
                        Static lastPinned As Boolean = ViewerState.IsPinned
                        If lastPinned <> ViewerState.IsPinned Then
                            lastPinned = ViewerState.IsPinned
                        Else
                            Static lastMinute As Integer = Now.Minute
                            Dim currentMinute As Integer = Now.Minute
                            If lastMinute <> currentMinute Then
                                lastMinute = currentMinute
                            ElseIf Not ViewerState.IsPinned OrElse ViewerState.IsLayoutWrapped Then
                                focusViewer = False
                            Else
                                ' pinnedSecond is initialized from the clock the first time it is
                                ' evaluated, so that first tick counts as unchanged.
                                Static pinnedSecond As Integer = Now.Second
                                Dim pinnedCheckSecond As Integer = Now.Second
                                If pinnedSecond = pinnedCheckSecond Then
                                    focusViewer = False
                                Else
                                    pinnedSecond = pinnedCheckSecond
                                End If
                            End If
                        End If
                    End If
                End If
            End If

            ' Bringing the viewer forward also focuses this form unless IsPasteLocked is set; the
            ' whole step is skipped while wrapped or while wheel zooming.
            If focusViewer Then
                If Not ViewerState.IsLayoutWrapped AndAlso Not ViewerState.IsWheelZoom Then
                    If ViewerState.IsLoopingEnabled Then
                        ViewerState.ViewerWindowInstance.ShowInFront()
                    Else
                        ViewerState.SecondViewerInstance.ShowInFront()
                    End If
                    If Not ViewerState.IsPasteLocked Then
                        Me.Focus()
                    End If
                End If
            End If

            ' Set at the end of a pass when IsReverseOrder was set, so the repeated pass goes
            ' straight to mode 2.
            Dim showTransparentNext As Boolean = False
            ' Display modes: 0 means no change, 1 is the main viewer, 2 is the second viewer with
            ' the IconTransparent icon, and 3 hides both viewers. A nonzero mode is chosen only
            ' when the form has been restored (WindowState Normal), and each mode minimizes the
            ' form again, so each restore advances exactly one step.
            Do
                Dim displayMode As Integer = 0
                If showTransparentNext Then
                    showTransparentNext = False
                    displayMode = 2
                ElseIf Me.WindowState = FormWindowState.Normal Then

                    ' A restored form is first moved back to its fixed position; the left edge is
                    ' half of FilterMode.
                    Me.Top = ViewerState.FilterLevel - 32
                    Me.Left = CInt(0.0 + ViewerState.FilterMode / 2)

                    ' closeStartTime is fixed the first time this branch runs, so the second close
                    ' and the hiding only follow if the branch runs again at least 5 seconds
                    ' later.
                    If Not MainForm2.AutoScrollEnabled AndAlso (ViewerState.IsPasteToolFound Or ViewerState.IsLayerLocked) AndAlso Move透過Window開始後読込み待ち Then
                        Move透過Window開始後読込み待ち = False
                        CanvasController.SumW_Close()
                        Static closeStartTime As Date = Now
                        Dim closeCheckTime As Date = Now
                        Dim closeSeconds As Integer = CInt(Math.Abs(DateDiff(DateInterval.Second, closeStartTime, closeCheckTime)))
                        If closeSeconds >= 5 Then
                            ViewerState.ViewerWindowInstance.Hide()
                            CanvasController.UpdateStatus(0)
                            ViewerState.SecondViewerInstance.Hide()
                            ViewerState.NotYetText = "設定した透過スライドショーでサムネイルClose"
                            CanvasController.SumW_Close()
                        End If
                    End If

                    ' A finished grid rotation with no active viewer operations takes priority:
                    ' the grid is reset, the pointer flag is set if the layout reaches FilterMode
                    ' or FilterLevel, the main viewer is laid out again with Zoom -1, and the tick
                    ' ends.
                    If ViewerState.IsGridRotated And ViewerState.ViewerWindowInstance.ActiveOperations = 0 Then
                        Me.WindowState = FormWindowState.Minimized
                        CanvasController.ResetGrid()
                        If ViewerState.LayoutColumns >= ViewerState.FilterMode Or ViewerState.LayoutRows >= ViewerState.FilterLevel Then
                            ViewerState.IsPointerMoved = True
                        End If
                        ViewerState.IsGridRotated = False
                        ViewerState.ViewerWindowInstance.ShowInFront()
                        ViewerState.ViewerWindowInstance.ApplyMenuLayout()
                        ViewerState.ViewerWindowInstance.Zoom = -1
                        ViewerState.ViewerWindowInstance.RecalculateView()
                        CanvasController.UpdateStatus(0)
                        isTicking = False
                        Return
                    End If

                    ' While IsTimerRunning is set, the restore is absorbed and the form is
                    ' minimized again.
                    If ViewerState.IsTimerRunning Then
                        Me.WindowState = FormWindowState.Minimized
                        If ViewerState.IsGridMirrored Or ViewerState.ViewerWindowInstance._isHistogramRaw Then
                            ViewerState.ViewerWindowInstance.Show()
                        End If
                        isTicking = False
                        Return
                    End If

                    If Not ViewerState.IsLoopingEnabled AndAlso ViewerState.IsGifTimeLimited Then
                        ViewerState.NotYetText = "時間制限あり のGIF画像、クリック終了"
                        CanvasController.SumW_Close()
                    End If

                    ' If any of these states is set, the restore is absorbed: the form is
                    ' minimized again with no mode change.
                    Dim skipToggle As Boolean = ViewerState.IsSaveFolderSet OrElse
                        ViewerState.IsCommandHidden OrElse
                        ViewerState.IsCursorLocked OrElse
                        ViewerState.IsScreenCaptured OrElse
                        ViewerState.IsGridMirrored OrElse
                        ViewerState.IsAlarmEnabled OrElse
                        ViewerState.IsHighlighted OrElse
                        ViewerState.IsGridRotated OrElse
                        ViewerState.ViewerWindowInstance.IsDialogOpen OrElse
                        ViewerState.ThumbnailInstance.IsDragging OrElse
                        OverlayState.IsSuspended
                    ' The first restore after ResetViewerWindows is also absorbed, and it clears
                    ' _windowsRefreshed.
                    If Not skipToggle AndAlso _windowsRefreshed Then
                        _windowsRefreshed = False
                        skipToggle = True
                    End If
                    If skipToggle Then
                        Me.WindowState = FormWindowState.Minimized
                        isTicking = False
                        Return
                    End If

                    If OverlayState.IsSuspended Then
                        ViewerState.HistoryInstance.Hide()
                    End If
                    ' Until fadeCount reaches 2, each mode switch re-arms auto-hide, which the
                    ' auto-hide block above turns into a delayed bring-to-front; IsPasteFaded
                    ' cancels it again.
                    If fadeCount < 2 Then
                        ViewerState.IsAutoHide = True
                        If ViewerState.IsPasteFaded Then
                            ViewerState.IsPasteVisible = False
                            ViewerState.IsAutoHide = False
                        End If
                    End If
                    ' With a paste tool or a layer lock, the viewers are hidden and the window
                    ' closed, yet the tick still goes on to choose a mode.
                    If ViewerState.IsPasteToolFound Or ViewerState.IsLayerLocked Then
                        ViewerState.ViewerWindowInstance.Hide()
                        ViewerState.SecondViewerInstance.Hide()
                        ViewerState.NotYetText = "スライドショーでサムネイル閉じる"
                        CanvasController.SumW_Close()
                    End If
                    ' A restore caused during capture while a tool is pinned is absorbed once.
                    If _isCapturing And ViewerState.IsToolPinned Then
                        _isCapturing = False
                        isTicking = False
                        Me.WindowState = FormWindowState.Minimized
                        Return
                    End If

                    ' Step order: if wrapped, go to mode 1, which turns looping on; if looping, go
                    ' to mode 2 and clear it; with neither set, a pinned tool goes to mode 1, and
                    ' otherwise mode 3 sets wrapped. Repeated restores therefore cycle 1, 2, 3, 1.
                    If ViewerState.IsLayoutWrapped Then
                        displayMode = 1
                    ElseIf ViewerState.IsLoopingEnabled Then
                        ViewerState.IsLoopingEnabled = False
                        displayMode = 2
                    ElseIf ViewerState.IsToolPinned Then
                        displayMode = 1
                    Else
                        ViewerState.IsLayoutWrapped = True
                        displayMode = 3
                    End If
                End If

                Select Case displayMode
                    ' Mode 1: the main viewer is shown and focused, the second viewer is cleared
                    ' and hidden, AlphaMax is restored from RedMax, the form and canvas icons are
                    ' set to IconView, and the color-picker buttons are enabled.
                    Case 1
                        ViewerState.IsLoopingEnabled = True
                        ViewerState.IsLayoutWrapped = False
                        ViewerState.NotYetLabel = "非透過表示"
                        ' Leaving smooth scroll restarts CanvasController's main and sub timers.
                        If ViewerState.IsSmoothScroll Then
                            ViewerState.IsSmoothScroll = False
                            CanvasController.MainTimer.Enabled = True
                            CanvasController.SubTimer.Enabled = True
                        End If
                        ViewerState.MainFormInstance.SetFormIcon(My.Resources.IconView, Me)
                        ViewerState.MainFormInstance.SetFormIcon(My.Resources.IconView, CanvasController)
                        Me.Icon = Me.Icon
                        Me.WindowState = FormWindowState.Minimized
                        ViewerState.IsCursorFrozen = False
                        Me.Text = "View "
                        UpdateIcon()
                        ViewerState.AlphaMax = ViewerState.RedMax
                        CaptureThumbnail()
                        CanvasController.UpdateMenu()
                        ClampWindowPosition()
                        ViewerState.SecondViewerInstance.ClearImage()
                        ViewerState.ViewerWindowInstance.UpdateTopMost()
                        ViewerState.ViewerWindowInstance.ShowInFront()
                        CanvasController.UpdateMenu()
                        ViewerState.ViewerWindowInstance.Hide()
                        ViewerState.ViewerWindowInstance.Show()
                        ViewerState.SecondViewerInstance.Hide()
                        ' TopMost follows IsTopMostEnabled, and UpdateTopMost is run again when it
                        ' is on.
                        ViewerState.ViewerWindowInstance.TopMost = ViewerState.IsTopMostEnabled
                        If ViewerState.IsTopMostEnabled Then
                            ViewerState.ViewerWindowInstance.UpdateTopMost()
                        Else
                            ViewerState.ViewerWindowInstance.TopMost = False
                        End If
                        ViewerState.ViewerWindowInstance.Refresh()
                        If Not ViewerState.IsPasteLocked Then
                            ViewerState.ViewerWindowInstance.ViewBox.Focus()
                            ViewerState.ViewerWindowInstance.Activate()
                            ViewerState.ViewerWindowInstance.ViewBox.Focus()
                        End If
                        ' With an export overwrite that is not yet confirmed, the thumbnail window
                        ' is put on top and focused so it stays in front of the viewer.
                        If ViewerState.IsExportOverwrite And Not ViewerState.IsExportConfirmed Then
                            ViewerState.ThumbnailInstance.TopMost = True
                            ViewerState.ThumbnailInstance.Focus()
                        End If
                        With ViewerState.ColorPickerInstance
                            .ControlButton1.Enabled = True
                            .ControlButton2.Enabled = True
                            .ControlButton3.Enabled = True
                            .ControlButton4.Enabled = True
                        End With

                    ' Mode 2: the second viewer is shown, and the main one is cleared and hidden.
                    ' Outside legacy mode the color-picker buttons are disabled, and if the viewer
                    ' is not mostly transparent, AlphaMax is brought down to 158 (from 255, or
                    ' from 158 or above in mirrored mode).
                    Case 2
                        ViewerState.NotYetLabel = "透過表示"
                        ' A queued action hides the timer window and the info panel once, unless
                        ' the controller is closing.
                        If Not CanvasController.IsClosing AndAlso ViewerState.IsActionQueued Then
                            ViewerState.IsActionQueued = False
                            ViewerState.TimerInstance.Hide()
                            ViewerState.ViewerWindowInstance.InfoPanel.Hide()
                        End If
                        If ViewerState.ViewerWindowInstance._isPreviewBlank AndAlso (ViewerState.ClickCount = 1 Or True) Then
                            ViewerState.PanX = ViewerState.SelectedIndex
                            ViewerState.PanY = ViewerState.PreviousIndex
                            ViewerState.ZoomX = 0
                            ViewerState.ZoomY = 0
                        End If
                        If CanvasController.IsCursorHidden Then
                            ViewerState.IsCursorFrozen = True
                        End If
                        If Not ViewerState.IsLegacyMode Then
                            If Not ViewerState.ViewerWindowInstance.IsMostlyTransparent() Then
                                If ViewerState.AlphaMax = 255 Then
                                    ViewerState.AlphaMax = 158
                                    ' For example, 158 / 255 gives a FadeSpeed of about 0.62.
                                    ViewerState.FadeSpeed = CSng(ViewerState.AlphaMax / 255)
                                End If
                                If ViewerState.IsPasteMirrored AndAlso ViewerState.AlphaMax >= 158 Then
                                    ViewerState.AlphaMax = 158
                                    ViewerState.FadeSpeed = 1
                                End If
                            End If
                            With ViewerState.ColorPickerInstance
                                .ControlButton1.Enabled = False
                                .ControlButton2.Enabled = False
                                .ControlButton3.Enabled = False
                                .ControlButton4.Enabled = False
                            End With
                        End If
                        ViewerState.MainFormInstance.SetFormIcon(My.Resources.IconTransparent, Me)
                        ViewerState.MainFormInstance.SetFormIcon(My.Resources.IconTransparent, CanvasController)
                        Me.Icon = Me.Icon
                        Me.WindowState = FormWindowState.Minimized
                        Me.Text = "透過"
                        UpdateIcon()
                        ViewerState.ViewerWindowInstance.ClearImage()
                        ViewerState.SecondViewerInstance.ShowInFront()
                        ViewerState.SecondViewerInstance.Show()
                        ViewerState.ViewerWindowInstance.Hide()
                        ShowOverlays()
                        CaptureThumbnail()
                        If Not ViewerState.IsPasteLocked Then
                            Me.Focus()
                        End If

                    ' Mode 3: both viewers are cleared and hidden, the history and watcher windows
                    ' are hidden, and IsLayoutWrapped is set so the next restore goes to mode 1;
                    ' the tick ends here.
                    Case 3
                        ViewerState.NotYetLabel = "非表示"
                        If Not ViewerState.IsPasteLocked Then
                            Me.Focus()
                        End If
                        ' With IsBlinking set, IsBorderFaded flips on every second mode-3 pass.
                        If ViewerState.IsBlinking Then
                            Static blinkCount As Integer = 0
                            blinkCount += 1
                            If blinkCount >= 2 Then
                                blinkCount = 0
                                ViewerState.IsBorderFaded = Not ViewerState.IsBorderFaded
                            End If
                        End If
                        ' A dimmed screen cancels this hide once: the flag is cleared and the loop
                        ' repeats. Because IsLayoutWrapped was just set and the form is still
                        ' restored, the repeated pass takes mode 1.
                        If ViewerState.IsScreenDimmed Then
                            ViewerState.IsScreenDimmed = False
                            Continue Do
                        End If
                        ViewerState.MainFormInstance.SetFormIcon(My.Resources.IconHidden, Me)
                        ViewerState.MainFormInstance.SetFormIcon(My.Resources.IconHidden, CanvasController)
                        Me.Icon = Me.Icon
                        Me.WindowState = FormWindowState.Minimized
                        Me.Icon = CType(My.Resources.IconHidden.Clone(), Icon)
                        Me.Text = "非表示 "
                        UpdateIcon()
                        ViewerState.IsLayoutWrapped = True
                        ColorTables.IsInverted = False
                        ViewerState.WatcherInstance.Hide()
                        OverlayState.IsSuspended = False
                        ViewerState.HistoryInstance.Hide()
                        ViewerState.ViewerWindowInstance.ClearImage()
                        ViewerState.SecondViewerInstance.ClearImage()
                        ViewerState.ViewerWindowInstance.Hide()
                        ViewerState.SecondViewerInstance.Hide()
                        CanvasController.UpdateStatus(0)
                        CaptureThumbnail()
                        isTicking = False
                        If Not ViewerState.IsPasteLocked Then
                            Me.Focus()
                        End If
                        Return
                End Select

                ' Follow-up shared by modes 1 and 2; mode 3 has already returned.
                If displayMode <> 0 Then
                    CanvasController.UpdateStatus(0)
                    ' Without a layer lock, paste tool or grid, the export flags are reset, the
                    ' thumbnail window is hidden, and the current image is reloaded, with
                    ' IsIconVisible raised only around the LoadCurrentImage2 call.
                    If Not ViewerState.IsLayerLocked And Not ViewerState.IsPasteToolFound And Not ViewerState.IsGridShown Then
                        ViewerState.IsExportOverwrite = False
                        ViewerState.IsExportSquare = False
                        ViewerState.ThumbnailInstance.Hide()
                        ViewerState.IsIconVisible = True
                        ViewerState.ViewerWindowInstance.LoadCurrentImage2()
                        ViewerState.IsIconVisible = False
                        ViewerState.ViewerWindowInstance.ZoomFitItem.Enabled = True
                        ViewerState.ViewerWindowInstance.MenuItem623.Enabled = True
                        ViewerState.ViewerWindowInstance.MenuItem33.Enabled = True
                        ViewerState.ViewerWindowInstance.MenuItem52.Enabled = True
                    End If
                    ' A pending thumbnail-window restore is carried out here and sets
                    ' IsExportOverwrite again, which the next tick's focus check sees as a change.
                    If ViewerState.ThumbnailInstance.IsRestorePending Then
                        ViewerState.ThumbnailInstance.Show()
                        ViewerState.ThumbnailInstance.IsRestorePending = False
                        ViewerState.ThumbnailInstance.Enabled = True
                        ViewerState.ThumbnailInstance.ImagePanel.Enabled = True
                        ViewerState.IsExportOverwrite = True
                    End If
                    ' In paste-tool or layer-lock state, both viewers' fade timers are started and
                    ' IsLayoutFixed is cleared.
                    If ViewerState.IsPasteToolFound Or ViewerState.IsLayerLocked Then
                        ViewerState.ViewerWindowInstance.FadeTimer.Enabled = True
                        ViewerState.SecondViewerInstance.FadeTimer.Enabled = True
                        ViewerState.IsLayoutFixed = False
                    End If
                End If

                ' IsReverseOrder makes the loop run a second pass that goes directly to mode 2.
                If ViewerState.IsReverseOrder Then
                    ViewerState.IsReverseOrder = False
                    showTransparentNext = True
                    Continue Do
                End If

                ' Mirrored fade; it runs on every pass, whether or not a mode changed. During
                ' fade-in, AlphaMax rises by the step until it passes WindowY, then is clamped and
                ' copied to RedMax: with step 20, WindowY 200 and AlphaMax 190, the value goes to
                ' 210 and is clamped to 200 with FadeSpeed 1. During fade-out, AlphaMax falls
                ' until it is below WindowY, then the state is saved and the window closed.
                If ViewerState.IsPasteMirrored Then
                    ' timeUp sets WindowY to 0, so a display limit ends by fading all the way
                    ' down.
                    If timeUp Then
                        isFadingIn = False
                        isFadingOut = True
                        ViewerState.WindowY = 0
                    End If
                    If Not ViewerState.IsStartupShown Then
                        ' Base for the fade-out speed, fixed at WindowY + 1 the first time it is
                        ' evaluated; WindowY 200 gives 201, so AlphaMax 180 gives a FadeSpeed of
                        ' about 0.9.
                        Static fadeOutBase As Integer = ViewerState.WindowY + 1
                        If isFadingIn Then
                            ViewerState.AlphaMax += 透視時間Monoscale
                            ' The + 0.1 keeps the divisor nonzero when WindowY is 0.
                            ViewerState.FadeSpeed = CSng(ViewerState.AlphaMax / (ViewerState.WindowY + 0.1))
                            If ViewerState.AlphaMax > ViewerState.WindowY Then
                                ViewerState.AlphaMax = ViewerState.WindowY
                                ViewerState.FadeSpeed = 1
                                ViewerState.RedMax = ViewerState.AlphaMax
                                isFadingIn = False
                                ' Once fade-in completes with no display limit, no custom cursor
                                ' and looping on, the tick interval is lengthened to 500 ms.
                                If ViewerState.PasteIndex <= 0 And Not ViewerState.IsCursorCustom And ViewerState.IsLoopingEnabled Then
                                    SlideTimer.Interval = 500
                                End If
                            End If
                            If Not ViewerState.IsLoopingEnabled Then
                                ViewerState.ViewerWindowInstance.Hide()
                                ViewerState.SecondViewerInstance.Show()
                                ViewerState.SecondViewerInstance.ShowInFront()
                            Else
                                ViewerState.SecondViewerInstance.Hide()
                                ViewerState.ViewerWindowInstance.Show()
                                ViewerState.ViewerWindowInstance.ShowInFront()
                                If Not ViewerState.IsPasteLocked Then
                                    ViewerState.ViewerWindowInstance.ViewBox.Focus()
                                End If
                            End If
                        End If
                        If isFadingOut Then
                            ViewerState.AlphaMax -= 透視時間Monoscale
                            ViewerState.FadeSpeed = CSng(ViewerState.AlphaMax / fadeOutBase)
                            If ViewerState.AlphaMax < ViewerState.WindowY Then
                                ViewerState.AlphaMax = ViewerState.WindowY
                                ViewerState.FadeSpeed = 0.01F
                                isFadingIn = False
                                CanvasController.SaveState()
                                ViewerState.NotYetText = "フェードアウト０で終了"
                                CanvasController.SumW_Close()
                            End If
                            If Not ViewerState.IsLoopingEnabled Then
                                ViewerState.ViewerWindowInstance.Hide()
                                ViewerState.SecondViewerInstance.Show()
                                ViewerState.SecondViewerInstance.ShowInFront()
                            Else
                                ViewerState.SecondViewerInstance.Hide()
                                ViewerState.ViewerWindowInstance.Show()
                                ViewerState.ViewerWindowInstance.ShowInFront()
                                If Not ViewerState.IsPasteLocked Then
                                    ViewerState.ViewerWindowInstance.ViewBox.Focus()
                                End If
                            End If
                        End If
                    End If
                End If
                ' The loop exits after a single pass; the Continue Do statements above are the
                ' only way it repeats.
                Exit Do
            Loop
        End If

        ' isTicking is released before the topmost step, because that step can return at several
        ' points.
        isTicking = False
        If ViewerState.IsLayoutWrapped Then
            Return
        End If
        ' In second-viewer mode, once per new clock second, the second viewer is brought forward
        ' (when paused) or made TopMost, unless the program is busy, the cursor is trapped or the
        ' view is pinned.
        If Not ViewerState.IsLoopingEnabled Then
            Static topMostSecond As Integer = Now.Second
            Dim topMostCheckSecond As Integer = Now.Second
            If topMostSecond = topMostCheckSecond Then
                Return
            End If
            If _isPaused Then
                ViewerState.SecondViewerInstance.ShowInFront()
                topMostSecond = topMostCheckSecond
                Return
            End If
            If Not ViewerState.IsBusy AndAlso (Not ViewerState.IsCursorTrapped And Not ViewerState.IsPinned) Then
                ViewerState.SecondViewerInstance.TopMost = True
            End If
            topMostSecond = topMostCheckSecond
        End If

    End Sub

    ''' <summary>
    ''' Rebuilds both viewer windows while SlideTimer and both fade timers are stopped, so no tick
    ''' runs in the middle of the change. Each window is shown once with its UseSecondaryView role
    ''' set and then hidden; at the end, only the window chosen by Not IsPasteFaded is shown in
    ''' front. IsLayoutWrapped is held True during the sequence and is left False.
    ''' </summary>
    Private Sub ResetViewerWindows()
        SlideTimer.Enabled = False
        ViewerState.ViewerWindowInstance.FadeTimer.Enabled = False
        ViewerState.SecondViewerInstance.FadeTimer.Enabled = False
        ViewerState.IsLayoutWrapped = True
        ViewerState.IsLoopingEnabled = Not ViewerState.IsPasteFaded
        ViewerState.ViewerWindowInstance.UseSecondaryView = False
        ViewerState.SecondViewerInstance.UseSecondaryView = True
        ViewerState.ViewerWindowInstance.Show()
        ViewerState.SecondViewerInstance.Show()
        ViewerState.ViewerWindowInstance.UseSecondaryView = False
        ViewerState.SecondViewerInstance.UseSecondaryView = True
        ViewerState.SecondViewerInstance.TopMost = True
        ViewerState.SecondViewerInstance.BringToFront()
        ViewerState.SecondViewerInstance.Hide()
        ViewerState.ViewerWindowInstance.Hide()
        ViewerState.IsLoopingEnabled = Not ViewerState.IsPasteFaded
        If ViewerState.IsLoopingEnabled Then
            ViewerState.IsLoopingEnabled = True
            ViewerState.SecondViewerInstance.UseSecondaryView = True
            ViewerState.ViewerWindowInstance.UseSecondaryView = False
            ViewerState.SecondViewerInstance.Hide()
            ViewerState.ViewerWindowInstance.Show()
            ViewerState.ViewerWindowInstance.ShowInFront()
        Else
            ViewerState.IsLoopingEnabled = False
            ViewerState.SecondViewerInstance.UseSecondaryView = True
            ViewerState.ViewerWindowInstance.UseSecondaryView = False
            ViewerState.ViewerWindowInstance.Hide()
            ViewerState.SecondViewerInstance.Show()
            ViewerState.SecondViewerInstance.ShowInFront()
        End If
        ViewerState.IsLoopingEnabled = Not ViewerState.IsPasteFaded
        ViewerState.IsLayoutWrapped = False
        If ViewerState.IsLoopingEnabled Then
            ViewerState.ViewerWindowInstance.Show()
            ViewerState.ViewerWindowInstance.ShowInFront()
        Else
            ViewerState.SecondViewerInstance.Show()
            ViewerState.SecondViewerInstance.ShowInFront()
        End If
        _windowsReset = True
        SlideTimer.Enabled = True
        ViewerState.ViewerWindowInstance.FadeTimer.Enabled = True
        ViewerState.SecondViewerInstance.FadeTimer.Enabled = True
    End Sub

    ''' <summary>
    ''' Keeps the view within bounds, treating ZoomX/ZoomY as the origin and PanX/PanY as the
    ''' extent. The center is clamped to 0..SearchEnd horizontally and 0..ReplaceCount vertically,
    ''' and the origin is recomputed from the clamped center. Example: ZoomX -300 and PanX 400 give
    ''' a center of -100, which is clamped to 0, so the origin becomes -200.
    ''' </summary>
    Public Sub ClampWindowPosition()
        ' Nothing is clamped while CanvasController is showing a busy message.
        If CanvasController.BusyMessage <> "" Then
            Return
        End If
        Dim centerX As Integer = CInt(ViewerState.ZoomX + ViewerState.PanX / 2.0F)
        Dim centerY As Integer = CInt(ViewerState.ZoomY + ViewerState.PanY / 2.0F)
        Dim isOutside As Boolean = False
        If centerX <= 0 Then
            centerX = 0
            isOutside = True
        End If
        If ViewerState.SearchEnd <= centerX Then
            centerX = ViewerState.SearchEnd
            isOutside = True
        End If
        If centerY <= 0 Then
            centerY = 0
            isOutside = True
        End If
        If ViewerState.ReplaceCount <= centerY Then
            centerY = ViewerState.ReplaceCount
            isOutside = True
        End If
        If isOutside Then
            ViewerState.ZoomX = centerX - ViewerState.PanX / 2.0F
            ViewerState.ZoomY = centerY - ViewerState.PanY / 2.0F
            ' When either extent is under 200, the origin is also clamped so that the whole extent
            ' fits; for example, SearchEnd 1000, PanX 150 and ZoomX 900 give a ZoomX of 850.
            If ViewerState.PanX < 200 Or ViewerState.PanY < 200 Then
                If ViewerState.ZoomX <= 0 Then
                    ViewerState.ZoomX = 0
                End If
                If ViewerState.SearchEnd - ViewerState.PanX <= ViewerState.ZoomX Then
                    ViewerState.ZoomX = ViewerState.SearchEnd - ViewerState.PanX
                End If
                If ViewerState.ZoomY <= 0 Then
                    ViewerState.ZoomY = 0
                End If
                If ViewerState.ReplaceCount - ViewerState.PanY <= ViewerState.ZoomY Then
                    ViewerState.ZoomY = ViewerState.ReplaceCount - ViewerState.PanY
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Requests a restore with IsLoopingEnabled set, so the next tick's step picks mode 2 unless
    ''' IsLayoutWrapped is also set. It first waits out any other state change, and it returns
    ''' without restoring when PasteDepth is 0 or more, when a linked or faded paste limit is
    ''' active, or when a layer is locked.
    ''' </summary>
    Public Sub ShowWindowNormal()
        Do While _isChangingState
            Thread.Sleep(100)
        Loop
        ' The title and tray icon change before the early-return checks, so they are updated even
        ' when no restore follows.
        Me.Text = "透過"
        UpdateIcon()
        Application.DoEvents()
        If ViewerState.PasteDepth >= 0 Then
            Return
        End If
        If ViewerState.PasteIndex > 0 And ViewerState.IsPasteLinked Then
            Return
        End If
        If ViewerState.IsLayerLocked Then
            Return
        End If
        If ViewerState.PasteIndex > 0 And ViewerState.IsPasteFaded Then
            Return
        End If
        _isChangingState = True
        ViewerState.IsLoopingEnabled = True
        Me.WindowState = FormWindowState.Normal
        _isChangingState = False
    End Sub

    ''' <summary>
    ''' Requests a restore that the next tick turns into mode 1, because IsLayoutWrapped is set and
    ''' the step order maps that to mode 1.
    ''' </summary>
    Public Sub RestoreFromHidden()
        Do While _isChangingState
            Thread.Sleep(100)
        Loop
        Me.Text = "View"
        UpdateIcon()
        ViewerState.AlphaMax = ViewerState.RedMax
        Application.DoEvents()
        ' With IsScreenDimmed set, looping is left as it is and the guard is not raised, but the
        ' restore still happens.
        If Not ViewerState.IsScreenDimmed Then
            _isChangingState = True
            ViewerState.IsLoopingEnabled = False
        End If
        ViewerState.IsLayoutWrapped = True
        Me.WindowState = FormWindowState.Normal
        _isChangingState = False
    End Sub

    ''' <summary>
    ''' Skipped while the startup screen flag or IsPasteFlipped is set.
    ''' </summary>
    Private Sub IdleTimer_Tick(sender As Object, e As EventArgs) Handles IdleTimer.Tick
        If ViewerState.IsStartupShown Then
            Return
        End If
        If ViewerState.IsPasteFlipped Then
            Return
        End If
        ' _idleTime follows the last tick with IsBorderDashed off, so the slide tick can tell how
        ' long the flag has been on.
        If Not ViewerState.IsBorderDashed Then
            _idleTime = Now
        End If
        Static skipTicks As Integer = 0

        ' When looping turns off, the toolbars are positioned and shown again; when it turns on,
        ' they are hidden.
        If Not ViewerState.IsManualFileFound Then
            Static lastLooping As Boolean = ViewerState.IsLoopingEnabled
            If lastLooping <> ViewerState.IsLoopingEnabled Then
                lastLooping = ViewerState.IsLoopingEnabled
                If Not ViewerState.IsLoopingEnabled Then
                    PositionOverlays()
                Else
                    ViewerState.ToolbarInstance.Hide()
                    ViewerState.ToolbarInstanceTwo.Hide()
                    ViewerState.ToolbarInstanceThree.Hide()
                    ViewerState.ToolbarInstanceFour.Hide()
                End If
            End If
            If Not _isPaused Then
                Static lastTopMostSecond As Integer = Now.Second
                ' Masking with 4092 clears the low two bits, so the value changes every 4 seconds
                ' (seconds 8 through 11 all give 8); TopMost is re-applied to the toolbars at each
                ' change while looping is off.
                Dim maskedSecond As Integer = Now.Second And 4092
                If lastTopMostSecond <> maskedSecond Then
                    lastTopMostSecond = maskedSecond
                    If Not ViewerState.IsLoopingEnabled AndAlso Not ViewerState.IsBusy Then
                        ViewerState.ToolbarInstance.TopMost = True
                        ViewerState.ToolbarInstanceTwo.TopMost = True
                        ViewerState.ToolbarInstanceThree.TopMost = True
                        ViewerState.ToolbarInstanceFour.TopMost = True
                    End If
                End If
            End If
        End If

        ' Punch mode swallows this tick and the next three.
        If ViewerState.ViewerWindowInstance._isPunchMode Then
            ViewerState.ViewerWindowInstance._isPunchMode = False
            skipTicks = 3
            Return
        End If
        If skipTicks > 0 Then
            skipTicks -= 1
            Return
        End If

        ' Alt+Ctrl+Shift closes the window when looping is off, or when Alt is down and the viewer
        ' is locked, an app is running or any of the listed states is set. With Alt down,
        ' IsStopped set and no lock, the tick returns before this check.
        Dim keyboard As Microsoft.VisualBasic.Devices.Keyboard = My.Computer.Keyboard
        Dim exitKeysEnabled As Boolean = False
        If keyboard.AltKeyDown Then
            If ViewerState.ViewerWindowInstance.IsLocked OrElse MainForm2._isAppRunning Then
                exitKeysEnabled = True
            ElseIf ViewerState.IsStopped Then
                Return
            ElseIf ViewerState.IsBlinking OrElse
                ViewerState.ThumbnailInstance.IsDragging OrElse
                ViewerState.IsLayoutWrapped OrElse
                ViewerState.ThumbnailInstance.IsResizing OrElse
                ViewerState.IsGridLocked OrElse
                ViewerState.GridStep > 0 OrElse
                OverlayState.IsSuspended OrElse
                ViewerState.IsGridMirrored OrElse
                ViewerState.IsGridRotated OrElse
                ViewerState.IsScreenCaptured OrElse
                ViewerState.CursorScale = 0 OrElse
                ViewerState.IsCursorLocked OrElse
                ViewerState.IsTitleVisible OrElse
                ViewerState.IsSmoothScroll OrElse
                ViewerState.IsGridRotated OrElse
                ViewerState.IsCursorLocked OrElse
                ViewerState.ColorPickerInstance._isShown OrElse
                ViewerState.IsActionDone OrElse
                ViewerState.IsScreenCaptured OrElse
                ViewerState.IsPasteToolFound OrElse
                ViewerState.IsLayerLocked OrElse
                ViewerState.IsCursorFrozen OrElse
                ViewerState.IsSmoothScroll OrElse
                ViewerState.IsGridShown Then
                exitKeysEnabled = True
            End If
        End If
        If exitKeysEnabled OrElse Not ViewerState.IsLoopingEnabled Then
            If keyboard.AltKeyDown And keyboard.CtrlKeyDown And keyboard.ShiftKeyDown Then
                CanvasController.SumW_Close()
            End If
        End If
        If ViewerState.IsStopped Then
            Return
        End If

        ' The flag file is checked whenever the clock second changes parity, which is about once a
        ' second; if the file exists, the window closes.
        Static lastFlagSecond As Integer = 0
        Dim flagSecond As Integer = Now.Second Mod 2
        If lastFlagSecond <> flagSecond Then
            lastFlagSecond = flagSecond
            Dim flagFolder As String = ViewerState.AppDataFolder
            flagFolder &= "\ViewerFlagTemp"
            Dim flagPath As String = flagFolder & "\強制終了.flag"
            If File.Exists(flagPath) Then
                CanvasController.SumW_Close()
            End If
        End If

        ' After a resume, redraws run at clock seconds 7, 27 and 47, because secondOfHour mod 20 =
        ' 7 and minutes × 60 is always a multiple of 20; each second value is handled once. Up to
        ' five redraws follow, with the status updated on the first one, and the sixth matching
        ' second resets the count and clears the request.
        If Not ViewerState.IsLayoutVertical Then
            Static refreshRequested As Boolean = False
            If _resumeRequested Then
                refreshRequested = True
                _resumeRequested = False
            End If
            Dim secondOfHour As Integer = Now.Second + Now.Minute * 60
            Static lastSecondOfHour As Integer = -1
            If lastSecondOfHour <> secondOfHour Then
                lastSecondOfHour = secondOfHour
                If secondOfHour Mod 20 = 7 AndAlso refreshRequested Then
                    Static refreshCount As Integer = 0
                    If refreshCount = 0 Then
                        CanvasController.UpdateStatus(0)
                    End If
                    refreshCount += 1
                    ' A wrapped layout still uses up one of the five redraws.
                    If refreshCount <= 5 Then
                        If ViewerState.IsLayoutWrapped Then
                            Return
                        End If
                        Me.Show()
                        Me.Refresh()
                        TitleLabel.Refresh()
                        ThumbnailBox.Refresh()
                        CaptureThumbnail()
                        ' With looping on, the main viewer is redrawn and shown; otherwise the
                        ' second viewer is.
                        If ViewerState.IsLoopingEnabled Then
                            Me.WindowState = FormWindowState.Minimized
                            ViewerState.IsCursorFrozen = False
                            Me.Text = "View"
                            UpdateIcon()
                            ViewerState.ViewerWindowInstance._isCutMode = False
                            ViewerState.SecondViewerInstance.Hide()
                            ViewerState.ViewerWindowInstance.ShowInFront()
                            ViewerState.ViewerWindowInstance.Hide()
                            ViewerState.ViewerWindowInstance.Show()
                            ViewerState.ViewerWindowInstance.RedrawImage()
                            If Not ViewerState.IsPasteLocked Then
                                ViewerState.ViewerWindowInstance.ViewBox.Focus()
                            End If
                        Else
                            Me.WindowState = FormWindowState.Minimized
                            Me.Text = "透過"
                            UpdateIcon()
                            ViewerState.SecondViewerInstance.Hide()
                            ViewerState.SecondViewerInstance.ShowInFront()
                            ViewerState.ViewerWindowInstance.Hide()
                            ViewerState.SecondViewerInstance.Show()
                            ViewerState.SecondViewerInstance.RedrawImage()
                        End If
                    Else
                        refreshCount = 0
                        refreshRequested = False
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Background loop started by Load. It exits at once if IsSaved is set, waits out the startup
    ''' screen, and then every 500 ms compares the clock with the previous iteration. A gap of more
    ''' than 2 seconds, or a change of calendar year, raises the resume flags that SlideTimer and
    ''' IdleTimer act on.
    ''' </summary>
    Private Sub 初回読込Backgroundw_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) _
 Handles PollWorker.DoWork

        If ViewerState.IsSaved Then
            Return
        End If
        Do While ViewerState.IsStartupShown
            Thread.Sleep(100)
        Loop

        ' There is no Exit Do here; the loop ends only through End or when the process stops.
        Do
            Static lastCheckTime As Date = Now
            Dim checkTime As Date = Now
            Dim elapsed As Integer = CInt(DateDiff(DateInterval.Second, lastCheckTime, checkTime))
            ' A normal iteration gives 0 or 1 second; only a pause of more than 2 seconds between
            ' iterations counts as a resume.
            If elapsed <= 2 Then
                If _elapsedSeconds <= 1 Then
                    _elapsedSeconds = elapsed
                End If
            Else
                _elapsedSeconds = elapsed
                _resumeRequested = True
                _flagPending = True
                _isResuming = True
                _resumeTime = Now
            End If
            ' Whatever the branch above stored, _elapsedSeconds ends each iteration equal to the
            ' raw gap.
            _elapsedSeconds = CInt(DateDiff(DateInterval.Second, lastCheckTime, checkTime))
            ' DateDiff with DateInterval.Year counts the calendar-year boundaries crossed, so
            ' passing New Year between iterations also triggers, as does the clock being set back
            ' across a year.
            Dim elapsedYears As Integer = CInt(DateDiff(DateInterval.Year, lastCheckTime, checkTime))
            If Math.Abs(elapsedYears) >= 1 Then
                _resumeRequested = True
                _flagPending = True
                _isResuming = True
                _resumeTime = Now
            End If
            lastCheckTime = checkTime

            ' One-time check while IsBorderless: IsPreview is cleared once ScreenDate is 3 minutes
            ' old (1 minute with IsCursorWrapped), or once the viewer's file modified time is 7 or
            ' more days old.
            Static isPreviewChecked As Boolean = False
            If Not isPreviewChecked AndAlso ViewerState.IsBorderless Then
                Dim nowTime As Date = Now
                Dim days As Long = Math.Abs(DateDiff(DateInterval.Day, ViewerState.ViewerWindowInstance._fileModifiedTime, nowTime))
                Dim minutes As Long = Math.Abs(DateDiff(DateInterval.Minute, ViewerState.ScreenDate, nowTime))
                If minutes >= 3 Then
                    isPreviewChecked = True
                ElseIf days >= 7 Then
                    isPreviewChecked = True
                ElseIf ViewerState.IsCursorWrapped AndAlso minutes >= 1 Then
                    isPreviewChecked = True
                End If
                If isPreviewChecked Then
                    ViewerState.IsPreview = False
                End If
            End If

            ' In grid mode with looping off, Alt+Ctrl+Shift ends the whole process with End,
            ' called from this background thread.
            If ViewerState.IsGridShown Then
                Dim keys As Microsoft.VisualBasic.Devices.Keyboard = My.Computer.Keyboard
                If Not ViewerState.IsLoopingEnabled AndAlso (keys.AltKeyDown And keys.CtrlKeyDown And keys.ShiftKeyDown) Then
                    End
                End If
            End If

            ' Half-second poll interval; gaps of up to 2 seconds count as normal.
            Thread.Sleep(500)
        Loop

    End Sub

    ''' <summary>
    ''' Scales ImageHover so its longer side is 192 pixels (800 by 600 gives 192 by 144; 600 by 800
    ''' gives 144 by 192) into a new ImageChecked, disposes the previous ImageChecked only after the
    ''' new one is in place, and then renders it.
    ''' </summary>
    Public Sub CaptureThumbnail()
        Dim g As Graphics
        Dim thumbWidth, thumbHeight As Integer
        Try
            ' Moves the form off-screen, twice its own size in the negative direction; any failure
            ' while setting Location is ignored.
            Me.Location = New Point((0 - Me.Width) * 2, (0 - Me.Height) * 2)
        Catch ex As Exception
        End Try
        _isCapturing = True
        If ViewerState.ImageHover.Width >= ViewerState.ImageHover.Height Then
            thumbWidth = CInt(ViewerState.ImageHover.Width / ViewerState.ImageHover.Width * 192)
            thumbHeight = CInt(ViewerState.ImageHover.Height / ViewerState.ImageHover.Width * 192)
        Else
            thumbWidth = CInt(ViewerState.ImageHover.Width / ViewerState.ImageHover.Height * 192)
            thumbHeight = CInt(ViewerState.ImageHover.Height / ViewerState.ImageHover.Height * 192)
        End If
        Dim oldChecked As Image = ViewerState.ImageChecked
        ViewerState.ImageChecked = New Bitmap(thumbWidth, thumbHeight)
        g = Graphics.FromImage(ViewerState.ImageChecked)
        g.DrawImage(ViewerState.ImageHover, 0, 0, thumbWidth, thumbHeight)
        g.Dispose()
        If oldChecked IsNot Nothing Then
            oldChecked.Dispose()
        End If
        ' _isCapturing stays set across RenderThumbnail, so a restore caused by its window changes
        ' is absorbed by the tick while a tool is pinned.
        _isCapturing = True
        RenderThumbnail()
        _isCapturing = False
    End Sub

    ''' <summary>
    ''' Assigns the new image to the canvas thumbnail box before disposing the old one, so the box
    ''' is not left pointing at a disposed image.
    ''' </summary>
    Private Sub SetRenderedImage(ByVal newImage As Image)
        Dim oldImage As Image = _renderedImage
        ViewerState.CanvasInstance.ThumbnailBox.Image = newImage
        _renderedImage = newImage
        If oldImage IsNot Nothing Then
            oldImage.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Draws ImageChecked through ColorTables.ColorTransform into a new bitmap and hands clones of
    ''' it to the canvas thumbnail box. Nothing happens while IsFilled is set, and renderBusy drops
    ''' re-entrant calls.
    ''' </summary>
    Public Sub RenderThumbnail()
        If ViewerState.IsFilled Then
            Return
        End If
        Dim bmp As Bitmap
        Dim g As Graphics
        Dim attributes As ImageAttributes
        Dim rect As Rectangle
        Dim matrix As ColorMatrix
        Dim srcWidth, srcHeight As Integer
        Static renderBusy As Boolean = False
        If renderBusy Then
            Return
        End If
        renderBusy = True
        bmp = New Bitmap(4, 4)
        With ViewerState.ImageChecked
            bmp.Dispose()
            bmp = New Bitmap(.Width, .Height)
            g = Graphics.FromImage(bmp)
            attributes = New ImageAttributes()
            matrix = New ColorMatrix()
            ' The alpha scale element is forced to 1, so the transform does not scale the source
            ' alpha.
            matrix = ColorTables.ColorTransform
            matrix(3, 3) = 1
            attributes.SetColorMatrix(matrix)
            srcWidth = .Width
            srcHeight = .Height
            rect = New Rectangle(0, 0, .Width, .Height)
            g.DrawImage(ViewerState.ImageChecked, rect, 0, 0, srcWidth, srcHeight, GraphicsUnit.Pixel, attributes)
            g.Dispose()
            attributes.Dispose()
            ' Each SetRenderedImage call receives its own clone, so disposing bmp below does not
            ' affect what the box shows.
            SetRenderedImage(CType(bmp.Clone(), Image))
            ViewerState.CanvasInstance.ThumbnailBox.Refresh()
        End With
        SetRenderedImage(CType(bmp.Clone(), Image))
        ' Before Load finishes, only the canvas opacity is set and rendering stops here.
        If 開始済 Then
            renderBusy = False
            ViewerState.CanvasInstance.Opacity = 0.01
            bmp.Dispose()
            Return
        End If
        ' The canvas is briefly restored at 0.01 opacity so the box gets painted, then minimized
        ' again. The two 50 ms sleeps block the calling thread, and the canvas SlideTimer stays
        ' off in the meantime.
        ViewerState.CanvasInstance.SlideTimer.Enabled = False
        ViewerState.CanvasInstance.Opacity = 0.01
        ViewerState.CanvasInstance.WindowState = FormWindowState.Normal
        ViewerState.CanvasInstance.Opacity = 0.01
        ViewerState.CanvasInstance.Show()
        ViewerState.CanvasInstance.ThumbnailBox.BackColor = Color.White
        SetRenderedImage(CType(bmp.Clone(), Image))
        ViewerState.CanvasInstance.Enabled = True
        ViewerState.CanvasInstance.ThumbnailBox.Refresh()
        ViewerState.CanvasInstance.Refresh()
        ViewerState.CanvasInstance.Show()
        bmp.Dispose()
        Thread.Sleep(50)
        ViewerState.CanvasInstance.WindowState = FormWindowState.Minimized
        Thread.Sleep(50)
        ViewerState.CanvasInstance.SlideTimer.Enabled = True
        ' With ColorTables.IsInverted set, the viewer that matches IsLoopingEnabled is brought
        ' back in front.
        If ColorTables.IsInverted Then
            If ViewerState.IsLoopingEnabled Then
                ViewerState.SecondViewerInstance.Hide()
                ViewerState.ViewerWindowInstance.Show()
                ViewerState.ViewerWindowInstance.ShowInFront()
            Else
                ViewerState.ViewerWindowInstance.Hide()
                ViewerState.SecondViewerInstance.Show()
                ViewerState.SecondViewerInstance.ShowInFront()
            End If
        End If
        renderBusy = False
    End Sub

    ''' <summary>
    ''' Places the four toolbar windows in the screen corners, using the first toolbar's width and
    ''' height to keep each one flush with its edge. When IsLogEnabled is off, Opacity and
    ''' Brightness serve as the width and height and Contrast and Saturation as x and y offsets; for
    ''' example, Opacity 1920, toolbar width 40 and Contrast 0 put the right-hand toolbars at 1880.
    ''' AlphaLevel and ThresholdLevel take whichever pair is in use.
    ''' </summary>
    Public Sub PositionOverlays()
        Dim screenBounds As Rectangle = My.Computer.Screen.Bounds
        Dim markWidth As Integer = ViewerState.ToolbarInstance.Width
        Dim markHeight As Integer = ViewerState.ToolbarInstance.Height
        ViewerState.ToolbarInstance.Left = 0
        ViewerState.ToolbarInstance.Top = 0
        ViewerState.ToolbarInstanceTwo.Left = screenBounds.Width - markWidth
        ViewerState.ToolbarInstanceTwo.Top = 0
        ViewerState.ToolbarInstanceThree.Left = 0
        ViewerState.ToolbarInstanceThree.Top = screenBounds.Height - markHeight
        ViewerState.ToolbarInstanceFour.Left = screenBounds.Width - markWidth
        ViewerState.ToolbarInstanceFour.Top = screenBounds.Height - markHeight
        ViewerState.AlphaLevel = ViewerState.CurrentIndex
        ViewerState.ThresholdLevel = ViewerState.TotalCount
        If Not ViewerState.IsLogEnabled Then
            ViewerState.AlphaLevel = ViewerState.Opacity
            ViewerState.ThresholdLevel = ViewerState.Brightness
            ViewerState.ToolbarInstance.Left = 0 + ViewerState.Contrast
            ViewerState.ToolbarInstance.Top = 0 + ViewerState.Saturation
            ViewerState.ToolbarInstanceTwo.Left = ViewerState.Opacity - markWidth + ViewerState.Contrast
            ViewerState.ToolbarInstanceTwo.Top = 0 + ViewerState.Saturation
            ViewerState.ToolbarInstanceThree.Left = 0 + ViewerState.Contrast
            ViewerState.ToolbarInstanceThree.Top = ViewerState.Brightness - markHeight + ViewerState.Saturation
            ViewerState.ToolbarInstanceFour.Left = ViewerState.Opacity - markWidth + ViewerState.Contrast
            ViewerState.ToolbarInstanceFour.Top = ViewerState.Brightness - markHeight + ViewerState.Saturation
        End If
        ViewerState.ToolbarInstance.Refresh()
        ViewerState.ToolbarInstanceTwo.Refresh()
        ViewerState.ToolbarInstanceThree.Refresh()
        ViewerState.ToolbarInstanceFour.Refresh()
        ViewerState.ToolbarInstance.TopMost = True
        ViewerState.ToolbarInstanceTwo.TopMost = True
        ViewerState.ToolbarInstanceThree.TopMost = True
        ViewerState.ToolbarInstanceFour.TopMost = True
        ViewerState.ToolbarInstance.Show()
        ViewerState.ToolbarInstanceTwo.Show()
        ' The third toolbar is shown only if its Left is past half of CurrentIndex, is below -10,
        ' or LabelText is "Windows11".
        ViewerState.ToolbarInstanceThree.Hide()
        If ViewerState.ToolbarInstanceThree.Left > ViewerState.CurrentIndex / 2 Or ViewerState.ToolbarInstanceThree.Left < -10 Then
            ViewerState.ToolbarInstanceThree.Show()
        End If
        If ViewerState.LabelText = "Windows11" Then
            ViewerState.ToolbarInstanceThree.Show()
        End If
        ViewerState.ToolbarInstanceFour.Show()
        ' With IsScreenEnabled off, all four toolbars are hidden after they are positioned.
        If Not ViewerState.IsScreenEnabled Then
            HideAllOverlays()
        End If
    End Sub

    ''' <summary>
    ''' Moves each toolbar's Mark control to its top-left corner and repaints it; the toolbars
    ''' themselves are hidden only while looping is on.
    ''' </summary>
    Public Sub HideOverlays()
        With ViewerState.ToolbarInstance
            .Mark.Left = 0
            .Mark.Top = 0
            .Mark.Refresh()
            .Refresh()
        End With
        With ViewerState.ToolbarInstanceTwo
            .Mark.Left = 0
            .Mark.Top = 0
            .Mark.Refresh()
            .Refresh()
        End With
        With ViewerState.ToolbarInstanceThree
            .Mark.Left = 0
            .Mark.Top = 0
            .Mark.Refresh()
            .Refresh()
        End With
        With ViewerState.ToolbarInstanceFour
            .Mark.Left = 0
            .Mark.Top = 0
            .Mark.Refresh()
            .Refresh()
        End With
        If ViewerState.IsLoopingEnabled Then
            ViewerState.ToolbarInstance.Hide()
            ViewerState.ToolbarInstanceTwo.Hide()
            ViewerState.ToolbarInstanceThree.Hide()
            ViewerState.ToolbarInstanceFour.Hide()
        End If
    End Sub

    ''' <summary>
    ''' Applies the same visibility rule as the end of PositionOverlays, without moving anything.
    ''' </summary>
    Public Sub ShowOverlays()
        ViewerState.ToolbarInstance.Show()
        ViewerState.ToolbarInstanceTwo.Show()
        ViewerState.ToolbarInstanceThree.Hide()
        If ViewerState.ToolbarInstanceThree.Left > ViewerState.CurrentIndex / 2 Or ViewerState.ToolbarInstanceThree.Left < -10 Then
            ViewerState.ToolbarInstanceThree.Show()
        End If
        If ViewerState.LabelText = "Windows11" Then
            ViewerState.ToolbarInstanceThree.Show()
        End If
        ViewerState.ToolbarInstanceFour.Show()
    End Sub

    Public Sub ShowAllOverlays()
        ViewerState.ToolbarInstance.Show()
        ViewerState.ToolbarInstanceTwo.Show()
        ViewerState.ToolbarInstanceThree.Show()
        ViewerState.ToolbarInstanceFour.Show()
    End Sub

    Public Sub HideAllOverlays()
        ViewerState.ToolbarInstance.Hide()
        ViewerState.ToolbarInstanceTwo.Hide()
        ViewerState.ToolbarInstanceThree.Hide()
        ViewerState.ToolbarInstanceFour.Hide()
    End Sub

    ''' <summary>
    ''' Sets TitleLabel to the file name, shortened with "～" before the extension when it does not
    ''' fit. The base name loses one character at a time until "name～ext" measures as a single line
    ''' (the same height as "#") and its width plus 15 fits the label, keeping at least one
    ''' character. An empty name shows a fixed error text instead.
    ''' </summary>
    Public Sub UpdateCaption(ByVal fileName As String)
        Do
            ' A new font is created on each call; the previous _captionFont is disposed only after
            ' the label holds the new one.
            Dim captionFont As Font = New Font(Control.DefaultFont.Name, 12.0F * ViewerState.LabelScale)
            TitleLabel.Font = captionFont
            If _captionFont IsNot Nothing Then
                _captionFont.Dispose()
            End If
            _captionFont = captionFont
            Dim ext As String = Path.GetExtension(fileName)
            Dim baseName As String = Path.GetFileNameWithoutExtension(fileName)
            If fileName = "" Then
                baseName = "読込Error"
                ext = ""
            End If
            Dim textSize, charSize As SizeF
            Dim measureBitmap As Bitmap = New Bitmap(16, 16)
            Dim g As Graphics = Graphics.FromImage(measureBitmap)
            textSize = g.MeasureString(baseName & ext, captionFont)
            charSize = g.MeasureString("#", captionFont)
            If textSize.Width + 15 >= TitleLabel.Width Then
                Do
                    textSize = g.MeasureString(baseName & "～" & ext, captionFont)
                    If textSize.Height = charSize.Height AndAlso Not (textSize.Width + 15 > TitleLabel.Width) Then
                        Exit Do
                    End If
                    If Len(baseName) < 2 Then
                        Exit Do
                    End If
                    baseName = Strings.Left(baseName, Len(baseName) - 1)
                Loop
                baseName &= "～"
            End If
            g.Dispose()
            measureBitmap.Dispose()
            TitleLabel.Text = baseName & ext
            TitleLabel.Refresh()
            ' Before Load finishes, the method returns here. After that, the first call hides and
            ' re-shows the form and repeats the loop once, and later calls exit after a single
            ' pass.
            If 開始済 Then
                Return
            End If
            Static isRedrawn As Boolean = False
            If isRedrawn Then
                Exit Do
            End If
            isRedrawn = True
            Me.Hide()
            Thread.Sleep(100)
            Me.Show()
            Me.Refresh()
            TitleLabel.Refresh()
            ThumbnailBox.Refresh()
        Loop
    End Sub

    ''' <summary>
    ''' Lays out the form from a 192 by 165 client base: a 192 by 144 thumbnail box on top and a
    ''' caption 21 high below it, all multiplied by _scaleFactor. For example, 1.5 gives 288 by 248,
    ''' because CInt rounds 247.5 to the even number 248. _isScaling drops re-entrant calls.
    ''' </summary>
    Private Sub ApplyScale()
        If _isScaling Then
            Return
        End If
        _isScaling = True
        Dim labelFont As Font
        Me.ClientSize = New Size(CInt(192.0F * _scaleFactor), CInt(165.0F * _scaleFactor))
        labelFont = New Font(Control.DefaultFont.Name, 9.0F * ViewerState.LabelScale * _scaleFactor)
        ThumbnailBox.Location = New Point(CInt(0.0F * _scaleFactor), CInt(0.0F * _scaleFactor))
        ThumbnailBox.Size = New Size(CInt(192.0F * _scaleFactor), CInt(144.0F * _scaleFactor))
        TitleLabel.Font = New Font("MS UI Gothic", 12.0F * ViewerState.LabelScale * _scaleFactor, FontStyle.Regular, GraphicsUnit.Point, CType(128, Byte))
        TitleLabel.Location = New Point(CInt(0.0F * _scaleFactor), CInt(144.0F * _scaleFactor))
        TitleLabel.Size = New Size(CInt(192.0F * _scaleFactor), CInt(21.0F * _scaleFactor))
        _isScaling = False
    End Sub

    ''' <summary>
    ''' Maps the three titles used by the tick ("View" or "View ", "透過", "非表示 ") to a clone of the
    ''' matching tray icon; any other title leaves the icon unchanged. The exact text matters,
    ''' including trailing spaces, and exceptions are swallowed.
    ''' </summary>
    Public Sub UpdateIcon()
        Try
            If Me.Text <> _lastText Then
                _lastText = Me.Text
                If _lastText = "View" Or _lastText = "View " Then
                    SetTrayIcon(CType(My.Resources.IconView.Clone(), Icon))
                ElseIf _lastText = "透過" Then
                    SetTrayIcon(CType(My.Resources.IconTransparent.Clone(), Icon))
                ElseIf _lastText = "非表示 " Then
                    SetTrayIcon(CType(My.Resources.IconHidden.Clone(), Icon))
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Installs the new tray icon before disposing the previous clone.
    ''' </summary>
    Private Sub SetTrayIcon(ByVal newIcon As Icon)
        Dim oldIcon As Icon = _trayIcon
        CanvasController.TrayIcon.Icon = newIcon
        _trayIcon = newIcon
        If oldIcon IsNot Nothing Then
            oldIcon.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' On a restore with a pinned tool (outside debug mode): within 5 seconds of the last tool use,
    ''' the restore is marked as capture-related so the tick absorbs it, looping is set from
    ''' IsPasteVisible, and the UI thread sleeps 1 second. After those 5 seconds, the pin is
    ''' released instead.
    ''' </summary>
    Private Sub SumWindow_Resize(sender As Object, e As EventArgs) Handles Me.Resize

        If ViewerState.IsStartupShown Then
            Return
        End If
        Dim sinceTool As Long = DateDiff(DateInterval.Second, CanvasController.LastToolTime, Now)
        If Me.WindowState = FormWindowState.Normal Then
            Static wasPinnedRestore As Boolean = False
            If ViewerState.IsToolPinned And Not MainForm2._isDebugMode Then
                If sinceTool <= 5 Then
                    _isCapturing = True
                    ViewerState.IsLoopingEnabled = Not ViewerState.IsPasteVisible
                    wasPinnedRestore = True
                    Thread.Sleep(1000)
                Else
                    ViewerState.IsLoopingEnabled = Not ViewerState.IsPasteVisible
                    _isCapturing = False
                    ViewerState.IsToolPinned = False
                End If
            ElseIf ViewerState.IsToolPinned AndAlso wasPinnedRestore Then
                ' A later restore that still finds a pin left over from a pinned restore releases
                ' it.
                ViewerState.IsToolPinned = False
            End If
        End If
    End Sub

#Region "Windowサイズ変更処理　共用"
    ''' <summary>
    ''' Both of these handlers only check the startup flag and have no other effect.
    ''' </summary>
    Private Sub SumWindow_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        If ViewerState.IsStartupShown Then
            Return
        End If
    End Sub
    Private Sub SumWindow_StyleChanged(sender As Object, e As EventArgs) Handles Me.StyleChanged
        If ViewerState.IsStartupShown Then
            Return
        End If
    End Sub
#End Region

End Class
