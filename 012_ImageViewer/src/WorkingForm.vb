''' <summary>
''' The "作業中" popup shown while the settings are reset. Like NotificationForm it closes itself
''' when its timer ticks.
''' </summary>
Public Class WorkingForm
    Inherits NotificationForm

    Public Sub Show作業中()
        MessageLabel.Text = "作業中"
        Text = "作業中"
        CloseTimer.Enabled = True
        Show()
        Refresh()
    End Sub

End Class
