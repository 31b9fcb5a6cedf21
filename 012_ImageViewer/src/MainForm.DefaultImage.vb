Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Without a start image the preview shows the blank start bitmap; OnPreviewPaint draws the
    ''' drop hint on it while ActionButton is disabled.
    ''' </summary>
    Private Sub ShowDefaultImage()
        ImagePreview.Image = _currentBitmap.Clone
    End Sub

End Class
