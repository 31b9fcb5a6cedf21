Namespace My.Resources

    ''' <summary>
    ''' The part's resources (My/Resources.resx); the art is blank placeholders.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleName()>
    Friend Module Resources

        Private _resourceManager As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager As Global.System.Resources.ResourceManager
            Get
                If _resourceManager Is Nothing Then
                    _resourceManager = New Global.System.Resources.ResourceManager("ImageViewer.Resources", GetType(Resources).Assembly)
                End If
                Return _resourceManager
            End Get
        End Property

        Friend ReadOnly Property TrayIcon As Global.System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("TrayIcon"), Global.System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property IconView As Global.System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("IconView"), Global.System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property IconTransparent As Global.System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("IconTransparent"), Global.System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property IconHidden As Global.System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("IconHidden"), Global.System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property IconTemplateBytes As Byte()
            Get
                Return CType(ResourceManager.GetObject("IconTemplateBytes"), Byte())
            End Get
        End Property

        Friend ReadOnly Property LeftIcon As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("LeftIcon"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property PlaceholderIcon As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("PlaceholderIcon"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property CenterIcon As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("CenterIcon"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property AnimatedImage As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("AnimatedImage"), Global.System.Drawing.Bitmap)
            End Get
        End Property

    End Module
End Namespace
