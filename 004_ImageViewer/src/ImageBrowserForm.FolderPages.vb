' Loads a folder's files into the form's parallel page arrays, finds the current file among them
' and turns its position into a rotation angle. It also formats a file's type and size for
' display, maps points between an image and a display area it fills, opens a single file chosen by
' the user, and keeps the pan/zoom rectangle in ViewerState inside its bounds. LoadFolderPages and
' SelectPage share FilePaths, Captions, Thumbnails, FrameIndex, CurrentStep and CurrentIndex2, and
' both search FilePaths for ViewerState.ExportPrefix after shifting each index by six and wrapping
' it. The coordinate helpers all use one aspect-ratio test: a source no wider than the destination
' in ratio is scaled to the destination width and its vertical overflow is split evenly; otherwise
' it is scaled to the height. ClampViewport and CenterAndFitImage only read and write ViewerState
' pan, zoom and bound fields.
Imports System.IO
Imports System.Math
Imports System.Drawing.Drawing2D
Imports System.Drawing
Imports System.Drawing.Imaging
Partial Public Class ImageBrowserForm
    Inherits Form
#Region "謎の変数("
#End Region
#Region "前面表示用の関数("
    ''' <summary>
    ''' Returns at once while ViewerState.IsExportRecursive is set, and sets that flag itself near
    ''' the end, so a second call does nothing until other code clears it. Lock and blank flags are
    ''' raised first and lowered on the missing-folder exit or at the end; the tool selection,
    ''' toolbars and menus are switched to a loading state and then restored.
    ''' </summary>
    Public Sub LoadFolderPages()
        If ViewerState.IsExportRecursive Then Exit Sub
        ' _isLocked and IsBlank stay raised until the end of the method or the missing-folder
        ' exit, while IsLocked is lowered again once the wait display has been drawn.
        FadeCompletePending = False
        _isLocked = True
        IsBlank = True
        IsLocked = True
        ForceQuitButton2.Visible = False
        Dim savedDegrees As Single
        Dim startFrame As Integer
        Dim savedFrameIndex As Integer = FrameIndex
        Dim isSkipped As Boolean
        Dim itemIndex As Integer
        _isFirstLoad = True
        MainPictureBox.Enabled = False
        _isFirstLoad = False
        CenterControls()

        ' With an export confirmed, the content panel replaces the main picture box and the window
        ' is placed and repainted before the slow loading starts.
        If ViewerState.IsExportConfirmed Then
            MainPictureBox.Hide()
            ContentPanel.Show()

            PositionWindow()
            StatusLabel.Refresh()
            SecondPictureBox.Refresh()
            StatusLabel.Refresh()
            Me.Refresh()
        End If
        ' openCount is read once; every later test on window restoring and on the progress panel
        ' needs it to be 1 or less.
        Dim openCount As Integer = App.Settings.Core.Imaging2.CanvasController.GetOpenCount()
        startFrame = FrameIndex
        Dim savedStep As Integer = CurrentStep
        Dim savedIndex2 As Integer = CurrentIndex2
        Dim savedAngle As Integer = AllAngle
        savedDegrees = _angleDegrees
        Dim foundIndex As Integer = -1000
        ' The backup is used only by the branch that skips reloading, which puts this list back
        ' and takes its length as the page count.
        Dim savedPaths As String() = FilePaths.Clone 'FilePathsをバックアップ

        ' Clears the first six column widths so the layout starts again from zero.
        For i = 0 To 5
            ColumnWidths(i) = 0
        Next

        If ViewerState.IsSaveFolderCreated = True Then
            ViewerState.ProgressInstance.RestoreWindowState()  '<---初めてビューワを開くときに、全画面だとウィンドウの最小化後に全画面にするとまずいから戻す
        End If

        Dim fileCount As Integer
        Dim startCount As Integer
        ForceQuitButton2.Visible = True
        ForceQuitButton2.BringToFront()
        _isDragging2 = True
        _clickCount = 0
        IsActive = False
        RefreshDisplay()
        IsLocked = False
        Me.Refresh()
        '0/?%を表示
        StatusLabel.Text = " Wait 00/" & FilePaths.Length & " "
        Dim pici_x As Integer = (Me.Width - StatusLabel.Width) / 2
        Dim pici_y As Integer = (Me.Height - StatusLabel.Height) / 2
        CenterControls()
        StatusLabel.Refresh()
        StatusLabel.Visible = True

        MainPictureBox.Enabled = False
        ViewerState.ViewerWindowInstance.MenuItem52.Enabled = False


        ' Missing folder: re-enables the open button, shows a message, resets the canvas and
        ' lowers the flags raised above before leaving, so the form is usable again.
        If System.IO.Directory.Exists(_imageFolder) = False Then
            App.Settings.Core.Imaging2.CanvasController.OpenButton.Enabled = True
            ViewerState.ShowMessage("画像を格納しているフォルダが見つかりません")
            App.Settings.Core.Imaging2.CanvasController.ResetCanvas()
            StatusLabel.Visible = False
            ForceQuitButton2.Visible = False
            _isDragging2 = False
            _isLocked = False
            IsBlank = False
            MainPictureBox.Enabled = True
            Exit Sub
        End If

        Dim loadedCount As Integer
        '読み込み開始
        Dim pici_array = IO.Directory.GetFiles(_imageFolder)
        loadedCount = 0
        Opacity = 1
        ' Without a running command, a maximized, uncropped window with at most one open canvas
        ' and a created save folder is only restored to its normal state; loading then continues.
        If ViewerState.IsCommandRunning = False Then
            If ViewerState.ProgressInstance.IsMaximized() = True Then
                If ViewerState.IsCropped = False Then
                    If IsPinned = False Or True Then
                        If openCount <= 1 Then
                            If ViewerState.IsSaveFolderCreated Then '<---開いてきなり全画面だと重くてビューワが開かないので、全画面を解除した時に全画面にする
                                ViewerState.ProgressInstance.RestoreWindowState()
                            End If
                        End If
                    End If
                End If
            End If
        Else
            ' With a command running and the same window conditions plus an unpinned form, the
            ' window is restored, the backed-up paths come back, and the jump passes over the
            ' array resizing and LoadThumbnailImages.
            If ViewerState.ProgressInstance.IsMaximized() = True Then
                If IsPinned = False Then
                    If ViewerState.IsCropped = False Then
                        If openCount <= 1 Then
                            If (IsPinned = False Or True) Then
                                If ViewerState.IsSaveFolderCreated Then '<---開いてきなり全画面だと重くてビューワが開かないので、全画面を解除した時に全画面にする
                                    ViewerState.ProgressInstance.RestoreWindowState()
                                    FilePaths = savedPaths.Clone
                                    loadedCount = savedPaths.Length
                                    FadeCompletePending = False
                                    GoTo 表示用初期化スキップ
                                End If
                            End If
                        End If
                    End If
                End If
            End If
            FadeCompletePending = False
        End If
        ' A reload counts the held paths only when the last entry is a non-empty path to an
        ' existing file; otherwise loadedCount stays 0. Example: 20 paths whose last file exists
        ' give 20.
        If loadedCount <= 0 And FilePaths.Length >= 1 Then
            If FilePaths(FilePaths.Length - 1) <> "" Then
                If File.Exists(FilePaths(FilePaths.Length - 1)) Then
                    loadedCount = FilePaths.Length
                End If
            End If
        End If
        ViewerState.IsExportAnimated = False
        ' Here loadedCount is either 0 or FilePaths.Length, so FilePaths keeps its size and the
        ' nine other arrays, ThumbnailInstance's included, are resized to match it while keeping
        ' their leading entries.
        If loadedCount >= 11 Then
            ReDim Preserve FilePaths(loadedCount - 1)
            ReDim Preserve Captions(loadedCount - 1)
            ReDim Preserve Thumbnails(loadedCount - 1)
            ReDim Preserve Indices(loadedCount - 1)
            ReDim Preserve FolderNames(loadedCount - 1)
            ReDim Preserve ExtensionList(loadedCount - 1)
            ReDim Preserve ViewerState.ThumbnailInstance.ContentX(loadedCount - 1)
            ReDim Preserve ViewerState.ThumbnailInstance.BlueValues(loadedCount - 1)
            ReDim Preserve ViewerState.ThumbnailInstance.ContentWidth(loadedCount - 1)
            ReDim Preserve ViewerState.ThumbnailInstance.AlphaValues(loadedCount - 1)
        End If
        ' Runs only on the reload path; the skip label below is where both paths meet again.
        LoadThumbnailImages()
