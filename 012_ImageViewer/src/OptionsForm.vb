''' <summary>
''' Startup settings applied before the main form loads its options.
''' </summary>
Public Class OptionsForm

    ' The data folder shared with the viewer holds the saved settings, the masks and the option file.
    Public Sub ApplyStartupSettings()
        If Not IO.Directory.Exists(AppSettings.DataFolder) Then
            IO.Directory.CreateDirectory(AppSettings.DataFolder)
        End If
    End Sub

End Class
