Namespace ImageResources

    ''' <summary>
    ''' The start image of the overlay (Canvas.resx), read through a ResourceManager.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleName()> _
    Friend Module Canvas

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("ImageEditor.ImageResources.Canvas", GetType(Canvas).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property CurrentImage() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("CurrentImage"), System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
