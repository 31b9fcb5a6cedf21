Namespace My

    Partial Friend Class MyApplication

        ''' <summary>
        ''' The guide opens with the steps of the Windows version found here; the GIF list is built
        ''' once beside it (GifScanForm closes itself at once when its list or note is there).
        ''' </summary>
        Protected Overrides Sub OnCreateMainForm()
            Global.AutoLaunchGuide.AppState.WindowsVersion = Global.AutoLaunchGuide.AppState.DetectWindowsVersion()
            Me.MainForm = Global.AutoLaunchGuide.MainForm
            Global.AutoLaunchGuide.GifScanForm.Show()
        End Sub
    End Class
End Namespace
