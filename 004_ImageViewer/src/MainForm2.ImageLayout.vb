' Handles the viewer form's menu commands: copying the current file to the desktop under a free
' name, mirroring option checks into flags and saving them, resizing the view rectangle, building
' a preview bitmap with a background and transparency, and sizing and showing the context menus.
' UpdateDesktopCopyState computes _backupPath and _copyEnabled, and CopyCurrentFileToDesktop reads
' them right after calling it. LayoutImage rewrites ZoomX, ZoomY, PanX and PanY from BlinkRate,
' which the three zoom handlers set. RenderPreview gets its bitmap from ApplyImageEffects or
' RenderPair and paints it into OverlayState.OverlayBitmap. OnFormClosing sets a group of flags
' (IsPanning, IsLocked, IsImageLoaded, IsCancelled) that OnMenuClosing3 clears again.
Option Explicit On
Imports System.IO
Imports System.Math
Imports System.Threading
Imports System
Imports App.Settings

Partial Public Class MainForm2
    Inherits System.Windows.Forms.Form

#Region "変数など"

#End Region

    '********************************************************
    '関数
    '**************************************************
    '現在のファイルをデスクトップへコピーする
    Public Sub CopyCurrentFileToDesktop(ByVal as1 As Object, ByVal by As EventArgs) Handles ZoomInItem.Click
        ' The three dates hold the source file's creation, access and write times so they can be
        ' put on the copy; dtR counts the attempts left to apply them.
        Dim filedate3, filedate1, filedate2 As DateTime
        Dim dtR As Integer
        ResetContextMenu() '他のウィンドウキャンセル(消す)
        ' A window whose menu was not refreshed (a see-through start) finds the name here.
        UpdateDesktopCopyState()
        ' _copyEnabled and _backupPath were just refreshed by UpdateDesktopCopyState, so the copy
        ' goes ahead only when that check allowed it and the destination name is current.
        If Not _copyEnabled Then Exit Sub

        '****************************
        Dim DesktopFolder As String = System.Environment.GetFolderPath( _
            System.Environment.SpecialFolder.Desktop)

        Dim fileguide As String
        Dim FileName As String
        Dim extentionName As String

        'もともとの場所
        fileguide = Path.GetDirectoryName(FilePath)

        'デスクトップだったらオシマイ
        If DesktopFolder = fileguide Then
            ' The folders are compared as plain strings, so the file counts as being on the
            ' desktop only when GetDirectoryName returns exactly the desktop path.
            Exit Sub
        End If

        FileName = Path.GetFileName(FilePath)
        ' extentionName is the destination path from UpdateDesktopCopyState: either the desktop
        ' path with the same file name, or a numbered variant such as photo(3).jpg.
        extentionName = _backupPath

        '********************************
        'オリジナルが存在している場合のみ
        If IO.File.Exists(FilePath) = False Then
            Exit Sub
        End If
        '既に同じ奴がいたらやめておく
        If IO.File.Exists(extentionName) = True Then
            ' Stopping when the destination already exists means an existing desktop file is never
            ' replaced.
            Exit Sub
        End If

        '基本処理
        FileCopy(FilePath, extentionName)

        'タイムスタンプ
        filedate1 = IO.File.GetCreationTime(FilePath)
        ' The timestamps are read from the source only after the copy has finished, and the next
        ' loop sets them on the copy explicitly.
        filedate2 = IO.File.GetLastAccessTime(FilePath)
        filedate3 = IO.File.GetLastWriteTime(FilePath)


        '********************************
        dtR = 5
        ' Each failed attempt sleeps 300 ms and lowers dtR. Starting from 5, the fifth failure
        ' brings dtR to 0 and leaves the loop, so there are at most five attempts and about 1.5 s
        ' of waiting, and a final failure is not reported.
        Do

            Try
                Dim fichis As New IO.FileInfo(extentionName)
                IO.File.SetCreationTime(extentionName, filedate1)
                IO.File.SetLastAccessTime(extentionName, filedate2)
                IO.File.SetLastWriteTime(extentionName, filedate3)

            Catch ex As Exception
                '他に使用中の場合があるのであらかじめエラー埋没させておく

                Threading.Thread.Sleep(300)
                dtR = dtR - 1
                If 0 < dtR Then
                    'つづける
                    Continue Do
                End If
            End Try
            ' Reached after a successful pass or after the last failed attempt. Either way the
            ' loop ends here.
            Exit Do
        Loop

    End Sub

    Private Sub OpenAppFolder(ByVal as1 As Object, ByVal by As EventArgs) Handles OpenAppFolderItem.Click
        ' Opens the application's startup folder by passing the folder path to the shell.
        System.Diagnostics.Process.Start(Application.StartupPath)
    End Sub

    Public Sub SyncVisibilityOption(ByVal as1 As Object, ByVal by As EventArgs) Handles MenuItem39.Click
        ' The one option is kept in three places: the flag and two check items on the thumbnail
        ' window. It is copied to all of them before the settings are saved.
        IsConfirmDelete = MenuItem39.Checked
        ThumbnailInstance.ConfirmDeleteItem.Checked = IsConfirmDelete
        ThumbnailInstance.ConfirmDeleteItem2.Checked = IsConfirmDelete

        Core.Imaging2.CanvasController.SaveSettings2()

    End Sub

    '全て初期化
    Public Sub ResetViewerSettings(ByVal as1 As Object, ByVal by As EventArgs) Handles ResetSettingsItem.Click

        ResetContextMenu() 'まず最初に他のProcess中なら排除する


        'Topmost定数の場合では、いつもTopmostにして他のフォームのダイアログを出す必要がある
        ViewerWindowInstance.TopMost = False
        ' GridStep is raised while the confirmation box is up and set back to 0 on either answer.
        ' Other handlers use 30, 60 and 80 around their own dialogs and hovers in the same way.
        GridStep = 40
        '確認せよ
        If ShowMessage("Viewerの表示設定を初期化しますか", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
            ' On "No", TopMost and GridStep are restored exactly as on "Yes", so cancelling leaves
            ' no trace.
            ViewerWindowInstance.TopMost = IsTopMostFixed
            GridStep = 0

            Exit Sub
        End If
        ViewerWindowInstance.TopMost = IsTopMostFixed
        GridStep = 0

        ' The defaults are applied first and the alert sound plays afterwards.
        Core.Imaging2.CanvasController.ResetToDefaults()
        Core.Imaging2.CanvasController.PlaySoundAlert(0)

    End Sub

    ''' <summary>
    ''' Runs when either thumbnail index is -1: TopMost is cleared and the form repainted. When both
    ''' are -1 this happens twice.
    ''' </summary>
    Public Sub RefreshIfUnset()
        'ノーマル時に大きさがhokan.Text変ならおかしいので戻しておく
        If ThumbnailInstance.ComplementIndex = -1 Then
            TopMost = False
            Refresh()
        End If

        'ノーマル時に大きさがhosei.Text変ならおかしいので戻しておく
        If ThumbnailInstance.CorrectionIndex = -1 Then
            TopMost = False
            Refresh()
        End If

    End Sub

    Private Sub EndTemporaryOverlay(ByVal as1 As Object, ByVal by As EventArgs) Handles OpacityRestoreItem.MouseEnter, OpacityRestoreItem2.MouseEnter
        Core.Imaging2.CanvasController.PlaySoundAlert(0)
        ' Entering either restore item ends the hover state that BeginTemporaryOverlay started, by
        ' putting GridStep back to 0.
        GridStep = 0
    End Sub

    Private Sub BeginTemporaryOverlay(ByVal as1 As Object, ByVal by As EventArgs) Handles OpacityHoverItem1.MouseEnter, OpacityHoverItem2.MouseEnter, OpacityHoverItem3.MouseEnter, OpacityHoverItem4.MouseEnter, OpacityHoverItem5.MouseEnter, OpacityHoverItem6.MouseEnter
        ' Hovering over any of the six items sets GridStep to 60 until a restore item is entered.
        GridStep = 60
        Core.Imaging2.CanvasController.PlaySoundAlert(0)
    End Sub


    'FadeToZoom
    Public Sub ResetViewState(ByVal as1 As Object, ByVal by As EventArgs) Handles FadeToZoomItem.Click
        ' Starts fade-to-zoom mode. The context menu is switched to FadeZoomContextMenu and
        ' IsHighlighted is set, which makes OnFormClosing cancel until the mode ends.
        ResetContextMenu()
        HistoryCursor = 0
        ' IconHelp gets its own copy of ImageHover, so changes to the working image do not reach
        ' the source.
        IconHelp = CType(ImageHover.Clone, Bitmap)   'fadetozoom用 原本の変形用の初期化'
        ViewerPictureBox.ContextMenuStrip = FadeZoomContextMenu
        SetCursor(Cursors.WaitCursor)

        IsFadeEnabled = False

        IsHighlighted = True 'Zoom中 ON
        ' IsPointerMoved stays True only while UpdateView runs and is cleared at the end.
        IsPointerMoved = True '最初の手動スクロールの所でないことをしめす

        IsModifierDown = False
        IsKeyDown = False

        UpdateView()
        ' These are read after UpdateView, so the rectangle starts from the selection start and
        ' drag end as UpdateView leaves them.
        ZoomX = SelectStartX
        ZoomY = SelectStartY
        PanX = DragEndX
        PanY = DragEndY
        IsPointerMoved = False

    End Sub

    'フローティングモード
    Public Sub ToggleOverlayVisible(ByVal as1 As Object, ByVal by As EventArgs) Handles FloatingModeItem.Click

        ResetContextMenu()
        ' Only flips the flag. Nothing here redraws, so the change appears at the next repaint.
        IsBlinking = Not IsBlinking

    End Sub

    'DragDrop用ファイルの作成
    Private Sub EnsureDragDropFile(ByVal as1 As Object, ByVal by As EventArgs) Handles CreateDragDropItem.Click
        Dim pfilename As String
        Dim dataDir As String
        dataDir = System.Environment.GetFolderPath( _
       System.Environment.SpecialFolder.ApplicationData)
        dataDir += "\Galrero\DragDrop"
        ' The folder actually used is AppDataFolder, and it is created first if it is missing.
        dataDir = AppDataFolder

        If System.IO.Directory.Exists(dataDir) = False Then
            System.IO.Directory.CreateDirectory(dataDir)
        End If
        pfilename = dataDir + "\" + EndLogFileName

        If IO.File.Exists(pfilename) = False Then

            '******************
            Dim logFn As Integer = FreeFile()
            ' Opening for Output and closing right away leaves an empty file. An existing file is
            ' left untouched because of the check above.
            FileOpen(logFn, pfilename, OpenMode.Output)
            FileClose(logFn)

            '*********************************
        End If

    End Sub
    'DragDrop用ファイルの削除
    Private Sub DeleteDragDropFile(ByVal as1 As Object, ByVal by As EventArgs) Handles DeleteDragDropItem.Click
        Dim pfilename As String
        Dim dataDir As String
        dataDir = System.Environment.GetFolderPath( _
       System.Environment.SpecialFolder.ApplicationData)
        dataDir += "\Galrero\DragDrop"
        dataDir = AppDataFolder

        ' Same path as EnsureDragDropFile. The file is deleted only if it exists, and the folder
        ' is left in place.
        pfilename = dataDir + "\" + EndLogFileName
        If IO.File.Exists(pfilename) = True Then

            '******************
            File.Delete(pfilename)

            '*********************************
        End If

    End Sub

    Public Sub ApplyAutoHideOption(ByVal as1 As Object, ByVal by As EventArgs) Handles MenuItem163.Click

        ' ApplyMenuLayout also forces IsScreenEnabled to True and copies it back into this check
        ' item whenever it lays out the quick menu.
        IsScreenEnabled = MenuItem163.Checked

        Core.Imaging2.CanvasController.SaveSettings2()

    End Sub
    Public Sub SetZoomTo100(ByVal as1 As Object, ByVal by As EventArgs) Handles MenuItem072.Click

        ' The three zoom items act as a radio group: all are cleared, then one is checked.
        ' BlinkRate becomes 100, 200 or 300, the settings are saved, and "描画" makes LayoutImage
        ' both resize and redraw.
        MenuItem072.Checked = False
        MenuItem083.Checked = False
        MenuItem092.Checked = False

        MenuItem072.Checked = True

        BlinkRate = 100
        Core.Imaging2.CanvasController.SaveSettings2()
        RefreshLayout("描画")
    End Sub
    Public Sub SetZoomTo200(ByVal as1 As Object, ByVal by As EventArgs) Handles MenuItem083.Click

        MenuItem072.Checked = False
        MenuItem083.Checked = False
        MenuItem092.Checked = False

        MenuItem083.Checked = True
        BlinkRate = 200
        Core.Imaging2.CanvasController.SaveSettings2()
        RefreshLayout("描画")
    End Sub
    Public Sub SetZoomTo300(ByVal as1 As Object, ByVal by As EventArgs) Handles MenuItem092.Click

        MenuItem072.Checked = False
        MenuItem083.Checked = False
        MenuItem092.Checked = False
        MenuItem092.Checked = True

        BlinkRate = 300

        Core.Imaging2.CanvasController.SaveSettings2()
        RefreshLayout("描画")
    End Sub
    'その為の処理
    Public Sub RefreshLayout(ByVal as1 As String)
        ' The mode string goes straight to LayoutImage. "Load時", "サイズのみ" and "描画" each take a
        ' different path there.
        LayoutImage(as1)
    End Sub
    Public Sub ReservedLayoutHook(ByVal as1 As String)

    End Sub

    ''' <summary>
    ''' Resizes the view rectangle (ZoomX, ZoomY, PanX, PanY) so that one side equals BlinkRate
    ''' while the aspect ratio is kept, then re-centres it on its old centre. Under "Load時" it
    ''' always resizes. In other modes it resizes only when a side falls short of BlinkRate, and
    ''' otherwise returns without changes.
    ''' </summary>
    Public Sub LayoutImage(ByVal as1 As String)
        Dim inX, inY As Integer
        Dim modef As Boolean = False
        Dim ixkariwidth, iykariheight As Integer
        Dim fota As Boolean 'もともと大きい

        Dim xkariwidth, ykariheight As Integer

        '# 新しい大きさの　＊仮の*　大きさを求める
        '-----------------------------------------------
        If 0 < PanX And 0 < PanY Then
            If PanX >= PanY Then
                modef = True
            Else
                modef = False
            End If
        ElseIf 0 < ClipX And 0 < ClipY Then
            If ClipX >= ClipY Then
                modef = True
            Else
                modef = False
            End If
        ElseIf 0 < ViewerState.PaddingLeft And 0 < ViewerState.PaddingTop Then
            If ViewerState.PaddingLeft >= ViewerState.PaddingTop Then
                modef = True
            Else
                modef = False
            End If
        ElseIf 0 < DragStartX And 0 < DragStartY Then
            If DragStartX >= DragStartY Then
                modef = True
            Else
                modef = False
            End If
        End If

        ' The old centre, for example ZoomX 100 and PanX 300 give inX 250. The new rectangle is
        ' centred on this point at Jump2.
        inX = CInt(ZoomX + PanX / 2)
        inY = CInt(ZoomY + PanY / 2)

        '-----------------------------------------------
        If as1 = "Load時" Then

            ' With LayoutColumns <= LayoutRows the width becomes BlinkRate, otherwise the height
            ' does. Example: PanX 400, PanY 300, BlinkRate 200 gives 200 by 150.
            If LayoutColumns <= LayoutRows Then
                ixkariwidth = CInt(PanX / PanX * 1 * BlinkRate)
                iykariheight = CInt(PanY / PanX * BlinkRate)
            Else
                ixkariwidth = CInt(PanX / PanY * BlinkRate)
                iykariheight = CInt(PanY / PanY * 1 * BlinkRate)
            End If

        Else
            '大きすぎる場合、大きい方を小さくすることで実現する。
            '小さすぎる場合はそのままで
            If LayoutColumns <= BlinkRate Or LayoutRows <= BlinkRate Then
                IsMuted = IsMuted
                If LayoutColumns <= LayoutRows Then
                    If PanY >= BlinkRate Then
                        GoTo Jump1
                    End If
                    'h100%以下なら 理由はどうあれ 小さいので w100%=beforajust100%
                    ixkariwidth = CInt(PanX / PanY * BlinkRate)
                    iykariheight = CInt(PanY / PanY * 1 * BlinkRate)
                    GoTo Jump2
                Else
                    If PanX >= BlinkRate Then
                        GoTo Jump1
                    End If

                    'w100%以下なら 理由はどうあれ 小さいので w100%=beforajust100%
                    ixkariwidth = CInt(PanX / PanX * 1 * BlinkRate)
                    iykariheight = CInt(PanY / PanX * BlinkRate)
                    GoTo Jump2

                End If
            Else
                IsMuted = IsMuted
                '大きさを増やす処理
                ixkariwidth = CInt(PanX)
                iykariheight = CInt(PanY)
                Dim tofalse As Boolean = False
                If iykariheight < BlinkRate And Not modef Then
                    ixkariwidth = CInt(PanX / PanY * BlinkRate)
                    iykariheight = CInt(PanY / PanY * 1 * BlinkRate)
                    tofalse = True
                End If
                If ixkariwidth < BlinkRate And modef Then
                    ixkariwidth = CInt(PanX / PanX * 1 * BlinkRate)
                    iykariheight = CInt(PanY / PanX * BlinkRate)
                    tofalse = True
                End If
                If tofalse Then
                    GoTo Jump2
                End If

            End If

Jump1:
            '-----------------------------------------------
            fota = False
            If PanX < BlinkRate AndAlso PanX >= PanY Then
                fota = True
            End If
            If PanY < BlinkRate AndAlso PanX <= PanY Then
                fota = True
            End If
            If PanX < BlinkRate And PanY < BlinkRate Then
                fota = True
            End If

            If fota Then
                If PanX >= PanY Then
                    ixkariwidth = CInt(PanX / PanY * BlinkRate)
                    iykariheight = CInt(PanY / PanY * BlinkRate)
                Else
                    ixkariwidth = CInt(PanX / PanX * BlinkRate)
                    iykariheight = CInt(PanY / PanX * BlinkRate)
                End If
            Else
                ' Neither side needs to grow, so the rectangle and the view stay as they are.
                Return '何もしない
            End If
        End If
Jump2:
        '----------------------------------------------------------------------------
        xkariwidth = CInt(inX - ixkariwidth / 2)
        ykariheight = CInt(inY - iykariheight / 2)

        '移動されすぎ
        If xkariwidth < 0 Then
            xkariwidth = 0
        End If
        '移動されすぎ
        If ykariheight < 0 Then
            ykariheight = 0
        End If

        '/// 移動最大値をとりすぎ > 最大値 -1
        If xkariwidth + ixkariwidth >= SearchEnd Then
            xkariwidth = SearchEnd - ixkariwidth - 1
        End If
        If ykariheight + iykariheight >= ReplaceCount Then
            ykariheight = ReplaceCount - iykariheight - 1
        End If

        ' "サイズのみ" keeps the old corner and changes only the size. Every other mode moves the
        ' corner too.
        If as1 = "サイズのみ" Then
            '位置は変化無し
        Else
            ZoomX = xkariwidth
            ZoomY = ykariheight
        End If
        PanX = ixkariwidth
        PanY = iykariheight


        ' Only "描画" redraws. Other callers must call UpdateView themselves if they want the change
        ' shown.
        If as1 = "描画" Then
            UpdateView()
        Else
            'スルー
        End If

    End Sub
    Public Sub ReservedScaleHook(ByVal as1 As String)


    End Sub

    Private Sub ResetAndRedraw(ByVal as1 As Object, ByVal by As EventArgs) Handles EndFadeToZoomItem.Click

        'FadeToZoom　終了
        HistoryCursor = 0
        ' Ends fade-to-zoom by clearing the history cursor and the preview flag, then runs the
        ' common close path.
        _isPreviewVisible = False '移動中
        CloseFloatingPanels()
    End Sub

    Public Sub CloseFloatingPanels()

        ResetContextMenu()

        ' pony is True if the image shows any change: a selection, a trapped cursor, a star index
        ' or a flipped grid. RevertToOriginal uses the same four tests, and the result decides how
        ' ShowFullScreen is called.
        Dim pony As Boolean = False

        If HasSelection Then
            pony = True
        End If
        If IsCursorTrapped Then
            pony = True
        End If
        If SelectedStarIndex <> 0 Then
            pony = True
        End If
        If IsGridFlipped Then
            pony = True
        End If
        'クイックメニュー非表示
        OverlayState.IsSuspended = False
        HistoryInstance.Hide()

        '追加ビューア表示
        ColorTables.IsInverted = False
        WatcherInstance.Hide()

        GridStep = 0

        ViewerPictureBox.ContextMenuStrip = FullScreenContextMenu

        ' TopMost is dropped while UpdateView redraws, then restored from IsTopMostFixed.
        ViewerWindowInstance.TopMost = False

        IsCursorLocked = True

        UpdateView()
        ViewerWindowInstance.TopMost = IsTopMostFixed

        OverlayInstance.ShowFullScreen(pony)

    End Sub

    Public Sub ApplyPreviewOption(ByVal as1 As Object, ByVal by As EventArgs) Handles MenuItem153.Click

        ' Only stores the check state. Unlike its neighbouring handlers, it does not call
        ' SaveSettings2.
        IsScreenSaverOn = MenuItem153.Checked

    End Sub


    '追加画像範囲選択
    Public Sub ShowSettingsDialog(ByVal as1 As Object, ByVal by As EventArgs) Handles AddImageItem.Click, AddImageItem2.Click

        ResetContextMenu() 'まず最初に他のProcess中なら排除する

        ' The history and watcher windows and, if queued, the extra image panel and timer window
        ' are hidden before the modal dialog opens.
        OverlayState.IsSuspended = False
        HistoryInstance.Hide()

        ColorTables.IsInverted = False
        WatcherInstance.Hide()

        If Not IsActionQueued Then
            'だったら関係ない
        Else
            IsActionQueued = False
            ViewerWindowInstance.ExtraImagePanel.Hide()
            TimerInstance.Hide()
        End If

        ' IsScreenCaptured stays True for exactly as long as the modal dialog is open, because
        ' ShowDialog blocks until it closes.
        IsScreenCaptured = True
        IsDirty = False

        Dim frm As SettingsDialog
        ' The dialog opens at the point given by GreenLevel and BlueLevel, with the add-image
        ' option already checked.
        Dim client As System.Drawing.Point = New System.Drawing.Point(GreenLevel, BlueLevel)

        frm = New SettingsDialog
        frm.Location = client
        frm.AddImageOption.Checked = True

        frm.ShowDialog()
        frm.Dispose()

        IsScreenCaptured = False

    End Sub


    '修正なしに統一
    Private Sub OnEmptyAction(ByVal as1 As Object, ByVal by As EventArgs) Handles NoCorrectionItem.Click

    End Sub

    Public Sub ApplyCompactOption(ByVal as1 As Object, ByVal by As EventArgs) Handles MenuItem38.Click

        ' IsClickSound is copied to the matching item on the thumbnail window so both menus agree,
        ' then saved.
        IsClickSound = MenuItem38.Checked
        ThumbnailInstance.ClickSoundItem.Checked = IsClickSound
        Core.Imaging2.CanvasController.SaveSettings2()

    End Sub


    Private Sub OnEmptyToggle(ByVal as1 As Object, ByVal by As EventArgs) Handles AudioCheckItem.CheckedChanged
        '↓向こう側でやっている

    End Sub

    Private Sub ApplyTitleOption(ByVal as1 As Object, ByVal by As EventArgs) Handles MenuItem37.Click

        ' IsAudioOn is mirrored to the thumbnail window's audio item and saved, the same way as
        ' the click sound option.
        IsAudioOn = MenuItem37.Checked
        ThumbnailInstance.AudioItem.Checked = IsAudioOn
        Core.Imaging2.CanvasController.SaveSettings2()


    End Sub

    Private Sub ShowUnusedNotice()
        IsMuted = IsMuted
        MsgBox("これはいらないかも")

    End Sub

    Public Sub ShowCurrentImage(ByVal as1 As Object, ByVal by As EventArgs) Handles PreviewItem.Click, 印刷ToolStripMenuItemEasy.Click, キャプチャ後印刷4ToolStripMenuItem.Click
        '最初に他のProcessの除外を行う
        ResetContextMenu()
        ' The three preview and print items share this path: other operations are cancelled first,
        ' then the preview is built.
        RenderPreview()

    End Sub


    '2016/02/25　クイックメニュー開いていたら閉じて起動する仕様変更
    Public Sub RenderPreview()
        '追加画像ウィンドウを閉じる
        If IsActionQueued Then
            IsActionQueued = False
            ViewerWindowInstance.ExtraImagePanel.Hide()
            TimerInstance.Hide()
            UpdateView()   '大きさを元に戻してから記録する仕様
        End If
        '
        ColorTables.IsInverted = False
        WatcherInstance.Hide()


        IsAlwaysOnTop = True

        ''************************************************

        HideViewer()


        '**********************************************
        Dim backupImage As Bitmap
        ' A non-zero history cursor renders ImageHover and ImageDisabled as a pair, in
        ' single-image mode. Otherwise the effects are applied to ImageDisabled when fade is on,
        ' or to ImageHover when it is off.
        If HistoryCursor <> 0 Then
            SwapArguments = True '一枚のみモード
            backupImage = CType(RenderPair(ImageHover, ImageDisabled).Clone, Bitmap)
        Else
            If IsFadeEnabled Then
                backupImage = ApplyImageEffects(ImageDisabled)
            Else
                backupImage = ApplyImageEffects(ImageHover)
            End If
        End If
        ' ApplyImageEffects returns Nothing after a failure it has already reported, and then no
        ' preview is built.
        If backupImage Is Nothing Then Return



        Dim oldOverlay = OverlayState.OverlayBitmap
        ' The new overlay bitmap is stored before the old one is disposed, so OverlayState never
        ' holds a disposed bitmap.
        OverlayState.OverlayBitmap = New Bitmap(backupImage.Width, backupImage.Height)
        If oldOverlay IsNot Nothing Then oldOverlay.Dispose()
        Dim g = Graphics.FromImage(OverlayState.OverlayBitmap)
        g.FillRectangle(Brushes.White, 0, 0, backupImage.Width, backupImage.Height)


        g.DrawImage(backupImage, 0, 0, backupImage.Width, backupImage.Height)

        ' The second fill uses the locked background colour (0 white, 1 black, 2 light grey) and
        ' covers the first white pass. For any other BorderWidth no second fill happens, and the
        ' image is drawn again over the first pass.
        If IsSettingsLocked = True Then
            Select Case BorderWidth
                Case 0
                    g.FillRectangle(Brushes.White, 0, 0, backupImage.Width, backupImage.Height)
                Case 1
                    g.FillRectangle(Brushes.Black, 0, 0, backupImage.Width, backupImage.Height)
                Case 2
                    g.FillRectangle(Brushes.LightGray, 0, 0, backupImage.Width, backupImage.Height)
                Case Else
            End Select
        Else
            g.FillRectangle(Brushes.White, 0, 0, backupImage.Width, backupImage.Height)
        End If
        g.DrawImage(backupImage, 0, 0, backupImage.Width, backupImage.Height)
        g.Dispose()
        ' The overlay now has its own pixels, so the source bitmap can be disposed.
        backupImage.Dispose()

        ' PreviewBox gets the same colour mapping as the bitmap's fill, so the area around the
        ' image matches.
        If IsSettingsLocked = True Then
            Select Case BorderWidth
                Case 0
                    HistoryInstance.PreviewBox.BackColor = Color.White
                Case 1
                    HistoryInstance.PreviewBox.BackColor = Color.Black
                Case 2
                    HistoryInstance.PreviewBox.BackColor = Color.LightGray
                Case Else
            End Select
        Else
            HistoryInstance.PreviewBox.BackColor = Color.White
        End If


        HistoryInstance.PrepareLayout()

        If HistoryCursor = 0 Then
            ' With no history cursor the preview shows the main picture's image object itself.
            ' Otherwise it shows a copy of ThumbnailImage.
            HistoryInstance.PreviewBox.Image = CanvasInstance.MainPicture.Image
        Else
            HistoryInstance.PreviewBox.Image = CType(ThumbnailImage.Clone, Image)
        End If

        HistoryInstance.UpdateScroll()

        HistoryInstance.Show()

        ' IsSuspended marks the preview as shown. CloseFloatingPanels and ShowSettingsDialog clear
        ' it when they hide HistoryInstance.
        OverlayState.IsSuspended = True

    End Sub

    '2016/02/25変更
    '透明度を反映させた画像を作成する()

    Public Function ApplyImageEffects(ByRef hokan As Bitmap) As Bitmap
        ' step1 records how far the method got, and the error message reports it. For example, a
        ' failure during DrawImage shows "No 4".
        Dim step1 As Integer = -1
        Dim gazo As Bitmap = Nothing
        Dim GrajiKakusyor As Graphics = Nothing
        Dim ia As Imaging.ImageAttributes = Nothing
        Try
            ' Draws hokan onto a new bitmap of the same size, over the background fill, through a
            ' colour matrix. On success the caller owns and must dispose the returned bitmap. On
            ' failure the partial bitmap is disposed and Nothing is returned.
            gazo = New Bitmap(hokan.Width, hokan.Height)
            Dim IVScambasU As Imaging.ColorMatrix
            GrajiKakusyor = Graphics.FromImage(gazo)
            step1 = 1
            SetInterpolationMode(GrajiKakusyor, ActionPriority)
            IVScambasU = New Imaging.ColorMatrix()
            step1 = 2

            IVScambasU = ColorTables.ColorTransform
            ' Matrix33 scales alpha: AlphaMax 255 draws fully opaque, and 128 gives about 0.502,
            ' so the image blends about half and half with the fill underneath.
            IVScambasU.Matrix33 = CType(AlphaMax / 255, Single)
            If IsSettingsLocked = True Then
                Select Case BorderWidth
                    Case 0
                        GrajiKakusyor.FillRectangle(Brushes.White, 0, 0, hokan.Width, hokan.Height)
                    Case 1
                        GrajiKakusyor.FillRectangle(Brushes.Black, 0, 0, hokan.Width, hokan.Height)
                    Case 2
                        GrajiKakusyor.FillRectangle(Brushes.LightGray, 0, 0, hokan.Width, hokan.Height)
                    Case Else
                End Select
            Else
                GrajiKakusyor.FillRectangle(Brushes.White, 0, 0, hokan.Width, hokan.Height)

            End If

            step1 = 3
            ia = New Imaging.ImageAttributes()

            '描画先()
            Dim Dmat As New Rectangle(0, 0, hokan.Width, hokan.Height)
            ia.SetColorMatrix(IVScambasU)
            step1 = 4
            ' The source rectangle takes ImageHover's size while the destination takes hokan's, so
            ' the source area is stretched to hokan's full size.
            GrajiKakusyor.DrawImage(hokan, Dmat, 0, 0, ImageHover.Width, ImageHover.Height, GraphicsUnit.Pixel, ia)
            step1 = 5
            Return gazo
        Catch ex As Exception
            ShowError("No " & CStr(step1) & "  画像の加工に失敗しました")
            RecoverFromError()
            If gazo IsNot Nothing Then gazo.Dispose()
        Finally
            ' The Graphics and ImageAttributes objects are released on both the success and the
            ' failure path. The bitmap is not released here, because it is returned on success.
            If GrajiKakusyor IsNot Nothing Then GrajiKakusyor.Dispose()
            If ia IsNot Nothing Then ia.Dispose()
        End Try

    End Function

    Private Sub ShowPrimaryContextMenu(ByVal as1 As Object, ByVal by As EventArgs) Handles QuickMenuItem1.Click, QuickMenuItem2.Click, QuickMenuItem3.Click
        ResetContextMenu() 'まず最初に他のProcess中なら排除する
        ' IsEnabled False with IsCursorHidden True makes ApplyMenuLayout choose and size
        ' QuickContextMenu.
        ViewerState.IsEnabled = False
        IsCursorHidden = True
        ApplyMenuLayout()

        ' The menu opens at the top-left corner of the rectangle pair picked by ClickCount, in
        ' screen coordinates.
        Dim imai As RectPair = RectPairs(ClickCount)
        Dim gazonogenzai As Point = imai.Bounds.Location
        QuickContextMenu.Show(gazonogenzai)

        Core.Imaging2.CanvasController.UpdateDisplayOnlyFile()

        Core.Imaging2.CanvasController.SaveSettings2()

    End Sub

    Private Sub ShowSecondaryContextMenu(ByVal as1 As Object, ByVal by As EventArgs) Handles LayerMenuItem.Click, DuplicateItem.Click

        ViewerState.IsEnabled = False
        ' IsCursorHidden False makes ApplyMenuLayout attach LayerContextMenu. The font sizing and
        ' check updates there run only for the quick menu, so this menu keeps its font.
        IsCursorHidden = False
        '三回連続操作すると四回目にロックの不具合がある

        ApplyMenuLayout()


        Dim imai As RectPair = RectPairs(ClickCount)
        Dim gazonogenzai As Point = imai.Bounds.Location
        LayerContextMenu.Show(gazonogenzai)

        Core.Imaging2.CanvasController.UpdateDisplayOnlyFile()

        Core.Imaging2.CanvasController.SaveSettings2()


    End Sub

    Public Sub ApplyMenuLayout()   '20150809

        ' While the tray icon is shown, menus are neither attached nor resized.
        If IsTrayIconShown Then
            Return '20150809
        End If

        Dim hei As Single = 30


        If ViewerState.IsEnabled Then


            ViewerPictureBox.ContextMenuStrip = ToolContextMenu


            If QuickContextMenu.Font.Size <= 15 Or 1 Then

                '大きさを可変にする
                Dim konogo As Double
                konogo = CDbl(ViewerState.SelectedIndex) / 1280 * 38

                If ViewerState.SelectedIndex > PreviousIndex Then
                    ' Font size depends on SelectedIndex, with a divisor of 1280 when
                    ' SelectedIndex exceeds PreviousIndex and 800 otherwise. Example: 1920 >
                    ' PreviousIndex gives 1920/1280*30 = 45 points times LabelScale, and the menu
                    ' height becomes 180*45/9 = 900 at LabelScale 1.
                    konogo = (CDbl(ViewerState.SelectedIndex) / 1280) * hei
                Else
                    konogo = (CDbl(ViewerState.SelectedIndex) / 800) * hei
                End If

                Dim ff As New Font(System.Windows.Forms.Control.DefaultFont.Name, CSng(konogo * LabelScale))
                ToolContextMenu.Location = New Point(ViewerWindowInstance.Left, ViewerWindowInstance.Top)
                ToolContextMenu.Font = ff
                ToolContextMenu.Height = CInt(CLng(180) * konogo / 9 * LabelScale)
            End If

        Else

            ' The full-screen and slide menus are closed before the quick or layer menu is
            ' attached, so only one stays open.
            FullScreenContextMenu.Close()

            SlideContextMenu.Close()

            If IsCursorHidden Then
                ViewerPictureBox.ContextMenuStrip = QuickContextMenu
            Else
                ViewerPictureBox.ContextMenuStrip = LayerContextMenu
            End If

            If IsCursorHidden Then
                ' Same scale as the tool menu. Example: SelectedIndex 800, not above
                ' PreviousIndex, gives 800/800*30 = 30 points and a height of CInt(346*30/9) =
                ' 1153 at LabelScale 1.
                Dim takai As Single = CSng(TotalCount / 1.5 / 10 / 1.5)
                If ViewerState.SelectedIndex > PreviousIndex Then
                    takai = CSng(ViewerState.SelectedIndex / 1280 * hei)
                Else
                    takai = CSng(ViewerState.SelectedIndex / 800 * hei)
                End If

                Dim ff As New Font(System.Windows.Forms.Control.DefaultFont.Name, takai * LabelScale)
                QuickContextMenu.Location = New Point(ViewerWindowInstance.Left, ViewerWindowInstance.Top)
                QuickContextMenu.Font = ff
                QuickContextMenu.Height = CInt(346 * takai / 9 * LabelScale)

                ' Opening the quick menu resets the column width, star index, edit and auto-hide
                ' options to fixed values before the check items are synced below.
                MenuItem233.Checked = True
                MenuItem243.Checked = False
                MenuItem253.Checked = False
                ColumnWidth = 1
                SelectedStarIndex = 0
                IsEditable = True
                IsScreenEnabled = True
                '

                If IsExplorerOpened Then
                    IsExplorerOpened = False

                ElseIf _isHistogramSmooth Then
                    ' The Static flag persists for this form instance, so IsTopMostFixed is forced
                    ' True only the first time this path runs. Later runs keep whatever value the
                    ' user has set since.
                    Static _initPending As Boolean = True
                    If _initPending Then
                        _initPending = False
                        IsTopMostFixed = True
                    End If

                    ViewerWindowInstance.TopMost = IsTopMostFixed
                    ViewerWindowInstance.Refresh()

                End If

                ' Each check item is written from its flag after the resets above, so the menu
                ' shows the values just set.
                MenuItem573.Checked = IsSettingsLocked
                MenuItem133.Checked = IsWebpAllowed
                MenuItem143.Checked = IsEditable
                MenuItem163.Checked = IsScreenEnabled
                MenuItem55.Checked = IsTopMostFixed
                MenuItem54.Checked = IsFadeEnabled

                MenuItem133.Checked = IsWebpAllowed

                UpdateView()

            End If
        End If
    End Sub
    Public Sub PrepareMenuOpen()
        ' While a special conversion holds IsCursorLocked, the menu flags are left untouched.
        If IsCursorLocked Then
            Return
        End If


        IsPanning = True

        IsLocked = True

        RefreshCurrentImage2()

        ResetMenuFlags()

    End Sub
    Private Sub OnMenuClosed3(ByVal as1 As Object, ByVal by As ToolStripDropDownClosedEventArgs)
        ' Clears the flag that OnFormClosing sets True, so other code can tell the menu is gone.
        IsDrawingEnabled = False '消されたことを認識している。

    End Sub


    'AutoCloseで自動という以外の場合は消さない
    Private Sub OnMenuClosing3(ByVal as1 As Object, ByVal by As ToolStripDropDownClosingEventArgs) Handles ToolContextMenu.Closing

        ' IsExportOverwrite carries over into IsExportSquare when the menu closes.
        If IsExportOverwrite Then
            IsExportSquare = True
        End If

        GridStep = 0

        Core.Imaging2.CanvasController.HideThumbnailWindows()

        'Process中だろうがどうだろうが消す


        IsPanning = False
        ' Clears the state flags that OnFormClosing sets when the menu opens (IsPanning, IsLocked,
        ' IsImageLoaded, IsCancelled, CompactMode, IsRulerShown, IsCentered), whatever the menu
        ' was doing.
        IsLocked = False
        IsImageLoaded = False

        IsPanning = False
        IsImageLoaded = False
        CompactMode = False


        IsRulerShown = False

        IsCentered = False

        IsDirty = False

        GridStep = 0
        IsCancelled = False

        ' The close time is stored before UpdateCursorHover runs.
        LastMenuClosedTime = Now()
        '最後の消した時定数
        UpdateCursorHover()

        IsCaptureSaved = False
        Dim kanren As Boolean
        Try
            ' Reading AutoClose inside Try means that when no context menu is attached, kanren
            ' stays False and the close step is skipped.
            kanren = ViewerPictureBox.ContextMenuStrip.AutoClose
        Catch ex As Exception

        End Try

        ' The close is forced only for a menu whose AutoClose is already True. A menu with
        ' AutoClose False stays open.
        If kanren Then
            Try
                ViewerPictureBox.ContextMenuStrip.AutoClose = True
                ViewerPictureBox.ContextMenuStrip.Close()
            Catch ex As Exception

            End Try
        End If


    End Sub
    Private Sub OnMenuOpening(ByVal as1 As Object, ByVal by As EventArgs)

        ViewerPictureBox.Refresh()

        ViewerPictureBox.ContextMenuStrip.Refresh()

        RefreshCurrentImage2()


        ' The quick menu goes back to the position OnFormClosing saved before the current menu is
        ' shown and brought forward. It is shown again if IsLocked is still set.
        QuickContextMenu.Location = _menuLocation
        ViewerPictureBox.ContextMenuStrip.Show()

        ViewerPictureBox.ContextMenuStrip.Focus()
        ViewerPictureBox.ContextMenuStrip.BringToFront()
        ViewerPictureBox.ContextMenuStrip.Refresh()
        If IsLocked Then
            ViewerPictureBox.ContextMenuStrip.Show()
        End If

        ViewerPictureBox.ContextMenuStrip.BringToFront()

    End Sub

    Private Sub OnFormClosing(ByVal as1 As Object, ByVal by As System.ComponentModel.CancelEventArgs)
        '特殊変換処理中かどうか
        If IsCursorLocked = True Then
            by.Cancel = True
            Return
        End If

        'fadetozoomで壊れるかも
        If IsHighlighted Then
            by.Cancel = True
            Return
        End If

        If _isLocked3 Then
            by.Cancel = True
            Return
        End If

        If IsTitleVisible Then
            by.Cancel = True
            Return
        End If

        If Core.Imaging2.CanvasController.IsSelecting Then
            by.Cancel = True
            Return
        End If

        '20151023
        Core.Imaging2.CanvasController.FadeInThumbnailWindows()

        IsDrawingEnabled = True '消える

        _menuLocation = QuickContextMenu.Location


        ShowWaitCursor()
        IsCursorDefault = True
        IsCaptureSaved = True

        GridStep = 80

        ' With only one rectangle pair, the multi-pair and select-all items are hidden.
        If RectPairs.Count = 1 Then
            MenuItem322.Visible = False
            MultiPairItem1.Visible = False
            MultiPairItem2.Visible = False
            MultiPairItem3.Visible = False
            SelectAllItem.Visible = False
        End If

        Static _cacheSpanY As Integer = 0
        ' The Static counter persists for this form instance, so IsPreview is cleared on the third
        ' pass that gets this far and on every pass after it.
        _cacheSpanY += 1
        If _cacheSpanY >= 3 Then
            IsPreview = False
        End If

        '
        If IsActionQueued Then
            IsActionQueued = False

            TimerInstance.Hide()
            ViewerWindowInstance.ExtraImagePanel.Hide()
        End If


        ' The location is read again after the panels are hidden. This value is restored at the
        ' end, after UpdateView and RefreshCurrentImage2 have run.
        _menuLocation = QuickContextMenu.Location

        UpdateAboutInfo()


        '2016/01/01
        If HelpLinkText Then
            ' The help and manual items are enabled and labelled from the two link flags, so a
            ' missing file shows as a disabled item with an explanatory label.
            HelpMenuItem.Enabled = True

            HelpMenuItem.Text = "標準ヘルプを表示"
        Else
            HelpMenuItem.Enabled = False
            HelpMenuItem.Text = "ヘルプがみつからないのでヘルプ開けず"
        End If


        '2016/01/01
        If ManualLinkText Then
            ManualMenuItem.Enabled = True
            ManualMenuItem.Text = "説明書テキストを表示"
        Else
            ManualMenuItem.Enabled = False
            ManualMenuItem.Text = "説明書がみつからないのでテキスト開けず"
        End If


        DisplayMode = 0 'Viewer 最適サイズオート調整の発生カウンタ

        CompactMode = False
        IsRulerShown = False
        IsCentered = False
        UpdateView()

        ' These four flags mark the menu as open, and OnMenuClosing3 clears them.
        IsCancelled = True  'コンテキストメニュー表示中

        IsPanning = True   'コンテキストメニューイベント処理中
        IsLocked = True   'コンテキストメニュー生成中

        IsImageLoaded = True

        RefreshCurrentImage2()

        QuickContextMenu.Location = _menuLocation

    End Sub

    '2012 9.11　バックアップファイル名の決定
    Public Sub UpdateDesktopCopyState()

        'デスクトップに置いてある場合、バックアップしない

        Dim okikae_kanoukanou As Boolean = True
        ' These checks only clear the flag. The desktop comparison below still runs, and the flag
        ' is never set back to True.
        If Not File.Exists(FilePath) Then
            okikae_kanoukanou = False
        End If

        If IsRowSelect = False Then
            okikae_kanoukanou = False
        End If

        ''デスクトップのファイル
        Dim DesktopFolder As String = System.Environment.GetFolderPath( _
                  System.Environment.SpecialFolder.Desktop)
        Dim fileguide As String

        'もともとの場所
        fileguide = Path.GetDirectoryName(FilePath)

        'デスクトップだったらオシマイ
        If DesktopFolder = fileguide Then
            okikae_kanoukanou = False
        Else
            Dim FileName As String = Path.GetFileName(FilePath)
            Dim sFilePath As String
            ' The first candidate is the desktop path with the same name, and it is used directly
            ' when no file by that name exists there.
            sFilePath = DesktopFolder + "\" + FileName

            'デスクトップに同名のファイルが存在するとき
            If System.IO.File.Exists(sFilePath) Then

                Dim etname As String
                Dim etext As String
                Dim hikakaesi As String
                Dim sjout As String
                Dim okika As Integer
                Dim hikakaes As String
                Dim extentionName As String

                ' Files are compared by ComputeFileHash. If the desktop file hashes the same as
                ' the source, it counts as already backed up.
                sjout = Core.Imaging2.CanvasController.ComputeFileHash(FilePath, "", "")

                hikakaes = Core.Imaging2.CanvasController.ComputeFileHash(sFilePath, "", "")

                '同一ファイルならバックアップしない
                If sjout = hikakaes Then
                    okikae_kanoukanou = False
                    GoTo SkipBackupName
                End If

                etext = System.IO.Path.GetExtension(FilePath)
                etname = System.IO.Path.GetFileNameWithoutExtension(FilePath)
                ' Numbering starts at 2 and goes up until a name is free. Example: photo.jpg and
                ' photo(2).jpg exist with other contents and photo(3).jpg is absent, so the result
                ' is photo(3).jpg. An existing candidate with a matching hash stops the search and
                ' disables copying.
                okika = 2
                Do
                    hikakaesi = "(" + okika.ToString + ")"

                    extentionName = DesktopFolder + "\" + etname + hikakaesi + etext

                    '存在しないまで足し算
                    If Not IO.File.Exists(extentionName) Then
                        Exit Do
                    End If

                    hikakaes = Core.Imaging2.CanvasController.ComputeFileHash(extentionName, "", "")

                    If sjout = hikakaes Then
                        okikae_kanoukanou = False
                        GoTo SkipBackupName
                    End If

                    okika += 1

                Loop

                sFilePath = extentionName

            End If

            If okikae_kanoukanou Then
                ' _backupPath changes only when copying is allowed. Otherwise it keeps its old
                ' value, and _copyEnabled blocks its use.
                _backupPath = sFilePath
            End If

        End If

SkipBackupName:
        ' The main menu item, both thumbnail window items and _copyEnabled all get the same
        ' result.
        ZoomInItem.Enabled = okikae_kanoukanou

        ViewerState.ThumbnailInstance.DesktopCopyItem.Enabled = okikae_kanoukanou

        ViewerState.ThumbnailInstance.DesktopCopyItem2.Enabled = okikae_kanoukanou

        _copyEnabled = okikae_kanoukanou
    End Sub

    Private Sub SelectSizeTwelve(ByVal as1 As Object, ByVal by As EventArgs) Handles MenuItem47.Click
        ' Each size item stores its size, has ClearSizeSelection uncheck all four and save the
        ' settings, and then checks itself.
        LabelSize = 12
        ClearSizeSelection()
        MenuItem47.Checked = True
    End Sub
    Private Sub SelectSizeTen(ByVal as1 As Object, ByVal by As EventArgs) Handles MenuItem48.Click
        LabelSize = 10
        ClearSizeSelection()
        MenuItem48.Checked = True
    End Sub
    Private Sub SelectSizeSix(ByVal as1 As Object, ByVal by As EventArgs) Handles MenuItem49.Click
        LabelSize = 6
        ClearSizeSelection()
        MenuItem49.Checked = True
    End Sub
    Private Sub SelectSizeFive(ByVal as1 As Object, ByVal by As EventArgs) Handles MenuItem50.Click
        LabelSize = 5
        ClearSizeSelection()
        MenuItem50.Checked = True
    End Sub
    Private Sub ClearSizeSelection()
        MenuItem47.Checked = False
        MenuItem48.Checked = False
        MenuItem49.Checked = False
        MenuItem50.Checked = False
        Core.Imaging2.CanvasController.SaveSettings2()
    End Sub
    Private Sub OnMouseDownFlag(ByVal as1 As Object, ByVal by As MouseEventArgs) Handles HistogramBox.MouseDown
        ' Sets the flag when the mouse button goes down on the histogram. Nothing in this class
        ' clears it.
        _isHistogramVisible = True
    End Sub
    Public Sub RevertToOriginal(ByVal as1 As Object, ByVal by As EventArgs) Handles RevertItem1.Click, RevertItem2.Click, RevertItem3.Click, K元の画像に戻すToolStripMenuItem.Click
        ResetContextMenu()
        Dim defopush As Boolean = False

        If HasSelection Then
            defopush = True
        End If

        If IsCursorTrapped Then
            defopush = True
        End If
        If SelectedStarIndex <> 0 Then
            defopush = True
        End If

        '初期サイズと縦横違う'
        If IsGridFlipped Then
            defopush = True
        End If

        ' If none of the four change tests is true, the image counts as unedited and nothing
        ' happens.
        If defopush = False Then
            Return          '変わっていない場合
        End If

        GridStep = 30

        If ShowMessage("画像を加工前に戻しますか", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
            GridStep = 0

            Return
        End If
        GridStep = 0


        ' Reverting reloads image 0 and clears the selection and flip flags before redrawing.
        NavigateToImage(0)


        HasSelection = False
        IsGridFlipped = False    '加工をしていない

        UpdateView()
    End Sub

End Class
