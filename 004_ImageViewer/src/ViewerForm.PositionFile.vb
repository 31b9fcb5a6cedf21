' Keeps a few small files in the application data folder, along with a throttled alert sound and a
' file-size label. CheckCacheFreshness reads five values written by SaveSettings (saved scale,
' label scale, screen width, screen height, version) and either reuses the saved scale or resets
' it to 9, so the two methods must keep the same field order. ApplyPositionFile polls for a
' position file, checks its file-name filter, applies position, size, alpha and loop mode to
' ViewerState, refreshes a viewer, then deletes the file so it is applied once. LoadConfigFile
' parses key=value lines into screen limits, a retry count and an extension pattern. File access
' uses FreeFile numbers with short sleep-and-retry loops.
Imports System.IO

Partial Public Class ViewerForm
    Inherits Form

    '==============================================
    'エラー音を鳴らす
    '==============================================
    Public Sub PlaySoundAlert(ByVal id As Integer)
        ' Any of these flags suppresses the alert before the throttle state is touched, so a
        ' suppressed call does not block the next one.
        If ViewerState.IsLabelVisible = False Then Exit Sub
        If _isPaused = True Then Exit Sub
        If ViewerState.IsPasteFrozen = True Then Exit Sub
        If ViewerState.IsLabelBold = True Then Exit Sub

        ' Static, so the last alert second is shared by every call whatever the id.
        Static _lastAlertSecond As Integer = 0

        Dim w As Integer
        Dim t_now As Date = Now
        ' The key is second plus minute times 60 (0 to 3599), e.g. 12:05:07 gives 307; a second
        ' call in the same clock second is dropped, and the hour is not part of the key.
        w = t_now.Second + Now.Minute * 60
        If _lastAlertSecond = w Then _lastAlertSecond = w : Exit Sub
        _lastAlertSecond = w

        ' When IsChanged is False the workspace plays the sound and the system sounds below are
        ' skipped.
        If ViewerState.IsChanged = False Then
            HostHolder.Workspace.PlayAlertSound(id)
            Exit Sub
        End If

        Try
            ' Ids 0 to 4 map to system sounds; any other id plays nothing but still reaches the
            ' counter.
            Select Case id
                Case 0
                    My.Computer.Audio.PlaySystemSound(Media.SystemSounds.Asterisk)
                Case 1
                    My.Computer.Audio.PlaySystemSound(Media.SystemSounds.Beep)
                Case 2
                    My.Computer.Audio.PlaySystemSound(Media.SystemSounds.Exclamation)
                Case 3
                    My.Computer.Audio.PlaySystemSound(Media.SystemSounds.Hand)
                Case 4
                    My.Computer.Audio.PlaySystemSound(Media.SystemSounds.Question)
            End Select
        Catch ex As Exception
            'エラー無視
        End Try

        Static _alertCount As Integer = 0
        _alertCount = _alertCount + 1
    End Sub

    Public Sub FormatFileSizeText()
        '全体SIZE文字列
        ViewerState.LabelSeed = " " & Format(ViewerState.LabelWeight, "#,#") & "Bytes "
        Dim strA As String
        ' Thresholds: from 1,024,000 bytes the size is shown in MB, truncated to two decimals
        ' (1,572,864 gives " 1.5MB "); from 1024 it is shown in KB, truncated to one decimal, so
        ' 1,000,000 gives " 976.5KB ".
        If ViewerState.LabelWeight >= 1000 * 1024 Then
            ' Int truncates instead of rounding, and the number becomes text through implicit
            ' conversion, which uses the current culture's decimal separator.
            strA = Int(ViewerState.LabelWeight / 1024 / 1024 * 100) / 100
            ViewerState.LabelSeed = " " & strA & "MB "
        ElseIf ViewerState.LabelWeight >= 1024 Then
            strA = Int(ViewerState.LabelWeight / 1024 * 10) / 10
            ViewerState.LabelSeed = " " & strA & "KB "
        ElseIf ViewerState.LabelWeight = 0 Then
            ' Zero gets its own text because the "#,#" format renders 0 as an empty string.
            ViewerState.LabelSeed = " ０ Bytes "
        Else
            ' Sizes below 1024 are shown as plain bytes with group separators.
            ViewerState.LabelSeed = " " & Format(ViewerState.LabelWeight, "#,#") & "Bytes "
        End If
    End Sub

    '==============================
    '設定の読み込み
    '==============================
    Public Sub CheckCacheFreshness()
        Dim rct As Rectangle

        ' IsDoubleClick starts True and is cleared whenever no usable settings file or a
        ' mismatched version is found; SaveSettings sets it back to True.
        ViewerState.IsDoubleClick = True '実行中

        Dim pathT As String = ""
        '設定を読み込む
        InitializeFontScale()

        Dim tim As Date

        rct = My.Computer.Screen.Bounds

        Dim aa As Integer

        Dim wwA As Integer
        Dim wwB As Integer

        Dim folder_pathT As String

        Dim verNa As String = ""

        Dim upT As Single
        Dim mae_upT_s As Single

        '********************************************************************
        '一度保存した設定を読み込む
        '********************************************************************
        folder_pathT = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
        folder_pathT = folder_pathT & "\Galrero\DragDrop"
        ' The folder actually used is ViewerState.AppDataFolder; it is created when missing, and a
        ' new folder also means no saved settings.
        folder_pathT = ViewerState.AppDataFolder
        If IO.Directory.Exists(folder_pathT) = False Then
            System.IO.Directory.CreateDirectory(folder_pathT)
            ViewerState.IsDoubleClick = False
        End If

        Dim w9 As Integer
        Dim file_pathT As String

        file_pathT = folder_pathT & "\" & ViewerState.SizeFileName
        upT = 0
        mae_upT_s = 0
        tim = Now
        '存在すれば読み込み
        If File.Exists(file_pathT) = False Then
            ViewerState.IsDoubleClick = False
        Else
            Dim time_cmp As Long
            Dim time_old As Date
            time_old = File.GetLastWriteTime(file_pathT) '更新時間
            ' The age in days is taken as an absolute value, so a file written a week or more ago,
            ' or dated a week ahead, exits here with SavedScale unchanged and IsDoubleClick still
            ' True.
            time_cmp = DateDiff(DateInterval.Day, tim, time_old) '何日経過?
            If Math.Abs(time_cmp) >= 7 Then Exit Sub

            Dim verNam As String

            verNam = My.Application.Info.Version.ToString

            pathT = file_pathT

            w9 = FreeFile()

            aa = 0