表示用初期化スキップ:
        ViewerState.IsExportAnimated = False
        _clickCount = 0
        startCount = ColorDepth * 2 / DisplayScale
        ' The empty branch only decides whether window messages are pumped first; FrameWidth ends
        ' equal to loadedCount either way.
        If ViewerState.IsSaveFolderCreated And openCount <= 1 Then

        Else
            If ViewerState.IsExportConfirmed = False Then
                Application.DoEvents()
            End If
            FrameWidth = loadedCount
        End If

        FrameWidth = loadedCount

        ' The current tool index is saved, forced to 0 with MenuItem41 checked during loading, and
        ' put back and applied through ApplyRating once the current page is found.
        Dim highq As Integer = ViewerState.SelectedToolIndex
        ViewerState.SelectedToolIndex = 0
        ViewerState.ViewerWindowInstance.MenuItem41.Checked = True
        ViewerState.ViewerWindowInstance.MenuItem42.Checked = False
        ViewerState.ViewerWindowInstance.MenuItem44.Checked = False
        ViewerState.ViewerWindowInstance.MenuItem43.Checked = False
        ViewerState.ViewerWindowInstance.MenuItem45.Checked = False
        ' IsLayoutVertical stays true only while the display is rebuilt and is set back to false
        ' before the page search.
        ViewerState.IsLayoutVertical = True
        RefreshDisplay()
        MainPictureBox.Refresh()
        ' The three toolbars are shown fully opaque and topmost for the refresh, then dropped to
        ' 0.01 opacity below and hidden unless IsScreenEnabled is true.
        With ViewerState.ToolbarInstance
            .Show()
            .Opacity = 1
            .TopMost = True
            .Refresh()
        End With
        With ViewerState.ToolbarInstanceTwo
            .Show()
            .Opacity = 1
            .TopMost = True
            .Refresh()
        End With
        With ViewerState.ToolbarInstanceFour
            .Show()
            .Opacity = 1
            .TopMost = True
            .Refresh()
        End With

        If ViewerState.IsExportConfirmed Then
            ThumbnailPictureBox.Enabled = False
            ' This value, thumbnail rows minus 4, is replaced a few lines down by rows minus 5.
            DisplaySettings._scrollMax = (Int((Thumbnails.Length + 5) / 6) - 4)
            If DisplaySettings._scrollMax < 1 Then DisplaySettings._scrollMax = 1
            PreviewPictureBox.Refresh()
        End If
        ' Scroll range is the number of six-thumbnail rows, rounded up, minus 5, never below 1.
        ' Example: 40 thumbnails give Int(45 / 6) = 7 rows and a range of 2; 7 thumbnails give 2
        ' rows, then -3, clamped to 1.
        Dim derivative_v As Integer = Int((Thumbnails.Length + 5) / 6)
        derivative_v = derivative_v - 3 - 2
        If derivative_v < 1 Then derivative_v = 1
        DisplaySettings._scrollMax = derivative_v
        DisplaySettings._scrollValue = 0
        PreviewPictureBox.Refresh()
        IsBlank = False
        ' The progress panel gets the thumbnail total only when the window is not minimized, at
        ' most one canvas is open, the form is unpinned and nothing is cropped, and never in the
        ' save-folder case with at most one canvas.
        If ViewerState.IsSaveFolderCreated And openCount <= 1 Then
        Else
            If App.Settings.Core.Imaging2.CanvasController.IsMinimized = False And openCount <= 1 Then
                If IsPinned = False Then
                    If ViewerState.IsCropped = False Then
                        ViewerState.ProgressInstance.SetTotal(Thumbnails.Length)
                        ViewerState.ProgressInstance.UpdateLayout()
                        ViewerState.ProgressInstance.ShowPanel()
                        ViewerState.ProgressInstance.ResetPanel()
                    End If
                End If
            End If
        End If
        ForceQuitButton2.Visible = False
        ' Any exception from the layout update is caught and ignored, so loading goes on.
        Try
            ViewerState.ProgressInstance.UpdateLayout()
        Catch ex As Exception

        End Try
        With ViewerState.ToolbarInstance
            .Opacity = 0.01
            .TopMost = True
            .Refresh()
        End With
        With ViewerState.ToolbarInstanceTwo
            .Opacity = 0.01
            .TopMost = True
            .Refresh()
        End With
        With ViewerState.ToolbarInstanceFour
            .Opacity = 0.01
            .TopMost = True
            .Refresh()
        End With

        If ViewerState.IsScreenEnabled = True Then
        Else
            ViewerState.ToolbarInstance.Hide()
            ViewerState.ToolbarInstanceTwo.Hide()
            ViewerState.ToolbarInstanceFour.Hide()
        End If
        RefreshDisplay()
        If ViewerState.IsExportConfirmed = False Then
            Application.DoEvents()
        End If
        ' _delayMs keeps the page count so the angle step below can tell small sets from large
        ' ones.
        _delayMs = loadedCount
        ViewerState.IsLayoutVertical = False
        ' Small sets: the five name arrays are cut to loadedCount, while Thumbnails always gets 12
        ' slots, indices 0 to 11. With loadedCount 0, VB makes FilePaths empty and the search loop
        ' below does not run.
        If loadedCount <= 11 Then
            fileCount = loadedCount
            ReDim Preserve FilePaths(loadedCount - 1)
            ReDim Preserve Captions(loadedCount - 1)
            ReDim Preserve Indices(loadedCount - 1)
            ReDim Preserve FolderNames(loadedCount - 1)
            ReDim Preserve ExtensionList(loadedCount - 1)
            ReDim Preserve Thumbnails(11)
        End If

        'file()内の文字列と一致する場所を探し保存
        Dim pici_wbgh3237 As Integer = 0
        ' Each index is moved back six places and wrapped into range, then mapped through
        ' ResolveItemIndex. Example: 20 paths and itemIndex 2 give -4, wrapped to 16. There is no
        ' early exit, so the last match wins; FrameIndex is not reset first and keeps its old
        ' value when nothing matches.
        For itemIndex = pici_wbgh3237 To FilePaths.Length - 1
            '指定分ズラす処理
            Dim pici_ff As Integer = itemIndex - 6
            ' Adding or subtracting the length repeats until the index is in range, which also
            ' covers lists shorter than six. Example: one path and itemIndex 0 give -6, raised six
            ' times to 0.
            Do
                '0より小さい場合は足す
                If pici_ff < 0 Then
                    pici_ff = pici_ff + FilePaths.Length
                Else
                    If pici_ff >= FilePaths.Length Then
                        pici_ff = pici_ff - FilePaths.Length
                    Else
                        Exit Do
                    End If
                End If
            Loop
            '表示開始キーポイントに変換
            Dim pici_f As Integer = ResolveItemIndex(pici_ff, isSkipped)
            ' Unlike SelectPage, this search does not skip entries flagged by isSkipped and does
            ' not compare captions.
            If ViewerState.ExportPrefix = FilePaths(pici_f) Then
                Dim pici_untitled As String = FilePaths(pici_f)
                FrameIndex = itemIndex
                CurrentStep = pici_ff
                CurrentIndex2 = CurrentStep
            End If
        Next

        ' AllAngle is (Thumbnails.Length - FrameIndex) * 30. Example: 12 thumbnails and FrameIndex
        ' 3 give 270. For small sets a negative FrameIndex is first raised by 12.
        If _delayMs <= 11 Then
            If FrameIndex < 0 Then FrameIndex = FrameIndex + 12
            AllAngle = (Thumbnails.Length - FrameIndex) * 30
            _angleDegrees = 0
        Else
            _angleDegrees = 0
            AllAngle = (Thumbnails.Length - FrameIndex) * 30
        End If
        ViewerState.ViewerWindowInstance.ShouldResetIndex = False

        StatusLabel.Visible = False
        CircleCount = 6
        ' The found file becomes the viewer's current file path.
        ViewerState.FilePath = ViewerState.ExportPrefix
        Dim 前オニ再生型 As Integer = FrameIndex

        ViewerState.SelectedToolIndex = highq
        ViewerState.ViewerWindowInstance.ApplyRating(ViewerState.SelectedToolIndex, " ")
        Dim 後オニ再生型 = FrameIndex
        RefreshDisplay()
        If ViewerState.IsExportConfirmed = False Then
            Application.DoEvents()
        End If

        _isDragging2 = False
        ' From here on, new calls to this method return at their first line.
        ViewerState.IsExportRecursive = True
        MainPictureBox.Enabled = True
        ViewerState.ViewerWindowInstance.CompactMode = False
        ViewerState.IsCursorAnimated = False
        _isLocked = False
        ViewerState.ViewerWindowInstance.MenuItem40.Enabled = True
        ' The canvas toolbar is updated only outside debug mode.
        If ViewerState.IsDebugMode = True Then
        Else
            App.Settings.Core.Imaging2.CanvasController.UpdateToolbar(0)
        End If
        ' Jump sizes for the step menus are a quarter and a half of (count + 10), rounded down to
        ' tens. Example: 100 files give Int(2.75) * 10 = 20 and Int(5.5) * 10 = 50; 60 files give
        ' 10 and 30.
        Dim pici_percentage_uwawawa As Integer = Int((FilePaths.Length + 10) / 4 / 10) * 10
        Dim pici_percentage_shita As Integer = Int((FilePaths.Length + 10) / 2 / 10) * 10
        Dim pici_i98y As Boolean = True
        ' A menu pair is shown only when its step is 20 or more, so with 60 files the quarter-step
        ' pair is hidden and the half-step pair is shown.
        If pici_percentage_uwawawa < 20 Then
            pici_i98y = False
        End If
        MenuItemSixteen.Visible = pici_i98y
        MenuItemSeventeen.Visible = pici_i98y
        MenuItemSixteen.Text = pici_percentage_uwawawa & "枚進む"
        MenuItemSeventeen.Text = pici_percentage_uwawawa & "枚戻る"
        pici_i98y = True
        If pici_percentage_shita < 20 Then
            pici_i98y = False
        End If
        MenuItemEighteen.Visible = pici_i98y
        MenuItemNineteen.Visible = pici_i98y
        MenuItemEighteen.Text = pici_percentage_shita & "枚進む"
        MenuItemNineteen.Text = pici_percentage_shita & "枚戻る"

        ' MenuItemFifteen follows the half-step test, because the flag still holds that result.
        MenuItemFifteen.Visible = pici_i98y
        MaxSteps = pici_percentage_shita
        StepCount = pici_percentage_uwawawa
        If ViewerState.IsExportConfirmed = True Then
            ThumbnailPictureBox.Enabled = True
            SecondPictureBox.Enabled = True
            MainPictureBox.Enabled = True
        Else
            MainPictureBox.Enabled = True
        End If
        ' IsPinned is left true, which later fails the IsPinned = False tests that guard window
        ' restoring and the progress panel.
        IsPinned = True
        ViewerState.LastValue = False
    End Sub
