' Gives other code public names for this form's display label and for its state-sync and
' positioning steps.
Partial Public Class AnimationSettingsForm

    Friend ReadOnly Property FrameCountLabel As Label
        Get
            Return DisplayLabel
        End Get
    End Property

    Public Sub ShowCurrentSettings()
        SyncFromState()
    End Sub

    Public Sub UpdatePosition()
        PositionNearCapture()
    End Sub

End Class
