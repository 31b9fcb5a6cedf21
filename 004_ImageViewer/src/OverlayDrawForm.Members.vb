Partial Public Class OverlayDrawForm

    ' The session's activity (IsActive): 決 clears it, which ends the 30-second idle check.
    Public Property IsModified As Boolean
        Get
            Return IsActive
        End Get
        Set(ByVal value As Boolean)
            IsActive = value
        End Set
    End Property
    Public IsDrawing As Boolean
    Public IsRendering As Boolean
    Public fzw As Boolean

    Public Property LastUpdated As DateTime
        Get
            Return LastActivity
        End Get
        Set(value As DateTime)
            LastActivity = value
        End Set
    End Property

    ' The doodle's opacity (Opacity, 0-255, as RenderOverlay uses it) under its other names.
    Public Property Alpha As Integer
        Get
            Return Opacity
        End Get
        Set(value As Integer)
            Opacity = value
        End Set
    End Property

    Public Property AlphaValue As Integer
        Get
            Return Alpha
        End Get
        Set(value As Integer)
            Alpha = value
        End Set
    End Property

    Public Property AlphaLevel As Integer
        Get
            Return Alpha
        End Get
        Set(value As Integer)
            Alpha = value
        End Set
    End Property

    ''' <summary>
    ''' The doodle layer.
    ''' </summary>
    Public Property WorkBitmap As Bitmap
        Get
            Return BannerBitmap
        End Get
        Set(value As Bitmap)
            BannerBitmap = value
        End Set
    End Property

    ''' <summary>
    ''' The canvas, which a right-click disables while the settings panel is open; the panel's
    ''' close and save enable it again.
    ''' </summary>
    Friend ReadOnly Property RefreshTimer As PictureBox
        Get
            Return Canvas
        End Get
    End Property

    Public Sub UpdateDisplay()
        RenderOverlay()
    End Sub

    ''' <summary>
    ''' The doodle window is shown modally and ends by hiding itself (see ViewerState.ShowModal).
    ''' </summary>
    Public Shadows Function ShowDialog() As DialogResult
        Return ViewerState.ShowModal(Me)
    End Function

End Class