#End Region
#Region "回転"
    ''' <summary>
    ''' Finds the entry whose path equals ViewerState.ExportPrefix and whose caption fits
    ''' ExportSuffix, sets FrameIndex, CurrentStep and CurrentIndex2 from it, then sets the rotation
    ''' fields on ViewerState.ThumbnailInstance. mode "layerから" changes both the index shift and the
    ''' spacing for small sets.
    ''' </summary>
    Public Sub SelectPage(ByVal mode As String)
        ViewerState.ExportPrefix = ViewerState.ExportPrefix
        Dim savedFrameIndex As Integer = FrameIndex
        Dim savedStep As Integer = CurrentStep
        Dim savedIndex2 As Integer = CurrentIndex2
        Dim isSkipped As Boolean
        Dim savedAngle As Integer = AllAngle
        Dim savedDegrees As Single = _angleDegrees
        Dim foundIndex As Integer = -1000
        ' As in LoadFolderPages, the last accepted match wins, and the frame fields keep their old
        ' values when nothing is accepted.
        For i As Integer = 0 To FilePaths.Length - 1
            '指定分ズラす処理
            Dim pici_ff As Integer = i - 6
            ' Sets of 11 or fewer move back six places but wrap by Thumbnails.Length, which
            ' LoadFolderPages sets to 12 for such sets. Example: i = 2 gives -4, wrapped to 8.
            If FilePaths.Length <= 11 Then
                If mode = "layerから" Then '<---表示モードからレイヤーに移るときにfileとFilePathsの配列が違うので対応
                    pici_ff = i
                End If
                Do
                    '0より小さい場合は足す
                    If pici_ff < 0 Then
                        pici_ff = pici_ff + Thumbnails.Length
                    Else
                        If pici_ff >= Thumbnails.Length Then
                            pici_ff = pici_ff - Thumbnails.Length
                        Else
                            Exit Do
                        End If
                    End If
                Loop
            Else
                ' Larger sets move forward six places instead. Since i + 6 is at most Length + 5,
                ' one subtraction is enough. Example: 20 paths and i = 17 give 23, wrapped to 3.
                pici_ff = i + 6
                Do
                    If pici_ff >= 0 Then Exit Do
                    pici_ff = pici_ff + FilePaths.Length
                Loop
                If pici_ff >= FilePaths.Length Then
                    pici_ff = pici_ff - FilePaths.Length
                End If
            End If
            '表示開始キーポイントに変換
            Dim pici_f As Integer = ResolveItemIndex(pici_ff, isSkipped)
            ' Entries that ResolveItemIndex marks as skipped can never be selected.
            If isSkipped Then Continue For
            'fileのキーポイントとFilePathsのキーポイントがズレている場合
            If ViewerState.ExportPrefix = FilePaths(pici_f) Then
                ' Caption rule: when both suffix and caption are set they must match, ignoring
                ' case. Otherwise only an empty caption is accepted, so suffix "" with caption "a"
                ' is rejected, while a set suffix with an empty caption is accepted.
                If ViewerState.ExportSuffix <> "" And Captions(pici_f) <> "" Then

                    If ViewerState.ExportSuffix.ToLower = Captions(pici_f).ToLower Then
                    Else
                        Continue For
                    End If
                Else
                    If Captions(pici_f) = "" Then
                    Else
                        Continue For
                    End If
                End If
                Dim pici_untitled As String = FilePaths(pici_f)
                ' foundIndex records the resolved index, and CurrentStep records the shifted index
                ' before it was resolved.
                FrameIndex = i
                foundIndex = pici_f
                CurrentStep = pici_ff
                CurrentIndex2 = CurrentStep
            End If
        Next

        ' Reads the thumbnail instance's own length and FrameIndex, not the values just set on
        ' this form, and wraps the difference once into range. Example: 12 thumbnails and
        ' FrameIndex 3 give 9, so 270; FrameIndex 0 gives 12, wrapped to 0.
        Dim pici_next As Integer = ViewerState.ThumbnailInstance.Thumbnails.Length - ViewerState.ThumbnailInstance.FrameIndex
        If pici_next < 0 Then
            pici_next = pici_next + ViewerState.ThumbnailInstance.Thumbnails.Length
        End If
        If pici_next >= ViewerState.ThumbnailInstance.Thumbnails.Length Then pici_next = pici_next - ViewerState.ThumbnailInstance.Thumbnails.Length
        ViewerState.ThumbnailInstance.AllAngle = pici_next * 30
        ViewerState.ThumbnailInstance.Brightness2 = pici_next * 30
        ' Spacing and circle count are 6, except in layer mode with 11 or fewer paths, where both
        ' are 0.
        ViewerState.ThumbnailInstance.CircleCount = 6
        ViewerState.ThumbnailInstance.ItemSpacing = 6
        If mode = "layerから" Then
            If ViewerState.ThumbnailInstance.FilePaths.Length <= 11 Then
                ViewerState.ThumbnailInstance.CircleCount = 0
                ViewerState.ThumbnailInstance.ItemSpacing = 0
            End If
        End If
    End Sub
