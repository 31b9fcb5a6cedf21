''' <summary>
''' Sets the icon that a window (and the taskbar) shows for the viewer's current mode.
''' </summary>
Public Class MainForm

    Public Sub SetFormIcon(ByVal icon As Icon, ByVal target As Form)
        target.Icon = icon
    End Sub

    Public Sub ApplyIcon(ByVal icon As Icon, ByVal target As Form)
        SetFormIcon(icon, target)
    End Sub

    Public Sub SetTrayIcon(ByVal icon As Icon, ByVal target As Form)
        SetFormIcon(icon, target)
    End Sub

End Class
