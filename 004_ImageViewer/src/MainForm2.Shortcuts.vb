' Menu and shortcut handlers for the main viewer form. ResetClockLayout resets window and input
' flags and picks a starting thumbnail; the toggle handlers copy a menu item's checked state into
' ViewerState, mirror it on a paired item and save it through CanvasController.SaveSettings; other
' actions open the current file in another program or create desktop .lnk files. Shortcut creation
' goes through CreateShortcutFile, which stores the written link path, or a failure marker, in
' LastShortcutPath. ReportShortcutStatus then reads the link back with ReadShortcutTarget, which
' fills LastArguments, and compares the stored target and arguments with what was requested.
' LoadCurrentImage keeps static locals between calls, so its result is the change in frame count
' since the previous call for the same file.
Imports App.Settings.Core.Imaging2

Partial Public Class MainForm2
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Puts the viewer back into its running state. It finds a thumbnail entry whose mode value
    ''' reaches BlockThreshold, stores it as CheckpointIndex with a partner CenterIndex about half
    ''' the list away, then shows either the secondary viewer or the main viewer window depending on
    ''' AutoAdvance and IsSecondaryView. If no entry qualifies, it shows the viewer window and stops
    ''' early, so the flags set before the search stay set but nothing after it runs.
    ''' </summary>
    Private Sub ResetClockLayout()
        ResetContextMenu()
        ViewerState.HistoryCursor = 0
        IsDrawingEnabled = False
        ViewerState.IsCaptureSaved = False
        Dim targetIndex, savedAlpha As Integer
        If IsSecondaryView Then
            ViewerState.SecondViewerInstance.RedrawView()
        Else
            ' AlphaMax is lowered to 5 only for this one redraw of the viewer window and then
            ' restored, so later drawing uses the saved value again.
            savedAlpha = ViewerState.AlphaMax
            ViewerState.AlphaMax = 5
            ViewerState.ViewerWindowInstance.RedrawView()
            ViewerState.AlphaMax = savedAlpha
        End If
        AutoScrollEnabled = True
        ViewerState.IsScreenDimmed = True
        Dim total, i, offset, index, modeIndex, backOffset, backIndex, backModeIndex, halfCount, partnerIndex, lastIndex, alphaLimit, cursorX, cursorY As Integer
        ViewerState.ThumbnailInstance.FrameIndex += 0.0
        LastState = -1
        IsRunning = True
        IsInitialized = True
        IsDirty2 = False
        IsLoading = False
        ' Math.Sign reduces PasteLevel to -1, 0 or 1. A zero PasteLevel gives a direction of 0.
        DirectionSign = Math.Sign(ViewerState.PasteLevel)
        ViewerState.PasteCount = 0
        IsRefreshing = False
        total = 0
        ' Sums ColumnWidths from index 5 down to BlockThreshold. If BlockThreshold is above 5, the
        ' loop does not run and SlideCount becomes 0.
        For i = 5 To BlockThreshold Step -1
            total += ViewerState.ThumbnailInstance.ColumnWidths(i)
        Next
        SlideCount = total
        targetIndex = -1
        ' The search runs only when the current step's own mode is below the threshold; otherwise
        ' the current step is kept as the target.
        If ViewerState.ThumbnailInstance.Indices(ViewerState.ThumbnailInstance.CurrentStep) < BlockThreshold Then
            If ViewerState.PasteLevel >= 0 Then
                ' Forward scan over twice the list length, starting at CurrentStep. Each index is
                ' wrapped by subtracting the length up to two times. For example, with 4 paths and
                ' CurrentStep 3, offset 2 gives 5, which wraps to 1.
                For offset = 0 To ViewerState.ThumbnailInstance.FilePaths.Length * 2 - 1
                    index = offset + ViewerState.ThumbnailInstance.CurrentStep
                    If index > ViewerState.ThumbnailInstance.FilePaths.Length - 1 Then
                        index -= ViewerState.ThumbnailInstance.FilePaths.Length
                    End If
                    If index > ViewerState.ThumbnailInstance.FilePaths.Length - 1 Then
                        index -= ViewerState.ThumbnailInstance.FilePaths.Length
                    End If
                    modeIndex = GetModeValue(index)
                    If ViewerState.ThumbnailInstance.Indices(modeIndex) >= BlockThreshold Then
                        targetIndex = index
                        ' Pushing offset past the loop bound ends the For loop after the first
                        ' match, so the nearest qualifying entry wins.
                        offset = 10000
                    End If
                Next
            Else
                ' When PasteLevel is negative, the same double-wrapped scan runs from the highest
                ' offset down to 0. The first match is taken, and setting backOffset to -10000
                ' ends the loop.
                For backOffset = ViewerState.ThumbnailInstance.FilePaths.Length * 2 - 1 To 0 Step -1
                    backIndex = backOffset + ViewerState.ThumbnailInstance.CurrentStep
                    If backIndex > ViewerState.ThumbnailInstance.FilePaths.Length - 1 Then
                        backIndex -= ViewerState.ThumbnailInstance.FilePaths.Length
                    End If
                    If backIndex > ViewerState.ThumbnailInstance.FilePaths.Length - 1 Then
                        backIndex -= ViewerState.ThumbnailInstance.FilePaths.Length
                    End If
                    backModeIndex = GetModeValue(backIndex)
                    If ViewerState.ThumbnailInstance.Indices(backModeIndex) >= BlockThreshold Then
                        targetIndex = backIndex
                        backOffset = -10000
                    End If
                Next
            End If
            If targetIndex = -1 Then
                ViewerState.ViewerWindowInstance.Show()
                AutoScrollEnabled = True
                Return
            End If
        Else
            targetIndex = ViewerState.ThumbnailInstance.CurrentStep
        End If
        ViewerState.IsLabelBold = True
        CheckpointIndex = targetIndex
        ViewerState.ThumbnailInstance.CurrentStep = targetIndex
        ' The partner index lies about half the list away and wraps by lastIndex, not by the
        ' length. With 10 paths, lastIndex is 9 and halfCount is 4, so checkpoint 7 gives 11,
        ' which wraps to 2. With two or fewer paths it is forced to 0.
        lastIndex = ViewerState.ThumbnailInstance.FilePaths.Length - 1
        halfCount = CInt(Int(lastIndex / 2))
        partnerIndex = CheckpointIndex + halfCount
        If partnerIndex > lastIndex Then
            partnerIndex -= lastIndex
        End If
        If lastIndex <= 1 Then
            partnerIndex = 0
        End If
        CenterIndex = partnerIndex
        IsAltMode = False
        ViewerState.IsFrontMost = True
        MenuItem55.Checked = True
        ViewerState.ViewerWindowInstance.TopMost = True
        ViewerState.IsPointerMoved = True
        ViewerState.IsMouseDown = False
        ViewerState.IsKeyDown = False
        ViewerState.IsModifierDown = False
        ViewerState.IsCursorFrozen = False
        ViewerState.IsPasteToolFound = True
        IsDirty = False
        ImageBox.ContextMenuStrip = ImageContextMenu
        IsEditing = False
        ' IsHidden is held True only while NavigateToImage(0) runs.
        IsHidden = True
        NavigateToImage(0)
        IsHidden = False
        ' With AutoAdvance on, the secondary view caps both alpha limits at 120, titles the
        ' canvas, applies the transparent icon and shows the second viewer in place of the viewer
        ' window. The primary view redraws this form and hides the second viewer instead.
        If AutoAdvance Then
            If IsSecondaryView Then
                alphaLimit = 120
                If ViewerState.AlphaMax > alphaLimit Then
                    ViewerState.MinAlpha = alphaLimit
                    ViewerState.AlphaMax = alphaLimit
                End If
                ViewerState.IsPasteToolFound = False
                ViewerState.IsPasteToolFound = True
                TopMost = False
                ViewerState.IsLoopingEnabled = False
                ViewerState.CanvasInstance.Text = "半透明Viewer透過"
                ViewerState.MainFormInstance.ApplyIcon(AppResources.IconResources.TransparentIcon, ViewerState.CanvasInstance)
                NavigatePage(0)
                ViewerState.SecondViewerInstance.Hide()
                ViewerState.SecondViewerInstance.RedrawView()
                ViewerState.SecondViewerInstance.Show()
                ViewerState.ViewerWindowInstance.Hide()
            Else
                NavigatePage(0)
                TopMost = True
                RedrawView()
                ViewerState.SecondViewerInstance.Hide()
                AutoScrollEnabled = True
            End If
            ViewerState.IsPasteToolFound = True
        Else
            ViewerState.IsLoopingEnabled = True
            TopMost = True
            RedrawView()
            ViewerState.ViewerWindowInstance.Show()
            ViewerState.ViewerWindowInstance.ImageBox.Focus()
            ViewerState.SecondViewerInstance.Hide()
            AutoScrollEnabled = True
        End If
        IsLoading = False
        DirectionSign = Math.Sign(ViewerState.PasteLevel)
        LastAutoAdvanceTime = Now
        LastState = 0
        ViewerState.IsLabelBold = False
        ' Unless the layer is locked, the cursor is moved to half of CurrentIndex and the last
        ' row. CInt rounds half to even, so 5 / 2 = 2.5 becomes 2. DoEvents then lets pending
        ' window messages run.
        If Not ViewerState.IsLayerLocked Then
            AutoScrollEnabled = True
            cursorX = CInt(ViewerState.CurrentIndex / 2)
            cursorY = ViewerState.TotalCount - 1
            ViewerState.MoveCursorTo(cursorX, cursorY)
            TopMost = True
            Application.DoEvents()
        End If
        CanvasController.IsDragging = False
        IsPanning = False
        CanvasController.IsMoving = False
        IsInitialized2 = True
    End Sub

    ''' <summary>
    ''' Makes PasteLevel non-negative while keeping its size. A zero stays zero.
    ''' </summary>
    Private Sub OnPositiveDirectionClick(sender As Object, e As EventArgs) Handles PositiveDirectionMenuItem.Click
        ViewerState.PasteLevel = Math.Abs(ViewerState.PasteLevel)
        PrepareMenuOpen()
        CanvasController.SaveSettings()
    End Sub

    ''' <summary>
    ''' Makes PasteLevel non-positive while keeping its size. Unlike the positive handler, this one
    ''' does not call SaveSettings.
    ''' </summary>
    Private Sub OnNegativeDirectionClick(sender As Object, e As EventArgs) Handles NegativeDirectionMenuItem.Click
        ViewerState.PasteLevel = -Math.Abs(ViewerState.PasteLevel)
        PrepareMenuOpen()
    End Sub

    ''' <summary>
    ''' Copies the menu check into IsHistoryEnabled and mirrors it on the second menu item. Turning
    ''' it on also raises IsFrameRefreshed before the setting is saved.
    ''' </summary>
    Private Sub OnSnapToEdgeChanged(sender As Object, e As EventArgs) Handles MenuItem483.Click
        ViewerState.IsHistoryEnabled = MenuItem483.Checked
        SnapToEdgeMenuItem2.Checked = ViewerState.IsHistoryEnabled
        If ViewerState.IsHistoryEnabled Then
            IsFrameRefreshed = True
        End If
        CanvasController.SaveSettings()
        PrepareMenuOpen()
    End Sub

    Private Sub OnLockPositionChanged(sender As Object, e As EventArgs) Handles MenuItem493.Click
        ViewerState.IsTrackingEnabled = MenuItem493.Checked
        LockPositionMenuItem2.Checked = ViewerState.IsTrackingEnabled
        CanvasController.SaveSettings()
        PrepareMenuOpen()
    End Sub

    ''' <summary>
    ''' Single and double mode are exclusive: each handler sets AltDisplayMode and checks its own
    ''' pair of menu items while unchecking the other pair.
    ''' </summary>
    Private Sub OnSingleModeClick(sender As Object, e As EventArgs) Handles MenuItem503.Click
        AltDisplayMode = False
        DoubleModeMenuItem2.Checked = False
        MenuItem513.Checked = False
        SingleModeMenuItem2.Checked = True
        MenuItem503.Checked = True
        CanvasController.SaveSettings()
        PrepareMenuOpen()
    End Sub

    Private Sub OnDoubleModeClick(sender As Object, e As EventArgs) Handles MenuItem513.Click
        AltDisplayMode = True
        MenuItem513.Checked = True
        DoubleModeMenuItem2.Checked = True
        SingleModeMenuItem2.Checked = False
        MenuItem503.Checked = False
        CanvasController.SaveSettings()
        PrepareMenuOpen()
    End Sub

    ''' <summary>
    ''' The checked state controls the form's AllowTransparency and is mirrored on
    ''' GrayscaleMenuItem2. The form is also forced topmost.
    ''' </summary>
    Private Sub OnGrayscaleChanged(sender As Object, e As EventArgs) Handles MenuItem522.Click
        AllowTransparency = MenuItem522.Checked
        GrayscaleMenuItem2.Checked = AllowTransparency
        TopMost = True
        IsDirty = False
        CanvasController.SaveSettings()
        PrepareMenuOpen()
    End Sub

    ''' <summary>
    ''' Clears the hover, ruler, grid and busy flags when a drop-down closes and stamps
    ''' LastMenuClosedTime. The menu layout is reapplied only when neither the startup screen nor
    ''' the tray icon is shown; And evaluates both flags.
    ''' </summary>
    Private Sub OnMenuDropDownClosed(sender As Object, e As ToolStripDropDownClosedEventArgs)
        IsImageLoaded = False
        IsHoverActive = False
        CompactMode = False
        ViewerState.IsRulerShown = False
        IsCentered = False
        IsDirty = False
        ViewerState.GridStep = 0
        IsCancelled = False
        LastMenuClosedTime = Now
        IsBusy = False
        If Not ViewerState.IsStartupShown And Not ViewerState.IsTrayIconShown Then
            ApplyMenuLayout()
        End If
    End Sub

    Private Sub OnMenuDropDownClosing(sender As Object, e As ToolStripDropDownClosingEventArgs)
    End Sub

    ''' <summary>
    ''' Unlike the drop-down close handler, this sets IsHoverActive and IsCancelled to True and
    ''' returns focus to FocusHolder.
    ''' </summary>
    Private Sub OnContextMenuClosing(sender As Object, e As System.ComponentModel.CancelEventArgs)
        IsImageLoaded = False
        IsHoverActive = True
        IsCancelled = True
        IsDirty = False
        FocusHolder.Focus()
    End Sub

    Private Sub OnRefreshClick2(sender As Object, e As EventArgs) Handles RefreshMenuItem.Click, MenuItem59.Click, RefreshMenuItem2.Click, RefreshMenuItem3.Click, RefreshMenuItem4.Click
        ResetAnimation()
    End Sub

    ''' <summary>
    ''' Turns fading off and syncs MenuItem54, refreshes the image and saves settings. ApplyCrop
    ''' runs only if no crop has been applied yet, and menus are prepared only when the startup
    ''' screen is not shown.
    ''' </summary>
    Private Sub ResetAnimation()
        ViewerState.IsFadeEnabled = False
        MenuItem54.Checked = ViewerState.IsFadeEnabled
        RefreshImage()
        CanvasController.SaveSettings()
        If Not HasCropped Then
            ApplyCrop()
        End If
        If Not ViewerState.IsStartupShown Then
            PrepareMenuOpen()
        End If
    End Sub

    ''' <summary>
    ''' The two style handlers are mirror images: each turns one of IsBorderShown and
    ''' IsBorderGlowing on and the other off, then requests a refresh and runs ProcessTick right
    ''' away.
    ''' </summary>
    Private Sub OnFirstStyleClick(sender As Object, e As EventArgs) Handles FirstStyleMenuItem.Click, ヘルプToolStripMenuItemEasy.Click
        ViewerState.HistoryCursor = 0
        ViewerState.IsBorderShown = True
        ViewerState.IsBorderGlowing = False
        ResetContextMenu()
        IsRefreshRequested = True
        ProcessTick()
    End Sub

    Private Sub OnSecondStyleClick(sender As Object, e As EventArgs) Handles SecondStyleMenuItem.Click, SecondStyleMenuItem2.Click
        ViewerState.HistoryCursor = 0
        ViewerState.IsBorderGlowing = True
        ViewerState.IsBorderShown = False
        ResetContextMenu()
        IsRefreshRequested = True
        ProcessTick()
    End Sub

    ''' <summary>
    ''' Ignored while the startup screen is shown. Otherwise it saves the WebP option, clears
    ''' HasCropped so a later ResetAnimation crops again, and adds the frame-count change from
    ''' LoadCurrentImage to AlarmMinutes.
    ''' </summary>
    Public Sub UpdateClockTime(sender As Object, e As EventArgs) Handles MenuItem133.Click
        If ViewerState.IsStartupShown Then
            Return
        End If
        ViewerState.IsWebpAllowed = MenuItem133.Checked
        CanvasController.SaveSettings()
        HasCropped = False
        ViewerState.IsCursorTrapped = False
        ViewerState.AlarmMinutes += LoadCurrentImage()
        RedrawView()
    End Sub

    ''' <summary>
    ''' Reloads the file at ViewerState.FilePath and returns how much the frame count rose since the
    ''' last call for that same path. The first call for a new path returns the full count.
    ''' </summary>
    Private Function LoadCurrentImage() As Integer
        Dim frameCount, elapsed As Integer
        Dim length As Single
        Dim imagePath As String
        ' These statics survive between calls. A new FilePath resets LastElapsed to 0. For
        ' example, ReadImage returning 12 on the first call gives 12; returning 15 on the next
        ' call for the same file gives 3.
        Static LastElapsed As Integer = 0
        Static CachedPath As String = ""
        If CachedPath <> ViewerState.FilePath Then
            CachedPath = ViewerState.FilePath
            LastElapsed = 0
        End If
        elapsed = 0
        ' Despite the name, FolderPath receives the lower-cased extension, such as ".png".
        ViewerState.FolderPath = IO.Path.GetExtension(ViewerState.FilePath).ToLower()
        imagePath = ViewerState.FilePath
        CanvasController.IsReloading = True
        CanvasController.LoadImageFile(imagePath)
        frameCount = CanvasController.ReadImage(ViewerState.ImageHover)
        elapsed += frameCount - LastElapsed
        LastElapsed = frameCount
        ' ImageDisabled and IconHelp each get their own Bitmap clone of ImageHover, so drawing on
        ' one does not change the others.
        ViewerState.ImageDisabled = CType(ViewerState.ImageHover.Clone(), Bitmap)
        ViewerState.IconHelp = CType(ViewerState.ImageHover.Clone(), Bitmap)
        CanvasController.ResetZoom()
        ViewerState.PanX = ViewerState.LayoutColumns
        ViewerState.PanY = ViewerState.LayoutRows
        ' Scales the (LayoutColumns, LayoutRows) vector to length LayoutSpacing while keeping its
        ' direction. Columns 3 and rows 4 give length 5; with spacing 10 the result is (6, 8).
        length = CSng(Math.Sqrt(ViewerState.PanX ^ 2 + ViewerState.PanY ^ 2))
        ViewerState.PanX = ViewerState.PanX / length * ViewerState.LayoutSpacing
        ViewerState.PanY = ViewerState.PanY / length * ViewerState.LayoutSpacing
        RefreshLayerView()
        ' Zoom origin is half the span left after subtracting the pan size, shifted by SearchHits
        ' or SearchStart.
        ViewerState.ZoomX = (ViewerState.FilterMode - ViewerState.PanX) / 2.0F + ViewerState.SearchHits
        ViewerState.ZoomY = (ViewerState.FilterLevel - ViewerState.PanY) / 2.0F + ViewerState.SearchStart
        IsFocused = False
        If IsRotationPending Then
            RedrawView()
        End If
        Return elapsed
    End Function

    Private Sub OnImageLoaded(sender As Object, e As EventArgs) Handles ImageLoadedMenuItem.Click
        IsMenuFocused = True
    End Sub

    ''' <summary>
    ''' Unchecks MenuItem55 and runs the top-most handler so the viewer window drops out of top-most
    ''' before the layout is rebuilt. It then starts ManualTxtName through Process.Start, which
    ''' opens it with its associated program.
    ''' </summary>
    Public Sub OnOpenHomepageClick(sender As Object, e As EventArgs) Handles HomepageMenuItem.Click, 説明書を表示ToolStripMenuItemEasy.Click
        ViewerState.HistoryCursor = 0
        ResetContextMenu()
        ViewerState.LastAccess = Now
        ViewerState.IsAlwaysOnTop = True
        MenuItem55.Checked = False
        OnTopMostStateChanged(sender, e)
        RecalculateLayout()
        UpdateImageDisplay()
        CenterCursorOnImage()
        ViewerState.ColorPickerInstance.SetPosition(CInt(ViewerState.FilterMode / 2), CInt(ViewerState.FilterLevel / 2))
        Process.Start(ViewerState.ManualTxtName)
    End Sub

    ''' <summary>
    ''' Creates a desktop shortcut that launches this executable with the current image path and a
    ''' fixed switch string, then reads it back to check the result.
    ''' </summary>
    Public Sub OnDesktopShortcutClick(sender As Object, e As EventArgs) Handles DesktopShortcutMenuItem.Click
        ResetContextMenu()
        IsIconMode = False
        Dim arguments, extension, exePath, baseName, commandLine As String
        Dim desktopPath As String = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
        exePath = Application.ExecutablePath
        arguments = "/J15/H70/T/HUTI/S=60/F/CLOCK"
        baseName = IO.Path.GetFileNameWithoutExtension(ViewerState.FilePath)
        extension = IO.Path.GetExtension(ViewerState.FilePath)
        ' The leading dot of the extension becomes an underscore through the Mid statement, so
        ' "photo.png" produces a name beginning "photo_png".
        If Mid(extension, 1, 1) = "." Then
            Mid(extension, 1, 1) = "_"
        End If
        Dim shortcutName As String
        Dim quote As String = """"
        shortcutName = baseName & extension & "の時計"
        ' The image path is wrapped in double quotes so paths with spaces reach the program as one
        ' argument.
        commandLine = quote & ViewerState.FilePath & quote & " " & arguments
        ' This mode string makes CreateShortcutFile take its icon from CreateIconFile.
        CreateShortcutFile(desktopPath, exePath, shortcutName, commandLine, "画像も")
        ReportShortcutStatus(exePath, commandLine)
    End Sub

    ''' <summary>
    ''' Same construction as the desktop shortcut, but the arguments come from BuildIniArguments.
    ''' IsIconMode = True selects the position-information description in CreateShortcutFile. No
    ''' read-back check follows.
    ''' </summary>
    Public Sub OnCreateIniFileClick(sender As Object, e As EventArgs) Handles IniFileMenuItem.Click, IniFileMenuItem2.Click, IniFileMenuItem3.Click
        ResetContextMenu()
        IsIconMode = True
        Dim arguments, extension, exePath, baseName, commandLine As String
        Dim desktopPath As String = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
        exePath = Application.ExecutablePath
        arguments = CanvasController.BuildIniArguments()
        baseName = IO.Path.GetFileNameWithoutExtension(ViewerState.FilePath)
        extension = IO.Path.GetExtension(ViewerState.FilePath)
        If Mid(extension, 1, 1) = "." Then
            Mid(extension, 1, 1) = "_"
        End If
        Dim shortcutName As String
        Dim quote As String = """"
        shortcutName = baseName & extension & "のini"
        commandLine = quote & ViewerState.FilePath & quote & " " & arguments
        CreateShortcutFile(desktopPath, exePath, shortcutName, commandLine, "画像も")
    End Sub

    ''' <summary>
    ''' Writes folder\name.lnk through the WScript.Shell COM object using late binding. Success
    ''' leaves the link path in LastShortcutPath, and a failed save leaves the failure marker there.
    ''' </summary>
    Public Sub CreateShortcutFile(folder As String, targetPath As String, name As String, arguments As String, mode As String)
        Dim shortcutTitle, linkPath As String
        ' The default icon comes from FindToolPath. Only the image mode changes it; the two
        ' special argument branches assign the same default again.
        Dim iconPath As String = CStr(CanvasController.FindToolPath("", True))
        If mode = "画像も" Then
            iconPath = CStr(CreateIconFile())
        ElseIf arguments = "/透け紙" Then
            iconPath = CStr(CanvasController.FindToolPath("", True))
        ElseIf arguments = "/切り抜き" Then
            iconPath = CStr(CanvasController.FindToolPath("", True))
        End If
        ' A missing icon file cancels the whole operation: a message is shown with GridStep raised
        ' to 30 only while it is displayed, and no link is written.
        If Not IO.File.Exists(iconPath) Then
            ViewerState.GridStep = 30
            ViewerState.NotYetText = "実行に必要なファイルがありません"
            ViewerState.ShowMessage(ViewerState.NotYetText)
            CanvasController.ClearMessage()
            ViewerState.GridStep = 0
            Return
        End If
        shortcutTitle = name
        Dim shell As Object = CreateObject("WScript.Shell")
        Dim shortcut As Object
        Dim directory As String = folder
        linkPath = directory & "\" & shortcutTitle & ".lnk"
        ' WScript.Shell's CreateShortcut returns an object for the path whether or not the file
        ' exists; nothing is written until Save.
        shortcut = shell.createshortcut(linkPath)
        ' For the two special argument strings, an existing link is left untouched and the method
        ' returns. Otherwise the description depends on whether the arguments start with the fixed
        ' 11-character prefix or IsIconMode is set.
        If arguments = "/透け紙" Or arguments = "/切り抜き" Then
            If IO.File.Exists(linkPath) Then
                Return
            End If
        ElseIf Mid(arguments, 1, 11) = "/REM0予約/INI" Then
            shortcut.description = "この画像の" & vbCrLf & "位置情報"
        ElseIf IsIconMode Then
            shortcut.description = "この画像の" & vbCrLf & "位置情報"
        Else
            shortcut.description = "この画像が" & vbCrLf & "時計になる"
        End If
        Try
            With shortcut
                .targetpath = targetPath
                .arguments = arguments
                ' A WindowStyle of 1 opens the target in a normal window.
                .windowstyle = 1
                .Iconlocation = iconPath
                .WorkingDirectory = directory
                .save()
            End With
            LastShortcutPath = linkPath
        Catch ex As Exception
            LastShortcutPath = "失敗"
        End Try
    End Sub

    ''' <summary>
    ''' Any of these marks a failure: the save failed, the link's target differs from exePath, or
    ''' LastArguments, filled by ReadShortcutTarget, differs from commandLine. After a failed save,
    ''' target stays empty, so the target check fails as well.
    ''' </summary>
    Private Sub ReportShortcutStatus(exePath As String, commandLine As String)
        Dim failed As Boolean
        Dim target As String = ""
        Dim exists As Boolean
        Dim iconLocation As String = ""
        failed = False
        If LastShortcutPath = "失敗" Then
            failed = True
        Else
            ReadShortcutTarget(LastShortcutPath, target, iconLocation, exists)
        End If
        If target <> exePath Then
            failed = True
        End If
        If LastArguments <> commandLine Then
            failed = True
        End If
        If failed Then
            ' The viewer window stops being top-most while the error message shows, then returns
            ' to the IsFrontMost setting.
            ViewerState.ViewerWindowInstance.TopMost = False
            ViewerState.GridStep = 30
            CanvasController.ReportResult(1)
            ViewerState.NotYetText = "ショートカット短切生成に失敗しました"
            ViewerState.ShowMessage(ViewerState.NotYetText)
            CanvasController.ClearMessage()
            ViewerState.ViewerWindowInstance.TopMost = ViewerState.IsFrontMost
            ViewerState.GridStep = 0
        Else
            CanvasController.ReportResult(0)
        End If
    End Sub

    ''' <summary>
    ''' Reads a .lnk through WScript.Shell and returns its target, whether that target exists as a
    ''' file or folder, and its icon path. As a side effect it sets LastArguments.
    ''' </summary>
    Public Sub ReadShortcutTarget(path As String, ByRef target As String, ByRef iconLocation As String, ByRef exists As Boolean)
        Dim location, linkPath As String
        Dim commaPos As Integer
        Dim shell As Object = CreateObject("WScript.Shell")
        Dim shortcut, targetValue As Object
        Dim shortcutPath As String = path
        linkPath = shortcutPath
        Dim i As Integer
        shortcut = shell.createshortcut(linkPath)
        targetValue = shortcut.targetpath
        target = CStr(targetValue)
        LastArguments = CStr(shortcut.arguments)
        exists = False
        If IO.File.Exists(target) Then
            exists = True
        ElseIf IO.Directory.Exists(target) Then
            exists = True
        End If
        iconLocation = shortcut.Iconlocation.ToString()
        location = shortcut.Iconlocation.ToString()
        ' Cuts the ",index" suffix from the icon location by scanning back to the last comma.
        ' "C:\a.ico,0" has its comma at position 9, so the first 8 characters "C:\a.ico" are kept.
        ' Without a comma the whole string is kept.
        commaPos = Len(location)
        For i = Len(location) To 1 Step -1
            If Mid(location, i, 1) = "," Then
                commaPos = i - 1
                ' Setting i to 1 makes this the final pass, so only the last comma counts.
                i = 1
            End If
        Next
        location = Mid(location, 1, commaPos)
        iconLocation = location
    End Sub

    ''' <summary>
    ''' True only when the path returned for FileDetailExeName names an existing file.
    ''' </summary>
    Public Function ImageFileExists() As Boolean
        Dim toolPath As String = CStr(CanvasController.FindToolPath(ViewerState.FileDetailExeName, False))
        If Not IO.File.Exists(toolPath) Then
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' The current image must exist before anything changes; otherwise ReportResult(1) is called
    ''' and nothing else happens. The form is disabled while the external program starts and
    ''' re-enabled afterwards, including when Process.Start throws.
    ''' </summary>
    Public Sub OnOpenInAppClick(sender As Object, e As EventArgs) Handles OpenInAppMenuItem.Click, MenuItem18.Click
        ResetContextMenu()
        Dim appPath As String = CStr(CanvasController.FindToolPath(ViewerState.FileDetailExeName, True))
        If Not IO.File.Exists(ViewerState.FilePath) Then
            CanvasController.ReportResult(1)
            Return
        End If
        MenuItem55.Checked = False
        OnTopMostStateChanged(sender, e)
        Me.Enabled = False
        If ViewerState.ClickCount = 0 Then
            ViewerState.IsPointerMoved = False
            ViewerState.IsModifierDown = False
            ViewerState.IsKeyDown = False
            ViewerState.IsHistoryFull = False
            ViewerState.IsCursorWrapped = False
            ' With ClickCount 0, PanX is capped at SearchEnd / 3.2 and PanY is scaled by the same
            ' factor. For example, SearchEnd 1600 gives 500, and PanX 800 becomes 500 with PanY
            ' multiplied by 500/800. The zoom origin is then set 16 units inside the far edges.
            Dim maxWidth As Integer = CInt(ViewerState.SearchEnd / 3.2)
            If ViewerState.PanX > maxWidth Then
                Dim width As Integer = CInt(ViewerState.PanX)
                ViewerState.PanX = ViewerState.PanX / width * maxWidth
                ViewerState.PanY = ViewerState.PanY / width * maxWidth
            End If
            ViewerState.ZoomX = ViewerState.SearchEnd - ViewerState.PanX - 16.0F
            ViewerState.ZoomY = ViewerState.ReplaceCount - ViewerState.PanY - 16.0F
            RedrawView()
        End If
        Try
            Process.Start(appPath, """" & ViewerState.FilePath & """")
        Catch ex As Exception
            CanvasController.ReportResult(1)
        End Try
        Me.Enabled = True
    End Sub

    ''' <summary>
    ''' Starts Explorer with /select so the current file is highlighted in its folder. The form
    ''' stays disabled for the one-second sleep, which also blocks this thread.
    ''' </summary>
    Public Sub OnShowInExplorerClick(sender As Object, e As EventArgs) Handles ShowInExplorerMenuItem.Click
        ResetContextMenu()
        If Not IO.File.Exists(ViewerState.FilePath) Then
            CanvasController.ReportResult(1)
            Return
        End If
        MenuItem55.Checked = False
        OnTopMostStateChanged(sender, e)
        Me.Enabled = False
        IsExplorerOpened = True
        Process.Start("explorer.exe", "/select,""" & ViewerState.FilePath & """")
        Threading.Thread.Sleep(1000)
        Me.Enabled = True
        ViewerState.ViewerWindowInstance.TopMost = ViewerState.ViewerWindowInstance.TopMost
        ViewerState.IsFrontMost = ViewerState.IsFrontMost
    End Sub

    Private Sub OnTopMostChecked(sender As Object, e As EventArgs) Handles MenuItem55.CheckedChanged
    End Sub

    ''' <summary>
    ''' The single point where MenuItem55's check becomes IsFrontMost and the viewer window's
    ''' TopMost. Other handlers uncheck the item and then call this directly.
    ''' </summary>
    Public Sub OnTopMostStateChanged(sender As Object, e As EventArgs) Handles MenuItem55.Click
        ViewerState.IsFrontMost = MenuItem55.Checked
        ViewerState.ViewerWindowInstance.TopMost = ViewerState.IsFrontMost
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Unlike OnTopMostStateChanged, this also sets the form's own TopMost and z-order, then shows
    ''' and redraws the viewer and lets pending messages run.
    ''' </summary>
    Public Sub ApplyTopMostState()
        Me.Focus()
        ViewerState.ViewerWindowInstance.Focus()
        ViewerState.IsFrontMost = MenuItem55.Checked
        ViewerState.ViewerWindowInstance.TopMost = ViewerState.IsFrontMost
        TopMost = ViewerState.IsFrontMost
        If ViewerState.IsFrontMost Then
            Me.BringToFront()
        Else
            Me.SendToBack()
        End If
        Me.Refresh()
        ViewerState.ViewerWindowInstance.Show()
        RedrawView()
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' The five preset handlers differ only in the rating number and menu item. Each does nothing
    ''' while IsExportOverwrite is set.
    ''' </summary>
    Public Sub OnPresetZeroClick(sender As Object, e As EventArgs) Handles MenuItem41.Click
        If ViewerState.IsExportOverwrite Then
            Return
        End If
        ApplyRating(0, " ")
        ViewerState.SelectedToolIndex = 0
        MenuItem41.Checked = True
        ' The new step is FrameIndex + 6, or FrameIndex itself when there are 11 or fewer paths,
        ' wrapped once by the list length. With 20 paths and FrameIndex 17, 23 wraps to 3.
        Dim index As Integer = ViewerState.ThumbnailInstance.FrameIndex + 6
        If ViewerState.ThumbnailInstance.FilePaths.Length <= 11 Then
            index = ViewerState.ThumbnailInstance.FrameIndex + 0
        End If
        If index >= ViewerState.ThumbnailInstance.FilePaths.Length Then
            index -= ViewerState.ThumbnailInstance.FilePaths.Length
        End If
        ' CurrentStep and CurrentIndex2 are always set to the same value.
        ViewerState.ThumbnailInstance.CurrentStep = index
        ViewerState.ThumbnailInstance.CurrentIndex2 = index
    End Sub

    ''' <summary>
    ''' Same as preset zero with rating 3, including the +6 step and single wrap.
    ''' </summary>
    Public Sub OnPresetThreeClick(sender As Object, e As EventArgs) Handles MenuItem42.Click
        If ViewerState.IsExportOverwrite Then
            Return
        End If
        ApplyRating(3, " ")
        ViewerState.SelectedToolIndex = 3
        MenuItem42.Checked = True
        Dim index As Integer = ViewerState.ThumbnailInstance.FrameIndex + 6
        If ViewerState.ThumbnailInstance.FilePaths.Length <= 11 Then
            index = ViewerState.ThumbnailInstance.FrameIndex + 0
        End If
        If index >= ViewerState.ThumbnailInstance.FilePaths.Length Then
            index -= ViewerState.ThumbnailInstance.FilePaths.Length
        End If
        ViewerState.ThumbnailInstance.CurrentStep = index
        ViewerState.ThumbnailInstance.CurrentIndex2 = index
    End Sub

    ''' <summary>
    ''' Same as preset zero with rating 1.
    ''' </summary>
    Public Sub OnPresetOneClick(sender As Object, e As EventArgs) Handles MenuItem44.Click
        If ViewerState.IsExportOverwrite Then
            Return
        End If
        ApplyRating(1, " ")
        ViewerState.SelectedToolIndex = 1
        MenuItem44.Checked = True
        Dim index As Integer = ViewerState.ThumbnailInstance.FrameIndex + 6
        If ViewerState.ThumbnailInstance.FilePaths.Length <= 11 Then
            index = ViewerState.ThumbnailInstance.FrameIndex + 0
        End If
        If index >= ViewerState.ThumbnailInstance.FilePaths.Length Then
            index -= ViewerState.ThumbnailInstance.FilePaths.Length
        End If
        ViewerState.ThumbnailInstance.CurrentStep = index
        ViewerState.ThumbnailInstance.CurrentIndex2 = index
    End Sub

    ''' <summary>
    ''' Same as preset zero with rating 2.
    ''' </summary>
    Public Sub OnPresetTwoClick(sender As Object, e As EventArgs) Handles MenuItem43.Click
        If ViewerState.IsExportOverwrite Then
            Return
        End If
        ApplyRating(2, " ")
        ViewerState.SelectedToolIndex = 2
        MenuItem43.Checked = True
        Dim index As Integer = ViewerState.ThumbnailInstance.FrameIndex + 6
        If ViewerState.ThumbnailInstance.FilePaths.Length <= 11 Then
            index = ViewerState.ThumbnailInstance.FrameIndex + 0
        End If
        If index >= ViewerState.ThumbnailInstance.FilePaths.Length Then
            index -= ViewerState.ThumbnailInstance.FilePaths.Length
        End If
        ViewerState.ThumbnailInstance.CurrentStep = index
        ViewerState.ThumbnailInstance.CurrentIndex2 = index
    End Sub

    ''' <summary>
    ''' Same as preset zero with rating 4.
    ''' </summary>
    Public Sub OnPresetFourClick(sender As Object, e As EventArgs) Handles MenuItem45.Click
        If ViewerState.IsExportOverwrite Then
            Return
        End If
        ApplyRating(4, " ")
        ViewerState.SelectedToolIndex = 4
        MenuItem45.Checked = True
        Dim index As Integer = ViewerState.ThumbnailInstance.FrameIndex + 6
        If ViewerState.ThumbnailInstance.FilePaths.Length <= 11 Then
            index = ViewerState.ThumbnailInstance.FrameIndex + 0
        End If
        If index >= ViewerState.ThumbnailInstance.FilePaths.Length Then
            index -= ViewerState.ThumbnailInstance.FilePaths.Length
        End If
        ViewerState.ThumbnailInstance.CurrentStep = index
        ViewerState.ThumbnailInstance.CurrentIndex2 = index
    End Sub

End Class