#End Region
#Region "ファイル名取得関数(String(jl(ext = "")With+2Byte edit)("
    ''' <summary>
    ''' Builds "EXT  (size)", for example "JPG  (1.2MB)". Any failure in reading the length,
    ''' formatting it or taking the extension jumps to label 5, which returns a fixed placeholder.
    ''' </summary>
    Private Function FormatFileInfo(ByVal ext As Object) As String
        Dim tex As String
        Dim lengs As Long

        ' A missing or unreadable file makes FileLen throw, which leads to the placeholder.
        Try
            lengs = FileLen(ext)
        Catch ex As Exception
            GoTo 5
        End Try

        Dim strlen As String
        strlen = lengs.ToString
        Dim endtex As String = ""
        Dim extnol As String = ""

        Try
            ' The unit comes from the digit count of the byte length. Examples: 512 gives "512B";
            ' 12345 gives Int(123.45) / 10 = "12.3KB"; 123456 gives "123KB"; 1234567 gives
            ' "1.2MB". Lengths of 13 or more digits match no case and leave the size text empty.
            Select Case Len(strlen)
                Case 1, 2, 3
                    endtex = lengs.ToString & "B"
                Case 4, 5
                    endtex = (Int(lengs / 100) / 10).ToString & "KB"
                Case 6
                    endtex = Int(lengs / 100 / 10).ToString & "KB"
                Case 7, 8
                    endtex = (Int(lengs / 100 / 1000) / 10).ToString & "MB"
                Case 9
                    endtex = Int(lengs / 100 / 1000 / 10).ToString & "MB"
                Case 10, 11
                    endtex = (Int(lengs / 100 / 1000 / 1000) / 10).ToString & "GB"
                Case 12
                    endtex = (Int(lengs / 100 / 1000 / 1000) / 10).ToString & "GB"
            End Select
        Catch ex As Exception
            GoTo 5
        End Try

        Try
            extnol = System.IO.Path.GetExtension(ext)
            ' Mid drops the leading dot and ToUpper capitalizes the rest. A file with no extension
            ' makes the length -1, so Mid throws and the placeholder is returned.
            extnol = Mid(extnol, 2, Len(extnol) - 1).ToUpper
        Catch ex As Exception
            GoTo 5
        End Try

        tex = extnol & "  (" & endtex & ")"
        FormatFileInfo = tex
        Exit Function
