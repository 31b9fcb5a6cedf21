Partial Class ImageBrowserForm

    ' Names under which the handlers reach the designer's controls; BindControls points each at
    ' its designer control (matched by caption and by what the handler does).

    Friend WithEvents BlackModeMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents WhiteModeMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GrayModeMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenImageMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShowListMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenFolderMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenWithMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenFileMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CopyToDesktopButton As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeleteButton As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TileContextMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ResetButton As System.Windows.Forms.Button
    Friend WithEvents BackButton As System.Windows.Forms.Button
    Friend WithEvents AnimationTimer As System.Windows.Forms.Timer

    Private Sub BindControls()
        ThisImageMenuItem = ThisImageMenuItem2
        ImageTestMenuItem = ImageTestMenuItem2
        CopyToDesktopMenuItem = CopyToDesktopMenuItem2
        SimplePrintCircleMenuItem = SimplePrintCircleMenuItem2
        DeleteCircleMenuItem = DeleteCircleMenuItem2
        RecommendedSettingsMenuItem = RecommendedSettingsMenuItem2
        ImageCheckMenuItem = ImageCheckMenuItem2
        SimplePrintMenuItem = SimplePrintMenuItem2
        DeleteMenuItem = DeleteMenuItem2
        SecondaryMenuItem = SecondaryMenuItem2
        MenuSeparator = MenuSeparator2
        ForceQuitButton = ForceQuitButton2
        HideDescriptionCheckBox2 = HideDescriptionCheckBox
        BlackModeMenuItem = MenuItemTwentyNine
        WhiteModeMenuItem = MenuItemTwentyEight
        GrayModeMenuItem = MenuItemThirty
        OpenImageMenuItem = MenuItemThirtyOne
        ShowListMenuItem = MenuItemThirtyFour
        OpenFolderMenuItem = MenuItemThirtyTwo
        OpenWithMenuItem = MenuItemThirtyThree
        OpenFileMenuItem = OpenMenuItem
        CopyToDesktopButton = MenuItemForty
        DeleteButton = DeleteCircleMenuItem2
        TileContextMenu = ToolbarContextMenu
        ResetButton = ForceQuitButton2
        AnimationTimer = RefreshTimer
        PreviewImage = PlaceholderImage
    End Sub

End Class
