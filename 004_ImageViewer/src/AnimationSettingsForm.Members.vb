Partial Public Class AnimationSettingsForm

    Friend ReadOnly Property jcd As Label
        Get
            Return DisplayLabel
        End Get
    End Property

    Public Sub czg()
        SyncFromState()
    End Sub

    Public Sub UpdatePosition()
        PositionNearCapture()
    End Sub

End Class
