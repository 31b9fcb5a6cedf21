' Gives controls built by the designer a second set of WithEvents names and wires them up when the
' form is constructed. The constructor runs the designer's InitializeComponent and then
' BindControls, which copies designer control references into these alias fields. Storing a
' control in a WithEvents field makes Visual Basic attach every Handles clause declared on that
' alias to the control the field now holds. BindMenuItems is called partway through BindControls.
' The constructor also seeds MaskBitmap with a 1×1 bitmap and stamps _createdTime. Because an
' alias and its designer field hold the same object, one click can run handlers declared on both
' names.
Partial Class MainForm2

    ' Names under which the handlers and bodies reach the designer's controls. BindControls points
    ' each at its designer control (matched by caption and by what the handler does).

    Friend WithEvents TransparentMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' A WithEvents field that nothing assigns stays Nothing, so a handler declared with Handles on
    ''' it never runs; each alias only takes effect once BindControls, or some other code, stores a
    ''' control in it.
    ''' </summary>
    Friend WithEvents SwitchItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SwitchItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PresetZeroMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PresetOneMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PresetTwoMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BrightnessDownMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BrightnessUpMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NewCanvasMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TransformMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AltTransformMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExportMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FinishEditingMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HideMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Rotate0Item As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Rotate180Item As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Rotate90LeftItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MirrorItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Zoom400Item As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ZoomPow3Item As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Zoom200Item As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ZoomBaseItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Zoom100Item As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ZoomInverseItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Zoom50Item As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ZoomInverse3Item As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Zoom25Item As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ScaleMode1MenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ScaleMode2MenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ScaleMode3MenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ScaleMode4MenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ScaleMode5MenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PositiveDirectionMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NegativeDirectionMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RefreshMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RefreshMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RefreshMenuItem3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RefreshMenuItem4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FirstStyleMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SecondStyleMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SecondStyleMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ImageLoadedMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HomepageMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DesktopShortcutMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents IniFileMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents IniFileMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents IniFileMenuItem3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenInAppMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShowInExplorerMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ActivateMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CropMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CaptureMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenAppFolderItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ResetSettingsItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpacityRestoreItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpacityRestoreItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpacityHoverItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpacityHoverItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpacityHoverItem3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpacityHoverItem4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpacityHoverItem5 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpacityHoverItem6 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FadeToZoomItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FloatingModeItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CreateDragDropItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeleteDragDropItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EndFadeToZoomItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AddImageItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AddImageItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NoCorrectionItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AudioCheckItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PreviewItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents QuickMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents QuickMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents QuickMenuItem3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LayerMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' HistogramBox is typed as a PictureBox rather than a menu item, so only a PictureBox can be
    ''' stored in it, and handlers on it can name only PictureBox events.
    ''' </summary>
    Friend WithEvents HistogramBox As System.Windows.Forms.PictureBox
    Friend WithEvents RevertItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RevertItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RevertItem3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GifSettingsMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EasyTracingMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EasyTracingMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ReversedMaskBarItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LoadMaskMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ResetMaskToCardsMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ResetMaskToBallMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ResetMaskToTranslucentMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SlowMaskCutMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RenameItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RenameItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenScribbleMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenScribbleMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NewScribbleMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MainScreenMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubScreenMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OtherScreenMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' These four Button aliases follow the same rule as the menu aliases: their handlers fire only
    ''' for the control the field holds, and storing another button in the field moves every Handles
    ''' binding to that button.
    ''' </summary>
    Friend WithEvents ToggleButton As System.Windows.Forms.Button
    Friend WithEvents IncreaseButton As System.Windows.Forms.Button
    Friend WithEvents DecreaseButton As System.Windows.Forms.Button
    Friend WithEvents ShowPanelButton As System.Windows.Forms.Button
    Friend WithEvents FollowCursorMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' FollowCursorButton is declared as a ToolStripMenuItem, not a Button, so it can only hold a
    ''' menu item; BindControls gives it LockLayerItem.
    ''' </summary>
    Friend WithEvents FollowCursorButton As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FollowCursorContextItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveIconMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveIconContextItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' The four close fields each receive a different designer item in BindControls, so a handler
    ''' that lists several of them in its Handles clause serves all of those items from one body.
    ''' </summary>
    Friend WithEvents CloseMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CloseMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CloseMenuItem3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CloseMenuItem4 As System.Windows.Forms.ToolStripMenuItem

    ''' <summary>
    ''' InitializeComponent must run before BindControls because the designer fields are Nothing
    ''' until then; called first, BindControls would set every alias to Nothing and attach no alias
    ''' handler.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        BindControls()
        ' The mask bars (型抜き) are built at their first paint, as after a reset (EnsureMaskImages).
        MaskBitmap = New Bitmap(1, 1)
        ' _createdTime takes Now, the local clock time at the end of construction, after the
        ' controls are built and bound.
        _createdTime = Now
    End Sub

    ''' <summary>
    ''' Each assignment goes through the WithEvents setter, which detaches this form's alias
    ''' handlers from whatever the field held before and attaches them to the new control.
    ''' Reassigning a field therefore rebinds its handlers rather than adding a second subscription.
    ''' </summary>
    Private Sub BindControls()
        ' After this line TransparentMenuItem and ZoomFitItem are the same object, so a click on
        ' it runs handlers declared on either name.
        TransparentMenuItem = ZoomFitItem
        HideMenuItem = RotateLeftItem
        Rotate180Item = MenuItem682
        Rotate90LeftItem = MenuItem013
        MirrorItem = MenuItem023
        ' The zoom aliases are bound in the order they are declared, from Zoom400Item down to
        ' Zoom25Item, each to a separate designer item.
        Zoom400Item = MenuItem562
        ZoomPow3Item = MenuItem572
        Zoom200Item = MenuItem582
        ZoomBaseItem = MenuItem592
        Zoom100Item = MenuItem602
        ZoomInverseItem = MenuItem612
        Zoom50Item = MenuItem62
        ZoomInverse3Item = MenuItem632
        Zoom25Item = MenuItem642
        HomepageMenuItem = MenuItem24
        DesktopShortcutMenuItem = MenuItem363
        IniFileMenuItem = HideLayerItem
        IniFileMenuItem2 = ShowRulersItem
        IniFileMenuItem3 = ShowGuidesItem
        CropMenuItem = MenuItem622
        CaptureMenuItem = MenuItem64
        OpenAppFolderItem = MenuItem26
        ResetSettingsItem = MenuItem29
        PreviewItem = ZoomOutItem
        GifSettingsMenuItem = MenuItem102
        ReversedMaskBarItem = MenuItem372
        RenameItem = MenuItem032
        RenameItem2 = MenuItem19
        OpenScribbleMenuItem = MenuItem502
        OpenScribbleMenuItem2 = MenuItem643
        NewScribbleMenuItem = MenuItem512
        ' Follow-cursor gets three entry points: BrushSizeItem, LockLayerItem and EraserSizeItem,
        ' held by the menu, button and context aliases respectively.
        FollowCursorMenuItem = BrushSizeItem
        FollowCursorButton = LockLayerItem
        FollowCursorContextItem = EraserSizeItem
        SaveIconMenuItem = MoveLayerDownItem
        SaveIconContextItem = MoveLayerUpItem
        CloseMenuItem = RotateRightItem
        CloseMenuItem2 = 閉じるToolStripMenuItemEasy
        CloseMenuItem3 = ClearSelectionItem
        CloseMenuItem4 = T閉じるToolStripMenuItem
        ' BindMenuItems runs after every alias above is bound, so anything it does sees them
        ' already in place; the assignments placed after it take effect last.
        BindMenuItems()
        ' Because they are assigned after BindMenuItems, EndFadeToZoomItem and ActivateMenuItem
        ' end up holding MenuItem06 and MenuItem393 even if that call stored something else in
        ' them, and their handlers stay attached to these two items.
        EndFadeToZoomItem = MenuItem06
        ActivateMenuItem = MenuItem393
    End Sub

End Class