5:
        FormatFileInfo = "－ － －"
    End Function
#End Region
#Region "座標を軸の事情がAが比率計算する関数(Single,Single,Single,Single,Single,Single)("
    ''' <summary>
    ''' Maps a point from a source of srcWidth by srcHeight into a destination that the source
    ''' fills, with the overflow split evenly. The results are floored with Int.
    ''' </summary>
    Public Sub CalculateScaledRect(ByRef resultX As Single, ByRef resultY As Single, ByVal srcX As Single, ByVal srcY As Single,
               ByVal srcWidth As Single, ByVal srcHeight As Single, ByVal dstWidth As Single, ByVal dstHeight As Single)

        ' On any zero size the results are left unchanged; the message appears only while
        ' _isDragging is true.
        If dstWidth = 0 Or dstHeight = 0 Or srcWidth = 0 Or srcHeight = 0 Then
            If _isDragging = False Then Exit Sub
            ViewerState.ShowMessage("画像の大きさが０は計算できません")
            Exit Sub
        End If

        '比率　幅/高さ
        Dim ratio1 As Single = srcWidth / srcHeight
        Dim ratio2 As Single = dstWidth / dstHeight

        Dim posX As Single
        Dim posY As Single

        '比率が大きい方に合せる
        If ratio1 <= ratio2 Then
            ' The source ratio is not above the destination ratio, so the source is scaled to the
            ' destination width and half the extra height is taken off Y. Example: 100x200 into
            ' 200x200 scales by 2, the overflow is (400 - 200) / 2 = 100, and (50,100) maps to
            ' (100,100).
            posX = srcX / srcWidth * dstWidth
            posY = srcY / srcWidth * dstWidth

            posY = posY - ((srcHeight / srcWidth * dstWidth - dstHeight) / 2)
        Else
            posX = srcX / srcHeight * dstHeight
            posY = srcY / srcHeight * dstHeight

            posX = posX - ((srcWidth / srcHeight * dstHeight - dstWidth) / 2)
        End If
        ' Int floors, so negative results round toward negative infinity.
        resultX = Int(posX)
        resultY = Int(posY)
    End Sub
    '前の縦横と比率で分かる表示範囲から対象の画像の座標計算
    Public Sub CalculateCenteredPosition(ByVal posX As Single, ByVal posY As Single, ByRef resultX As Single, ByRef resultY As Single,
              ByVal srcWidth As Single, ByVal srcHeight As Single, ByVal dstWidth As Single, ByVal dstHeight As Single)

        ' Inverse of CalculateScaledRect: adds back the centering overflow, then divides by the
        ' scale. Example: with 100x200 into 200x200, the point (100,100) becomes Y 200, then
        ' (50,100). Zero sizes leave the results unchanged, as in CalculateScaledRect.
        If dstWidth = 0 Or dstHeight = 0 Or srcWidth = 0 Or srcHeight = 0 Then
            If _isDragging = False Then Exit Sub
            ViewerState.ShowMessage("画像の大きさが０は計算できません")
            Exit Sub
        End If

        Dim centerX As Single = posX
        Dim centerY As Single = posY

        '比率　幅/高さ
        Dim ratio1 As Single = srcWidth / srcHeight
        Dim ratio2 As Single = dstWidth / dstHeight

        Dim scaledX As Single
        Dim scaledY As Single

        '比率が大きい方に合せる
        If ratio1 <= ratio2 Then
            centerY = centerY + ((srcHeight / srcWidth * dstWidth - dstHeight) / 2)
            '左のバーを外した座標で計算
            scaledX = centerX / dstWidth * srcWidth
            scaledY = centerY / dstWidth * srcWidth
        Else
            centerX = centerX + ((srcWidth / srcHeight * dstHeight - dstWidth) / 2)
            scaledX = centerX / dstHeight * srcHeight
            scaledY = centerY / dstHeight * srcHeight
        End If
        resultX = Int(scaledX)
        resultY = Int(scaledY)
    End Sub
    '前の縦横比率で分かる表示範囲から中心座標追加して対象の画像の座標
    Public Sub CalculateCenteredPositionCopy(ByVal posX As Single, ByVal posY As Single, ByRef resultX As Single, ByRef resultY As Single,
         ByVal srcWidth As Single, ByVal srcHeight As Single, ByVal dstWidth As Single, ByVal dstHeight As Single)

        ' Performs the same computation as CalculateCenteredPosition, with the same zero-size
        ' handling.
        If dstWidth = 0 Or dstHeight = 0 Or srcWidth = 0 Or srcHeight = 0 Then
            If _isDragging = False Then Exit Sub
            ViewerState.ShowMessage("画像の大きさが０は計算できません")
            Exit Sub
        End If

        Dim centerX As Single = posX
        Dim centerY As Single = posY

        '比率　幅/高さ
        Dim ratio1 As Single = srcWidth / srcHeight
        Dim ratio2 As Single = dstWidth / dstHeight

        Dim scaledX As Single
        Dim scaledY As Single

        '比率が大きい方に合せる
        If ratio1 <= ratio2 Then
            '上に足して座標を動かす
            centerY = centerY + ((srcHeight / srcWidth * dstWidth - dstHeight) / 2)
            '左のバーを外した座標で計算
            scaledX = centerX / dstWidth * srcWidth
            scaledY = centerY / dstWidth * srcWidth
        Else
            centerX = centerX + ((srcWidth / srcHeight * dstHeight - dstWidth) / 2)
            scaledX = centerX / dstHeight * srcHeight
            scaledY = centerY / dstHeight * srcHeight
        End If

        resultX = Int(scaledX)
        resultY = Int(scaledY)
    End Sub