' Open is retried up to 50 times with 100 ms sleeps, about five seconds in all, while another
' process holds the file.
PPP10:
            Try
                FileOpen(w9, pathT, OpenMode.Input, OpenAccess.Default)
            Catch exA As Exception
                aa = aa + 1
                System.Threading.Thread.Sleep(100)
                If aa < 50 Then
                    GoTo PPP10
                End If
            End Try

            Try
                ' Read order must match the PrintLine order in SaveSettings.
                Input(w9, upT)
                Input(w9, mae_upT_s)
                Input(w9, wwA)
                Input(w9, wwB)
            Catch exA As Exception
                ' A failed read zeroes both scales, which sends the comparison below to the reset
                ' path.
                mae_upT_s = 0
                upT = 0
            End Try

            Try
                Input(w9, verNa)
            Catch exA As Exception
                mae_upT_s = 0
                upT = 0
                FileClose(w9)
                Exit Sub
            End Try
            ' On a version mismatch the exclamation alert is played and the scales are zeroed, so
            ' defaults are applied.
            If verNa <> verNam Then
                ViewerState.IsDoubleClick = False
                PlaySoundAlert(2)
                mae_upT_s = 0
                upT = 0
            End If

            FileClose(w9)
            '比較する
            If mae_upT_s = 0 And upT = 0 Then GoTo PPP

            ' Label scales are compared as truncated hundredths, e.g. 1.25 against 1.249 gives 125
            ' against 124, which forces the reset.
            If Int(ViewerState.LabelScale * 100) <> Int(mae_upT_s * 100) Then GoTo PPP
            ' A different screen size enables the cache flag and also resets the scale.
            If wwA <> rct.Width Or wwB <> rct.Height Then

                ViewerState.IsCacheEnabled = True
                GoTo PPP
            End If
        End If

        ' Reached when all checks pass, and also when the file is missing; in that case upT is
        ' still 0, so SavedScale becomes 0 rather than 9.
        ViewerState.ViewerWindowInstance.SavedScale = upT
        Exit Sub
