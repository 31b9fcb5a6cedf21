Partial Public Class PaintSettingsForm

    ''' <summary>
    ''' Draws the doodle once more, whatever its timer says.
    ''' </summary>
    Private Sub 強制再描画()
        DrawingResources.Canvas.RenderOverlay()
    End Sub

    ''' <summary>
    ''' The panel is shown modally and ends by hiding itself (see ViewerState.ShowModal).
    ''' </summary>
    Public Shadows Function ShowDialog() As DialogResult
        Return ViewerState.ShowModal(Me)
    End Function

End Class
