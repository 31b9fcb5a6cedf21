Partial Class MainForm2

    ''' <summary>
    ''' The settings screen opens on its 型抜き tab when the mask was asked for (_isPreviewVisible,
    ''' set by 型設定を開いてゆっくり型抜き and the palette's 型抜き).
    ''' </summary>
    Public ReadOnly Property bem As Boolean
        Get
            Return _isPreviewVisible
        End Get
    End Property

    ''' <summary>
    ''' 設定画面を開く of the simple menu, as the same item of the full menu (ResetAndRedraw).
    ''' </summary>
    Private Sub OpenSettingsFromSimpleMenu(ByVal sender As Object, ByVal e As EventArgs) Handles 設定画面を開くToolStripMenuItemEasy.Click
        ResetAndRedraw(sender, e)
    End Sub

    ''' <summary>
    ''' 何かする opens the palette (OptionsDialog).
    ''' </summary>
    Private Sub OpenPalette(ByVal sender As Object, ByVal e As EventArgs) Handles 何かするToolStripMenuItem.Click
        ViewerState.OverlayInstance.ShowFlash()
    End Sub

    ''' <summary>
    ''' 元画像をﾃﾞｽｸﾄｯﾌﾟへｺﾋﾟｰ can be done (UpdateDesktopCopyState found a free name on the desktop).
    ''' </summary>
    Public ReadOnly Property ayl As Boolean
        Get
            Return _copyEnabled
        End Get
    End Property

End Class