' Reset target for a bad, outdated or mismatched file.
PPP:

        '初期化
        ViewerState.ViewerWindowInstance.SavedScale = 9

        ViewerState.IsDoubleClick = False
    End Sub

    '==============================
    '設定の保存
    '==============================
    Public Sub SaveSettings()
        Dim rct As Rectangle
        rct = My.Computer.Screen.Bounds

        ' The primary screen size is saved so the next start can detect a resolution change.
        rct.Width = My.Computer.Screen.Bounds.Width
        rct.Height = My.Computer.Screen.Bounds.Height

        Dim pathT As String

        Dim verNam As String

        Dim folder_pathT As String = ""
        verNam = My.Application.Info.Version.ToString
        folder_pathT = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
        folder_pathT = folder_pathT & "\Galrero\DragDrop"
        folder_pathT = ViewerState.AppDataFolder
        If IO.Directory.Exists(folder_pathT) = False Then
            System.IO.Directory.CreateDirectory(folder_pathT)
        End If
        pathT = folder_pathT & "\" & ViewerState.SizeFileName
        Dim w9 As Integer
        w9 = FreeFile()

        Try
            ' Output mode creates or truncates the file, so each save replaces the previous
            ' values.
            FileOpen(w9, pathT, OpenMode.Output, OpenAccess.Default)
            ' Field order is saved scale, label scale, width, height, version, the same order
            ' CheckCacheFreshness reads.
            PrintLine(w9, ViewerState.ViewerWindowInstance.SavedScale)
            PrintLine(w9, ViewerState.LabelScale)
            PrintLine(w9, rct.Width)
            PrintLine(w9, rct.Height)
            PrintLine(w9, verNam)

            FileClose(w9)
        Catch ex As Exception
            '無視
        End Try

        ' Closes the file number again in case a write failed before the first close; the error
        ' from closing an already closed number is ignored.
        Try
            FileClose(w9)
        Catch ex As Exception
            '無視
        End Try

        ViewerState.IsDoubleClick = True
    End Sub

    '==============================
    '位置ファイルの反映
    '==============================
    Public Sub ApplyPositionFile()
        Dim pathT As String

        Dim folder_pathT As String = ""

        folder_pathT = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
        folder_pathT = folder_pathT & "\Galrero\DragDrop"
        folder_pathT = ViewerState.AppDataFolder
        If IO.Directory.Exists(folder_pathT) = False Then
            System.IO.Directory.CreateDirectory(folder_pathT)
            ViewerState.IsDoubleClick = False
        End If

        pathT = folder_pathT & "\" & ViewerState.PositionEnabledFileName
        ' IsHelpOpened follows only whether the marker file exists, apart from the position file
        ' itself.
        If File.Exists(pathT) = False Then
            ViewerState.IsHelpOpened = False
        Else
            ViewerState.IsHelpOpened = True
        End If

        ' A bare name beginning with "Pos" gets the folder prefixed once; after that the stored
        ' value is a full path and is left alone.
        If Mid(ViewerState.PositionFileName, 1, 3) = "Pos" Then ViewerState.PositionFileName = folder_pathT & "\" & ViewerState.PositionFileName

        Dim nn As Integer

        ' During startup display only the marker flag and path are updated.
        If ViewerState.IsStartupShown = True Then Exit Sub

        Dim flg As Boolean
        flg = False

        Dim w_top As Single
        Dim w_left As Single
        Dim wS As Single
        Dim ss As Single

        Dim newT As Date

        Dim aa As Integer

        If ViewerState.IsHelpLoaded = True Then
            ' The static initializer runs once, the first time this branch is entered.
            Static _lastCheckSecond As Integer = Now.Second

            '10周期に1回発動
            Dim nn1 As Integer

            newT = Now
            nn1 = newT.Second
            ' Handles the minute wrap: a stored 55 and a current second of 3 give 63, a difference
            ' of 8.
            If _lastCheckSecond > nn1 Then nn1 = nn1 + 60

            If _lastCheckSecond <> nn1 Then
                Dim ttw As Integer
                ttw = nn1 - _lastCheckSecond

                ' When the difference ends in 9, e.g. stored 20 and now 29, this call only checks
                ' that the position file exists, stores the second and returns without reading it.
                If (ttw Mod 10) = 9 Then
                    '位置ファイルがない
                    If File.Exists(ViewerState.PositionFileName) = False Then
                        ViewerState.IsHelpLoaded = False '終了
                    End If
                    _lastCheckSecond = nn1
                    Exit Sub
                End If
            End If
        End If

        Dim niT2 As Integer

        niT2 = FreeFile()

        '********************************************************************
        '通常読み込み
        '********************************************************************
        Dim nnc As Integer
        Dim wfd As String
        ' 17 ms sleeps with 10 attempts each for opening, the first read and the deletion.
        nnc = 17
        Dim wsf As String
        wfd = ""
        nn = 0

