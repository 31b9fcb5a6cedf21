Namespace My

    Partial Friend Class MyApplication

        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.Screens.MarkMakerForm
        End Sub
    End Class

    ''' <summary>
    ''' My.Settings, which UserSettings saves on shutdown.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module MySettingsProperty

        Friend ReadOnly Property Settings() As UserSettings
            Get
                Return UserSettings.Default
            End Get
        End Property
    End Module
End Namespace
