Partial Public Class OptionsDialog

    ''' <summary>
    ''' The palette closes once the click that chose its radio has ended: Mono still sets the
    ''' mouse capture on the radio after its CheckedChanged, which a close inside it has disposed.
    ''' </summary>
    Public Shadows Sub Close()
        If IsHandleCreated Then BeginInvoke(New MethodInvoker(AddressOf CloseNow)) Else MyBase.Close()
    End Sub

    ' Mono ignores the close of a disabled window (one the radio's job opened a dialog over).
    Private Sub CloseNow()
        Enabled = True
        MyBase.Close()
    End Sub

    ''' <summary>
    ''' Before another program of the suite starts, the picture windows leave the top.
    ''' </summary>
    Private Sub PrepareForExternalTool()
        ViewerState.ViewerWindowInstance.TopMost = False
        ViewerState.SecondViewerInstance.TopMost = False
    End Sub

End Class
