Partial Class ThumbnailForm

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