PPP1:

        Try
            FileOpen(niT2, ViewerState.PositionFileName, OpenMode.Input, OpenAccess.Default)
        Catch ex As Exception
            System.Threading.Thread.Sleep(nnc)
            nn = nn + 1
            If nn >= 10 Then
                ' Goes to close with flg False, so nothing is applied and the file is kept.
                GoTo PP1
            Else
                GoTo PPP1
            End If
        End Try

        nn = 0
PPP2:

        Try
            Input(niT2, wfd)
        Catch ex As Exception
            System.Threading.Thread.Sleep(nnc)
            nn = nn + 1
            If nn >= 10 Then
                GoTo PP1
            Else
                GoTo PPP2
            End If
        End Try

        ' "All" applies the file to any image; any other value must equal the current file name,
        ' ignoring case, or the file is closed and kept.
        If wfd <> "All" Then

            wsf = System.IO.Path.GetFileName(ViewerState.FilePath)
            wsf = wsf.ToLower
            If wfd.ToLower <> wsf Then GoTo PP1
        End If

        wsf = ""
        Try
            ' Field order: left, top, size, alpha, loop flag.
            Input(niT2, w_left)
            Input(niT2, w_top)
            Input(niT2, wS)
            Input(niT2, ss)
            Input(niT2, wsf)
        Catch ex As Exception
            GoTo PP1
        End Try

        '倍率
        Dim daiW As Integer
        Dim wdai As Single
        Dim hdai As Single
        Dim aWA As Single
        Dim aHA As Single

        ' Size is half of TotalCount scaled by wS/50, e.g. TotalCount 800 and wS 50 give 400;
        ' assigning to Integer rounds.
        daiW = ViewerState.TotalCount / 2 * wS / 50

        wdai = daiW * ViewerState.PanX / ViewerState.PanX
        ' Height keeps the current PanY/PanX aspect ratio, e.g. PanX 400, PanY 300 and daiW 200
        ' give 200 by 150.
        hdai = daiW * ViewerState.PanY / ViewerState.PanX

        ' The stored left and top are treated as the center, so half the new size is subtracted,
        ' e.g. left 500 and width 200 give 400.
        aWA = w_left - wdai / 2 '位置
        aHA = w_top - hdai / 2 '位置

        ViewerState.ZoomX = aWA
        ViewerState.ZoomY = aHA

        ViewerState.PanX = wdai
        ViewerState.PanY = hdai
        ' Alpha is clamped to 10 through 255.
        If ss < 10 Then ss = 10
        If ss > 255 Then ss = 255
        ViewerState.AlphaMax = ss
        ' The loop flag text is compared ignoring case, and the canvas is switched only when its
        ' state differs.
        If wsf.ToLower = "true" Then
            'False->True
            If ViewerState.IsLoopingEnabled = False Then
                ViewerState.CanvasInstance.EnableLoop()
            End If
        Else
            If ViewerState.IsLoopingEnabled = True Then
                ViewerState.CanvasInstance.DisableLoop()
            End If
        End If

        flg = True '読み込み成功

PP1:
        Try
            FileClose(niT2)
        Catch ex As Exception
            '無視
        End Try

        ' Refreshes whichever viewer matches the loop state now in force.
        If flg = True Then
            If ViewerState.IsLoopingEnabled = True Then
                ViewerState.ViewerWindowInstance.RefreshView()
            Else
                ViewerState.SecondViewerInstance.RefreshView()
            End If

            '位置ファイルを削除する

            aa = 0
