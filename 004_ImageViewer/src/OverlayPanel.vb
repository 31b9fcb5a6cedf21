''' <summary>
''' Opener of the 何かする palette (OptionsDialog). It is shown at start as a 1x1 window at 1%
''' opacity, like the focus helpers; ShowFlash and ShowFullScreen open the palette.
''' </summary>
Public Class OverlayPanel
    Inherits Form

    Public Sub New()
        FormBorderStyle = FormBorderStyle.None
        ShowInTaskbar = False
        StartPosition = FormStartPosition.Manual
        Size = New Size(1, 1)
        Opacity = 0.01
    End Sub

    Public Sub ShowFlash()
        Dim palette As New OptionsDialog
        palette.Show()
    End Sub

    ''' <summary>
    ''' Opens the palette after the view has switched to the full-screen menu; edited is True when
    ''' the picture was changed (cut, composed, shaped) and has to be reverted first.
    ''' </summary>
    Public Sub ShowFullScreen(ByVal edited As Boolean)
        ShowFlash()
    End Sub

End Class
