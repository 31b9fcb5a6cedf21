Imports ImageViewer

Namespace Global.App.Settings

    ' App.Settings.e.ClipboardHost is My.Computer (its screen, clipboard and file system).
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module e

        Friend ReadOnly Property ClipboardHost As Global.Microsoft.VisualBasic.Devices.Computer
            Get
                Return My.Computer
            End Get
        End Property
    End Module
End Namespace