#End Region
#Region "効果線の座標からサイズにする関数(to_siz_nega)("
    ''' <summary>
    ''' Works like CalculateScaledRect, except that the area is shrunk by margin on every side and
    ''' the point is shifted by margin before scaling into the box. The branch is still chosen from
    ''' the full area's ratio.
    ''' </summary>
    Public Sub CalculateCropRegion(ByVal margin As Single,
          ByVal pici_abcde As Boolean,
          ByRef resultX As Single, ByRef resultY As Single,
          ByVal posX As Single, ByVal posY As Single, ByVal areaWidth As Single, ByVal areaHeight As Single, ByVal boxWidth As Single, ByVal boxHeight As Single)
        ' eps is added to every margin-reduced divisor, so an area exactly twice the margin does
        ' not divide by zero.
        Dim eps As Single = 0.0001F
        If areaWidth = 0 Or areaHeight = 0 Or boxWidth = 0 Or boxHeight = 0 Then
            If _isDragging = False Then Exit Sub
            ViewerState.ShowMessage("画像の大きさが０は計算できません")
            Exit Sub
        End If
        Dim ratio1 As Single = areaWidth / areaHeight
        Dim ratio2 As Single = boxWidth / boxHeight
        Dim cropX, cropY As Single
        ' Example: margin 10, area 220x220, box 100x100. The point (120,120) gives about 110 / 200
        ' * 100 = 55 on each axis, and the centering offset is close to 0.
        If ratio1 <= ratio2 Then
            Dim scaledHeight As Single
            Dim offsetY As Single = ((areaHeight - margin * 2) / (areaWidth - margin * 2 + eps) * boxWidth - boxHeight) / 2
            scaledHeight = (areaHeight - margin * 2) / (areaWidth - margin * 2 + eps) * boxWidth
            cropX = (posX - margin) / (areaWidth - margin * 2 + eps) * boxWidth
            cropY = (posY - margin) / (areaWidth - margin * 2 + eps) * boxWidth
            cropY = cropY - ((areaHeight - margin * 2) / (areaWidth - margin * 2 + eps) * boxWidth - boxHeight) / 2
        Else
            cropX = (posX - margin) / (areaHeight - margin * 2 + eps) * boxHeight
            cropY = (posY - margin) / (areaHeight - margin * 2 + eps) * boxHeight
            cropX = cropX - ((areaWidth - margin * 2) / (areaHeight - margin * 2 + eps) * boxHeight - boxWidth) / 2
        End If

        ' When requested, results are clamped to 0 through box size - 1 on each axis.
        If pici_abcde = True Then
            If cropX < 0 Then
                cropX = 0
            End If
            If cropY < 0 Then
                cropY = 0
            End If
            If cropX >= boxWidth Then cropX = boxWidth - 1
            If cropY >= boxHeight Then cropY = boxHeight - 1
        End If

        resultX = cropX
        resultY = cropY
    End Sub
#End Region
#Region "2つの座標から上下左右の中心座標取得(to_syouryaku)("
    Public Sub ClearLayoutPreview(ByVal posX As Single, ByVal posY As Single, ByRef resultX As Single,
       ByRef resultY As Single,
       ByVal srcWidth As Single, ByVal srcHeight As Single, ByVal dstWidth As Single, ByVal dstHeight As Single)

    End Sub
#End Region
#Region "最初に画像を読み込んで表示する時に画像の解像度を調整する"

    ''' <summary>
    ''' Open-file handler: takes the chosen file's folder as _imageFolder, rebuilds thumbnails,
    ''' loads the image into the shared ViewerState bitmaps, applies color settings and effects,
    ''' then refreshes the viewer.
    ''' </summary>
    Private Sub OnOpenFileClicked(ByVal sender As Object, ByVal e As System.EventArgs) Handles OpenFileMenuItem.Click
        ' The first filter entry uses ViewerState.LastFolder as its pattern.
        OpenFileDialog.Filter = "イメージ|" & ViewerState.LastFolder & "|JPEG形式|*.jpg;*.jpeg;*.jpe;*.jfif;|PNG形式|*.png;|BMP形式|*.bmp;*.dib;|TIFF形式|*.tiff;*.tif;|GIF形式|*.gif"
        ' GridStep is 120 only while the dialog is open and is set back to 0 whether it is
        ' cancelled or confirmed.
        ViewerState.GridStep = 120
        If OpenFileDialog.ShowDialog = Windows.Forms.DialogResult.Cancel Then
            ViewerState.GridStep = 0
            Exit Sub
        End If
        ViewerState.GridStep = 0
        Dim pici_fi As String = OpenFileDialog.FileName
        If File.Exists(pici_fi) = False Then Exit Sub
        _imageFolder = System.IO.Path.GetDirectoryName(OpenFileDialog.FileName)
        LoadThumbnails()
        RefreshDisplay()
        ViewerState.IsLayoutVertical = True
        Dim setGraphic As System.Drawing.Bitmap
        Dim pici_filePath As String = OpenFileDialog.FileName
        ViewerState.FilePath = pici_filePath
        ' FolderPath holds the lower-case extension of the file, not a folder.
        ViewerState.FolderPath = System.IO.Path.GetExtension(ViewerState.FilePath).ToLower

        App.Settings.Core.Imaging2.CanvasController.IsNewImage = True

        ' If the bitmap cannot be loaded, a clone of IconLarge is used, FolderPath becomes ".jpg"
        ' and the canvas gets an empty path, so the steps below still have an image.
        Try
            setGraphic = ViewerState.LoadBitmap(pici_filePath) '画像をSystem.Drawing.Bitmapとして読み込む
            ViewerState.CanvasInstance.SetImagePath(ViewerState.FilePath)
        Catch ex As System.Exception
            setGraphic = ViewerState.IconLarge.Clone
            ViewerState.FolderPath = ".jpg"
            ViewerState.CanvasInstance.SetImagePath("")
        End Try

        ' A nonzero rotation value counts as True, and the rotation is applied as its string form.
        Dim dsdsds As Integer = ViewerState.ZoomInstance.GetRotation(ViewerState.FilePath)
        If dsdsds Then
            App.Settings.Core.Imaging2.CanvasController.RotateImage(setGraphic, CStr(dsdsds))
        End If

        ViewerState.IsHelpFileFound = False

        ViewerState.LayoutColumns = setGraphic.Width
        ViewerState.LayoutRows = setGraphic.Height


        ' Drawing into a new bitmap of the same size lets setGraphic be disposed right after,
        ' while ImageHover stays in use.
        ViewerState.ImageHover = New Bitmap(setGraphic.Width, setGraphic.Height)
        Dim pici_g As Graphics = Graphics.FromImage(ViewerState.ImageHover)
        pici_g.DrawImage(setGraphic, 0, 0, setGraphic.Width, setGraphic.Height)
        pici_g.Dispose()

        setGraphic.Dispose()
        App.Settings.Core.Imaging2.CanvasController.LoadImageSettings(pici_filePath)
        ' Grayscale is applied when ColumnWidth is 2 and sepia when it is 3, and neither when
        ' fading is enabled.
        If ViewerState.IsFadeEnabled = False Then
            If ViewerState.ColumnWidth = 2 Then
                App.Settings.Core.Imaging2.CanvasController.ApplyGrayscale(ViewerState.ImageHover)
            ElseIf ViewerState.ColumnWidth = 3 Then
                App.Settings.Core.Imaging2.CanvasController.ApplySepia(ViewerState.ImageHover)
            End If
        End If
        ViewerState.DisplayTitle = "あべし"
        ' The color count of the image is added to AlarmMinutes.
        ViewerState.AlarmMinutes = ViewerState.AlarmMinutes + App.Settings.Core.Imaging2.CanvasController.CountColors(ViewerState.ImageHover)

        ' Order matters: ImageDisabled is copied before the effects are applied, IconHelp after
        ' them, and ImagePressed after the history update.
        ViewerState.ImageDisabled = ViewerState.ImageHover.Clone
        App.Settings.Core.Imaging2.CanvasController.ApplyEffects(ViewerState.ImageHover)
        ViewerState.IconHelp = ViewerState.ImageHover.Clone

        App.Settings.Core.Imaging2.CanvasController.UpdateHistory()
        ViewerState.ImagePressed = ViewerState.ImageHover.Clone
        MainForm2.IsFocused = False
        ViewerState.ViewerWindowInstance.RefreshLayout(" ")
        ViewerState.ViewerWindowInstance._rotationAngle = 10
        RefreshDisplay2()
        ViewerState.ViewerWindowInstance.UpdateTitle()
        ViewerState.IsLayoutVertical = False

    End Sub
