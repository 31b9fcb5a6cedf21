Partial Class MainForm2

    ' The picture window's menu items joined to the handlers that do their jobs, matched by caption
    ' and by what each handler does (see BindControls).

    Private Sub BindMenuItems()
        SwitchItem = MenuItem20
        SwitchItem2 = 画像読み込みToolStripMenuItemEasy
        PresetZeroMenuItem = MenuItem593
        PresetOneMenuItem = MenuItem603
        PresetTwoMenuItem = MenuItem613
        BrightnessDownMenuItem = MenuItem553
        BrightnessUpMenuItem = MenuItem563
        SaveMenuItem = MenuItem282
        NewCanvasMenuItem = MenuItem292
        AltTransformMenuItem = MenuItem302
        TransformMenuItem = MenuItem312
        ExportMenuItem = MenuItem012
        FinishEditingMenuItem = MenuItem61
        ScaleMode1MenuItem = MenuItem413
        ScaleMode2MenuItem = MenuItem423
        ScaleMode3MenuItem = MenuItem433
        ScaleMode4MenuItem = MenuItem443
        ScaleMode5MenuItem = MenuItem453
        PositiveDirectionMenuItem = MenuItem463
        NegativeDirectionMenuItem = MenuItem473
        RefreshMenuItem = MenuItem262
        RefreshMenuItem2 = MenuItem252
        RefreshMenuItem3 = MenuItem272
        RefreshMenuItem4 = MenuItem58
        FirstStyleMenuItem = MenuItem23
        SecondStyleMenuItem = GridToggleItem
        SecondStyleMenuItem2 = SnapToggleItem
        OpenInAppMenuItem = MenuItem16
        ShowInExplorerMenuItem = MenuItem17
        FloatingModeItem = MenuItem123
        AddImageItem = MenuItem022
        AddImageItem2 = MenuItem113
        QuickMenuItem1 = MenuItem05
        QuickMenuItem2 = PasteItem
        QuickMenuItem3 = UndoItem
        LayerMenuItem = 全機能シメニューToolStripMenuItemEasy
        RevertItem1 = MenuItem052
        RevertItem2 = MenuItem60
        RevertItem3 = MenuItem63
        EasyTracingMenuItem = MenuItem482
        EasyTracingMenuItem2 = MenuItem633
        LoadMaskMenuItem = MenuItem392
        ResetMaskToCardsMenuItem = MenuItem412
        ResetMaskToBallMenuItem = MenuItem422
        ResetMaskToTranslucentMenuItem = MenuItem432
        SlowMaskCutMenuItem = MenuItem442
        MainScreenMenuItem = MenuItem332
        SubScreenMenuItem = MenuItem342
        OtherScreenMenuItem = _別ディスプレイToolStripMenuItem7
        Rotate0Item = MenuItem662
        CreateDragDropItem = MenuItem27
        DeleteDragDropItem = MenuItem28
    End Sub

    ''' <summary>
    ''' Where the picture is drawn: its own place and size (ZoomX, ZoomY, PanX, PanY), or while a
    ''' view is chosen, the place that view keeps (大きく表示 IsPointerMoved, 右に表示
    ''' IsModifierDown, 左に表示 IsKeyDown, or the one kept in the history), the same place the
    ''' wheel and the zoom keys take over when they leave the view; ぴったり最大化透過
    ''' (IsCursorFrozen) fills the screen.
    ''' </summary>
    Friend ReadOnly Property ShownRectangle As Rectangle
        Get
            If ViewerState.IsPointerMoved Then Return New Rectangle(ViewerState.SelectStartX, ViewerState.SelectStartY, ViewerState.DragEndX, ViewerState.DragEndY)
            If ViewerState.IsModifierDown Then Return New Rectangle(ViewerState.ViewportWidth, ViewerState.ViewportHeight, ViewerState.ClipX, ViewerState.ClipY)
            If ViewerState.IsKeyDown Then Return New Rectangle(ViewerState.ClipWidth, ViewerState.ClipHeight, ViewerState.PaddingLeft, ViewerState.PaddingTop)
            Dim i As Integer = ViewerState.HistoryHead
            If ViewerState.IsHistoryFull Then Return New Rectangle(ViewerState.ZoomLevels(i), ViewerState.ZoomSteps(i), ViewerState.RecentIndices(i), ViewerState.HistoryCounts(i))
            If ViewerState.IsCursorFrozen Then Return New Rectangle(ViewerState.PaddingRight, ViewerState.PaddingBottom, ViewerState.MarginLeft, ViewerState.MarginTop)
            Return New Rectangle(CInt(ViewerState.ZoomX), CInt(ViewerState.ZoomY), CInt(ViewerState.PanX), CInt(ViewerState.PanY))
        End Get
    End Property

    ''' <summary>
    ''' スライドショー終了 of the slideshow's menu (enabled on the window that shows the slideshow).
    ''' </summary>
    Friend ReadOnly Property EditModeMenuItem As System.Windows.Forms.ToolStripMenuItem
        Get
            Return Tスライドショー終了ToolStripMenuItem
        End Get
    End Property

    ''' <summary>
    ''' 1秒毎 / 2秒毎 / 5秒毎キャプチャ: the desktop capture with its interval in seconds, as the
    ''' settings screen starts it (ActiveOperations, then OnIntervalSelected).
    ''' </summary>
    Private Sub OnIntervalCaptureClick(ByVal sender As Object, ByVal e As EventArgs) Handles MenuItem66.Click, MenuItem67.Click, MenuItem68.Click
        ActiveOperations = CInt(Val(CType(sender, ToolStripItem).Text))
        OnIntervalSelected(sender, e)
    End Sub

    ''' <summary>
    ''' 画像を削除してゴミ箱へ送る: the circle list's delete (it asks first, then sends the picture to
    ''' the recycle bin).
    ''' </summary>
    Private Sub OnDeleteToTrashClick(ByVal sender As Object, ByVal e As EventArgs) Handles ZoomActualItem.Click
        ViewerState.ThumbnailInstance.DeleteButton.PerformClick()
    End Sub

    ''' <summary>
    ''' 半透明貼付開く: the paste tool opens the picture and this viewer ends, as 何かする's 半透明貼付
    ''' does.
    ''' </summary>
    Private Sub OnOpenPasteToolClick(ByVal sender As Object, ByVal e As EventArgs) Handles ExportItem.Click
        If Not IO.File.Exists(ViewerState.PasteToolExeName) Then Exit Sub
        Hide()
        Process.Start(ViewerState.PasteToolExeName, """" & ViewerState.ExportFolder & """")
        CloseWindow()
    End Sub

End Class
