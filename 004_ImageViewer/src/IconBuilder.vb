' The icon writer and its key check are part 012's IconBuilder (taken from 012's folder, see
' ImageViewer.vbproj); this part calls SaveIcon under two more names.
Partial Public Class IconBuilder

    Public Sub Save(ByRef bmp As Bitmap, ByRef Target As String, ByVal Password As String)
        SaveIcon(bmp, Target, Password)
    End Sub

    Public Sub hov(ByRef bmp As Bitmap, ByRef Target As String, ByVal Password As String)
        SaveIcon(bmp, Target, Password)
    End Sub

End Class

''' <summary>
''' 012's IconBuilder reads the icon template from 012's resource class; here it is this part's own.
''' </summary>
Namespace Global.Resources
    Friend Class LocalizedResources
        Friend Shared ReadOnly Property IconTemplateBytes As Byte()
            Get
                Return Global.ImageViewer.My.Resources.IconTemplateBytes
            End Get
        End Property
    End Class
End Namespace
