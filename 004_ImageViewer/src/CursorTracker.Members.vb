Partial Public Class CursorTracker

    ''' <summary>
    ''' Builds the two masks from a shape bitmap (ApplyEdgeEffect).
    ''' </summary>
    Public Sub SetMask(ByVal shape As Bitmap, ByVal keyOutsideEllipse As Boolean)
        ApplyEdgeEffect(shape, keyOutsideEllipse)
    End Sub

    Public Sub SetFaceImage(ByVal shape As Bitmap, ByVal keyOutsideEllipse As Boolean)
        ApplyEdgeEffect(shape, keyOutsideEllipse)
    End Sub

    ''' <summary>
    ''' Draws the masks over the image with the two opacities (ComposeOverlay).
    ''' </summary>
    Public Function ApplyMask(ByVal rImg As Bitmap, ByVal fromX As Single, ByVal fromY As Single) As Bitmap
        Return ComposeOverlay(rImg, fromX, fromY)
    End Function

End Class
