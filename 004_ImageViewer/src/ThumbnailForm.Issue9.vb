Partial Class ThumbnailForm

    ''' <summary>
    ''' The receiver of the command file that the external control (part 005) writes: looked for on
    ''' each idle tick, beside the force-quit flag file that this tick also watches.
    ''' </summary>
    Private Sub ReceiveExternalCommand(sender As Object, e As EventArgs) Handles IdleTimer.Tick
        If ViewerState.IsStartupShown Then Return
        ViewerState.AnimationInstance.ApplyCommandFile()
    End Sub

End Class
