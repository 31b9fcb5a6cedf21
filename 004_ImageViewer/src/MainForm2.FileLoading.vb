' Opens an image, or a PicList/GifList list file, chosen in the open dialog or passed in from
' elsewhere, then rebuilds the viewer's shared state around it. LoadSelectedFile drives the flow.
' It shows the dialog unless an external, mirrored or overlay request has already set
' ViewerState.FilePath, and it picks list mode (ViewerState.IsCommandRunning) or single-image mode
' from the extension. It can ask whether to reload an unchanged list or folder, then loads the
' image and resets tool and menu state. ScanFolderImages fills the thumbnail arrays from the
' current folder and calls AlignCurrentIndex to point the thumbnail indexes at the loaded file.
' ComputeDisplaySize fits the loaded bitmap into the view and stores size, offset and centre
' values, while ClearBitmapPixels zeroes a bitmap's pixel memory.
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices
Imports App.Settings

Partial Public Class MainForm2
    Inherits System.Windows.Forms.Form

    'スライドショー中か

    'フォルダ読み込んだFの変化によりきりかえ処理をするたいみんぐ

    Public Sub LoadSelectedFile()
        ' The flags cleared here are rebuilt from what gets opened, so callers should read
        ' IsNewSelection, IsPicListFile, IsFolderMode and IsFolderSelected only after this
        ' returns.
        Dim extension As String = Nothing

        IsNewSelection = False
        IsPicListFile = False
        IsFolderMode = False

        ' A Static local is initialised only on the first call, so this holds the list-mode value
        ' from that time; the check near the end compares it with the current mode to detect a
        ' switch between list and single-image mode.
        Static _isCacheFresh As Boolean = ViewerState.IsCommandRunning

        IsFolderSelected = False
        IsCancelled2 = False

        Dim keepList As Boolean
        Dim filePath As String
        Dim folderOpened As Boolean
        Dim dialogExtension As String
        Dim fileExtension As String
        Dim isListFile As Boolean
        Dim listOpened As Boolean
        Dim modeChanged As Boolean
        Dim listPath As String
        Dim modifiedTime As Date
        Dim createdTime As Date
        Dim listCount As Integer
        Dim listUnchanged As Boolean
        Dim badExtension As String
        Dim folder As String
        Dim previousFolder As String
        Dim folderUnchanged As Boolean
        Dim i As Integer
        Dim candidate As String
        Dim targetPath As String

        ' The dialog is skipped for external opens, mirrored grids and overlay requests, which
        ' arrive with their path already set.
        If Not (IsExternalOpen OrElse ViewerState.IsGridMirrored OrElse _isOverlayBusy) Then
            SelectedFileName = OpenImageDialog.FileName
            ' ExportFolder holds a file path (it is set from filePath further down), so
            ' GetDirectoryName turns it into the folder the dialog opens in; in list mode the
            ' dialog reopens in the folder of the last chosen file instead.
            If ViewerState.IsCommandRunning Then
                OpenImageDialog.InitialDirectory = IO.Path.GetDirectoryName(OpenImageDialog.FileName)
            Else
                OpenImageDialog.InitialDirectory = IO.Path.GetDirectoryName(ViewerState.ExportFolder)
            End If
            SkipFolderScan = False
            Core.Imaging2.CanvasController.IsNewImage = True
            With OpenImageDialog
                ' The first filter entry combines LastFolder with the PicList and GifList
                ' patterns; each other entry covers one format, and a WebP entry is appended only
                ' when IsProgramFilesFolderFound is set.
                .Filter = "イメージ|" & ViewerState.LastFolder & "*" & ViewerState.PicListExtension & ";*" & ViewerState.GifListExtension & ";|JPEG形式|*.jpg;*.jpeg;*.jpe;*.jfif;|PNG形式|*.png;|BMP形式|*.bmp;*.dib;|TIFF形式|*.tiff;*.tif;|GIF形式|*.gif;|PicList形式|*" & ViewerState.PicListExtension & ";|GifList形式|*" & ViewerState.GifListExtension
            End With
            If ViewerState.IsProgramFilesFolderFound Then
                With OpenImageDialog
                    .Filter = .Filter & ";|Webp形式|*.webp"
                End With
            End If
            ViewerState.IsAlarmEnabled = True
            ViewerState.ViewerWindowInstance.TopMost = False
            Me.Refresh()
            If ViewerState.ClickCount = 0 Then
                ViewerState.ShowFirstPanel()
            Else
                ViewerState.ShowSecondPanel()
            End If
            ViewerState.GridStep = 120
            ViewerState.IsGridLocked = True
            IsDialogShown = True
            ' On cancel, TopMost, grid lock, grid step and alarm are restored, IsCancelled2 tells
            ' the caller nothing was opened, and the method returns before any file state changes.
            If OpenImageDialog.ShowDialog() = DialogResult.Cancel Then
                ViewerState.ViewerWindowInstance.TopMost = ViewerState.IsTopMostSetting
                Me.Refresh()
                Core.Imaging2.CanvasController.SetState(1)
                ViewerState.IsGridLocked = False
                ViewerState.GridStep = 0
                ViewerState.IsAlarmEnabled = False
                IsCancelled2 = True
                Exit Sub
            End If
            ' The chosen extension alone decides list mode: the PicList or GifList extension
            ' (compared case-insensitively) sets IsCommandRunning, any other extension clears it,
            ' and a name with no extension leaves the mode as it was.
            isListFile = False
            dialogExtension = IO.Path.GetExtension(OpenImageDialog.FileName)
            If dialogExtension <> "" Then
                dialogExtension = dialogExtension.ToLower()
                If dialogExtension = ViewerState.PicListExtension.ToLower() Or dialogExtension = ViewerState.GifListExtension.ToLower() Then
                    isListFile = True
                    ViewerState.IsCommandRunning = True
                Else
                    ViewerState.IsCommandRunning = False
                End If
            End If
            ' Initialised once from the last loaded path, then overwritten with each newly chosen
            ' file, so it holds the previous dialog choice.
            Static _cacheLabel4 As String = Core.Imaging2.CanvasController.LastLoadedPath
            If _cacheLabel4 <> OpenImageDialog.FileName Then
                ' Not binds tighter than And, and And binds tighter than Or, so this reads (list
                ' chosen and previous choice equals BorderLabel) or (image chosen and previous
                ' choice equals FilePath); only when neither holds is recursive export turned off.
                If Not (isListFile And _cacheLabel4 = ViewerState.BorderLabel Or Not isListFile And _cacheLabel4 = ViewerState.FilePath) Then
                    ViewerState.IsExportRecursive = False
                End If
                _cacheLabel4 = OpenImageDialog.FileName
            End If
            IsFileChosen = True
            ViewerState.ViewerWindowInstance.TopMost = ViewerState.IsTopMostSetting
            Me.Refresh()
            ' Marks that this call went through the dialog; the list comparison below runs only
            ' while it is set.
            _isListLoaded = True
            If ViewerState.IsCommandRunning Then
                ShouldResetIndex = True
            End If
            ViewerState.TimerInstance.Restart()
        End If

        ' An overlay request supplies its own key as the file to open; it is written into the
        ' dialog so later code reading OpenImageDialog.FileName sees it.
        If _isOverlayBusy Then
            ViewerState.FilePath = _overlayKey
            OpenImageDialog.FileName = ViewerState.FilePath
        End If
        listOpened = False
        folderOpened = False
        IsPicListFile = False
        If Not ViewerState.IsCropLocked Then
            ViewerState.GridStep = 0
        End If
        keepList = False
        filePath = OpenImageDialog.FileName
        ' Keeps CurrentIndex inside Files; with an empty Files array the upper bound is -1, so any
        ' non-negative index resets to 0.
        If ViewerState.ThumbnailInstance.CurrentIndex > ViewerState.ThumbnailInstance.Files.Length - 1 Then
            ViewerState.ThumbnailInstance.CurrentIndex = 0
        End If
        If IsExternalOpen Or ViewerState.IsGridMirrored Then
            filePath = ViewerState.FilePath
        End If
        fileExtension = IO.Path.GetExtension(filePath)
        ' List-file branch: the list is opened by both ProgressInstance and CanvasController,
        ' after which ViewerState.FilePath holds the image to show and replaces filePath.
        If fileExtension.ToLower() = ViewerState.PicListExtension.ToLower() Or fileExtension.ToLower() = ViewerState.GifListExtension.ToLower() Then
            createdTime = IO.File.GetCreationTime(filePath)
            CreatedTimeText = ViewerState.ZoomInstance.FormatDate(createdTime)
            modifiedTime = IO.File.GetLastWriteTime(filePath)
            ModifiedTimeText = ViewerState.ZoomInstance.FormatDate(modifiedTime)
            ViewerState.BorderLabel = filePath
            Core.Imaging2.CanvasController.SetState(0)
            ' These Statics are set only the first time this branch runs; afterwards they carry
            ' the mode and list path from the previous list open.
            Static _isCacheLabelSet As Boolean = ViewerState.IsCommandRunning
            Static _cacheLabel5 As String = Core.Imaging2.CanvasController.LastLoadedPath
            ' Taken from the list being opened, so the comparison with _cacheLabel5 below uses
            ' the path of this list.
            listPath = filePath
            ViewerState.BorderLabel = filePath
            listOpened = ViewerState.ProgressInstance.Open(filePath)
            Core.Imaging2.CanvasController.LoadList(filePath)
            If listOpened Then
                ' IsPicListFile can become True only when Open succeeded and ProgressInstance has
                ' a "piclist" map.
                IsPicListFile = ViewerState.ProgressInstance.HasMap("piclist")
            End If
            filePath = ViewerState.FilePath
            ViewerState.ViewerWindowInstance.AlignCurrentIndex()
            ViewerState.FilterName = IO.Path.GetFileName(ViewerState.FilePath)
            ViewerState.TooltipText = IO.Path.GetDirectoryName(ViewerState.FilePath)
            ViewerState.IsCommandRunning = True
            ViewerState.IsGridLocked = False
            ' IsCommandRunning was just set True, so the inner check passes only when the Static
            ' already holds True; otherwise the Static is updated and no reload decision is made
            ' on this open.
            If _isListLoaded And ViewerState.IsCommandRunning Then
                If _isCacheLabelSet = ViewerState.IsCommandRunning Then
                    ' Reopening the same list triggers a decision only when the thumbnail strip
                    ' holds fewer files than the list. A changed list reloads; an unchanged list
                    ' asks the user, and "No" sets keepList so the current thumbnails are restored
                    ' at the end. Example: 8 thumbnails and a 10-entry list leads to a decision,
                    ' while 10 thumbnails leave ShouldReloadList untouched.
                    If _cacheLabel5 = listPath Then
                        listUnchanged = ViewerState.ProgressInstance.IsUnchanged("piclist")
                        ViewerState.GridStep = 60
                        listCount = Core.Imaging2.CanvasController.GetListCount()
                        If ViewerState.ThumbnailInstance.Files.Length < listCount Then
                            If Not listUnchanged Then
                                ShouldReloadList = True
                            ElseIf ViewerState.ShowMessage("読み込み前と同一のリストですが読み込み直しますか", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                                keepList = True
                                ShouldReloadList = False
                            Else
                                ShouldReloadList = True
                            End If
                        End If
                    Else
                        ' A different list path always forces a reload.
                        ShouldReloadList = True
                    End If
                    _cacheLabel5 = listPath
                Else
                    _isCacheLabelSet = ViewerState.IsCommandRunning
                End If
            End If
        Else
            ' extension stays Nothing when filePath is empty, and that value goes to
            ' IsSupportedExtension as it is.
            If filePath <> "" Then
                extension = IO.Path.GetExtension(filePath)
            End If
            ' An unsupported extension is reported by name, and the call ends after releasing the
            ' grid lock and alarm.
            If Not Core.Imaging2.CanvasController.IsSupportedExtension(extension) Then
                ViewerState.GridStep = 60
                badExtension = IO.Path.GetExtension(filePath)
                ViewerState.ShowMessage("この拡張子 " & badExtension & " のファイルは読み込めません")
                ViewerState.GridStep = 0
                ViewerState.IsGridLocked = False
                ViewerState.IsAlarmEnabled = False
                Exit Sub
            End If
            ViewerState.IsGridLocked = False
            ' External, mirrored and overlay opens skip the folder checks and take FilePath as
            ' given; clearing _isListLoaded keeps a later list comparison from treating this as a
            ' dialog load.
            If IsExternalOpen Or ViewerState.IsGridMirrored Or _isOverlayBusy Then
                _isListLoaded = False
                filePath = ViewerState.FilePath
            Else
                ' A chosen file that no longer exists ends the call without a message.
                If Not IO.File.Exists(filePath) Then
                    Exit Sub
                End If
                previousFolder = ViewerState.ThumbnailInstance.CurrentFolder
                folder = IO.Path.GetDirectoryName(filePath)
                Static _isCacheAny As Boolean = ViewerState.IsCommandRunning
                If _isListLoaded And ViewerState.IsCommandRunning Then
                    ViewerState.WriteLog("_画像Dialogから変更したF   PicList読み込んだF")
                    If _isCacheAny <> ViewerState.IsCommandRunning Then
                        _isCacheAny = ViewerState.IsCommandRunning
                    End If
                End If
                ' Folder state is opened only in single-image mode, and IsFolderMode comes from
                ' ProgressInstance's "folda" map.
                If Not ViewerState.IsCommandRunning Then
                    folderOpened = ViewerState.ProgressInstance.Open(folder)
                    If folderOpened Then
                        IsFolderMode = ViewerState.ProgressInstance.HasMap("folda")
                    End If
                End If
                ' For the thumbnails' own folder, a changed folder reloads, an unchanged
                ' reloadable folder asks the user, and an unchanged non-reloadable folder also
                ' reloads. For a different folder ShouldReloadList is cleared, yet keepList stays
                ' False, so the folder is still scanned further down.
                If folder = previousFolder Then
                    folderUnchanged = ViewerState.ProgressInstance.IsUnchanged("folda")
                    IsFolderSelected = True
                    ViewerState.GridStep = 60
                    If Not folderUnchanged Then
                        ShouldReloadList = True
                    ElseIf ViewerState.ProgressInstance.IsReloadable() = True And folderUnchanged Then
                        If ViewerState.ShowMessage("読み込み前と同一のフォルダですが読み込み直しますか", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                            keepList = True
                            ShouldReloadList = False
                            ViewerState.IsSaveFolderCreated = True
                            ' keepList stays True in this branch, so the folder is not
                            ' rescanned below. The refusal is also recorded in
                            ' IsSaveFolderCreated.
                        Else
                            ShouldReloadList = True
                        End If
                    Else
                        ShouldReloadList = True
                    End If
                Else
                    ShouldReloadList = False
                    ViewerState.IsExportRecursive = False
                End If
                If Not ViewerState.IsCropLocked Then
                    ViewerState.GridStep = 0
                End If
            End If
        End If

        modeChanged = False
        ' modeChanged is raised only while IsSwitching and when the mode differs from the Static
        ' captured earlier; updating the Static means one switch is reported once.
        If Not (_isCacheFresh = ViewerState.IsCommandRunning) And IsSwitching Then
            _isCacheFresh = ViewerState.IsCommandRunning
            modeChanged = True
        End If
        ' IsNewSelection is raised for a mode switch that found neither a folder map nor a PicList
        ' map.
        If modeChanged AndAlso (Not IsFolderMode And Not IsPicListFile) Then
            IsNewSelection = True
        End If
        If ShouldReloadList Then
            ViewerState.IsExportRecursive = False
        End If

        ' Nothing is loaded unless list mode is on, or the chosen file exists.
        If ViewerState.IsCommandRunning OrElse IO.File.Exists(filePath) Then
            IsDialogShown = False
            If Not ViewerState.IsCommandRunning Then
                ' In single-image mode the image is loaded here only when filePath is still the
                ' dialog's file, which is not the case once an external or mirrored path has
                ' replaced it.
                If OpenImageDialog.FileName = filePath Then
                    Core.Imaging2.CanvasController.LoadImage(filePath)
                    Core.Imaging2.CanvasController.CopyImageTo(ViewerState.ImageHover)
                    RefreshLayerView()
                    ViewerState.ViewerWindowInstance.RefreshView()
                End If
            Else
                ' In list mode the first entry that exists on disk is shown. Setting i to 100000
                ' pushes the counter past the upper bound, so the loop ends after that load.
                ' Example: Files = {missing, a.png, b.png} loads only a.png.
                For i = 0 To ViewerState.ThumbnailInstance.Files.Length - 1
                    candidate = ViewerState.ThumbnailInstance.Files(i)
                    If IO.File.Exists(candidate) Then
                        Core.Imaging2.CanvasController.LoadImage(candidate)
                        i = 100000
                        Core.Imaging2.CanvasController.CopyImageTo(ViewerState.ImageHover)
                        RefreshLayerView()
                        ViewerState.ViewerWindowInstance.RefreshView()
                    End If
                Next
            End If
            ' ScanFolderImages reads CurrentFolder, and AlignCurrentIndex matches thumbnail
            ' entries against ExportFolder, so both are taken from filePath here; LabelWeight
            ' holds that file's size in bytes.
            ViewerState.ThumbnailInstance.CurrentFolder = IO.Path.GetDirectoryName(filePath)
            ViewerState.ExportFolder = filePath
            ViewerState.LabelWeight = CInt(FileLen(ViewerState.ExportFolder))
            Core.Imaging2.CanvasController.AfterLoad()
        End If

        ' Paste, cursor and crop state is cleared, and the first tool is selected in both the main
        ' menu (MenuItem41) and the thumbnail toolbar (ToolItem1) so the two stay in step.
        ViewerState.IsPasteFrozen = False
        ViewerState.PasteIndex = -1
        ViewerState.IsCursorTrapped = False
        HasCropped = False
        ViewerState.ViewerWindowInstance.MenuItem40.Enabled = True
        ViewerState.SelectedToolIndex = 0
        MenuItem41.Checked = False
        MenuItem42.Checked = False
        MenuItem44.Checked = False
        MenuItem43.Checked = False
        MenuItem45.Checked = False
        ViewerState.ThumbnailInstance.ToolItem1.Checked = False
        ViewerState.ThumbnailInstance.ToolItem2.Checked = False
        ViewerState.ThumbnailInstance.ToolItem3.Checked = False
        ViewerState.ThumbnailInstance.ToolItem4.Checked = False
        ViewerState.ThumbnailInstance.ToolItem5.Checked = False
        MenuItem41.Checked = True
        ViewerState.ThumbnailInstance.ToolItem1.Checked = True
        ViewerState.SelectedToolIndex = 0

        ' List mode without IsSaveFolderCreated, or a list file just opened, only redraws because
        ' the thumbnails already come from the list. Otherwise, unless keepList was set,
        ' CurrentFolder is rescanned before the redraw.
        If (ViewerState.IsCommandRunning And Not ViewerState.IsSaveFolderCreated) OrElse (fileExtension.ToLower() = ViewerState.PicListExtension.ToLower() Or fileExtension.ToLower() = ViewerState.GifListExtension.ToLower()) Then
            ViewerState.ThumbnailInstance.ScrollIndex = 0
            ViewerState.FilePath = ViewerState.ExportFolder
            ViewerState.IsExportRecursive = False
            ImagePanel.ContextMenuStrip = ImageContextMenu
            Core.Imaging2.CanvasController.Redraw()
            ImagePanel.Refresh()
            ViewerState.IsExportRecursive = False
        ElseIf Not keepList Then
            ViewerState.ThumbnailInstance.ScrollIndex = 0
            ViewerState.FilePath = ViewerState.ExportFolder
            ViewerState.IsExportRecursive = False
            ImagePanel.ContextMenuStrip = ImageContextMenu
            ViewerState.ThumbnailInstance.NeedsRefresh = True
            ScanFolderImages()
            Core.Imaging2.CanvasController.Redraw()
            ImagePanel.Refresh()
            ViewerState.IsExportRecursive = False
        End If

        ' The final image is the dialog file, or FilePath in list mode and for mirrored and
        ' external opens.
        targetPath = OpenImageDialog.FileName
        If ViewerState.IsCommandRunning Then
            targetPath = ViewerState.FilePath
        End If
        ' An external open only records its path and extension; unlike the other branch it loads
        ' no image here.
        If IsExternalOpen Then
            targetPath = ViewerState.FilePath
            ViewerState.ExportFolder = targetPath
            ViewerState.IsLayoutVertical = True
            ViewerState.FilePath = ViewerState.ExportFolder
            ViewerState.FolderPath = IO.Path.GetExtension(ViewerState.FilePath).ToLower()
        Else
            If ViewerState.IsGridMirrored Then
                targetPath = ViewerState.FilePath
            End If
            Core.Imaging2.CanvasController.IsNewImage = True
            ViewerState.IsLayoutVertical = True
            ViewerState.FilePath = ViewerState.ExportFolder
            ViewerState.FolderPath = IO.Path.GetExtension(ViewerState.FilePath).ToLower()
            ViewerState.ExportPrefix = ViewerState.ExportFolder
            ViewerState.ExportSuffix = ""
            Core.Imaging2.CanvasController.LoadImage(targetPath)
            ViewerState.DisplayTitle = "あべし"
            Core.Imaging2.CanvasController.CopyImageTo(ViewerState.ImageHover)
            Core.Imaging2.CanvasController.ApplyEffects()
            ' Bitmap.Clone gives ImagePressed its own copy of the processed ImageHover, so later
            ' drawing on ImageHover leaves it unchanged.
            ViewerState.ImagePressed = CType(ViewerState.ImageHover.Clone(), Bitmap)
        End If
        ' Labels, title and default save name come from targetPath. ComputeDisplaySize must run
        ' before LayoutSpacing, which is the diagonal of the PanX by PanY size it stores; for
        ' example, 875 by 656 gives about 1093.6.
        ViewerState.IsHelpFileFound = False
        ViewerState.FilterName = IO.Path.GetFileName(targetPath)
        ViewerState.TooltipText = IO.Path.GetDirectoryName(targetPath)
        ViewerState.DefaultImageName = IO.Path.GetFileNameWithoutExtension(targetPath)
        ViewerState.SelectedStarIndex = 0
        ViewerState.ConfigPath = targetPath
        ComputeDisplaySize()
        Core.Imaging2.CanvasController.UpdateTitle(targetPath)
        ViewerState.LayoutSpacing = CSng(Math.Sqrt(ViewerState.PanX ^ 2 + ViewerState.PanY ^ 2))
        RefreshLayerView()
        ViewerState.ColumnIndex = 0
        HasSelection = False
        ViewerState.ViewerWindowInstance.RefreshView()
        ViewerState.ViewerWindowInstance.UpdateStatusBar()
        ViewerState.IsLayoutVertical = False
        ViewFlags.IsReady = False
        ViewerState.ColumnWidth = 1
        MenuItem243.Checked = False
        MenuItem253.Checked = False
        MenuItem233.Checked = True
        IsActive = False
        ' List mode lasts past this call only when a list file was opened; any other extension
        ' clears it.
        If Not (fileExtension.ToLower() = ViewerState.PicListExtension.ToLower()) And Not (fileExtension.ToLower() = ViewerState.GifListExtension.ToLower()) Then
            ViewerState.IsCommandRunning = False
        End If
        OpenImageDialog.InitialDirectory = IO.Path.GetDirectoryName(OpenImageDialog.FileName)
        IsBusy = False
        ' An external open ends here and skips RestoreList; clearing IsExternalOpen makes the next
        ' call show the dialog again.
        If IsExternalOpen Then
            ViewerState.IsAlarmEnabled = False
            IsExternalOpen = False
            Exit Sub
        End If
        ' After the user declined a reload, the list held before the call is restored.
        If keepList Then
            Core.Imaging2.CanvasController.RestoreList()
        End If
        ViewerState.IsAlarmEnabled = False
    End Sub

    ''' <summary>
    ''' Rebuilds the thumbnail file list from ThumbnailInstance.CurrentFolder, which must be set
    ''' before the call; listCount is CanvasController's count before the scan and is passed to
    ''' IsSameFolder.
    ''' </summary>
    Public Sub ScanFolderImages()
        Dim isShortcutFolder As Boolean
        Dim listCount As Integer
        Dim count As Integer
        Dim createdTime As Date = IO.Directory.GetCreationTime(ViewerState.ThumbnailInstance.CurrentFolder)
        CreatedTimeText = ViewerState.ZoomInstance.FormatDate(createdTime)
        Dim modifiedTime As Date = IO.Directory.GetLastWriteTime(ViewerState.ThumbnailInstance.CurrentFolder)
        ModifiedTimeText = ViewerState.ZoomInstance.FormatDate(modifiedTime)
        listCount = Core.Imaging2.CanvasController.GetListCount()
        Dim files As String() = IO.Directory.GetFiles(ViewerState.ThumbnailInstance.CurrentFolder)
        ImageCount = files.Length

        ' Unless a folder load or layer lock is active, three conditions send the call to archive
        ' loading and skip the scan: a paste lock with any paste flag or index set, a tray start,
        ' or a folder that IsSameFolder rejects. In that case Files is cut to two entries and
        ' FilePath's info is read.
        If Not _isLoadingFolder AndAlso Not ViewerState.IsLayerLocked Then
            If (ViewerState.IsPasteLocked AndAlso (ViewerState.PasteDepth >= 0 Or ViewerState.PasteIndex > 0 Or ViewerState.IsPasteVisible Or ViewerState.IsPasteFlipped Or ViewerState.IsPasteAnimated Or ViewerState.IsPasteMasked Or ViewerState.IsPasteUndone Or ViewerState.IsPasteSelected)) OrElse ViewerState.IsStartupFromTray OrElse Not Core.Imaging2.CanvasController.IsSameFolder(ViewerState.ThumbnailInstance.CurrentFolder, listCount) Then
                ReDim Preserve ViewerState.ThumbnailInstance.Files(1)
                ViewerState.ZoomInstance.ReadInfo(ViewerState.FilePath)
                _archiveEntryName = ViewerState.ZoomInstance.EntryName
                _fileAuthor = ViewerState.ZoomInstance.Author
                _archiveEntryPath = ViewerState.ZoomInstance.EntryPath
                _archiveFileName = IO.Path.GetFileName(ViewerState.FilePath)
                Core.Imaging2.CanvasController.LoadArchive()
                ViewerState.IsCursorLoading = True
                Exit Sub
            End If
        End If

        count = 0
        ' Six rating counters, indexes 0 to 5, are zeroed before counting.
        For index As Integer = 0 To 5
            ViewerState.ThumbnailInstance.RatingCounts(index) = 0
        Next
        If ViewerState.IsStartupShown Then
            ViewerState.ThumbnailInstance.NeedsRefresh = True
        End If
        ' Entries keep the order Directory.GetFiles returns. For a .lnk shortcut whose target is a
        ' file, the target replaces the entry and its extension while ShortcutPaths keeps the
        ' shortcut's own path; a target folder blanks the extension so the entry is skipped.
        For i As Integer = 0 To files.Length - 1
            Dim currentFile As String = files(i)
            Dim currentExtension As String = IO.Path.GetExtension(currentFile).ToLower()
            Dim shortcutPath As String = ""
            If currentExtension = ".lnk" Then
                Dim target As String = ""
                Dim resolved As String = ""
                Dim arguments As String = ""
                ReadShortcutTarget(currentFile, target, arguments, isShortcutFolder)
                Core.Imaging2.CanvasController.Arguments = LastArguments
                ' ResolvePath is tried only when the shortcut carries arguments, and its result
                ' replaces the target only when it returns True.
                If Core.Imaging2.CanvasController.Arguments <> "" AndAlso Core.Imaging2.CanvasController.ResolvePath(target, resolved) Then
                    target = resolved
                End If
                If IO.File.Exists(target) Then
                    shortcutPath = currentFile
                    currentFile = target
                    currentExtension = IO.Path.GetExtension(currentFile).ToLower()
                ElseIf IO.Directory.Exists(target) Then
                    currentExtension = ""
                End If
            End If
            If currentExtension = "" Then
                Continue For
            End If
            ' Each supported file grows five parallel arrays by one, so index k in Files,
            ' ShortcutPaths, Ratings, Captions and Notes refers to the same picture. Example: if
            ' a.jpg and b.png pass IsSupportedExtension but notes.txt does not, a folder of those
            ' three gives count 2 and Files = {a.jpg, b.png}.
            If Core.Imaging2.CanvasController.IsSupportedExtension(currentExtension) Then
                count += 1
                ReDim Preserve ViewerState.ThumbnailInstance.ShortcutPaths(count - 1)
                ReDim Preserve ViewerState.ThumbnailInstance.Files(count - 1)
                ReDim Preserve ViewerState.ThumbnailInstance.Ratings(count - 1)
                ReDim Preserve ViewerState.ThumbnailInstance.Captions(count - 1)
                ReDim Preserve ViewerState.ThumbnailInstance.Notes(count - 1)
                ViewerState.ThumbnailInstance.Files(count - 1) = currentFile
                ViewerState.ThumbnailInstance.ShortcutPaths(count - 1) = shortcutPath
            End If
        Next

        ' No pictures at all, or three or fewer while IsLayerLocked, ends the program through
        ' ForceExit after a message; WatchTimer is enabled before the message is shown.
        If count <= 0 Then
            Core.Imaging2.CanvasController.WatchTimer.Enabled = True
            ViewerState.ShowMessage("一覧から1枚も画像を見つけられませんでした" & vbCrLf & "強制終了します")
            ForceExit()
        ElseIf count <= 3 AndAlso ViewerState.IsLayerLocked Then
            Core.Imaging2.CanvasController.WatchTimer.Enabled = True
            ViewerState.ShowMessage("スライドショーに使う画像が少なすぎて実行できません" & vbCrLf & "強制終了します")
            ForceExit()
        End If
        ' The frame and picture tables are recreated only when their length differs from count, so
        ' their entries survive a rescan that finds the same number of files.
        If ViewerState.PictureEntries.Length <> count Then
            ViewerState.FrameInfos = New ViewerState.FrameInfo(count - 1) {}
            ViewerState.PictureEntries = New ViewerState.PictureEntry(count - 1) {}
        End If
        ' Position and size arrays are resized to count, keeping existing values, before
        ' AlignCurrentIndex places the current file.
        ViewerState.ThumbnailInstance.FileCount = count
        ViewerState.ThumbnailInstance.VisibleCount = count
        ReDim Preserve ViewerState.ThumbnailInstance.PositionX(count - 1)
        ReDim Preserve ViewerState.ThumbnailInstance.WidthValues(count - 1)
        ReDim Preserve ViewerState.ThumbnailInstance.PositionY(count - 1)
        ReDim Preserve ViewerState.ThumbnailInstance.HeightValues(count - 1)
        AlignCurrentIndex()
    End Sub

    ''' <summary>
    ''' Finds the Files entry equal to ExportFolder and points the display, focus, marked and
    ''' current indexes at it. Position i maps to i + 6 wrapped into range by adding or subtracting
    ''' Length; with 4 files, i = 0 gives 6 - 4 = 2.
    ''' </summary>
    Public Sub AlignCurrentIndex()
        ' With 12 or more files, DisplayIndex records position i and ArrangeThumbnails lays out
        ' the strip, so with 12 files a match at index 2 sets DisplayIndex to 8. With fewer files
        ' DisplayIndex is the array index and no layout is done. When several entries match, the
        ' last one visited wins.
        If ViewerState.ThumbnailInstance.Files.Length - 1 >= 11 Then
            For i As Integer = 0 To ViewerState.ThumbnailInstance.Files.Length - 1
                Dim index As Integer = 6 + i
                Do
                    If index >= ViewerState.ThumbnailInstance.Files.Length Then
                        index -= ViewerState.ThumbnailInstance.Files.Length
                    ElseIf index >= 0 Then
                        Exit Do
                    Else
                        index += ViewerState.ThumbnailInstance.Files.Length
                    End If
                Loop
                If index < ViewerState.ThumbnailInstance.Files.Length Then
                    Dim name As String = ViewerState.ThumbnailInstance.Files(index)
                    If name = ViewerState.ExportFolder Then
                        ViewerState.ThumbnailInstance.DisplayIndex = i
                        ViewerState.ThumbnailInstance.FocusIndex = index
                        ViewerState.ThumbnailInstance.MarkedIndex = ViewerState.ThumbnailInstance.FocusIndex
                        ViewerState.ThumbnailInstance.CurrentIndex = ViewerState.ThumbnailInstance.FocusIndex
                        ViewerState.ThumbnailInstance.HighlightIndex = index
                        ViewerState.ThumbnailInstance.HighlightIndex = -1
                    End If
                End If
            Next
            ViewerState.ThumbnailInstance.ArrangeThumbnails()
        Else
            For i As Integer = 0 To ViewerState.ThumbnailInstance.Files.Length - 1
                Dim index As Integer = 6 + i
                Do
                    If index >= ViewerState.ThumbnailInstance.Files.Length Then
                        index -= ViewerState.ThumbnailInstance.Files.Length
                    ElseIf index >= 0 Then
                        Exit Do
                    Else
                        index += ViewerState.ThumbnailInstance.Files.Length
                    End If
                Loop
                If index < ViewerState.ThumbnailInstance.Files.Length Then
                    Dim name As String = ViewerState.ThumbnailInstance.Files(index)
                    If name = ViewerState.ExportFolder Then
                        ViewerState.ThumbnailInstance.DisplayIndex = index
                        ViewerState.ThumbnailInstance.FocusIndex = index
                        ViewerState.ThumbnailInstance.MarkedIndex = ViewerState.ThumbnailInstance.FocusIndex
                        ViewerState.ThumbnailInstance.CurrentIndex = ViewerState.ThumbnailInstance.FocusIndex
                    End If
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Overwrites the bitmap's pixels with zeros by copying Width × Height × 4 zero bytes to Scan0;
    ''' a 100 × 50 bitmap gets 20,000 bytes. The Static flag makes a call that arrives while another
    ''' is running return at once, and _isLocking is True for the duration.
    ''' </summary>
    Public Sub ClearBitmapPixels(ByRef bitmap As Bitmap)
        Static _isBitmapBusy As Boolean = False
        If _isBitmapBusy Then
            Exit Sub
        End If
        _isBitmapBusy = True
        _isLocking = True
        Dim rect As New Rectangle(0, 0, bitmap.Width, bitmap.Height)
        Dim data As BitmapData = bitmap.LockBits(rect, ImageLockMode.ReadWrite, bitmap.PixelFormat)
        Dim pointer As IntPtr = data.Scan0
        Dim byteCount As Integer = bitmap.Width * bitmap.Height * 4
        Try
            Dim buffer(byteCount - 1) As Byte
            Marshal.Copy(buffer, 0, pointer, byteCount)
            bitmap.UnlockBits(data)
        Catch ex As Exception
        End Try
        _isLocking = False
        _isBitmapBusy = False
    End Sub

    ''' <summary>
    ''' Fits ImageHover into the view. PanX/PanY receive the fitted size, ZoomX/ZoomY its offset and
    ''' SortKey/SortDirection its centre, and nothing changes while the pointer-moved, modifier or
    ''' key flag is set.
    ''' </summary>
    Public Sub ComputeDisplaySize()
        If ViewerState.IsPointerMoved Then
            Exit Sub
        End If
        If ViewerState.IsModifierDown Then
            Exit Sub
        End If
        If ViewerState.IsKeyDown Then
            Exit Sub
        End If
        Dim width As Integer = ViewerState.ImageHover.Width
        Dim height As Integer = ViewerState.ImageHover.Height
        ' Each clamp rescales from the original ImageHover size, not from the previous clamp, so a
        ' later clamp that fires overrides an earlier one. Widths above 7/8 of SelectedIndex are
        ' scaled to that width; for example, 1600 × 1200 with SelectedIndex 1000 gives 875 × 656
        ' (656.25 rounded).
        If width > ViewerState.SelectedIndex * 7 / 8 Then
            width = CInt(width / ViewerState.ImageHover.Width * ViewerState.SelectedIndex * 7 / 8)
            height = CInt(height / ViewerState.ImageHover.Width * ViewerState.SelectedIndex * 7 / 8)
        End If
        ' Heights above 7/8 of PreviousIndex are set to that bound, and the width keeps the
        ' image's aspect ratio.
        If height > ViewerState.PreviousIndex * 7 / 8 Then
            width = CInt(ViewerState.ImageHover.Width / ViewerState.ImageHover.Height * ViewerState.PreviousIndex * 7 / 8)
            height = CInt(ViewerState.ImageHover.Height / ViewerState.ImageHover.Height * ViewerState.PreviousIndex * 7 / 8)
        End If
        ' SearchEnd minus 24 bounds the width and ReplaceCount minus 24 bounds the height in the
        ' same way.
        Dim limit As Integer = ViewerState.SearchEnd - 24
        If width > limit Then
            width = CInt(ViewerState.ImageHover.Width / ViewerState.ImageHover.Width * limit)
            height = CInt(ViewerState.ImageHover.Height / ViewerState.ImageHover.Width * limit)
        End If
        limit = ViewerState.ReplaceCount - 24
        If height > limit Then
            width = CInt(ViewerState.ImageHover.Width / ViewerState.ImageHover.Height * limit)
            height = CInt(ViewerState.ImageHover.Height / ViewerState.ImageHover.Height * limit)
        End If
        ' When either layout dimension is 96 or less, the image-based size is discarded for the
        ' layout's aspect ratio with its first-compared side set to BlinkRate; for example,
        ' LayoutColumns 64, LayoutRows 128 and BlinkRate 100 give 100 × 200.
        If ViewerState.LayoutColumns <= 96 Or ViewerState.LayoutRows <= 96 Then
            If ViewerState.LayoutColumns <= ViewerState.LayoutRows Then
                width = CInt(ViewerState.LayoutColumns / ViewerState.LayoutColumns * ViewerState.BlinkRate)
                height = CInt(ViewerState.LayoutRows / ViewerState.LayoutColumns * ViewerState.BlinkRate)
            Else
                width = CInt(ViewerState.LayoutColumns / ViewerState.LayoutRows * ViewerState.BlinkRate)
                height = CInt(ViewerState.LayoutRows / ViewerState.LayoutRows * ViewerState.BlinkRate)
            End If
        End If
        ViewerState.PanX = width
        ViewerState.PanY = height
        ' The offset centres the fitted size in the view and adds SearchHits/SearchStart, and CInt
        ' rounds halves to even. Example: SearchEnd 1024 and PanX 875 give (1024 - 875) / 2 =
        ' 74.5, which rounds to 74; with SearchHits 0, SortKey = 74 + 437.5 = 511.5, which rounds
        ' to 512.
        width = CInt((ViewerState.SearchEnd - ViewerState.PanX) / 2.0F)
        height = CInt((ViewerState.ReplaceCount - ViewerState.PanY) / 2.0F)
        ViewerState.ZoomX = width + ViewerState.SearchHits
        ViewerState.ZoomY = height + ViewerState.SearchStart
        ViewerState.SortKey = CInt(ViewerState.ZoomX + ViewerState.PanX / 2.0F)
        ViewerState.SortDirection = CInt(ViewerState.ZoomY + ViewerState.PanY / 2.0F)
        CheckMaxWidth(CInt(ViewerState.ZoomY))
    End Sub

End Class
