' Startup and shutdown for the viewer's main form, which stays hidden and lives in the tray. The
' load handler reads flag files, settings and folder timestamps into the shared ViewerState,
' builds the viewer, canvas and panel windows, then chooses which viewer window to reveal from
' many ViewerState flags. The viewers stay Suspended during most of startup and are released on
' every path that returns normally. Starting points are saved before grid alignment and restored
' later. ShutdownApp hides the windows, appends a session entry through WriteSessionLog and ends
' the process with End, so nothing placed after a call to it runs.
Partial Public Class ViewerForm

    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Runs once when the form loads. The order is significant: settings load before any window is
    ''' shown, LoadSettings2 runs again once the windows exist, and the early Exit Sub paths (XP,
    ''' dirty state, always-on-top) skip the later layout steps.
    ''' </summary>
    Private Sub OnStartup(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' The start time; it feeds the elapsed-seconds value stored in CropPadding and the startup
        ' time log written before an early shutdown.
        Dim cg_Touroku As DateTime = Now

        ' With a non-empty command line the branch is empty, so the untested-OS notice is shown
        ' only on a plain start.
        If _commandLine <> "" Then

        Else

            ' Only the Windows10 flag is True, so when the notice is shown it holds a single line.
            Dim maeyomi_msg_WindowsXP As Boolean = False
            Dim maeyomi_msg_WindowsVista As Boolean = False
            Dim maeyomi_msg_Windows7 As Boolean = False
            Dim maeyomi_msg_Windows8 As Boolean = False
            Dim maeyomi_msg_Windows81 As Boolean = False
            Dim maeyomi_msg_Windows10 As Boolean = True

            If ViewerState.IsPaused Then
                Dim msg7 As String = ""
                If maeyomi_msg_WindowsXP Then msg7 &= "WindowsXP で動作禁止Msgまだ" & vbCrLf
                If maeyomi_msg_WindowsVista Then msg7 &= "WindowsVista で動作試験まだ" & vbCrLf
                If maeyomi_msg_Windows7 Then msg7 &= "Windows7 で動作試験まだ" & vbCrLf
                If maeyomi_msg_Windows8 Then msg7 &= "Windows8.0 で動作試験まだ" & vbCrLf
                If maeyomi_msg_Windows81 Then msg7 &= "Windows8.1 で動作試験まだ" & vbCrLf
                If maeyomi_msg_Windows10 Then msg7 &= "Windows10 で動作試験まだ" & vbCrLf

                ViewerState.ShowNotice(msg7)
            End If

        End If

        ' The tray icon's context menu is IconContextMenu; it is disposed in ShutdownApp.
        _trayIcon = New System.Windows.Forms.NotifyIcon

        Me._trayIcon.ContextMenuStrip = Me.IconContextMenu

        Me._trayIcon.Icon = My.Resources.TrayIcon
        Me._trayIcon.Text = "XXX"

        Me._trayIcon.Visible = True

        ' CurrentIndex and TotalCount are given the primary screen's width and height here, and
        ' the bounds check below uses them.
        ViewerState.CurrentIndex = My.Computer.Screen.Bounds.Width
        ViewerState.TotalCount = My.Computer.Screen.Bounds.Height

        ' The bounds are inclusive and plain And evaluates all four tests; on a 1920x1080 screen a
        ' last cursor at (1920, 500) counts as inside, and (-1, 0) counts as outside.
        If 0 <= ViewerState.LastCursorPosition.X And ViewerState.LastCursorPosition.X <= ViewerState.CurrentIndex And 0 <= ViewerState.LastCursorPosition.Y And ViewerState.LastCursorPosition.Y <= ViewerState.TotalCount Then
            _cursorInside = True
        Else
            _cursorInside = False
        End If

        ' The flag file marks a start from the tray. It is deleted so the next start does not see
        ' it; a failed delete is ignored and leaves the flag in place.
        If System.IO.File.Exists(ViewerState.StartupFlagFileName) Then
            ViewerState.IsStartupFromTray = True
            Try
                System.IO.File.Delete(ViewerState.StartupFlagFileName)
            Catch ex As Exception

            End Try
        End If

        ' The startup folder is prefixed to the stored name, so the value must be a bare file name
        ' when this runs. If the tool is absent, the export item is hidden.
        ViewerState.PasteToolExeName = Application.StartupPath & "\" & ViewerState.PasteToolExeName
        If Not System.IO.File.Exists(ViewerState.PasteToolExeName) Then
            ViewerState.ViewerWindowInstance.ExportItem.Visible = False
        End If

        ' The form icon is taken from the executable's own associated icon.
        Me.Icon = System.Drawing.Icon.ExtractAssociatedIcon(Application.ExecutablePath)

        ' Settings are checked and loaded in this order; LoadConfigFile, LoadSettings2 and
        ' ApplyPositionFile fill ViewerState before any window is shown.
        ResetStatusIfDataExists()
        ViewerState.DetectProgramFiles()

        Dim configFile As New SettingsManager()
        configFile.CheckSettingsOnStartup()

        ViewerState.LabelFont = DefaultFont

        LoadConfigFile()
        LoadSettings2()
        ApplyPositionFile()

        ' The screen-mode and screen-tools items are disabled while the two viewers get their log
        ' names, then enabled again.
        ViewerState.ViewerWindowInstance.ScreenModeMenuItem.Enabled = False
        ViewerState.SecondViewerInstance.ScreenModeMenuItem.Enabled = False
        ViewerState.CanvasInstance.ScreenToolsMenuItem.Enabled = False

        ViewerState.ViewerWindowInstance._logFilePath = "Screen通常"
        ViewerState.SecondViewerInstance._logFilePath = "Screen透過"

        ViewerState.CanvasInstance.ScreenToolsMenuItem.Enabled = True
        ViewerState.ViewerWindowInstance.ScreenModeMenuItem.Enabled = True
        ViewerState.SecondViewerInstance.ScreenModeMenuItem.Enabled = True

        ' The form is shown only while the modal startup check dialog is open and is hidden again
        ' once the dialog closes.
        Me.Show()
        Dim NF As New StartupCheckForm()
        NF.ShowDialog()

        Me.Hide()

        ' Track files and mask files are put in place before any image work begins.
        SpriteData.Engine.EnsureTrackFilesPresent()
        CopyMaskFiles()

        Dim time1 As Date = Now

        ' Both dates come from the clock moments apart, so the year difference is 0 and ExpiryDate
        ' is unchanged, unless the year turns between the two reads.
        Dim todayDate As Date = CDate(Now.Year & "/" & Now.Month & "/" & Now.Day)

        ViewerState.ScreenDelay = CInt(DateDiff(DateInterval.Year, todayDate, time1))

        ViewerState.ExpiryDate = DateAdd(DateInterval.Year, ViewerState.ScreenDelay, ViewerState.ExpiryDate)

        ' The startup folder's write and creation times measure how recently the program was
        ' installed or changed.
        Dim FileWriteTime As Date = System.IO.Directory.GetLastWriteTime(Application.StartupPath)
        Dim backupWriteTime As Date = System.IO.Directory.GetCreationTime(Application.StartupPath)
        Dim Now_time As Date = Now

        Dim dayDiffWrite As Long = DateDiff(DateInterval.Day, FileWriteTime, Now_time)
        Dim dayDiffCreate As Long = DateDiff(DateInterval.Day, backupWriteTime, Now_time)

        ' A write or creation less than 7 days old turns on borderless and preview mode. For
        ' example, creation 3 days ago gives 3 < 7. Otherwise both are cleared together with
        ' IsCompact, which the first branch leaves as it is.
        If dayDiffWrite < 7 Or dayDiffCreate < 7 Then
            ViewerState.IsBorderless = True
            ViewerState.IsPreview = True
        Else
            ViewerState.IsBorderless = False
            ViewerState.IsPreview = False
            ViewerState.IsCompact = False
        End If

        ViewerState.ScreenDate = Now

        Dim minuteDiffWrite As Long = DateDiff(DateInterval.Minute, FileWriteTime, Now_time)
        Dim minuteDiffCreate As Long = DateDiff(DateInterval.Minute, backupWriteTime, Now_time)

        ' A write or creation within the last hour doubles CaptureRetries; 3 becomes 6.
        If minuteDiffWrite < 60 Or minuteDiffCreate < 60 Then
            ViewerState.CaptureRetries *= 2
        End If

        If ViewerState.IsLocked Then
            HandleLoad()
        End If

        CheckDisplayOnlyFile()

        ' IsSuppressed is cleared only when enabled; otherwise it keeps its current value.
        If ViewerState.IsEnabled Then
            IsSuppressed = False
        End If

        ResolveViewerPaths()
        InitializeFontScale()

        ViewerState.ZoomInstance.LoadFromPath(Application.ExecutablePath)

        ' A new ColorMatrix is the identity matrix, so colors pass through unchanged until
        ' something replaces it.
        ColorTables.ColorTransform = New System.Drawing.Imaging.ColorMatrix

        ' Selection is reset and the column width set to 1 before the grid loads and the watcher
        ' starts.
        ViewerState.WatcherInstance.ResetSelection()
        ViewerState.ColumnWidth = 1
        Me.LoadGrid()
        ViewerState.WatcherInstance.StartWatching()

        Dim screenBounds As System.Drawing.Rectangle = My.Computer.Screen.Bounds
        ' The screen area is stored as SettingsVersion; 1920x1080 gives 2073600.
        ViewerState.SettingsVersion = screenBounds.Width * screenBounds.Height

        ' The detected OS label is tested against "XP" further down to end startup early.
        ViewerState.LabelText = DetectWindowsVersion()

        ViewerState.ExportDialogStateInstance.LoadState()
        ViewerState.CommandPanelInstanceTwo.Show()
        ViewerState.CommandPanelInstance.Show()

        UpdateScreenLayout()

        ' These five items start unchecked. The check further down then sets 313 and 323 unless
        ' item 293 has been checked in between.
        ViewerState.ViewerWindowInstance.MenuItem293.Checked = False
        ViewerState.ViewerWindowInstance.MenuItem313.Checked = False
        ViewerState.ViewerWindowInstance.MenuItem333.Checked = False
        ViewerState.ViewerWindowInstance.MenuItem323.Checked = False
        ViewerState.ViewerWindowInstance.MenuItem343.Checked = False

        Dim LocalSopFolder As String = System.Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
        LocalSopFolder = LocalSopFolder & "\Galrero\DragDrop"

        LocalSopFolder = ViewerState.AppDataFolder

        ' LayoutText points to an image inside AppDataFolder, and the folder is created if it is
        ' missing.
        ViewerState.LayoutText = LocalSopFolder & "\SaveButtonCG.png"

        If Not System.IO.Directory.Exists(LocalSopFolder) Then
            System.IO.Directory.CreateDirectory(LocalSopFolder)
        End If

        Dim tCP As String = ViewerState.AppDataFolder & "\cg000.png"

        ' When cg000.png is missing from the app data folder, the mask writer writes the masks.
        If Not System.IO.File.Exists(tCP) Then
            Dim maskGenerator As New MaskImageGenerator()
            ' Runs only when the marker image is absent, so the masks are generated once per data
            ' folder.
            maskGenerator.Initialize(True)
        End If

        ViewerState.CanvasInstance.PrepareCanvas()

        ViewerState.ViewerWindowInstance.Show()
        ViewerState.SecondViewerInstance.UseSecondaryView = True
        ' Show followed by Hide creates the second viewer's window without leaving it visible.
        ViewerState.SecondViewerInstance.Show()
        ViewerState.SecondViewerInstance.Hide()

        ViewerState.IsLoopingEnabled = True

        ViewerState.ViewerWindowInstance.MenuItem40.Enabled = True
        ViewerState.ViewerWindowInstance.MenuItem41.Checked = True

        ViewerState.ViewerWindowInstance.Hide()

        ' Settings are read a second time now that the viewer windows exist.
        LoadSettings2()

        ' With paste lock on, IsWebpAllowed follows IsGridAligned.
        If ViewerState.IsPasteLocked Then
            ViewerState.IsWebpAllowed = ViewerState.IsGridAligned
        End If

        ' Preview menu entries stay visible only when the folder-age check above turned preview
        ' on.
        If Not ViewerState.IsPreview Then
            ViewerState.ViewerWindowInstance.MenuItem22.Visible = False
            ViewerState.ViewerWindowInstance.PreviewMenuItem.Visible = False
        End If

        ' Without multi-select, single selection is forced: column width 1 and only item 233 of
        ' its group checked. With multi-select on, the first item is selected and the list
        ' refreshed.
        If Not ViewerState.IsMultiSelect Then
            ViewerState.WatcherInstance.ResetSelection()
            ViewerState.ViewerWindowInstance.MenuItem233.Checked = True
            ViewerState.ViewerWindowInstance.MenuItem243.Checked = False
            ViewerState.ViewerWindowInstance.MenuItem253.Checked = False
            ViewerState.ColumnWidth = 1
        Else
            ViewerState.WatcherInstance.SelectItem(0)
            ViewerState.WatcherInstance.RefreshItems()
        End If

        ' The confirm-delete state is copied to all three of its menu and button mirrors.
        ViewerState.WatcherInstance.MultiSelectMenuItem.Checked = ViewerState.IsMultiSelect
        ViewerState.ViewerWindowInstance.MenuItem39.Checked = ViewerState.IsConfirmDelete
        ViewerState.ThumbnailInstance.ConfirmDeleteMenuItem.Checked = ViewerState.IsConfirmDelete
        ViewerState.ThumbnailInstance.ConfirmDeleteButton.Checked = ViewerState.IsConfirmDelete

        ViewerState.IsTrayIconShown = True
        ViewerState.ExportDialogStateInstance.ApplyState()
        ViewerState.StatusLogInstance.Show()
        ViewerState.OverlayInstance.Show()

        ApplyStartupArguments(sender, e)

        ' Logging on MainForm2 is turned on here only when no click count was set; it is turned on
        ' for every case further down.
        If ViewerState.ClickCount = 0 Then
            MainForm2._isLogEnabled = True
        End If

        ' Plain And evaluates both sides; an update is queued when the grid is not fixed and
        ' PasteIndex is 0 or less.
        If Not ViewerState.IsGridFixed And ViewerState.PasteIndex <= 0 Then
            ViewerState.IsUpdatePending = True
        End If

        ' Unless mirrored, both viewers are suspended during layout. They are released on the XP
        ' exit, the dirty exit or near the end.
        If Not ViewerState.IsPasteMirrored Then
            ViewerState.ViewerWindowInstance.Suspended = True
            ViewerState.SecondViewerInstance.Suspended = True
        End If

        ' The status text makes WriteSessionLog write an entry. ShutdownApp ends the process, so
        ' the code below does not run in this case.
        If ViewerState.IsPasteMasked AndAlso ViewerState.IsPasteAnimated Then
            ViewerState.NotYetText = "保存終了"
            WriteStartupTimeLog(cg_Touroku, Now)
            ShutdownApp()
        End If

        ViewerState.ViewerWindowInstance.UpdateImageDisplay()
        ViewerState.CanvasInstance.Show()
        UpdateScreenLayout()

        ViewerState.PanX = ViewerState.PanX + ViewerState.PanY * 0.0F + ViewerState.ZoomX * 0.0F + ViewerState.ZoomY * 0.0F

        CreateIconBitmaps()

        ' On XP the viewers are released and startup stops here, before layout, transparency and
        ' window reveal.
        If ViewerState.LabelText = "XP" Then
            ViewerState.ViewerWindowInstance.Suspended = False
            ViewerState.SecondViewerInstance.Suspended = False
            Exit Sub
        End If

        If ViewerState.IsCursorWrapped Then

        Else
            ' ResetLayout sizes the pan to the disabled image before centering.
            If ResetLayout Then
                ViewerState.PanX = ViewerState.ImageDisabled.Width
                ViewerState.PanY = ViewerState.ImageDisabled.Height
            End If
            ' The image is centered in the space left over. With SearchEnd 1920, PanX 800 and
            ' UndoDepth 0, spaceX is 1120 and ZoomX is 560, so SortKey = CInt(560 + 400) = 960.
            Dim spaceX As Integer = CInt(ViewerState.SearchEnd - ViewerState.PanX)
            Dim spaceY As Integer = CInt(ViewerState.ReplaceCount - ViewerState.PanY)
            ViewerState.ZoomX = spaceX / 2 + ViewerState.UndoDepth
            ViewerState.ZoomY = spaceY / 2 + ViewerState.RedoDepth
            ViewerState.SortKey = CInt(ViewerState.ZoomX + ViewerState.PanX / 2.0F)
            ViewerState.SortDirection = CInt(ViewerState.ZoomY + ViewerState.PanY / 2.0F)
        End If

        If Not ViewerState.IsPasteMirrored Then
            ViewerState.ViewerWindowInstance.Suspended = True
            ViewerState.SecondViewerInstance.Suspended = True
        End If

        If ViewerState.IsPasteLocked Then
            RestorePasteLock()
        End If

        UpdateLayout()

        ' A nonzero click count replaces the sort key with half the extent plus an offset:
        ' SearchEnd 1920 and SearchHits 0 give 960.
        If ViewerState.ClickCount <> 0 Then
            ViewerState.SortKey = CInt(ViewerState.SearchEnd / 2 + ViewerState.SearchHits)
            ViewerState.SortDirection = CInt(ViewerState.ReplaceCount / 2 + ViewerState.SearchStart)
        End If

        ' The pre-alignment start point is kept so that it can be restored below when the window
        ' is not mirrored.
        Dim startLeft As Integer = CInt(ViewerState.ZoomX)
        Dim startTop As Integer = CInt(ViewerState.ZoomY)

        Dim cellOffsetX As Integer
        Dim cellOffsetY As Integer

        ' Grid snapping applies only when neither paste lock nor cursor wrap is set. The cell
        ' offsets are added and become the new start point. With cursor wrap, the image is fitted
        ' to the window instead.
        If Not ViewerState.IsPasteLocked And Not ViewerState.IsCursorWrapped Then
            ComputeGridCell(CInt(ViewerState.PanX), CInt(ViewerState.PanY), cellOffsetX, cellOffsetY)
            ViewerState.ZoomX += cellOffsetX
            ViewerState.ZoomY += cellOffsetY
            startLeft = CInt(ViewerState.ZoomX)
            startTop = CInt(ViewerState.ZoomY)
        ElseIf ViewerState.IsCursorWrapped Then
            ViewerState.ViewerWindowInstance.FitImageToWindow2()
        End If

        ' Item 293 was unchecked above, so unless something checked it since, 313 and 323 are
        ' checked and 333 and 343 cleared.
        If Not ViewerState.ViewerWindowInstance.MenuItem293.Checked Then
            ViewerState.ViewerWindowInstance.MenuItem313.Checked = True
            ViewerState.ViewerWindowInstance.MenuItem333.Checked = False
            ViewerState.ViewerWindowInstance.MenuItem323.Checked = True
            ViewerState.ViewerWindowInstance.MenuItem343.Checked = False
        End If

        ' With the second viewer active, the first viewer is shown and the second one is created
        ' on top, then hidden.
        If ViewerState.IsPasteVisible Or ViewerState.IsPasteRedone Then
            ViewerState.ViewerWindowInstance.Show()
            ViewerState.SecondViewerInstance.UseSecondaryView = True
            ViewerState.SecondViewerInstance.Show()
            ViewerState.SecondViewerInstance.TopMost = True
            ViewerState.SecondViewerInstance.BringToFront()
            ViewerState.SecondViewerInstance.Hide()
        End If

        ViewerState.SecondViewerInstance.UseSecondaryView = True
        ViewerState.IsLoopingEnabled = True
        Me.Hide()
        ViewerState.CanvasInstance.ScreenToolsMenuItem.Enabled = False

        Dim isSecondViewer As Boolean
        Dim applyTransparency As Boolean = True

        ' Unless both dirty and compact, isSecondViewer follows IsPasteVisible and transparency is
        ' applied only when IsPasteHidden. In that one case transparency is always applied and the
        ' first viewer is chosen.
        If Not (ViewerState.IsSettingsDirty AndAlso ViewerState.IsLayoutCompact) Then
            isSecondViewer = False
            If ViewerState.IsPasteVisible Then
                ViewerState.ViewerWindowInstance.OnRefreshRequested(sender, e)
                isSecondViewer = True
            End If
            applyTransparency = ViewerState.IsPasteHidden
        End If

        ' Transparency goes to the second viewer when paste is visible and to the first otherwise,
        ' and isSecondViewer is set to match.
        If applyTransparency Then
            If Not ViewerState.IsPasteVisible Then
                ViewerState.ViewerWindowInstance.OnTransparencyClicked(sender, e)
                isSecondViewer = False
            Else
                ViewerState.SecondViewerInstance.OnTransparencyClicked(sender, e)
                isSecondViewer = True
            End If
        End If

        ' Reverse order is set by flip or redo; redo also stops looping. Layer lock, checked last,
        ' overrides both with IsPasteVisible.
        If ViewerState.IsPasteFlipped Then
            ViewerState.IsReverseOrder = True
        End If

        If ViewerState.IsPasteRedone Then
            ViewerState.IsReverseOrder = True
            ViewerState.IsLoopingEnabled = False
        End If

        If ViewerState.IsLayerLocked Then
            If ViewerState.IsPasteVisible Then
                ViewerState.IsReverseOrder = True
            Else
                ViewerState.IsReverseOrder = False
            End If
        End If

        ViewerState.CanvasInstance.ScreenToolsMenuItem.Enabled = False

        ' The viewer data file and cursor are created after the viewer choice and before the
        ' windows are revealed.
        CreateViewerDataFile()
        CreateCursor()

        ColorTables.IsGrayscale = False

        If Not ViewerState.IsExitAfterStartup Then
            ViewerState.IsStartupShown = False
        End If

        ' ResetLayout reveals the first viewer auto-sized. Otherwise, when not mirrored, the saved
        ' start point is restored and, unless dirty, one viewer is revealed.
        If ResetLayout Then
            ViewerState.ViewerWindowInstance.Hide()
            ViewerState.ViewerWindowInstance.ApplyAutoSize()
            ViewerState.ViewerWindowInstance.ApplyWindowStyle()
            ViewerState.SecondViewerInstance.Hide()
            ViewerState.ViewerWindowInstance.Show()
            ViewerState.ViewerWindowInstance.ApplyAutoSize()
        ElseIf Not ViewerState.IsPasteMirrored Then
            ViewerState.ZoomX = startLeft
            ViewerState.ZoomY = startTop
            If Not _isDirty Then
                ' The second viewer is used with alpha 178, or with alpha from PasteOpacity when
                ' it is neither 0 nor 100: 50 gives CInt(127.5) = 128, since CInt rounds halves to
                ' even.
                If isSecondViewer OrElse ViewerState.IsReverseOrder Then
                    Dim defaultAlpha As Integer = 178
                    ViewerState.AlphaMax = defaultAlpha
                    If ViewerState.PasteOpacity <> 0 And ViewerState.PasteOpacity <> 100 Then
                        ViewerState.AlphaMax = CInt(ViewerState.PasteOpacity / 100 * 255)
                        ViewerState.WindowX = ViewerState.AlphaMax
                        ViewerState.WindowY = ViewerState.AlphaMax
                        ViewerState.RedMax = ViewerState.AlphaMax
                    End If
                    ' Transparency and window style are applied both before and after the window
                    ' is brought to the front.
                    ViewerState.SecondViewerInstance.Hide()
                    ViewerState.SecondViewerInstance.ApplyWindowStyle()
                    ViewerState.ViewerWindowInstance.Hide()
                    ViewerState.SecondViewerInstance.Show()
                    ViewerState.SecondViewerInstance.UpdateTransparency()
                    ViewerState.SecondViewerInstance.Show()
                    ViewerState.SecondViewerInstance.TopMost = True
                    ViewerState.SecondViewerInstance.BringToFront()
                    ViewerState.IsTopViewerActive = True
                    ViewerState.SecondViewerInstance.ApplyWindowStyle()
                    ViewerState.SecondViewerInstance.UpdateTransparency()
                Else
                    ' Otherwise the first viewer alone is shown with its style and transparency.
                    ViewerState.ViewerWindowInstance.Hide()
                    ViewerState.ViewerWindowInstance.ApplyWindowStyle()
                    ViewerState.SecondViewerInstance.Hide()
                    ViewerState.ViewerWindowInstance.Show()
                    ViewerState.ViewerWindowInstance.UpdateTransparency()
                End If
            End If
        End If

        ViewerState.CanvasInstance.ScreenToolsMenuItem.Enabled = True
        ViewerState.CanvasInstance.FinishCanvas()

        ViewerState.ShowWaitCursor()

        If ViewerState.IsSaved And Not ViewerState.IsCursorCustom Then
            ViewerState.ShowMessage("Debugが終わったら、後で「_休止TimerDebugのため使用禁止F」をFalseにする")
        End If

        ' The finish time is taken here, so the elapsed seconds stored later leave out the steps
        ' that follow.
        Dim finishTime As Date = Now

        If Not ViewerState.IsSaved Then
            Dim 遅延作成時刻 As Date = CDate("2010/01/01 00:00:00")
            遅延作成時刻 = DateAdd(DateInterval.Year, ViewerState.ScreenDelay, 遅延作成時刻)

            ' The seed is the absolute number of seconds between now and the shifted base date.
            ' After the final And with 65535 it is at most 65535, and Mod 65535 maps 65535 to 0,
            ' so it ends in 0..65534.
            Dim M2015_MozoSeed As Long = Math.Abs(DateDiff(DateInterval.Second, 遅延作成時刻, Now))

            M2015_MozoSeed = M2015_MozoSeed And 281410551218175L
            M2015_MozoSeed = M2015_MozoSeed And -983041L
            M2015_MozoSeed = M2015_MozoSeed And 65535L
            M2015_MozoSeed = M2015_MozoSeed Mod 65535L

            Dim M2015_MozoRnd_SetValue As Single = Rnd()

            ' Randomize reseeds the Visual Basic Rnd sequence, so later Rnd calls follow this
            ' seed.
            Randomize(M2015_MozoSeed)

            Dim M2015_MozoRnd As Single = Rnd()
        End If

        Dim ApplicationStartupPath_Viewerエラーログ As String = System.Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
        ApplicationStartupPath_Viewerエラーログ &= "\Galrero\DragDrop\ViewerApplicationStartupPath.txt"

        ' The log file in AppDataFolder is checked first, and the copy in the startup folder only
        ' when it is missing; either one makes items 26 to 28 visible.
        ApplicationStartupPath_Viewerエラーログ = ViewerState.AppDataFolder & "\ViewerApplicationStartupPath.txt"

        If System.IO.File.Exists(ApplicationStartupPath_Viewerエラーログ) Then
            ViewerState.ViewerWindowInstance.MenuItem26.Visible = True
            ViewerState.ViewerWindowInstance.MenuItem27.Visible = True
            ViewerState.ViewerWindowInstance.MenuItem28.Visible = True

        Else

            Dim IsStartUpPathLogTXT As String = Application.StartupPath & "\ApplicationStartupPath.txt"
            If System.IO.File.Exists(IsStartUpPathLogTXT) Then
                ViewerState.ViewerWindowInstance.MenuItem26.Visible = True
                ViewerState.ViewerWindowInstance.MenuItem27.Visible = True
                ViewerState.ViewerWindowInstance.MenuItem28.Visible = True
            End If
        End If

        ViewerState.ViewerWindowInstance.MenuItem53.Checked = ViewerState.IsLabelItalic

        ViewerState.ViewerWindowInstance.SetEditMode()

        With ViewerState.ViewerWindowInstance
            .IsPanning = False
            .IsLocked = False
        End With

        ' The saved start point is restored once more after the steps above that can move ZoomX
        ' and ZoomY.
        If Not ViewerState.IsPasteMirrored Then
            ViewerState.ZoomX = startLeft
            ViewerState.ZoomY = startTop
        End If

        ViewerState.CaptureDate = Now

        ' Whole seconds from the start of load to finishTime, for example 3, are stored in
        ' CropPadding.
        Dim elapsedSeconds As Long = DateDiff(DateInterval.Second, cg_Touroku, finishTime)
        ViewerState.CropPadding = CInt(elapsedSeconds)

        ViewerState.CanvasInstance.RedrawCanvas()

        ViewerState.IsFirstRun = True

        ViewerState.ViewerWindowInstance.Refresh()
        ViewerState.SecondViewerInstance.Refresh()

        ' When the second viewer is active it is raised above the canvas overlay and marked as the
        ' top viewer.
        If ViewerState.IsPasteVisible Or ViewerState.IsPasteRedone Then
            ViewerState.IsTopViewerActive = True
            ViewerState.SecondViewerInstance.TopMost = True
            ViewerState.SecondViewerInstance.BringToFront()
            ViewerState.SecondViewerInstance.BringToFront()
            ViewerState.CanvasInstance.ShowOverlayCanvas()
            ViewerState.SecondViewerInstance.ApplyWindowStyle()
            ViewerState.CanvasInstance.IsOverlayActive = True
        End If

        ' Layer lock turns off history and unchecks both history menu items.
        If ViewerState.IsLayerLocked Then
            ViewerState.ViewerWindowInstance.MenuItem483.Checked = False
            ViewerState.IsHistoryEnabled = False
            ViewerState.ViewerWindowInstance.HistoryMenuItem.Checked = False
        End If

        ' In the dirty state the viewers are released and the drawing prompt takes over, so the
        ' remaining steps are skipped.
        If _isDirty Then
            ViewerState.ViewerWindowInstance.Suspended = False
            ViewerState.SecondViewerInstance.Suspended = False
            ShowDrawPrompt(sender, e)
            Exit Sub
        End If

        ' A nonzero column offset is copied to PageOffset and HistoryCursor.
        If ViewerState.PasteColumnOffset <> 0 Then
            ViewerState.PageOffset = ViewerState.PasteColumnOffset
            ViewerState.HistoryCursor = ViewerState.PasteColumnOffset
        End If

        ' Looping turns off the ruler, compact mode and centering.
        If ViewerState.IsLoopingEnabled Then
            ViewerState.IsRulerShown = False
            ViewerState.ViewerWindowInstance.CompactMode = False
            ViewerState.ViewerWindowInstance.IsCentered = False
        End If

        ViewerState.ShowWaitCursor()
        ViewerState.ViewerWindowInstance.UpdateImageDisplay()

        ' A click count of 1 or more starts the slideshow, with window style applied before and
        ' after the layout update.
        If ViewerState.ClickCount >= 1 Then
            ViewerState.ViewerWindowInstance.ApplyWindowStyle()
            ViewerState.ViewerWindowInstance.StartSlideshow()
            UpdateScreenLayout()
            ViewerState.ViewerWindowInstance.ApplyWindowStyle()
        End If

        ' The INI command from _caption runs here and again near the end.
        If _caption <> "" Then
            ApplyIniCommand(_caption)
        End If

        ViewerState.ShowWaitCursor()
        ViewerState.OverlayInstance.Show()

        ' Exit-after-startup only flags the exit. Otherwise, unless the cursor is loading,
        ' always-on-top enables the screen tools, and a non-hidden paste runs the startup
        ' sequence.
        If ViewerState.IsExitAfterStartup Then
            _exitRequested = True
            ViewerState.IsStartupShown = False
        ElseIf Not ViewerState.IsCursorLoading Then
            If _isAlwaysOnTop Then
                ViewerState.CanvasInstance.ScreenToolsMenuItem.Enabled = True
                ViewerState.CanvasInstance.ScreenToolsSubMenuItem.Enabled = True
                ViewerState.SecondViewerInstance.ApplyWindowStyle()
            ElseIf Not ViewerState.IsPasteHidden Then
                If Not ViewerState.IsPasteMirrored Then
                    ' Pending window messages are processed before the startup sequence when not
                    ' mirrored.
                    Application.DoEvents()
                End If
                If ViewerState.IsCommandRunning Then
                    ViewerState.BorderLabel = LastFilePath
                End If
                RunStartupSequence()
            End If
        End If

        ' Debug mode off and logging on are set for every path that reaches this point.
        MainForm2._isDebugMode = False
        MainForm2._isLogEnabled = True

        ' Both viewers are released here from the suspension set above.
        ViewerState.ViewerWindowInstance.Suspended = False
        ViewerState.SecondViewerInstance.Suspended = False
        ViewerState.CanvasInstance.ScreenToolsMenuItem.Enabled = True

        If ViewerState.IsPasteVisible Or ViewerState.IsPasteRedone Then
            ViewerState.SecondViewerInstance.TopMost = True
            ViewerState.SecondViewerInstance.BringToFront()
            ViewerState.SecondViewerInstance.BringToFront()
        End If

        ' Always-on-top reapplies the opacity alpha (for example 50 gives 128) and the second
        ' viewer's style, then stops.
        If _isAlwaysOnTop Then
            If ViewerState.PasteOpacity <> 0 And ViewerState.PasteOpacity <> 100 Then
                ViewerState.AlphaMax = CInt(ViewerState.PasteOpacity / 100 * 255)
                ViewerState.WindowX = ViewerState.AlphaMax
                ViewerState.WindowY = ViewerState.AlphaMax
                ViewerState.RedMax = ViewerState.AlphaMax
            End If
            ViewerState.SecondViewerInstance.ApplyWindowStyle()
            Exit Sub
        End If

        ' ResetLayout restores full opacity, 255, before auto-sizing.
        If ResetLayout Then
            ViewerState.AlphaMax = 255
            ViewerState.RedMax = ViewerState.AlphaMax
            ViewerState.ViewerWindowInstance.ApplyAutoSize()
        End If

        ' PageOffset is set and then cleared, and geometry is recomputed with paging switched on
        ' only for that call.
        If ViewerState.PasteColumnOffset <> 0 Then
            ViewerState.PageOffset = ViewerState.PasteColumnOffset
            ViewerState.PageOffset = 0
            ViewerState.IsPagingEnabled = True
            ViewerState.ViewerWindowInstance.ComputeGeometry()
            ViewerState.IsPagingEnabled = False
            ViewerState.ViewerWindowInstance.RefreshWindowState()
        End If

        ' Layer lock copies the grid anchor to the border width and applies the option list from
        ' _lastPath when one is set.
        If ViewerState.IsLayerLocked Then
            ViewerState.BorderWidth = ViewerState.GridAnchor
            If _lastPath <> "" Then
                ApplyOptionList(_lastPath)
            End If
            ViewerState.ViewerWindowInstance.RefreshWindowState()
            ViewerState.ShowNormalCursor()
        End If

        If _caption <> "" Then
            ApplyIniCommand(_caption)
            MainForm2._isDebugMode = False
            ViewerState.ViewerWindowInstance.RefreshWindowState()
        End If

        ' The second viewer is brought to the front once more as the last step.
        If ViewerState.IsPasteVisible Or ViewerState.IsPasteRedone Then
            ViewerState.SecondViewerInstance.TopMost = True
            ViewerState.SecondViewerInstance.BringToFront()
            ViewerState.SecondViewerInstance.BringToFront()
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Runs only in the dirty state. It places this form at a command panel and asks Yes/No; No
    ''' ends the program through ShutdownApp, and Yes starts a new drawing.
    ''' </summary>
    Private Sub ShowDrawPrompt(ByVal sender As Object, ByVal e As Object)

        If _isDirty Then
            ViewerState.RetryCount = 0
            ViewerState.IsStartupShown = True
            ViewerState.StatusLogInstance.Show()

            ' When locked, a click count of 0 uses the first panel and RetryCount 0; any other
            ' count uses the second panel and RetryCount 1. When not locked, the second panel is
            ' used only if the cursor was outside the screen.
            If IsLocked Then
                If ViewerState.ClickCount = 0 Then
                    ViewerState.ShowFirstPanel()
                    Me.Show()
                    Me.Location = ViewerState.CommandPanelInstance.Location
                    Me.Show()
                Else
                    ViewerState.ShowSecondPanel()
                    Me.Show()
                    Me.Location = ViewerState.CommandPanelInstanceTwo.Location
                    Me.Show()
                    ViewerState.RetryCount = 1
                End If
            ElseIf Not _cursorInside Then
                ViewerState.ShowSecondPanel()
                Me.Show()
                Me.Location = ViewerState.CommandPanelInstanceTwo.Location
                Me.Show()
                ViewerState.RetryCount = 1
            End If

            Me.Show()
            ViewerState.ViewerWindowInstance.Hide()

            Dim promptText As String = "落書き画面を開いてデスクトップに落書きしますか？"
            ' ShutdownApp ends the process, so the lines after it run only when the answer is Yes.
            If ViewerState.ShowMessage(promptText, MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                ShutdownApp()
            End If

            Me.Hide()
            ViewerState.IsStartupShown = False
            ViewerState.ViewerWindowInstance.OnNewDrawingClick(sender, e)
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' The steps run in order: stop progress, clean flags, dispose the tray icon, hide the viewers,
    ''' write the log, close. CleanFlagFolder and WriteSessionLog are outside Try blocks, so their
    ''' exceptions reach the caller. End then terminates the process.
    ''' </summary>
    Public Sub ShutdownApp()
        ' An unfinished progress operation is cancelled before the cleanup starts.
        If Not ViewerState.ProgressInstance.IsCompleted() Then
            ViewerState.ProgressInstance.Cancel()
        End If
        CleanFlagFolder()
        Try
            ' Each step is wrapped on its own so that one failure does not stop the others.
            Me._trayIcon.Dispose()
        Catch ex As Exception

        End Try
        Try
            ViewerState.ViewerWindowInstance.Hide()
        Catch ex As Exception

        End Try
        Try
            ViewerState.SecondViewerInstance.Hide()
        Catch ex As Exception

        End Try

        WriteSessionLog()
        Try
            Me.TopMost = False
            Me.Close()
        Catch ex As Exception

        End Try

        End
    End Sub


    ''' <summary>
    ''' Appends an entry only when a status text is set and the log file already exists; it never
    ''' creates the file.
    ''' </summary>
    Public Sub WriteSessionLog()
        If ViewerState.NotYetText = "" Then Exit Sub

        Dim iEx1 As Integer
        Dim friF1 As Integer
        Dim touroukuX1 As String

        Dim tLocalsp As String = System.Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
        tLocalsp = tLocalsp & "\Galrero\DragDrop"
        tLocalsp = ViewerState.AppDataFolder

        ' The data folder is created if missing, even though the log file is not created
        ' afterwards.
        If Not System.IO.Directory.Exists(tLocalsp) Then
            System.IO.Directory.CreateDirectory(tLocalsp)
        End If


        touroukuX1 = tLocalsp & "\" & ViewerState.EndLogFileName


        If Not (System.IO.File.Exists(touroukuX1)) Then Exit Sub

        iEx1 = 0
        friF1 = FreeFile()

        ' Opening is retried after a 300 ms wait. After the 11th failure iEx1 is 11 > 10 and the
        ' loop stops, about 3.3 seconds in all, and the write and close below then fail silently.
        While True
            Try
                FileOpen(friF1, touroukuX1, OpenMode.Append)
                Exit While
            Catch ex As System.Exception
                System.Threading.Thread.Sleep(300)
                iEx1 = iEx1 + 1
                If iEx1 > 10 Then
                    Exit While
                End If
            End Try
        End While

        ' Each entry is the time, the status, the file path, the load size and the draw size,
        ' followed by a separator line.
        Try
            PrintLine(friF1, Now)
            PrintLine(friF1, ViewerState.NotYetText)  '終了ステータス
            PrintLine(friF1, ViewerState.FilePath)
            PrintLine(friF1, "LoadSize  " & ViewerState.LayoutColumns & "," & ViewerState.LayoutRows)
            PrintLine(friF1, "DrawSize  " & ViewerState.PanX & "," & ViewerState.PanY)
            PrintLine(friF1, " ")
        Catch ExError As Exception
        End Try

        ' Close errors are ignored, so logging never stops shutdown.
        Try
            FileClose(friF1)
        Catch ex As Exception
        End Try

    End Sub

End Class
