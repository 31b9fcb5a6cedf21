Partial Class OptionsForm2

    ' Names under which the handlers reach the designer's controls; BindControls points each at
    ' its designer control.

    Friend WithEvents ConfirmButton As System.Windows.Forms.Button
    Friend WithEvents PreviewTimer As System.Windows.Forms.Timer

    Private Sub BindControls()
        ConfirmButton = ActionButton
        PreviewTimer = RefreshTimer
    End Sub

    ''' <summary>
    ''' Which of the seven filter lists the recount is filling (1 to 7).
    ''' </summary>
    Private _progressStage As Integer

End Class
