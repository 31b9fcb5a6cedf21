''' <summary>
''' The icon and image resources under the names the forms use (AppResources.IconResources).
''' </summary>
Module AppResources

    ''' <summary>
    ''' Each property forwards to one generated My.Resources member and keeps no value of its own,
    ''' so a caller gets whatever that member returns on each read.
    ''' </summary>
    Public NotInheritable Class IconResources

        ''' <summary>
        ''' The first three properties give Icon objects and the last six give Bitmap objects, so a
        ''' form must assign each one to a member of the matching type.
        ''' </summary>
        Public Shared ReadOnly Property TransparentIcon As Icon
            Get
                Return My.Resources.IconTransparent
            End Get
        End Property

        Public Shared ReadOnly Property ViewIcon As Icon
            Get
                Return My.Resources.IconView
            End Get
        End Property

        Public Shared ReadOnly Property HiddenIcon As Icon
            Get
                Return My.Resources.IconHidden
            End Get
        End Property

        Public Shared ReadOnly Property LeftIcon As Bitmap
            Get
                Return My.Resources.LeftIcon
            End Get
        End Property

        Public Shared ReadOnly Property PlaceholderIcon As Bitmap
            Get
                Return My.Resources.PlaceholderIcon
            End Get
        End Property

        Public Shared ReadOnly Property CenterIcon As Bitmap
            Get
                Return My.Resources.CenterIcon
            End Get
        End Property

        ' The animation (GIF) images.
        Public Shared ReadOnly Property AnimatedImage As Bitmap
            Get
                Return My.Resources.AnimatedImage
            End Get
        End Property

        ''' <summary>
        ''' AnimationImage and DefaultIcon read the same resource as AnimatedImage, so replacing
        ''' that one resource changes all three.
        ''' </summary>
        Public Shared ReadOnly Property AnimationImage As Bitmap
            Get
                Return My.Resources.AnimatedImage
            End Get
        End Property

        Public Shared ReadOnly Property DefaultIcon As Bitmap
            Get
                Return My.Resources.AnimatedImage
            End Get
        End Property

    End Class

End Module
