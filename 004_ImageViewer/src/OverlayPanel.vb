''' <summary>
''' Opener of the 何かする palette (OptionsDialog, ShowFlash) and of the settings screen まとめ設定
''' (ShowFullScreen). It is shown at start as a 1x1 window at 1% opacity, like the focus helpers,
''' and takes the requests the palette, the tray menu and the settings screen leave on the picture
''' window: _isHistogramClip opens the settings screen, MainForm2.IsActivated the slideshow
''' settings (スライドショー設定).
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
    ''' Opens the settings screen; edited is True when the picture was changed (cut, composed,
    ''' shaped), which enables its 加工前 (back to the original).
    ''' </summary>
    Public Sub ShowFullScreen(ByVal edited As Boolean)
        App.Settings.Core.Imaging2.CanvasController.ShowOptionsDialog(edited)
    End Sub

    Private WithEvents RequestTimer As New Timer With {.Interval = 300}
    Private _taking As Boolean

    Private Sub StartTakingRequests(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        RequestTimer.Start()
    End Sub

    Private Sub TakeRequest(ByVal sender As Object, ByVal e As EventArgs) Handles RequestTimer.Tick
        ' A restore of the thumbnail that its slide tick has not yet taken (the tray's 設定画面を開く
        ' makes one) goes first: the settings screen locks the display mode while it is open.
        If _taking OrElse ViewerState.CanvasInstance.WindowState = FormWindowState.Normal Then Exit Sub
        Dim viewer As MainForm2 = ViewerState.ViewerWindowInstance
        _taking = True
        Try
            If viewer._isHistogramClip Then
                viewer._isHistogramClip = False
                viewer.CloseFloatingPanels()
            ElseIf MainForm2.IsActivated Then
                MainForm2.IsActivated = False
                viewer.ShowCropDialog()
            End If
        Finally
            _taking = False
        End Try
    End Sub

End Class
