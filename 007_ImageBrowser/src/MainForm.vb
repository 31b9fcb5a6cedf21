' The main window's startup, shutdown and image-list handling. Load refuses a second instance,
' scales fonts from a measured glyph, and seeds the filter controls from the screen size and the
' current date. It then either restores the last session or opens the path given on the command
' line. Images reach the shared AppState entry list through ImageCache.TryAddImage, from drops,
' folder scans and OpenPath. That list is used from slot 1 up; SortImageList and InsertSortedEntry
' both order it by name ignoring case and then by file size. Form-level flags such as DroppedPath,
' HasDroppedPath, IsSorted, IsGrouped and IsHidden are set in one handler and read in others.
Imports System.IO

Partial Public Class MainForm
    Inherits Form

    Private Sub MainForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim _LinkPath As String
        Dim _LinkFlag As Boolean
        Dim _LinkArgs As String

        ' EnsureSingleInstance ends the process when another instance holds the mutex, so
        ' everything below runs only in the first instance.
        EnsureSingleInstance()
        Placeholder2()
        AppState.DisplayFont = Control.DefaultFont

        Dim _IsFile As Boolean
        Dim _Bounds As Rectangle
        Dim _From, _Today As DateTime
        Dim _Screen As Screen

        ' ShowDialog blocks, so Load does not continue until the startup check form is closed.
        Dim _Check As New StartupCheckForm
        _Check.ShowDialog()
        Dim _Verifier As New WebpVerifier
        _Verifier.VerifyOnLaunch()

        ' Placing the form at minus its own width and height keeps it off screen while layout and
        ' loading run; it is centred again near the end of Load.
        Me.Location = New Point(0 - Me.Width, 0 - Me.Height)

        Dim _OS As String = UserSettings.DisplayHelper.ComputerHost.Info.OSVersion
        ' The version string is read by character position: the first character is the major
        ' number and the third the minor, so "6.1.7601" gives 6 and 1. CInt throws if either
        ' character is not numeric.
        Dim _Major As Integer = CInt(Mid(_OS, 1, 1))
        Dim _Minor As Integer = CInt(Mid(_OS, 3, 1))
        Dim _OSName As String = "不明"
        ' Only versions 6.0 and 6.1 turn AutoPlay on; every other version leaves it as it was.
        If _Major = 6 And _Minor = 0 Then
            _OSName = "Vista"
            AppState.AutoPlay = True
        End If
        If _Major = 6 And _Minor = 1 Then
            _OSName = "Windows7"
            AppState.AutoPlay = True
        End If

        UpdateFontSizes()
        AppState.DetectWebpInstall()
        AppState.DotWindow.Show()
        SaveSettings()
        ' Slot 0 gets a 10 by 10 bitmap; sorting, searching and hit testing in this class use
        ' slots from 1 upward.
        AppState.Entries(0).Thumbnail = New Bitmap(10, 10)
        Icon = System.Drawing.Icon.ExtractAssociatedIcon(Application.ExecutablePath)

        ' The data folder and the shortcut to the executable inside it are created together, only
        ' on the run that finds the folder missing.
        If Not Directory.Exists(DataFolder) Then
            Directory.CreateDirectory(DataFolder)
            CreateShortcut(DataFolder, Application.ExecutablePath, Application.ExecutablePath)
        End If

        MultiDisplayComboBox.DropDownStyle = ComboBoxStyle.DropDownList
        MultiDisplayComboBox.DisplayMember = "DeviceName"
        ' The combo lists every attached screen by device name. The check box stays visible, and
        ' is checked, only when there is more than one screen.
        MultiDisplayComboBox.DataSource = Screen.AllScreens
        MultiDisplayComboBox.Top -= 500
        If MultiDisplayComboBox.Items.Count <= 1 Then
            MultiDisplayCheckBox.Visible = False
        Else
            MultiDisplayCheckBox.Checked = True
        End If

        Me.MinimumSize = New Size(550, 600)
        CreateCheckIcon()
        AppState.Metadata.FindColumnIndexes(Application.ExecutablePath)

        _Today = Now
        Dim _Now As DateTime = Now
        ' _Base is midnight of today, rebuilt from text. The year difference between it and the
        ' current time feeds YearOffset, which shifts _Today below.
        Dim _Base As DateTime = CDate(Now.Year & "/" & Now.Month & "/" & Now.Day)
        AppState.YearOffset = CInt(DateDiff(DateInterval.Year, _Base, _Now))

        _Today = CDate(_Today.Year & "/" & _Today.Month & "/" & _Today.Day & " 00:00:00")
        _Today = DateAdd(DateInterval.Year, AppState.YearOffset, _Today)

        ' Size filter defaults come from the host screen's full bounds: the maximum is the full
        ' size and the minimum a quarter, so 1920 by 1080 gives 1920/480 and 1080/270.
        _Bounds = UserSettings.DisplayHelper.ComputerHost.Screen.Bounds
        XMaxNumeric.Value = _Bounds.Width
        XMinNumeric.Value = _Bounds.Width / 4
        YMaxNumeric.Value = _Bounds.Height
        YMinNumeric.Value = _Bounds.Height / 4
        ' The "after" pickers start on today at midnight, and the "before" pickers start ten years
        ' earlier.
        UpdatedAfterPicker.Value = _Today
        CreatedAfterPicker.Value = _Today
        _From = DateAdd(DateInterval.Year, -10, _Today)
        UpdatedBeforePicker.Value = _From
        CreatedBeforePicker.Value = _From

        ' Aligns the bottom of ContentPanel with the bottom of VerticalLabel. Heights 300 and 100
        ' give Top = -200. This is repeated after each layout change.
        Dim _Diff As Integer = ContentPanel.Height - VerticalLabel.Height
        ContentPanel.Top = 0 - _Diff

        OpenFileDialog.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.MyPictures)
        OpenListDialog.InitialDirectory = DataFolder
        SaveListDialog.InitialDirectory = DataFolder
        ' The open filter offers a combined Plist/Glist entry first and then each type on its own.
        ' The save filter offers only Plist.
        OpenListDialog.Filter = "Plist/Glist形式|*" & PlistExtension & ";*" & GlistExtension & ";"
        OpenListDialog.Filter &= "|Plist形式|*" & PlistExtension & ";|Glist形式|*" & GlistExtension & ";"
        SaveListDialog.Filter = "Plist形式|*" & PlistExtension & ";"
        OpenListDialog.FileName = CurrentPath
        SaveListDialog.FileName = CurrentPath

        ' Saving and the context menu start disabled. AllowDrop on the list area and the load
        ' buttons routes drops to OnDragEnterList and OnDropFiles.
        LoadListButton.Enabled = True
        SaveListButton.Enabled = False
        MainContextMenu.Enabled = False
        AllPictureBox.AllowDrop = True
        LoadListButton.AllowDrop = True
        LoadFileButton.AllowDrop = True
        LoadFolderButton.AllowDrop = True

        ' The vertical bar is stretched from its top to the bottom of the client area. StepX takes
        ' the bar's width and is refreshed after every later layout pass.
        VerticalBarPictureBox.Height = ClientSize.Height - VerticalBarPictureBox.Top
        StepX = VerticalBarPictureBox.Width

        FolderLabel.Text = "フォルダ未定"
        FileNameLabel.Text = "ファイル名未定"
        ClearDetails()

        Dim _Work As Rectangle = UserSettings.DisplayHelper.ComputerHost.Screen.WorkingArea
        Dim _Full As Rectangle = UserSettings.DisplayHelper.ComputerHost.Screen.Bounds
        ' If the working area is shorter than the form, the height is cut to fit. When even the
        ' 600-pixel minimum does not fit, MinimumSize is lowered too; a 560-pixel working area
        ' gives a minimum and a height of 560.
        If _Work.Height < Me.Height Then
            If _Work.Height < MinimumSize.Height Then
                Me.MinimumSize = New Size(Me.Width, _Work.Height)
                Size = MinimumSize
            End If
            Me.Size = New Size(Me.Width, _Work.Height)
        End If

        AppState.BigImageWindow.Refresh()
        Me.Refresh()
        FindViewerExecutable()

        ' Command() returns the whole argument string, so an empty string means no path was
        ' passed. Opacity 0.01 keeps the form nearly invisible during the steps that follow.
        DroppedPath = Command()
        Opacity = 0.01
        InitializeLayout()
        InitializeControls()
        Me.Location = New Point(0 - Me.Width, 0 - Me.Height)

        If DroppedPath = "" Then
            InitializeLayout()
            ' Menu fonts are 15 points scaled by MinScale and MaxScale, so a MinScale of 1.25
            ' gives 18.75 points.
            Dim _Font As New Font(Control.DefaultFont.Name, 15 * AppState.MinScale * AppState.MaxScale)
            MainContextMenu.Font = _Font
            DummyContextMenu.Font = _Font
            Dim _Area As Rectangle = UserSettings.DisplayHelper.ComputerHost.Screen.WorkingArea
            Dim _X As Integer = CInt((_Area.Width - Me.Width) / 2)
            Dim _Y As Integer = CInt((_Area.Height - Me.Height) / 2)
            Me.Location = New Point(_X, _Y)
            Me.Location = New Point(0 - Me.Width, 0 - Me.Height)
            If DroppedPath = "" Then
                LoadLastSession()
            End If
            Opacity = 0.01
            ' The form is shown while still off screen and almost transparent. DoEvents lets it
            ' lay out before the bar height is measured again and the one-second pause.
            Me.Show()
            Application.DoEvents()
            VerticalBarPictureBox.Height = ClientSize.Height - VerticalBarPictureBox.Top
            StepX = VerticalBarPictureBox.Width
            System.Threading.Thread.Sleep(1000)
        End If

        IsEnabled = False
        AllPictureBox.Focus()
        LoadingLabel.Visible = False
        _IsFile = False

        If DroppedPath <> "" Then
            Dim _Head As String
            ' One leading and one trailing double quote are removed independently, so "x y.png"
            ' wrapped in quotes becomes x y.png, and a path quoted on one side only loses just
            ' that quote.
            _Head = Mid(DroppedPath, 1, 1)
            If _Head = """" Then
                DroppedPath = Mid(DroppedPath, 2, Len(DroppedPath) - 1)
            End If
            _Head = Strings.Right(DroppedPath, 1)
            If _Head = """" Then
                DroppedPath = Strings.Left(DroppedPath, Len(DroppedPath) - 1)
            End If

            Dim _Ext As String = Path.GetExtension(DroppedPath).ToLower
            ' A .lnk is replaced by its target only when that target exists as a file or a folder;
            ' otherwise DroppedPath keeps the shortcut path.
            If _Ext = ".lnk" Then
                AppState.TrayWindow.ResolveShortcut(DroppedPath, _LinkPath, _LinkArgs, _LinkFlag)
                If File.Exists(_LinkPath) Then
                    DroppedPath = _LinkPath
                ElseIf Directory.Exists(_LinkPath) Then
                    DroppedPath = _LinkPath
                End If
            End If

            ' A folder goes to OpenFolderClick. A Plist or Glist file, matched by extension
            ' ignoring case, goes to OnOpenClick. Any other existing file is opened with
            ' OpenFileClick and also checks LaunchViewerCheckBox. HasDroppedPath is True during
            ' these calls and reset to False afterwards.
            If Directory.Exists(DroppedPath) Then
                HasDroppedPath = True
                OpenFolderClick(sender, e)
            ElseIf File.Exists(DroppedPath) Then
                Dim _FileExt As String = Path.GetExtension(DroppedPath).ToLower
                If _FileExt = PlistExtension.ToLower Then
                    HasDroppedPath = True
                    OnOpenClick(sender, e)
                ElseIf _FileExt = GlistExtension.ToLower Then
                    HasDroppedPath = True
                    OnOpenClick(sender, e)
                Else
                    HasDroppedPath = True
                    OpenFileClick(sender, e)
                    LaunchViewerCheckBox.Checked = True
                    RequestImageRefresh()
                    _IsFile = True
                End If
            End If

            UpdateFontSizes()
            ' When the selected index is 1, the form is centred on the working area, offset by the
            ' area's own origin.
            If AppState.SelectedIndex = 1 Then
                Dim _Center As Rectangle = UserSettings.DisplayHelper.ComputerHost.Screen.WorkingArea
                Dim _CX As Integer = CInt(_Center.Width / 2 - Me.Width / 2 + _Center.X)
                Dim _CY As Integer = CInt(_Center.Height / 2 - Me.Height / 2 + _Center.Y)
                Me.Location = New Point(_CX, _CY)
            End If

            Dim _Diff2 As Integer = ContentPanel.Height - VerticalLabel.Height
            ContentPanel.Top = 0 - _Diff2
            ContentPanel.Refresh()
            HasDroppedPath = False
            AppState.BigImageWindow.Opacity = 1
            Opacity = 1
            ' When a folder or list produced entries, Load ends here. A single file, an empty
            ' result or a path that does not exist continues to the shared ending below.
            If AppState.EntryCount <> 0 Then
                UpdateView()
                If _IsFile = False Then Exit Sub
            End If
        End If

        ' Shared ending: layout and fonts are redone, the form is shown, and after a one-second
        ' pause the content panel is realigned.
        InitializeLayout()
        StepX = VerticalBarPictureBox.Width
        InitializeControls()
        UpdateFontSizes()
        Location = Location

        _Screen = CType(MultiDisplayComboBox.Items(0), Screen)
        Dim _SX As Integer = CInt(_Screen.WorkingArea.Location.X + _Screen.WorkingArea.Width / 2 + Me.Width / 2)
        Dim _SY As Integer = CInt(_Screen.WorkingArea.Location.Y + _Screen.WorkingArea.Height / 2 + Me.Width / 2)

        Me.Show()
        Application.DoEvents()
        System.Threading.Thread.Sleep(1000)

        Dim _Diff3 As Integer = ContentPanel.Height - VerticalLabel.Height
        ContentPanel.Top = 0 - _Diff3
        ContentPanel.Refresh()

        ' Widening by one pixel changes the form's size. With a command-line path, a form as wide
        ' as the screen is cut to one pixel less and moved to the left edge.
        Me.Width = Me.Width + 1
        If DroppedPath <> "" Then
            Dim _ScreenBounds As Rectangle = UserSettings.DisplayHelper.ComputerHost.Screen.Bounds
            If Me.Width >= _ScreenBounds.Width Then
                Me.Width = _ScreenBounds.Width - 1
                Me.Left = 0
                Me.Refresh()
            End If
        End If

        Dim _Last As Rectangle = UserSettings.DisplayHelper.ComputerHost.Screen.WorkingArea
        ' Final centring on the working area: a 550 by 600 form on a 1920 by 1040 area at the
        ' origin lands at (685, 220).
        Dim _LX As Integer = CInt(_Last.Width / 2 - Me.Width / 2 + _Last.X)
        Dim _LY As Integer = CInt(_Last.Height / 2 - Me.Height / 2 + _Last.Y)
        Me.Location = New Point(_LX, _LY)
        Opacity = 1
        AppState.BigImageWindow.Opacity = 1
        UpdateView()
        AppState.ShowToolbar = False
    End Sub

    ''' <summary>
    ''' IsReady makes the settings save happen at most once per call chain. A failing tray icon
    ''' dispose is ignored, and End stops the process at once without further form events.
    ''' </summary>
    Public Sub ExitApplication()
        If IsReady = False Then
            IsReady = True
            SaveSettings()
        End If
        Try
            TrayIcon.Dispose()
        Catch ex As Exception
        End Try
        End
    End Sub

    Private Sub EnsureSingleInstance()
        ' WaitOne with a zero timeout tests the named mutex without blocking; it returns False
        ' when another process already owns it.
        SingleInstanceMutex = New System.Threading.Mutex(False, "画像集め2024/05/05 11:45:00")

        'すでに起動していると、trueになる
        If SingleInstanceMutex.WaitOne(0, False) = False Then
            ' In the second instance the timer is started, a message is shown, and the tray icon
            ' and mutex are released before End terminates the process.
            ShowInTaskbar = True
            SecondTimer.Interval = 8000
            SecondTimer.Enabled = True

            Dim _NowExeName As String = IO.Path.GetFileName(Application.ExecutablePath)

            Dim msg As String = _NowExeName & "　がすでに実行中です" & vbCrLf &
            "一度EXEを終了してから再実行して下さい"
            MsgBox(msg)
            TrayIcon.Dispose()
            SingleInstanceMutex.Close()
            End
        End If
    End Sub

    Private Sub LoadAppDataFolder()
        Dim _AppData As String = System.Environment.GetFolderPath(
        System.Environment.SpecialFolder.ApplicationData)

    End Sub

    ''' <summary>
    ''' MinScale is 156.3542 divided by the measured width of the square glyph at 80 points. A
    ''' measured width of 78.1771 gives 2, and a default font of 8.25 points then becomes 16.5
    ''' points for both the regular and the bold display fonts.
    ''' </summary>
    Public Sub UpdateFontSizes()
        Dim _Size As SizeF
        Dim _B As New Bitmap(96, 96)

        Dim _G As Graphics
        _G = Graphics.FromImage(_B)

        _Size = _G.MeasureString("■", New Font(" ", 80))
        Dim _B0 As Single
        _B0 = 156.3542
        Dim _P As Single
        _P = 156.3542

        Dim _W, _t As Single

        _W = _Size.Width  ' base
        _t = _W
        AppState.MaxScale = 1
        Dim _10 As Single
        _10 = 1000 * 1000
        AppState.MinScale = _P / _W
        ' Truncates the ratio to six decimal places: 1.2345678 becomes 1.234567.
        AppState.MinScale = Int(AppState.MinScale * _10) / _10

        _t = Control.DefaultFont.Size * AppState.MinScale * AppState.MaxScale

        AppState.DisplayFont = New Font(Control.DefaultFont.Name, _t)
        _boldFont = New Font(Control.DefaultFont.Name, _t, FontStyle.Bold)
    End Sub
    ''' <summary>
    ''' Shared, so every MainForm instance uses the bold font from the most recent UpdateFontSizes
    ''' call.
    ''' </summary>
    Private Shared _boldFont As Font

    Private Sub OpenInExplorer(sPath As String)
        Dim _Cnt As Boolean = False
        Dim _FName As String
        _FName = Path.GetFileName(sPath)
        ' Any comma in the file name sends Explorer to the containing folder. Otherwise Explorer
        ' opens with the file itself selected.
        For J As Integer = 1 To Len(_FName)
            Dim _s As String
            _s = Mid(_FName, J, 1)
            If _s = "," Then
                _Cnt = True
            End If
        Next

        Dim _Dir As String

        If _Cnt = False Then
            _Dir = sPath
            Process.Start("explorer", "/Select,""" & _Dir & """")
        Else
            _Dir = Path.GetDirectoryName(sPath)
            Process.Start("explorer", """" & _Dir & """")
        End If

    End Sub

    Private Sub OnScrollWheel(sender As Object, e As System.Windows.Forms.MouseEventArgs) _
        Handles Me.MouseWheel
        ' IsSorted works as a busy flag, so a wheel event that arrives while one is being handled
        ' is dropped.
        If IsSorted = True Then Exit Sub
        IsSorted = True
        Static StaticOffset As Single = e.Delta

        Dim _a, _b As Single

        StaticOffset += e.Delta
        _b = e.Delta

        ' A positive Delta (wheel up) lowers the offset. For example, offset 200 with Delta -120
        ' gives 320, which is then clamped to 0..ScrollRange.
        _a = _scrollOffset - _b

        ' The new offset is clamped to the range 0 to ScrollRange and kept in both _scrollOffset
        ' and ScrollPosition, which the redraws below read.
        If _a < 0 Then _a = 0
        If _a > AppState.ScrollRange Then _a = AppState.ScrollRange

        _scrollOffset = _a
        ScrollPosition = _a


        AllPictureBox.Refresh()
        VerticalBarPictureBox.Refresh()
        LastViewedTime = Now
        CurrentItemIndex = ItemCount
        IsSorted = False
    End Sub

    ''' <summary>
    ''' Resets every detail and match label to its "none" text and the selection label colour to the
    ''' default.
    ''' </summary>
    Private Sub ClearDetails()

        FileNameLabel.Text = "なし"
        FolderLabel.Text = "なし"
        SizeLabel.Text = "なし"
        UpdatedTimeLabel.Text = "更新日時 なし"
        CreatedLabel.Text = "作成日時 なし"
        MatchCreatedLabel.Text = "該当 なし"
        MatchUpdatedLabel.Text = "該当 なし"
        MatchXLabel.Text = "該当 なし"
        MatchYLabel.Text = "該当 なし"
        MatchRatingLabel.Text = "該当 なし"
        MatchGifLabel.Text = "該当 なし"
        PlannedSelectionLabel.Text = "該当 なし"
        SelectedCountLabel.Text = "選択数  該当 なし"
        PlannedSelectionLabel.Text = "該当 なし"
        PlannedSelectionLabel.ForeColor = Control.DefaultForeColor

        ShowDummySelectedCheckBox.Checked = False

    End Sub

    ''' <summary>
    ''' TrayWindow opens modally at the main form's position while the viewer and the main form are
    ''' hidden. When it closes, the count is refreshed, the current index returns to 1 and the view
    ''' is redrawn in loading mode.
    ''' </summary>
    Private Sub OpenSettings(sender As Object, e As EventArgs) Handles TrayOpenButton.Click

        AppState.BigImageWindow.FadeOut()
        AppState.BigImageWindow.Hide()
        AppState.TrayWindow.Location = Me.Location
        AppState.TrayWindow._formLeft = Me.Left
        AppState.TrayWindow._formTop = Me.Top
        AppState.TrayWindow.Icon = System.Drawing.Icon.ExtractAssociatedIcon(Application.ExecutablePath)
        Me.Hide()
        AppState.TrayWindow.ShowDialog()
        Me.Show()
        UpdateSelectionCount()
        _currentIndex = 1
        IsLoading = True

        UpdateView()

    End Sub

    ''' <summary>
    ''' Same hand-off as OpenSettings but not modal: the drop is passed to TrayWindow while it is
    ''' shown, and it is hidden again before the main form returns. An open viewer is closed first.
    ''' </summary>
    Private Sub OnDragDropToSide(sender As Object, e As DragEventArgs) Handles TrayOpenButton.DragDrop

        If AppState.BigImageWindow.Shown = True Then
            AppState.BigImageWindow.Shown = False
            AppState.BigImageWindow.Hide()
            IsBusy = False
            LaunchViewerCheckBox.Checked = False
        End If

        Me.Hide()
        AppState.TrayWindow.Show()
        AppState.TrayWindow.Location = Me.Location
        AppState.TrayWindow._formLeft = Me.Left
        AppState.TrayWindow._formTop = Me.Top
        AppState.TrayWindow.Icon = System.Drawing.Icon.ExtractAssociatedIcon(Application.ExecutablePath)
        AppState.TrayWindow.LoadDroppedFile(sender, e)
        AppState.TrayWindow.Hide()
        Me.Show()
    End Sub

    Private Sub OnDragEnterSide(sender As Object, e As DragEventArgs) Handles TrayOpenButton.DragEnter
        e.Effect = DragDropEffects.Copy
    End Sub

    Private Sub OnDropFiles(sender As Object, e As DragEventArgs) Handles AllPictureBox.DragDrop, LoadFileButton.DragDrop, LoadFolderButton.DragDrop
        If AppState.BigImageWindow.Shown = True Then
            AppState.BigImageWindow.Shown = False
            AppState.BigImageWindow.Hide()
            IsBusy = False
            LaunchViewerCheckBox.Checked = False
        End If

        Dim _fname() As String
        ' GetData returns Nothing when the drop holds no file list, which ends the handler. Only
        ' the first dropped path is used.
        _fname = e.Data.GetData(DataFormats.FileDrop)
        If _fname Is Nothing Then Exit Sub
        Dim b, _p0 As String
        ' Appending CRLF and then cutting the last two characters leaves the first path unchanged.
        b = _fname(0) & vbCrLf
        _p0 = Mid(b, 1, Len(b) - 2)
        DroppedPath = _p0
        Dim _ex0 As String
        _ex0 = Path.GetExtension(DroppedPath).ToLower
        ' A .piclist drop only beeps. A folder opens through OpenFolderClick with the folder
        ' browser preset, and a file is offered straight to the image cache.
        If _ex0 = ".piclist" Then
            AppState.PlayThrottledBeep(1)
            Exit Sub
        End If

        If Directory.Exists(DroppedPath) Then
            HasDroppedPath = True
            FolderBrowser.SelectedPath = DroppedPath
            OpenFolderClick(sender, e)
        ElseIf File.Exists(DroppedPath) Then
            AppState.ImageCache.TryAddImage(DroppedPath)
        End If
        UpdateView()
    End Sub

    Private Sub OnDragEnterList(sender As Object, e As DragEventArgs) Handles AllPictureBox.DragEnter, LoadFileButton.DragEnter, LoadFolderButton.DragEnter
        e.Effect = DragDropEffects.Copy
    End Sub

    Public Function IsNewImagePath(sPath As String) As Boolean
        ' A missing file is rejected silently. An exact match among entries 1 to EntryCount beeps
        ' and is rejected.
        If File.Exists(sPath) = False Then Return False
        ' Linear scan over slots 1 to EntryCount, so each check costs one comparison per loaded
        ' entry.
        For I As Integer = 1 To AppState.EntryCount
            Dim _Path As String = AppState.Entries(I).FileName
            If _Path = sPath Then
                AppState.PlayThrottledBeep(1)
                Return False
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' sender is the slot of the entry to place, and it is converted to Integer. The entry is moved
    ''' into ordered position among slots 1 to sender. FileLen reads the length from disk, so a file
    ''' missing at this point throws.
    ''' </summary>
    Public Sub InsertSortedEntry(sender As Object)

        Dim Sort As Integer = sender

        Dim fii As AppState.ImageEntry = AppState.Entries(sender)
        Dim hen As String = AppState.Entries(sender).FileName
        Dim toi As String = AppState.Entries(sender).Name
        Dim _FileLen As Integer
        _FileLen = FileLen(hen)
        Dim n As Integer = _FileLen

        Dim _NewPos As Integer = 0

        Dim Title As String = toi.ToLower
        ' Entries are ordered by file name ignoring case, then by FileSize compared with the
        ' file length. An entry with an equal FileSize lands after the existing ones.
        For J As Integer = 1 To Sort
            Dim T As String
            T = AppState.Entries(J).Name.ToLower

            If T > Title Then
                _NewPos = J
                ' Assigning Sort to the loop variable ends the For loop after the current pass;
                ' the same trick ends the inner K loop.
                J = Sort
            ElseIf T = Title Then
                Dim _J As Integer = J
                For K As Integer = J To Sort
                    Dim t2 As String
                    t2 = AppState.Entries(K).Name.ToLower
                    If t2 = T Then
                        Dim _FileSize As Integer = AppState.Entries(K).FileSize
                        If _FileSize <= n Then
                            _J = K + 1
                            _NewPos = K + 1
                        Else
                            _J = K
                            _NewPos = K
                            J = Sort
                            K = Sort
                        End If
                    Else
                        J = Sort
                        K = Sort
                    End If

                Next
            End If
        Next

        ' Slots _NewPos to Sort - 1 each move up one. Slot Sort is overwritten, which is why its
        ' entry was saved in fii first. With Sort 5 and _NewPos 2, slots 4, 3 and 2 move to 5, 4
        ' and 3, then fii goes into slot 2.
        For J As Integer = Sort - 1 To _NewPos + 1 - 1 Step -1
            AppState.Entries(J + 1) = AppState.Entries(J - 1 + 1)
        Next

        AppState.Entries(_NewPos) = fii
    End Sub

    ''' <summary>
    ''' Scans only the folder's own files, not its subfolders. A shortcut is added only when its
    ''' target file exists. Progress is shown in the title and the tray overlay as J/total, and
    ''' DoEvents runs on every 20th file, starting with the first.
    ''' </summary>
    Friend Sub LoadDirectory(sPath As String)
        Dim _F() As String
        _F = Directory.GetFiles(sPath)
        For J As Integer = 0 To _F.Length - 1
            Dim _F0 As String
            _F0 = _F(J)
            If File.Exists(_F0) Then
                Dim extn As String
                extn = Path.GetExtension(_F0).ToLower
                If extn = ".lnk" Then
                    Dim _S1, _S2 As String
                    Dim _b As Boolean = False
                    AppState.TrayWindow.ResolveShortcut(_F0, _S1, _S2, _b)
                    If File.Exists(_S1) Then
                        AppState.ImageCache.TryAddImage(_S1)
                    End If
                Else
                    AppState.ImageCache.TryAddImage(_F0)
                End If
            End If
            AppState.TrayWindow._overlayText = J & "/" & _F.Length
            Me.Text = "画像集め " & J & "/" & _F.Length
            AppState.TrayWindow.Thumbnail.Refresh()
            If (J Mod 20) = 0 Then
                Application.DoEvents()
            End If
        Next

        Me.Text = "画像集め "
    End Sub

    Private Sub OnResetClick(sender As Object, e As System.EventArgs) Handles SortButton.Click
        ResetImageList()
    End Sub

    ''' <summary>
    ''' Sorts the shared entry array in place, then beeps to confirm.
    ''' </summary>
    Private Sub ResetImageList()
        SortImageList(AppState.Entries)

        AppState.PlayThrottledBeep(0)
    End Sub

    Private Sub SortImageList(ByRef Lar() As AppState.ImageEntry)

        ' Index 0 is never moved; only positions 1 to Length - 1 are reordered. The keys are
        ' file name ignoring case, then FileSize, then FileName.
        Dim _Max As Integer = Lar.Length - 1

        ' For each slot J from the end down, the scan of slots J-1 to 1 tracks the highest name
        ' seen so far and records its slot in _Pos. If any slot ranked above the entry at J, the
        ' two entries swap. Name ties are broken by FileSize and then FileName, both compared with
        ' the entry at J.
        For J As Integer = _Max To 1 Step -1
            Dim _s1 As String = Lar(J).Name.ToLower
            Dim _Pos As Integer = -1
            Dim _s1org As String
            _s1org = Lar(J).Name.ToLower
            For K As Integer = J - 1 To 1 Step -1
                Dim _s2 As String = Lar(K).Name.ToLower
                If _s2 > _s1 Then
                    _s1 = _s2
                    _Pos = K
                ElseIf _s2 = _s1 Then
                    Dim _sz1 As Integer, _sz2 As Integer
                    _sz1 = Lar(J).FileSize
                    _sz2 = Lar(K).FileSize
                    If _sz2 > _sz1 Then
                        _s1 = _s2
                        _Pos = K
                    ElseIf _sz2 = _sz1 Then
                        Dim _nm1, _nm2 As String
                        _nm1 = Lar(J).FileName
                        _nm2 = Lar(K).FileName
                        If _nm2 > _nm1 Then
                            _s1 = _s2
                            _Pos = K
                        End If
                    End If
                End If
            Next
            If _Pos <> -1 Then
                Dim j1, k1 As AppState.ImageEntry
                j1 = Lar(J)
                k1 = Lar(_Pos)
                Lar(J) = k1
                Lar(_Pos) = j1
            End If
        Next

    End Sub

    ''' <summary>
    ''' A file goes through the cache first and is ignored if refused. A folder is scanned entry by
    ''' entry. Either way the same flags are set before ApplyFilters, and a path that is neither
    ''' does nothing.
    ''' </summary>
    Public Sub OpenPath(sPath As String)

        If File.Exists(sPath) = True Then
            ' Nothing changes when the image is refused. LoadFolderButton stays disabled while the
            ' filters are applied.
            If AppState.ImageCache.TryAddImage(sPath) = True Then
                LoadFolderButton.Enabled = False
                UpdateSelectionCount()
                IsLoading = True
                IsSelecting = True
                IsDirty = True
                IsPaused = True

                ApplyFilters()
                LoadFolderButton.Enabled = True
            End If
        ElseIf Directory.Exists(sPath) = True Then
            LoadFolderButton.Enabled = False
            LoadDirectory(sPath)
            UpdateSelectionCount()
            IsLoading = True
            IsSelecting = True
            IsDirty = True
            IsPaused = True
            ApplyFilters()
            LoadFolderButton.Enabled = True
        End If
    End Sub
    Private Sub OnListMouseDown(sender As Object, e As MouseEventArgs) Handles AllPictureBox.MouseDown
        IsMarked = False
        AllPictureBox.Focus()
        Dim _X, _Y, _t, _l, _MousePos As Integer
        If AppState.EntryCount >= 2 Then
            ' The static flag makes the context menu attach only once, on the first click made
            ' while at least two entries exist.
            Static StaticFlagOne As Boolean = False
            If StaticFlagOne = False Then
                StaticFlagOne = True
                AllPictureBox.ContextMenuStrip = MainContextMenu
            End If
        End If

        ' The drag start point and the click time are recorded only while IsGrouped is False, and
        ' this handler then sets it to True.
        If IsGrouped = False Then
            _X = e.X
            _Y = e.Y
            IsChecked = False
            IsGrouped = True
            DragStartX = _X
            DragStartY = _Y
            ' The time is in milliseconds since midnight: 01:02:03.004 gives 4 + 3000 + 120000 +
            ' 3600000 = 3723004.
            DragStartTicks = (Now.Millisecond + Now.Second * 1000 + Now.Minute * 1000 * 60 + Now.Hour * 1000 * 3600)
            PageIndex = _Y
        End If
        IsGrouped = True
        IsChecked = False
        If e.Button = MouseButtons.Right Then
            IsHidden = True
        Else
            IsHidden = False
        End If
        If IsHidden = True Then
            _l = 120
            _X = e.X
            _Y = e.Y
            ' The grid uses 120-pixel cells. With ScrollPosition 250, _t is 2 whole rows scrolled
            ' and _offY is the 10-pixel remainder added to the click height.
            _t = Int(ScrollPosition / 120)
            Dim _offY As Integer
            _offY = ScrollPosition - _t * 120
            Dim _TapX, _TapY As Integer
            _TapX = Int(_X / _l)
            _TapY = Int((_Y + _offY) / _l) + _t
            If _TapX >= AppState.ThumbnailsPerRow Or _TapY < 0 Then Exit Sub
            ' One-based entry number, counted row by row. With ThumbnailsPerRow 5 and that scroll, a
            ' click at (250, 115) lands in column 2, row Int(125 / 120) + 2 = 3, so entry 3 * 5 +
            ' 2 + 1 = 18.
            _MousePos = (_TapY * AppState.ThumbnailsPerRow + _TapX) + 1
            ' A cell past the last entry leaves the current index unchanged, but the details are
            ' still shown for whichever entry is current.
            If _currentIndex <> _MousePos Then
                If _MousePos <= AppState.EntryCount Then
                    _currentIndex = _MousePos
                End If
            End If
            ShowSelectedDetails()
        End If
    End Sub

    Private Sub OnListLeave(sender As Object, e As EventArgs) Handles AllPictureBox.MouseLeave
        ' Leaving the list area clears the mark flag that the mouse-down handler also clears.
        IsMarked = False
    End Sub


End Class