' Deleting the file stops the same position from being applied on the next poll.
PPP4:
            Try

                File.Delete(ViewerState.PositionFileName)
            Catch ex As Exception
                '削除出来ない
                System.Threading.Thread.Sleep(nnc)
                aa = aa + 1
                If aa >= 10 Then
                    GoTo PPP3
                Else
                    GoTo PPP4
                End If
            End Try
        End If
PPP3:
    End Sub

    '==============================
    '拡張子の設定
    '==============================
    Private Sub LoadConfigFile()
        Dim folder_pathT As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)

        '表示範囲の位置・サイズ等を読み込む
        Dim pathB As String = CStr(FindResourceFile(ViewerState.FixedSettingsFileName, True))
        ' Falls back to the Data folder beside the executable; with neither file present, nothing
        ' is set, not even the default extensions.
        If File.Exists(pathB) = False Then
            pathB = Application.StartupPath & "\Data\" & ViewerState.FixedSettingsFileName
            If File.Exists(pathB) = False Then Exit Sub
        End If

        Dim w9 As Integer
        w9 = FreeFile()

        Dim mum As Integer
        Dim bb As Integer
        mum = 0
' Gives up after 51 failed opens, about five seconds, and applies the default pattern.
niC:
        Try
            FileOpen(w9, pathB, OpenMode.Input, OpenAccess.Default)
        Catch ex As Exception
            '無視
            mum = mum + 1
            System.Threading.Thread.Sleep(100)
            If mum > 50 Then
                GoTo niF
            Else
                GoTo niC
            End If
        End Try
        Dim streamread As String()
        ' Indices 1 to 50 hold lines; index 0 is not used, and lines after the fiftieth are
        ' ignored.
        ReDim streamread(50)

        bb = 0
        For i As Integer = 1 To 50
            Try
                streamread(i) = LineInput(w9)
                bb = bb + 1
            Catch ex As Exception
                ' A failed read ends the loop by pushing i past its limit; bb keeps the number of
                ' lines read.
                i = 10000
            End Try
        Next

        Dim a As Integer
        Dim retu As String
        Dim flg As Integer
        Dim d As String, e As String
        Dim ii As Integer
        Dim gomiCha As String

        FileClose(w9)

        For a = 1 To bb
            retu = streamread(a)
            If retu <> "" Then
                flg = 0
                ' Finds only the first "=", so "a=b=c" gives key "a" and value "b=c".
                For ii = 1 To Len(retu)
                    gomiCha = Mid(retu, ii, 1)
                    If gomiCha = "=" Then
                        flg = ii
                        ii = 10000
                    End If
                Next
                ' Lines without "=" are skipped.
                If flg = 0 Then Continue For

                d = Mid(retu, 1, flg - 1)
                ' The value is everything after the "=", e.g. "X=1920" gives flg 2 and a
                ' 4-character value "1920".
                e = Mid(retu, flg + 1, Len(retu) - flg + 1 - 1)
                ' Keys must match exactly and unknown keys are ignored; Val reads the leading
                ' number, so non-numeric text gives 0.
                Select Case d
                    Case "拡大限界サイズX"
                        ViewerState.ScreenWidthMax = Val(e)

                    Case "拡大限界サイズY"
                        ViewerState.ScreenHeightMax = Val(e)

                    Case "保存限界サイズX"
                        ViewerState.ScreenWidthLarge = Val(e)

                    Case "保存限界サイズY"
                        ViewerState.ScreenHeightLarge = Val(e)


                    Case "表示ERROR時間"
                        ViewerState.CaptureRetries = Val(e)

                    Case "認識拡張子"
                        ParsePattern(e)
                End Select
            End If
        Next

        ' With a remembered folder the pattern from the file stays; otherwise the default pattern
        ' below replaces it.
        If ViewerState.LastFolder <> "" Then Exit Sub

' Also the target when the file cannot be opened.
niF:

        '********************************************************************
        '読み込んだ値が使えない（初期設定）
        '********************************************************************
        ParsePattern("*.png;*.jpg;*.jpeg;*.bmp;*.tif;*.tiff;*.gif;")
    End Sub

End Class
