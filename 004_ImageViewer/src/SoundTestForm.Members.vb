' PlayAlertSound gives other code public access to RequestSound, passing the id unchanged.
Partial Public Class SoundTestForm

    Public Sub PlayAlertSound(ByVal id As Integer)
        RequestSound(id)
    End Sub

End Class
