Partial Class ThumbnailForm

    Public ctn As Boolean
    Public IsOverlayActive As Boolean
    Public IsRedrawRequested As Boolean

    ' The window's controls under the names the other forms use.
    Friend ReadOnly Property MainPicture As PictureBox
        Get
            Return ThumbnailBox
        End Get
    End Property

    Friend ReadOnly Property RefreshTimer As Timer
        Get
            Return SlideTimer
        End Get
    End Property

    Friend ReadOnly Property 時計遅延 As Timer
        Get
            Return IdleTimer
        End Get
    End Property

    ' Menu entries the window does not hold: created here, not shown.
    Friend ReadOnly ScreenToolsMenuItem As New ToolStripMenuItem
    Friend ReadOnly ScreenToolsSubMenuItem As New ToolStripMenuItem
    Friend ReadOnly StartMenuItem As New ToolStripMenuItem
    Friend ReadOnly StopMenuItem As New ToolStripMenuItem
    Friend ReadOnly jbs As New ToolStripMenuItem

    ''' <summary>
    ''' The colour presets are saved with the grid file (ViewerForm.SaveGrid).
    ''' </summary>
    Public Sub SaveColorSettings()
        App.Settings.Core.Imaging2.CanvasController.SaveGrid()
    End Sub

    ''' <summary>
    ''' Sends the picture windows behind the other windows (a click on a corner mark).
    ''' </summary>
    Public Sub MoveToBack()
        For Each viewer As MainForm2 In {ViewerState.ViewerWindowInstance, ViewerState.SecondViewerInstance}
            viewer.TopMost = False
            viewer.SendToBack()
        Next
    End Sub

    ' The three states of the View button: 非透過 (normal viewer), 透過 (transparent viewer).
    Public Sub SwitchToOpacityMode()
        ViewerState.IsLoopingEnabled = True
        ViewerState.SecondViewerInstance.Hide()
        ViewerState.ViewerWindowInstance.Show()
        Text = "View "
        UpdateIcon()
    End Sub

    Public Sub SwitchToTransparencyMode()
        ApplyTransparency()
    End Sub

    ''' <summary>
    ''' 透過表示 and the picture window's other see-through jobs: the transparent viewer (the second
    ''' picture window) takes the place of the normal one.
    ''' </summary>
    Public Sub ApplyTransparency()
        ViewerState.IsLoopingEnabled = False
        ViewerState.ViewerWindowInstance.Hide()
        ViewerState.SecondViewerInstance.Show()
        ViewerState.SecondViewerInstance.RedrawView()
        Text = "透過 "
        UpdateIcon()
    End Sub

    Public Sub BeginTransparency()
        ApplyTransparency()
    End Sub

    ' The file shown (the window's caption names it).
    Public Sub SetFilePath(ByVal path As String)
        UpdateCaption(IO.Path.GetFileName(CStr(path)))
    End Sub

    Public Sub SetCurrentFile(ByVal path As Object)
        SetFilePath(CStr(path))
    End Sub

    Public Sub SetImagePath(ByVal path As String)
        SetFilePath(path)
    End Sub

    Public Sub LoadFile(ByVal path As String)
        SetFilePath(path)
    End Sub

    ' Redrawing and placing the window.
    Public Sub Redraw()
        RenderThumbnail()
    End Sub

    Public Sub RedrawCanvas()
        RenderThumbnail()
    End Sub

    Public Sub PrepareCanvas()
        RenderThumbnail()
    End Sub

    Public Sub ResetView()
        RenderThumbnail()
    End Sub

    Public Sub FinishCanvas()
        CaptureThumbnail()
    End Sub

    Public Sub RefreshLayout()
        ClampWindowPosition()
    End Sub

    Public Sub UpdateLocation()
        ClampWindowPosition()
    End Sub

    Public Sub ResetLayout()
        ClampWindowPosition()
    End Sub

    Public Sub ClearCanvas()
        ResetViewerWindows()
    End Sub

    Public Sub ResetCanvas()
        ResetViewerWindows()
    End Sub

    Public Sub ShowOverlayCanvas()
        ShowOverlays()
    End Sub

    ' The slideshow timer.
    Public Sub StartCanvas()
        SlideTimer.Enabled = True
    End Sub

    Public Sub StopCanvas()
        SlideTimer.Enabled = False
    End Sub

    Public Sub EnableLoop()
        ViewerState.IsLoopingEnabled = True
    End Sub

    Public Sub DisableLoop()
        ViewerState.IsLoopingEnabled = False
    End Sub


    ' The window works as a button in the task bar: the slide tick minimizes it, and each
    ' restore to Normal steps the display mode. With no window manager (Xvfb) a minimize is
    ' never carried out and Form.WindowState stays Normal, so every tick would read a restore.
    ' This property keeps the minimize the window asked for until a window manager shows that
    ' it restored the window, or until someone sets Normal (the restore a click would make).
    Private _minimizeRequested As Boolean
    Private _managerMinimized As Boolean

    Public Shadows Property WindowState As FormWindowState
        Get
            Dim actual As FormWindowState = MyBase.WindowState
            If actual = FormWindowState.Minimized Then
                _managerMinimized = True
                Return actual
            End If
            If _minimizeRequested Then
                If _managerMinimized Then
                    _minimizeRequested = False
                    _managerMinimized = False
                    Return actual
                End If
                Return FormWindowState.Minimized
            End If
            Return actual
        End Get
        Set(value As FormWindowState)
            Dim wasMinimized As Boolean = (WindowState = FormWindowState.Minimized)
            _minimizeRequested = (value = FormWindowState.Minimized)
            If value <> FormWindowState.Minimized Then _managerMinimized = False
            If MyBase.WindowState <> value Then
                MyBase.WindowState = value
            ElseIf wasMinimized AndAlso value <> FormWindowState.Minimized Then
                OnResize(EventArgs.Empty)
            End If
        End Set
    End Property


    ''' <summary>
    ''' The receiver of the command file that the external control (part 005) writes: looked for on
    ''' each idle tick, beside the force-quit flag file that this tick also watches.
    ''' </summary>
    Private Sub ReceiveExternalCommand(sender As Object, e As EventArgs) Handles IdleTimer.Tick
        If ViewerState.IsStartupShown Then Return
        ViewerState.AnimationInstance.ApplyCommandFile()
    End Sub

    ''' <summary>
    ''' Plays the trajectory that the start chose (/軌跡N: PasteDepth and ManualFileName): once the start
    ''' has finished, the track is loaded and the playback worker started; on each tick the picture
    ''' takes the place, size and opacity that the worker has reached (RestoreState).
    ''' </summary>
    Private Sub FollowTrack(sender As Object, e As EventArgs) Handles SlideTimer.Tick
        If ViewerState.PasteDepth < 0 OrElse ViewerState.IsStartupShown Then Return
        Static started As Boolean = False
        If Not started Then
            started = True
            SpriteData.Engine.LoadTrackFile(ViewerState.ManualFileName)
            AppState.IsVisible = True
            SpriteData.Engine.StartPlayback()
        End If
        SpriteData.Engine.RestoreState()
        If AppState.MinSize <= 0 OrElse AppState.MaxSize <= 0 Then Return
        ViewerState.ZoomX = AppState.Gamma
        ViewerState.ZoomY = AppState.Saturation
        ViewerState.PanX = AppState.MinSize
        ViewerState.PanY = AppState.MaxSize
        ViewerState.AlphaMax = AppState.Phase
        If ViewerState.IsLoopingEnabled Then
            ViewerState.ViewerWindowInstance.RedrawImage()
        Else
            ViewerState.SecondViewerInstance.RedrawImage()
        End If
    End Sub

    ''' <summary>
    ''' The time signal (/時報, IsPasteFlipped): once the start has finished, its window (TimeSignalForm,
    ''' nearly invisible) runs the five-minute fade of the picture.
    ''' </summary>
    Private Sub StartTimeSignal(sender As Object, e As EventArgs) Handles SlideTimer.Tick
        If Not ViewerState.IsPasteFlipped OrElse ViewerState.IsStartupShown Then Return
        Static signal As TimeSignalForm = Nothing
        If signal Is Nothing Then
            signal = New TimeSignalForm
            signal.Show()
        End If
    End Sub

End Class
