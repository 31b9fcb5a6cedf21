Partial Public Class PaintSettingsForm

    ''' <summary>
    ''' Draws the doodle once more, whatever its timer says.
    ''' </summary>
    Private Sub 強制再描画()
        DrawingResources.Canvas.RenderOverlay()
    End Sub

End Class
