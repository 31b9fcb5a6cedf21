Partial Public Class OptionsDialog

    ''' <summary>
    ''' Before another program of the suite starts, the picture windows leave the top.
    ''' </summary>
    Private Sub PrepareForExternalTool()
        ViewerState.ViewerWindowInstance.TopMost = False
        ViewerState.SecondViewerInstance.TopMost = False
    End Sub

End Class
