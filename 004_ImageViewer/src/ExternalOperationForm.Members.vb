Partial Public Class ExternalOperationForm

    ''' <summary>
    ''' A turning animation of the picture driven by the receiver (none runs here: the picture keeps
    ''' its own angle).
    ''' </summary>
    Public IsRunning As Boolean
    Public CurrentAngle As Integer

End Class
