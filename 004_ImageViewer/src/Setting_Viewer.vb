' Turns the viewer's zoom, pan, transparency and mode into a fixed-width shortcut command string,
' and parses such a string back into the shared ViewerState, which also decides which of two
' viewer windows to show. BuildIniCommand and ParseIniCommand share one character layout, so a
' field changed in one must change at the same offset in the other. ApplyOptionList reads
' underscore-separated option tokens into ViewerState flags and menu check marks. A flag file in
' the app data folder can be written, deleted and waited on. Up to six MonitorInfoForm frames, one
' per ViewerState.RectPairs entry, can be shown, dimmed or hidden, and SuspendForm hides itself
' before asking Windows to hibernate.
Imports System.Drawing.Imaging
Imports System.IO

Partial Public Class ViewerForm
    Inherits System.Windows.Forms.Form

    Private _isBusy As Boolean = False
    ''' <summary>
    ''' Command() returns the process's command-line arguments, without the program name, as one
    ''' string taken when the form is constructed.
    ''' </summary>
    Private _commandLine As Object = Command()
    Private _exitRequested As Boolean = False
    Private _cursorInside As Boolean = True
    Private _currentPage As Integer = -1
    Private _scaleFactors(0) As Single
    Private _fontNames(10) As String
    Public _autoStart As Boolean = False
    Public _isAlwaysOnTop As Boolean = False
    Private _isDirty As Boolean = False
    Public IsLocked As Boolean = False
    Private _dataFolder As String = ""
    Private _cacheFolder As String = ""
    Public _isFullScreen As Boolean = False
    Public UsingFallbackImage As Boolean = False
    Public InPaintFolder As Boolean = False
    Public _currentFilePath As String = ""
    Public _isLoading As Boolean = False
    Private _defaultColumns As Integer = 10
    Private _defaultRows As Integer = 10
    Public _closeOnFinish As Boolean = False
    Public FolderList(1) As String
    Private _imageFolder As String = System.Environment.GetFolderPath(Environment.SpecialFolder.MyPictures)
    Private _listFileName As String = "Viewer用画像一覧リスト"
    Public LastFilePath As String = ""
    Public _currentIndex As Integer = -1
    Private _lowMemory As Boolean = False
    Private _lastError As String = ""
    Private _isPaused As Boolean = False
    Private _isFullScreen2 As Boolean = False
    Private _isBusy2 As Boolean = False
    Private _opacity As Single = 1.0F
    Private _isDragging As Boolean = False
    Private IsLoadingFolders As Boolean = False
    Private IsApplyingEffect As Boolean = False
    Private _overlayImage As Bitmap = New Bitmap(100, 100)
    Public ResetLayout As Boolean = False
    Public ShortcutArguments As String = ""
    Private _isHidden As Boolean = False
    Public DialogOpen As Boolean = False
    Public IsPaused As Boolean = True
    Public Completed As Boolean = False
    Public IsActive As Boolean = False
    Public IsReady As Boolean = False
    Private _frameCount As Integer = 0
    Public IsSelecting As Boolean = False
    Public ReachedLastFrame As Boolean = False
    Public CurrentLayout As String = "  "
    Public _useCache As Boolean = False
    Public IsBusy As Boolean = False
    Public ElapsedMs As Integer = 0
    Public FrameDelayMs As Integer = 80
    Public FramesSkipped As Integer = 0
    ''' <summary>
    ''' Reads the first entry of the animation resource's FrameDimensionsList while the form is
    ''' constructed, so that resource must carry at least one frame dimension or construction fails.
    ''' </summary>
    Private _frameDimension As FrameDimension = New FrameDimension(AppResources.IconResources.AnimationImage.FrameDimensionsList(0))
    Public CurrentFile As String = "#"
    Public SkipDelay As Boolean = False
    Public StartTime As DateTime = Now
    Private _lastAccessed As DateTime = Now
    Public IsClosing As Boolean = False
    Public IsSuppressed As Boolean = False
    Private _thumbnail As Bitmap = New Bitmap(32, 32)
    Private _cachedPath As String = ""
    Public FlagIndex As Integer = 0
    Public _caption As String = ""
    ''' <summary>
    ''' Starts one day after construction time. ParseIniCommand resets it to Now when the startup
    ''' window has not been shown.
    ''' </summary>
    Public _createdDate As DateTime = DateAdd(DateInterval.Day, 1, Now)
    Public _lastPath As String = ""
    Private _dragFileName As String = ""
    ''' <summary>
    ''' These six frames serve RectPairs indices 0 to 5, in declaration order, in the show, fade and
    ''' hide methods below.
    ''' </summary>
    Private _leftSetting As MonitorInfoForm = New MonitorInfoForm()
    Private _rightSetting As MonitorInfoForm = New MonitorInfoForm()
    Private _thumbnailWindow3 As MonitorInfoForm = New MonitorInfoForm()
    Private _bottomSetting As MonitorInfoForm = New MonitorInfoForm()
    Private _centerSetting As MonitorInfoForm = New MonitorInfoForm()
    Private _defaultSetting As MonitorInfoForm = New MonitorInfoForm()

    Public Sub New()
        InitializeComponent()
        BindControls()
    End Sub


    ''' <summary>
    ''' Layout is "/REM0予約/INI0", then hex fields ZoomX, ZoomY, PanX and PanY (4 digits each),
    ''' AlphaMax (2) and HistoryCursor (3), then ClickCount (1), then T or F, then a mode character.
    ''' Example: 800, 600, 0, 16, 192, 5, 2, True and mode N give
    ''' "/REM0予約/INI00320025800000010C00052TN".
    ''' </summary>
    Public Function BuildIniCommand() As String
        ' The mode character comes from the first true flag, checked in this order. HistoryHead is
        ' written as decimal text, but ParseIniCommand accepts only a single "0" to "3" there.
        Dim kome As String = "N"
        If ViewerState.IsPointerMoved Then
            kome = "U"
        ElseIf ViewerState.IsModifierDown Then
            kome = "R"
        ElseIf ViewerState.IsKeyDown Then
            kome = "L"
        ElseIf ViewerState.IsHistoryFull Then
            kome = ViewerState.HistoryHead.ToString
        End If


        Dim aa As String = ""
        aa = "/REM0予約"
        aa &= "/INI0"
        ' Each field is zero-padded on the left and then cut to its last N hex digits. For ZoomX =
        ' 800, Hex gives "320", padding gives "00000320", and the field is "0320". A value of
        ' 70000 (hex 11170) would keep only "1170".
        aa &= Strings.Right("00000" & Conversion.Hex(ViewerState.ZoomX), 4)
        aa &= Strings.Right("00000" & Conversion.Hex(ViewerState.ZoomY), 4)
        aa &= Strings.Right("00000" & Conversion.Hex(ViewerState.PanX), 4)
        aa &= Strings.Right("00000" & Conversion.Hex(ViewerState.PanY), 4)
        aa &= Strings.Right("00000" & Conversion.Hex(ViewerState.AlphaMax), 2)

        aa &= Strings.Right("00000" & Conversion.Hex(ViewerState.HistoryCursor), 3)
        ' Written and parsed back as one hex character, so only 0 to 15 round-trip.
        aa &= Strings.Right("00000" & Conversion.Hex(ViewerState.ClickCount), 1)
        ' Boolean.ToString gives "True" or "False", so one "T" or "F" is written. ParseIniCommand
        ' reads it back lowercased as the suffix.
        aa &= Strings.Left(ViewerState.IsLoopingEnabled.ToString, 1)
        aa &= kome
        BuildIniCommand = aa

        ' The last command built is also kept in _caption.
        _caption = aa
    End Function

    ''' <summary>
    ''' 短切表示コマンドライン　解析
    ''' </summary>
    Public Sub ApplyIniCommand(ByVal koro As String)
        Try
            ParseIniCommand(koro)
        Catch ex As Exception
            ' Any exception from parsing ends the application after this message. The message
            ' shows koro, the text that failed to parse.
            RefreshTimer.Enabled = True
            ViewerState.ShowMessage("INI" & koro & vbNewLine & vbNewLine & "短切コマンドラインオプションの" & vbNewLine & "保存位置情報が解析できません")

            ShutdownApp()
        End Try
    End Sub

    ''' <summary>
    ''' 短切表示コマンドライン　解析
    ''' </summary>
    Private Sub ParseIniCommand(ByVal koro As String)

        ' A leading "/rem" block is removed up to the first "/" found from the fifth character on.
        ' In the example, that slash is at position 8, and koro becomes "/INI0…".
        If Len(koro) >= 5 Then
            If Mid(koro, 1, 4).ToLower = "/rem" Then
                Dim ii3 As Integer = -1
                For kk As Integer = 5 To Len(koro)
                    ' Setting kk to 10000 stops the scan at the first slash. If no slash follows,
                    ' ii3 stays -1 and koro is left unchanged.
                    If Mid(koro, kk, 1) = "/" Then
                        ii3 = kk
                        kk = 10000
                    End If
                Next
                If ii3 >= 4 Then
                    koro = Mid(koro, ii3, Len(koro) - ii3 + 1)

                End If
            End If
        End If

        If Len(koro) >= 5 Then
            If Mid(koro, 1, 4).ToLower = "/ini" Then
                koro = Mid(koro, 5, Len(koro) - 4)
            End If
        End If

        '短切表示用コマンドラインオプション。

        Dim Suffix As String
        Dim Mode As String
        ' Drops the "0" that BuildIniCommand writes after "/INI". An empty koro makes Right get a
        ' length of -1 and throw, and ApplyIniCommand then shows its message and shuts down.
        koro = Strings.Right(koro, Len(koro) - 1)


        ' Fields are read at fixed positions matching BuildIniCommand. Past the end of the string,
        ' Mid returns "" and Val("&H") gives 0, so a short string sets zeros instead of throwing.
        ViewerState.ZoomX = Val("&H" & Mid(koro, 1, 4))
        ViewerState.ZoomY = Val("&H" & Mid(koro, 5, 4))
        ViewerState.PanX = Val("&H" & Mid(koro, 9, 4))
        ViewerState.PanY = Val("&H" & Mid(koro, 13, 4))
        ViewerState.AlphaMax = Val("&H" & Mid(koro, 17, 2))
        ViewerState.HistoryCursor = Val("&H" & Mid(koro, 19, 3))
        ViewerState.PasteColumnOffset = ViewerState.HistoryCursor
        ViewerState.PageOffset = 0

        ViewerState.ClickCount = Val("&H" & Mid(koro, 22, 1))
        Suffix = Mid(koro, 23, 1).ToLower

        ' Suffix "t" marks looping with the paste hidden, and "f" marks no looping with the paste
        ' shown. Any other character leaves IsLoopingEnabled and IsPasteVisible as they were.
        If Suffix = "t" Then
            ViewerState.IsLoopingEnabled = True
            ViewerState.ViewerWindowInstance.ComputeGeometry()

            ViewerState.IsPasteVisible = False
        End If
        If Suffix = "f" Then
            ViewerState.IsLoopingEnabled = False
            ViewerState.SecondViewerInstance.ComputeGeometry()
            ViewerState.IsPasteVisible = True

        End If
        Mode = Mid(koro, 24, 1).ToLower


        '透明±操作Enable
        ViewerState.IsFadeEnabled = True
        ' Maps the 0–255 alpha to a percentage. AlphaMax C0 (192) gives 192 / 255 * 100 ≈ 75.3.
        ViewerState.PasteOpacity = (ViewerState.AlphaMax / 255) * 100

        ViewerState.IsSettingsLocked = False
        ViewerState.WindowX = ViewerState.AlphaMax
        ViewerState.WindowY = ViewerState.AlphaMax
        ViewerState.RedMax = ViewerState.AlphaMax
        '初期サイズ＆最大化常態記憶
        If Mode = "n" Then

        ElseIf Mode = "u" Then
            ViewerState.IsPointerMoved = True
        ElseIf Mode = "r" Then
            ViewerState.IsModifierDown = True
        ElseIf Mode = "l" Then
            ViewerState.IsKeyDown = True
        ElseIf "0" <= Mode And Mode <= "3" Then
            ' This branch is chosen by string comparison, so only single characters "0" to "3"
            ' reach it. "4" to "9" and unlisted characters set no mode flag, just like "n".
            ViewerState.IsHistoryFull = True
            ViewerState.HistoryHead = Val(Mode)
        End If

        '上部調整用透過窓がある
        ViewerState.IsToolPinned = True
        ViewerState.IsPasteMirrored = False
        '短切モードに上書き
        ViewerState.FadeSpeed = 1.0F
        ' The flag is set true first and cleared only when IsStartupShown is false, so it stays
        ' true once the startup window has been shown.
        MainForm2._isDebugMode = True
        If ViewerState.IsStartupShown = False Then
            MainForm2._isDebugMode = False


            ViewerState.IsLayoutWrapped = False
            _createdDate = Now


            ' A false value (suffix "t") puts ViewerWindowInstance on top and hides the second
            ' viewer, and a true value does the reverse. If neither suffix came, the earlier
            ' IsPasteVisible decides.
            If ViewerState.IsPasteVisible = False Then
                ViewerState.SecondViewerInstance.Hide()
                ViewerState.ViewerWindowInstance.Show()
                ViewerState.ViewerWindowInstance.TopMost = True
                ViewerState.ViewerWindowInstance.BringToFront()
                ViewerState.IsOverlayVisible = True

                ViewerState.CanvasInstance.RestoreFromHidden()
                ViewerState.IsLayoutWrapped = False

            Else
                ViewerState.ViewerWindowInstance.Hide()
                ViewerState.SecondViewerInstance.Show()
                ViewerState.SecondViewerInstance.TopMost = True
                ViewerState.SecondViewerInstance.BringToFront()
                ViewerState.IsOverlayVisible = True

                ViewerState.CanvasInstance.ShowWindowNormal()


            End If
        End If

    End Sub

    Private Sub RelayToMainWindow(ByVal sender As Object, ByVal e As System.EventArgs) Handles CreateIniFileMenuItem.Click
        ' Passes the click, with the same sender and arguments, to the viewer window's handler.
        ViewerState.ViewerWindowInstance.OnCreateIniFileClick(sender, e)
    End Sub

    ''' <summary>
    ''' オプション一覧を適用
    ''' </summary>
    Private Sub ApplyOptionList(ByVal options As String)
        ' Each token starts after an underscore and runs to the next underscore or to the end of
        ' the string, and text before the first underscore is ignored. Example: "_ONCE_NUMDOWN"
        ' gives items(0) = "ONCE" and items(1) = "NUMDOWN".
        Dim count As Integer
        ' There are eleven slots, 0 to 10, so the input must hold no more than eleven tokens.
        ' Consecutive underscores store an empty token, which the Select ignores.
        Dim items(10) As String
        count = -1
        Dim ch As String
        Dim word As String
        For i As Integer = 1 To Len(options)
            ch = Mid(options, i, 1)
            If ch = "_" Then
                word = ""
                For j As Integer = i + 1 To Len(options)
                    ch = Mid(options, j, 1)
                    If ch = "_" Then
                        count += 1
                        items(count) = word
                        ' Setting i to j - 1 makes the outer loop land on this underscore next,
                        ' which starts the following token. Setting j to 10000 ends the inner
                        ' scan.
                        i = j - 1
                        j = 10000
                    ElseIf j = Len(options) Then
                        count += 1
                        items(count) = word & ch
                        i = 10000
                    Else
                        word &= ch
                    End If
                Next
            End If
        Next

        For k As Integer = 0 To 10
            ' Each token is matched whole against a Japanese name or an English alias, and any
            ' other token does nothing.
            Select Case items(k)
                Case ""
                Case "常横", "AWY"
                    ViewerState.IsGridAligned = True
                Case "一巡", "ONCE"
                    ViewerState.IsHistoryEnabled = True
                    MainForm2.IsFrameRefreshed = True
                    ' Each pair of menu items mirrors one flag, so both copies are updated
                    ' together.
                    ViewerState.ViewerWindowInstance.LoopOnceMenuItem.Checked = ViewerState.IsHistoryEnabled
                    ViewerState.ViewerWindowInstance.MenuItem483.Checked = ViewerState.IsHistoryEnabled
                Case "右クリック終了", "RBUTTONEND"
                    ViewerState.IsLayerSolo = True
                Case "番号表示右下", "NUMDOWN"
                    ViewerState.IsTrackingEnabled = True
                    ViewerState.ViewerWindowInstance.ShowNumberMenuItem.Checked = ViewerState.IsTrackingEnabled
                    ViewerState.ViewerWindowInstance.MenuItem493.Checked = ViewerState.IsTrackingEnabled
                    ' The two number-position options tick opposite menu pairs, set AltDisplayMode
                    ' to match, and save through SaveSettings2.
                    MainForm2.AltDisplayMode = True
                    ViewerState.ViewerWindowInstance.NumberCenterMenuItem.Checked = False
                    ViewerState.ViewerWindowInstance.MenuItem503.Checked = False
                    ViewerState.ViewerWindowInstance.NumberBottomRightMenuItem.Checked = True
                    ViewerState.ViewerWindowInstance.MenuItem513.Checked = True
                    SaveSettings2()
                Case "番号表示中央", "NUMCENTER"
                    ViewerState.IsTrackingEnabled = True
                    ViewerState.ViewerWindowInstance.ShowNumberMenuItem.Checked = ViewerState.IsTrackingEnabled
                    ViewerState.ViewerWindowInstance.MenuItem493.Checked = ViewerState.IsTrackingEnabled
                    MainForm2.AltDisplayMode = False
                    ViewerState.ViewerWindowInstance.NumberCenterMenuItem.Checked = True
                    ViewerState.ViewerWindowInstance.MenuItem503.Checked = True
                    ViewerState.ViewerWindowInstance.NumberBottomRightMenuItem.Checked = False
                    ViewerState.ViewerWindowInstance.MenuItem513.Checked = False
                    SaveSettings2()
                Case "ファイル順", "SFILE"
                    ' Each sort option passes one code (0 name, 3 size, 1 modified, 2 created, 4
                    ' random) to both ApplyRating and SelectedToolIndex and ticks its menu item.
                    ' It runs its sort routine and clears IsGridLined only when entry 1 still has
                    ' no value ("" or 0) for that key.
                    ViewerState.ViewerWindowInstance.ApplyRating(0, " ")
                    ViewerState.SelectedToolIndex = 0
                    ViewerState.ViewerWindowInstance.MenuItem41.Checked = True
                    If ViewerState.PictureEntries(1).FileName = "" Then
                        ViewerState.SettingsInstance.SortByName()
                        ViewerState.IsGridLined = False
                    End If
                Case "大きさ順", "SSIZE"
                    ViewerState.ViewerWindowInstance.ApplyRating(3, " ")
                    ViewerState.SelectedToolIndex = 3
                    ViewerState.ViewerWindowInstance.MenuItem42.Checked = True
                    If ViewerState.PictureEntries(1).FileSize = 0 Then
                        ViewerState.SettingsInstance.SortBySize()
                        ViewerState.IsGridLined = False
                    End If
                Case "更新日時順", "SKOU"
                    ViewerState.ViewerWindowInstance.ApplyRating(1, " ")
                    ViewerState.SelectedToolIndex = 1
                    ViewerState.ViewerWindowInstance.MenuItem44.Checked = True
                    If ViewerState.PictureEntries(1).ModifiedDate = "" Then
                        ViewerState.SettingsInstance.SortByModified()
                        ViewerState.IsGridLined = False
                    End If
                Case "作成日時順", "SSAK"
                    ViewerState.ViewerWindowInstance.ApplyRating(2, " ")
                    ViewerState.SelectedToolIndex = 2
                    ViewerState.ViewerWindowInstance.MenuItem43.Checked = True
                    If ViewerState.PictureEntries(1).CreatedDate = "" Then
                        ViewerState.SettingsInstance.SortByCreated()
                        ViewerState.IsGridLined = False
                    End If
                Case "ランダム順", "SRND"
                    ViewerState.ViewerWindowInstance.ApplyRating(4, " ")
                    ViewerState.SelectedToolIndex = 4
                    ViewerState.ViewerWindowInstance.MenuItem45.Checked = True
                    ' For random order, the condition is instead that the first two FrameInfos
                    ' share a SortKey.
                    If ViewerState.FrameInfos(0).SortKey = ViewerState.FrameInfos(1).SortKey Then
                        ViewerState.SettingsInstance.SortRandom()
                        ViewerState.IsGridLined = False
                    End If
            End Select
        Next
    End Sub


    ''' <summary>
    ''' ドラッグドロップの状態を記録
    ''' </summary>
    Public Sub SaveDragDropFile()

        ' Creates the app data folder if it is missing, then writes the current FilePath into the
        ' flag file, replacing any earlier contents. The file's existence is what
        ' WaitForDragDropFileRelease polls.
        Dim a As String
        a = ViewerState.AppDataFolder
        If Directory.Exists(a) = False Then
            Directory.CreateDirectory(a)
        End If
        Dim MyFilePath As String

        MyFilePath = a & "\" & ViewerState.LoadingFlagFileName

        File.WriteAllText(MyFilePath, ViewerState.FilePath)
    End Sub

    ''' <summary>
    ''' ドラッグドロップの録を削除
    ''' </summary>

    Public Sub DeleteDragDropFile()

        Dim a As String
        a = ViewerState.AppDataFolder & "\" & ViewerState.LoadingFlagFileName

        ' Nothing happens when the flag file is already absent.
        If File.Exists(a) Then
            File.Delete(a)


        End If
    End Sub

    ''' <summary>
    ''' ドラッグドロップの録を削除待ち
    ''' </summary>
    Public Sub WaitForDragDropFileRelease()

        Dim a As String
        a = ViewerState.AppDataFolder & "\" & ViewerState.LoadingFlagFileName
        Dim wai As Integer = 0
        ' Blocks the calling thread for as long as the flag file exists.
        Do While File.Exists(a)

            ' Int(Rnd * 5) + 30 gives a sleep of 30 to 34 ms. The sleeps add up in wai, and once
            ' they reach 20000 ms the loop stops and returns even if the file is still there.
            Dim msek As Integer = Int(Rnd(1) * 5) + 30
            System.Threading.Thread.Sleep(msek)
            wai += msek
            If wai >= 20000 Then
                Exit Do
            End If
        Loop
    End Sub


    ''' <summary>
    ''' ターゲット枠を表示
    ''' </summary>
    Public Sub ShowThumbnailWindows()
        ' Frames appear only when RectPairs has at least two entries, so the first branch always
        ' runs past this guard. Each frame gets its index through ShowMonitor, and any entries
        ' beyond six get no frame.
        If ViewerState.RectPairs.Count() <= 1 Then Exit Sub

        If ViewerState.RectPairs.Count() >= 1 Then
            _leftSetting.Show()
            _leftSetting.ShowMonitor(0)
        End If
        If ViewerState.RectPairs.Count() >= 2 Then
            _rightSetting.Show()
            _rightSetting.ShowMonitor(1)
        End If
        If ViewerState.RectPairs.Count() >= 3 Then
            _thumbnailWindow3.Show()
            _thumbnailWindow3.ShowMonitor(2)
        End If
        If ViewerState.RectPairs.Count() >= 4 Then
            _bottomSetting.Show()
            _bottomSetting.ShowMonitor(3)
        End If
        If ViewerState.RectPairs.Count() >= 5 Then
            _centerSetting.Show()
            _centerSetting.ShowMonitor(4)
        End If
        If ViewerState.RectPairs.Count() >= 6 Then
            _defaultSetting.Show()
            _defaultSetting.ShowMonitor(5)
        End If
    End Sub

    ''' <summary>
    ''' ターゲット枠の表示モード（ 濃 vs 覆い焼き VS 淡 ）
    ''' </summary>
    Public Sub FadeInThumbnailWindows()
        ' Because the method is not Shared, this Static flag is kept per form instance. The first
        ' call on each form therefore runs ShowThumbnailWindows, and later calls only show and dim
        ' the frames.
        Static pendingThumbnailShow As Boolean = True
        If pendingThumbnailShow Then
            pendingThumbnailShow = False
            ShowThumbnailWindows()
        End If

        ' Every shown frame is set to half opacity, and only _rightSetting is also refreshed.
        Dim pppk As Single = 0.5F

        If ViewerState.RectPairs.Count() <= 1 Then Exit Sub

        If ViewerState.RectPairs.Count() >= 1 Then
            _leftSetting.Show()
            _leftSetting.Opacity = pppk
        End If
        If ViewerState.RectPairs.Count() >= 2 Then
            _rightSetting.Show()
            _rightSetting.Opacity = pppk
            _rightSetting.Refresh()
        End If
        If ViewerState.RectPairs.Count() >= 3 Then
            _thumbnailWindow3.Show()
            _thumbnailWindow3.Opacity = pppk
        End If
        If ViewerState.RectPairs.Count() >= 4 Then
            _bottomSetting.Show()
            _bottomSetting.Opacity = pppk
        End If
        If ViewerState.RectPairs.Count() >= 5 Then
            _centerSetting.Show()
            _centerSetting.Opacity = pppk
        End If
        If ViewerState.RectPairs.Count() >= 6 Then
            _defaultSetting.Show()
            _defaultSetting.Opacity = pppk
        End If
    End Sub

    ''' <summary>
    ''' ターゲット枠を隠す
    ''' </summary>
    Public Sub HideThumbnailWindows()
        ' Uses the same count guard as ShowThumbnailWindows, so the frames hidden here match the
        ' ones shown there.
        If ViewerState.RectPairs.Count() <= 1 Then Exit Sub

        If ViewerState.RectPairs.Count() >= 1 Then
            _leftSetting.Hide()

        End If
        If ViewerState.RectPairs.Count() >= 2 Then
            _rightSetting.Hide()

        End If
        If ViewerState.RectPairs.Count() >= 3 Then
            _thumbnailWindow3.Hide()


        End If
        If ViewerState.RectPairs.Count() >= 4 Then
            _bottomSetting.Hide()

        End If
        If ViewerState.RectPairs.Count() >= 5 Then
            _centerSetting.Hide()

        End If
        If ViewerState.RectPairs.Count() >= 6 Then
            _defaultSetting.Hide()

        End If
    End Sub

End Class

Public Class SuspendForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' This is the Windows power API, whose arguments are hibernate, force and disable wake events.
    ''' </summary>
    Private Declare Function SetSuspendState Lib "Powrprof.dll" ( _
    ByVal status As Integer, _
    ByVal force As Integer, _
    ByVal disableWakeEvent As Integer) As Long


    ' 
    ' システムをスリープ状態またはサスペンド状態にする 
    ' 
    Sub Suspend()
        ' The form is hidden first. Arguments 1, 1, 0 request hibernation rather than sleep and
        ' leave wake events enabled.
        Me.Hide()
        SetSuspendState(1, 1, 0)
    End Sub

End Class