#End Region
#Region "ダブルクリックした場所を中心にする"
    ''' <summary>
    ''' Skips when any of five input or history flags is set. Otherwise it shrinks the PanX/PanY
    ''' size to 7/8 of its bounds, marks when the rectangle nears or leaves its bounds, and in that
    ''' case centers it. CheckMaxWidth always receives the final ZoomX.
    ''' </summary>
    Public Sub ClampViewport()

        If ViewerState.IsPointerMoved Then Exit Sub
        If ViewerState.IsModifierDown Then Exit Sub
        If ViewerState.IsKeyDown Then Exit Sub
        If ViewerState.IsCursorWrapped Then Exit Sub
        If ViewerState.IsHistoryFull Then Exit Sub
        Dim pici_uda As Boolean = False
        ' Values go into Integer variables, so the scaled results are rounded when stored.
        Dim newPanX As Integer = ViewerState.PanX
        Dim dato As Integer = ViewerState.PanY
        Dim pulu_f As Integer = newPanX
        Dim pulu_r As Integer = dato

        ' Keeps the proportion while capping the width. Example: PanX 800, PanY 400, SelectedIndex
        ' 800 give a cap of 700, so 700 by 350.
        If newPanX > ViewerState.SelectedIndex * 7 / 8 Then
            newPanX = pulu_f / ViewerState.PanX * ViewerState.SelectedIndex * 7 / 8
            dato = pulu_r / ViewerState.PanX * ViewerState.SelectedIndex * 7 / 8
            pici_uda = True
        End If
        ' This test uses the possibly capped height, but rescales from the original sizes, so when
        ' both caps apply the height cap decides.
        If dato > ViewerState.PreviousIndex * 7 / 8 Then
            newPanX = pulu_f / ViewerState.PanY * ViewerState.PreviousIndex * 7 / 8
            dato = pulu_r / ViewerState.PanY * ViewerState.PreviousIndex * 7 / 8
            pici_uda = True
        End If

        ViewerState.PanX = newPanX
        ViewerState.PanY = dato

        ' pici_h is the edge margin, BlinkRate + 8, used by all the tests below.
        Dim pici_h As Integer = ViewerState.BlinkRate + 8

        'ビューワ幅より大きい処理
        If ViewerState.PanX < pici_h Then
            If ViewerState.ZoomX < pici_h Then
                pici_uda = True
            End If
            If ViewerState.SelectedIndex - pici_h < ViewerState.ZoomX + ViewerState.PanX Then
                pici_uda = True
            End If
        End If

        If ViewerState.PanY < pici_h Then
            If ViewerState.ZoomY < pici_h Then
                pici_uda = True
            End If
            If ViewerState.PreviousIndex - pici_h < ViewerState.ZoomY + ViewerState.PanY Then
                pici_uda = True
            End If
        End If

        '画像が箱から外に出たか
        If (0 + pici_h > ViewerState.ZoomX And 0 + pici_h > ViewerState.ZoomX + ViewerState.PanX) Then
            pici_uda = True
        End If
        If ViewerState.ZoomX > ViewerState.SelectedIndex - pici_h Then
            pici_uda = True
        End If

        If (0 + pici_h > ViewerState.ZoomY And 0 + pici_h > ViewerState.ZoomY + ViewerState.PanY) Then
            pici_uda = True
        End If
        If ViewerState.ZoomY > ViewerState.PreviousIndex - pici_h Then
            pici_uda = True
        End If

        ' Centers the rectangle: ZoomX = (SearchEnd - PanX) / 2 + SearchHits, and likewise in Y.
        ' SortKey and SortDirection store its center. Example: SearchEnd 1000, PanX 700,
        ' SearchHits 0 give ZoomX 150 and SortKey 500.
        If pici_uda Then
            newPanX = (ViewerState.SearchEnd - ViewerState.PanX) / 2 + ViewerState.SearchHits
            dato = (ViewerState.ReplaceCount - ViewerState.PanY) / 2 + ViewerState.SearchStart
            ViewerState.ZoomX = newPanX
            ViewerState.ZoomY = dato
            ViewerState.SortKey = ViewerState.ZoomX + ViewerState.PanX / 2
            ViewerState.SortDirection = ViewerState.ZoomY + ViewerState.PanY / 2

        End If

        ViewerState.ViewerWindowInstance.CheckMaxWidth(ViewerState.ZoomX)
    End Sub
#End Region
#Region "ドラックフォルダのファイル表示変更"

    ''' <summary>
    ''' Does nothing while IsExportAnimated is set; otherwise asks the canvas controller to update
    ''' its offset with a fixed tag.
    ''' </summary>
    Private Sub UpdateOffsetDisplay()
        If ViewerState.IsExportAnimated Then Exit Sub
        Dim pici_f As Integer = ViewerState.ZoomX
        App.Settings.Core.Imaging2.CanvasController.UpdateOffset("_円から")
    End Sub
#End Region
#Region "中心に十分大きい画像を拡大する"

    ''' <summary>
    ''' Leaves a rectangle that is away from the edges, centered in the middle band and below 80% of
    ''' the bounds on both axes. Otherwise it caps the size at 80% and centers the rectangle on the
    ''' middle of the bounds, offset by UndoDepth and RedoDepth.
    ''' </summary>
    Public Sub CenterAndFitImage()
        Dim maji_prc As Single = 0.8
        '画面の中心座標
        Dim pici_cx As Integer = CInt(ViewerState.ZoomX + ViewerState.PanX / 2)
        Dim pici_cy As Integer = CInt(ViewerState.ZoomY + ViewerState.PanY / 2)

        Dim pici_w, pici_h As Integer

        ' Both the edge margin (a quarter) and the center band (two fifths) are taken from
        ' SearchEnd.
        pici_h = CInt(ViewerState.SearchEnd * 0.25)
        pici_w = CInt(ViewerState.SearchEnd * 2 / 5)

        ' Nearness to any edge goes straight to the resize step; the empty branch falls through to
        ' the label.
        If ViewerState.ZoomX <= 0 + pici_h Or (ViewerState.SearchEnd - pici_h <= ViewerState.ZoomX + ViewerState.PanX) Or
          ViewerState.ZoomY <= 0 + pici_h Or (ViewerState.ReplaceCount - pici_h <= ViewerState.ZoomY + ViewerState.PanY) Then

        Else
            '四角形かどうか
            If pici_cx >= pici_w And ViewerState.SearchEnd - pici_w >= pici_cx And
                pici_cy >= pici_w And ViewerState.ReplaceCount - pici_w >= pici_cy Then
            Else
                GoTo おおきい画像を横に大きく
            End If
            ' Reached only when the center lies in the band; a rectangle under 80% on both axes is
            ' left unchanged.
            If ViewerState.PanX < ViewerState.SearchEnd * maji_prc And ViewerState.PanY < ViewerState.ReplaceCount * maji_prc Then
                Exit Sub
            End If
        End If
おおきい画像を横に大きく:

        ' The original sizes are kept so that each cap keeps the rectangle's proportions.
        Dim youryou_bakkan_tmp As Integer = ViewerState.PanX
        Dim youryou_bakkan_tmp2 As Integer = ViewerState.PanY

        pici_cx = ViewerState.SearchEnd / 2 + ViewerState.UndoDepth
        pici_cy = ViewerState.ReplaceCount / 2 + ViewerState.RedoDepth

        ' A height at or above 80% sets PanY to 80% of ReplaceCount and scales PanX by the
        ' original ratio.
        If ViewerState.PanY >= ViewerState.ReplaceCount * maji_prc Then
            ViewerState.PanY = (youryou_bakkan_tmp2 / youryou_bakkan_tmp2) * ViewerState.ReplaceCount * maji_prc
            ViewerState.PanX = (youryou_bakkan_tmp / youryou_bakkan_tmp2) * ViewerState.ReplaceCount * maji_prc
        End If

        ' The width test then uses the possibly updated PanX, and rescales from the originals.
        ' Example: SearchEnd 1000, ReplaceCount 800, PanX 900, PanY 600 give 800 by about 533.
        If ViewerState.PanX >= ViewerState.SearchEnd * maji_prc Then
            ViewerState.PanX = (youryou_bakkan_tmp / youryou_bakkan_tmp) * ViewerState.SearchEnd * maji_prc
            ViewerState.PanY = (youryou_bakkan_tmp2 / youryou_bakkan_tmp) * ViewerState.SearchEnd * maji_prc
        End If

        ' Puts the rectangle's center on the target point. Example: a target of 500 and PanX 800
        ' give ZoomX 100.
        ViewerState.ZoomX = pici_cx - ViewerState.PanX / 2
        ViewerState.ZoomY = pici_cy - ViewerState.PanY / 2
    End Sub
#End Region

End Class
