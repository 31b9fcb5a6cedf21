' Turns a command-line style option string into viewer settings. ParseCommand walks the text,
' picks out each slash-led option name and its value, and writes the results into the shared
' ViewerState and a few form fields. A name ends at the first digit, slash, space, full-width
' space or double quote. Its value runs from that character to just before the next slash or
' space. Most options only set flags or clamp a number; the trail options also pick a data file
' and may clear the trail folder, and FREAD and a missing trail file call ShutdownApp. After the
' loop, a few derived flags are settled, including whether startup mode is entered when a folder
' is set.
Imports System.IO

Partial Public Class ViewerForm
    Inherits Form

    ''' <summary>
    ''' Options are written like /K50, /K 50, /K=50 or with Japanese names such as /拡大率50, and
    ''' full-width digits are accepted. A later option overwrites an earlier one that sets the same
    ''' field, and unknown names fall into Case Else.
    ''' </summary>
    Private Sub ParseCommand(ByVal 文字記述 As Object)

        ' 引用符 and T both hold one double quote: 引用符 ends option names, and T is stripped from font
        ' names.
        Dim 引用符 As String
        Dim 画像幅, 画像丈 As Integer
        Dim i, j, k, kk, s, ato As Integer
        Dim 一文字, 大文字, それ以降 As String
        Dim T As String = """"
        Dim 受取文字, En As String

        ' Nothing is parsed while _isDirty is True, so no ViewerState field changes in that case.
        If _isDirty = True Then Exit Sub

        ' ActionCount is reset only for text longer than four characters; a FMIN option later in
        ' the loop can then set it again.
        If Microsoft.VisualBasic.Len(文字記述) > 4 Then
            ViewerState.ActionCount = 0
        End If

        引用符 = """"
        文字記述 = 文字記述 & " "

        ' X and Y values are clamped to FilterMode and FilterLevel as read here, before any option
        ' changes state.
        Dim 変更幅 As Integer = ViewerState.FilterMode
        Dim 変更丈 As Integer = ViewerState.FilterLevel
        画像幅 = ViewerState.ImageHover.Width
        画像丈 = ViewerState.ImageHover.Height

        ' Every character position is visited, but only positions holding a slash start an option.
        ' The space appended above gives the last name and value a terminator.
        For k = 1 To Microsoft.VisualBasic.Len(文字記述) - 1

            受取文字 = Microsoft.VisualBasic.Mid(文字記述, k, 1)
            大文字 = Microsoft.VisualBasic.Mid(文字記述, k + 1, 1).ToUpper
            ' kk ends as the position of the first character after the option name, which is also
            ' where the value begins.
            kk = k + 1

            If k + 2 <= Microsoft.VisualBasic.Len(文字記述) Then

                ' The first name character at k+1 is always taken. The rest is gathered from k+2
                ' on, with letters upper-cased so /k and /K match the same Case, while kana and
                ' kanji are unchanged.
                For i = k + 2 To Microsoft.VisualBasic.Len(文字記述)
                    kk = i
                    一文字 = Microsoft.VisualBasic.Mid(文字記述, i, 1)
                    If ("0" <= 一文字 And 一文字 <= "9") _
                     Or ("０" <= 一文字 And 一文字 <= "９") Or 一文字 = "/" _
                       Or 一文字 = " " Or 一文字 = "　" Or 一文字 = 引用符 Then
                        ' Setting i to the string length makes Next end the loop, leaving kk on
                        ' the terminator.
                        i = Microsoft.VisualBasic.Len(文字記述)
                    Else
                        大文字 = 大文字 & 一文字.ToUpper
                    End If
                Next i

            End If

            ato = k
            ' Text between options is skipped here; the name scan above runs for every k, but its
            ' result is only used in this branch.
            If 受取文字 = "/" Then

                ' The value's end is searched from the character after kk, so the character at kk
                ' always belongs to the value. For "/K50 " ato becomes 4, and for "/K 50 " it
                ' becomes 5.
                For j = kk + 1 To Microsoft.VisualBasic.Len(文字記述)
                    それ以降 = Microsoft.VisualBasic.Mid(文字記述, j, 1)


                    If それ以降 = "/" Or それ以降 = " " Or それ以降 = "　" Then
                        ato = j - 1
                        j = Microsoft.VisualBasic.Len(文字記述)
                    End If

                Next j

                'パラメータの後に / スペース 全角スペースもしくは文末がない場合
                If ato < kk Then ato = kk - 1
                ' A trailing equals sign is dropped from names of two or more characters, so /K=50
                ' is read as name K with value 50.
                If Len(大文字) >= 2 Then
                    If Microsoft.VisualBasic.Mid(大文字, Microsoft.VisualBasic.Len(大文字), 1) = "=" Then
                        大文字 = Microsoft.VisualBasic.Mid(大文字, 1, Microsoft.VisualBasic.Len(大文字) - 1)
                    End If
                End If

                ' En is the value from kk to ato; for /K 50 that is Mid(text, 3, 3) = " 50", and
                ' Val ignores the leading space. When ato was set to kk-1 the length is zero and
                ' En is empty.
                En = Microsoft.VisualBasic.Mid(文字記述 & "  ", kk, ato - kk + 1)
                If En <> "" Then
                    Dim kame As String = Microsoft.VisualBasic.Mid(En, 1, 1)
                    ' A value is narrowed only when its first character is a full-width digit, and
                    ' then the whole value is, so ５０ reads as 50.
                    If "０" <= kame And kame <= "９" Then
                        En = StrConv(En, VbStrConv.Narrow)
                    End If
                End If

                ' Names starting with 専 are also handed to ValidateArgument with the whole text
                ' and the slash position k.
                If Microsoft.VisualBasic.Mid(大文字, 1, 1) = "専" Then
                    ValidateArgument(文字記述, 大文字, k)
                End If

                ' Matching is exact against the upper-cased name, and many options have both an
                ' ASCII and Japanese spellings.
                Select Case 大文字

                    ' P takes its direction from the value, e.g. /P右上, and stores the same 1 to 8
                    ' codes as the bare direction names below. Any other value leaves PasteOffset
                    ' unchanged.
                    Case "P" '位置の改変
                        Select Case En
                            Case "上"
                                ViewerState.PasteOffset = 1
                            Case "下"
                                ViewerState.PasteOffset = 2
                            Case "左"
                                ViewerState.PasteOffset = 3
                            Case "右"
                                ViewerState.PasteOffset = 4
                            Case "右上"
                                ViewerState.PasteOffset = 5
                            Case "右下"
                                ViewerState.PasteOffset = 6
                            Case "左上"
                                ViewerState.PasteOffset = 7
                            Case "左下"
                                ViewerState.PasteOffset = 8
                        End Select

                    ' A direction given as the option name itself: 上 1, 下 2, 左 3, 右 4, 右上 5, 右下 6,
                    ' 左上 7, 左下 8.
                    Case "右上", "右下", "左上", "左下", "上", "下", "左", "右"

                        Select Case 大文字
                            Case "上"
                                ViewerState.PasteOffset = 1
                            Case "下"
                                ViewerState.PasteOffset = 2
                            Case "左"
                                ViewerState.PasteOffset = 3
                            Case "右"
                                ViewerState.PasteOffset = 4
                            Case "右上"
                                ViewerState.PasteOffset = 5
                            Case "右下"
                                ViewerState.PasteOffset = 6
                            Case "左上"
                                ViewerState.PasteOffset = 7
                            Case "左下"
                                ViewerState.PasteOffset = 8
                        End Select

                    ' Two-letter ASCII directions map to the same codes, e.g. UR gives 5 like 右上.
                    Case "UR", "DR", "UL", "DL", _
                        "UU", "DD", "LL", "RR"

                        Select Case 大文字
                            Case "上", "UU"
                                ViewerState.PasteOffset = 1
                            Case "下", "DD"
                                ViewerState.PasteOffset = 2
                            Case "左", "LL"
                                ViewerState.PasteOffset = 3
                            Case "右", "RR"
                                ViewerState.PasteOffset = 4
                            Case "右上", "UR"
                                ViewerState.PasteOffset = 5
                            Case "右下", "DR"
                                ViewerState.PasteOffset = 6
                            Case "左上", "UL"
                                ViewerState.PasteOffset = 7
                            Case "左下", "DL"
                                ViewerState.PasteOffset = 8
                        End Select

                    ' Val reads the leading number of the value, giving 0 when there is none.
                    ' Negatives become 1, values above 800 become 800, and the Double is rounded
                    ' into the Integer s.
                    Case "K", "拡大率"
                        s = Val(En)
                        If s < 0 Then s = 1
                        If s > 800 Then s = 800
                        ViewerState.PasteScaleX = s
                        ViewerState.IsPasteClipped = True

                    Case "X"
                        s = Val(En)
                        If s < 0 Then s = 0
                        If s > 変更幅 Then s = 変更幅
                        ViewerState.PasteScaleY = s

                    ' Same clamping as X, but against FilterLevel, with the result stored in
                    ' PasteRatio.
                    Case "Y"
                        s = Val(En)
                        If s < 0 Then s = 0
                        If s > 変更丈 Then s = 変更丈
                        ViewerState.PasteRatio = s

                    ' Display time is held to 0..120 seconds; setting it also pauses and hides the
                    ' label.
                    Case "J", "表示時間"
                        s = Val(En)
                        If s < 0 Then s = 0
                        If s > 120 Then s = 120
                        ViewerState.PasteIndex = s
                        _isPaused = True
                        ViewerState.IsLabelVisible = False

                    ' Opacity is held to 5..100, so /H0 stores 5.
                    Case "H", "透明度"
                        s = Val(En)
                        If s < 5 Then s = 5
                        If s > 100 Then s = 100
                        ViewerState.PasteOpacity = s
                        ViewerState.IsSettingsLocked = False

                    Case "T", "透過"
                        ViewerState.IsPasteVisible = True
                        ViewerState.IsPasteFaded = True
                        ViewerState.IsLabelVisible = False
                        _isPaused = True

                    Case "M"


                    ' E, B, 縁ぼかし and 等円 follow one pattern: each picks a SelectedStarIndex (3, 1,
                    ' 2 and 3), turns fade off and pauses.
                    Case "E", "円切抜"
                        ViewerState.SelectedStarIndex = 3
                        ViewerState.IsFadeEnabled = False
                        _isPaused = True

                    Case "B", "円ぼかし"
                        ViewerState.SelectedStarIndex = 1
                        ViewerState.IsFadeEnabled = False
                        _isPaused = True

                    Case "Z", "画面全体"
                        ViewerState.IsPasteHidden = True
                        ViewerState.IsGridVisible = True

                    ' Clamped to 5..100 like H, but stored as PasteAngle.
                    Case "S", "大きさ"
                        s = Val(En)
                        If s < 5 Then s = 5
                        If s > 100 Then s = 100
                        ViewerState.PasteAngle = s

                    ' The time-signal mode pauses the clock events, zeroes AlphaMax and keeps the
                    ' canvas out of the taskbar.
                    Case "A", "時報"

                        時計イベント初期化一時停止()
                        ViewerState.AlphaMax = 0
                        ViewerState.CanvasInstance.ShowInTaskbar = False
                        ViewerState.IsPasteFlipped = True
                        _isPaused = True


                    ' The message is the value alone, so it cannot contain a space or slash; it is
                    ' kept in CurrentLayout and drawn by RenderColoredText.
                    Case "MSG", "メッセージ", "文字"
                        ViewerState.IsFadeEnabled = False
                        ViewerState.IsPasteLinked = True


                        CurrentLayout = En

                        Call RenderColoredText(En)


                    ' Whatever order the options come in, an SV option makes the post-loop step
                    ' clear IsPasteMirrored again.
                    Case "FADE", "フェードインアウト", "F"
                        ViewerState.IsPasteMirrored = True
                        ViewerState.FadeSpeed = 0.01
                        _isPaused = True

                    Case "縁ぼかし", "フチぼかし", "HUTI"
                        ViewerState.SelectedStarIndex = 2
                        ViewerState.IsFadeEnabled = False
                        _isPaused = True

                    ' The percentage is held to 5..100 and scaled to 0..255, e.g. 50 gives 127.5.
                    Case "文字透明度", "MH"
                        s = Val(En)
                        If s < 5 Then s = 5
                        If s > 100 Then s = 100
                        ViewerState.PasteAlpha = s / 100 * 255

                    ' One double quote at each end is removed before the name goes to 文字フォント名;
                    ' because a space ends a value, a quoted name still cannot contain one.
                    Case "文字フォント", "MF"
                        If Microsoft.VisualBasic.Right(En, 1) = T Then
                            En = Mid(En, 1, Microsoft.VisualBasic.Len(En) - 1)
                        End If
                        If Microsoft.VisualBasic.Mid(En, 1, 1) = T Then
                            En = Mid(En, 2, Microsoft.VisualBasic.Len(En) - 1)
                        End If
                        ViewerState.Separator = 文字フォント名(En)

                    ' Bold, italic and underline each set only one flag, and no option in this
                    ' method clears them.
                    Case "MB", "太字"
                        ViewerState.IsPasteShadowed = True

                    Case "MI", "斜体"
                        ViewerState.IsPasteBordered = True

                    Case "MU", "下線"
                        ViewerState.IsPasteGlowing = True

                    Case ""


                    ' Each clock variant sets IsPasteFrozen. CM, CD and CB add one flag each, and
                    ' CLOCK sets all three and pauses.
                    Case "C", "時計"
                        ViewerState.IsPasteFrozen = True

                    Case "CM", "時計目盛り"
                        ViewerState.IsPasteFrozen = True
                        ViewerState.IsPasteShared = True

                    Case "CD", "時計デジタル"
                        ViewerState.IsPasteFrozen = True
                        ViewerState.IsPasteCopied = True

                    Case "CB", "時計秒針"
                        ViewerState.IsPasteFrozen = True
                        ViewerState.IsPasteCut = True


                    Case "CLOCK", "時計標準"
                        ViewerState.IsPasteFrozen = True
                        ViewerState.IsPasteShared = True
                        ViewerState.IsPasteCopied = True
                        ViewerState.IsPasteCut = True
                        _isPaused = True


                    Case "保存", "SV"
                        ViewerState.IsPasteAnimated = True

                    ' Time measurement shows the overlay like 透過 but fixes PasteIndex at 30
                    ' without pausing.
                    Case "時間計測", "MJ"
                        ViewerState.IsPasteMasked = True
                        ViewerState.IsPasteVisible = True
                        ViewerState.IsPasteFaded = True

                        ViewerState.PasteIndex = 30


                    ' Monochrome stores group 2 and sepia group 3.
                    Case "白黒", "GR"
                        ViewerState.PasteGroup = 2

                    Case "セピア", "SEP"
                        ViewerState.PasteGroup = 3

                    ' The palette slot is limited to 0..5; negative or missing values give 0.
                    Case "PAL", "パレット"

                        s = Val(En)
                        If s > 5 Then s = 5
                        ViewerState.PasteSlot = s
                        If s <= 0 Then ViewerState.PasteSlot = 0

                    ' The capture flag is always set. A positive value, capped at 60, sets
                    ' PasteRowOffset, while 0 or no value keeps the old one.
                    Case "CAP", "キャプチャ"
                        ViewerState.IsPasteUndone = True

                        s = Val(En)
                        If s >= 60 Then s = 60
                        If s >= 1 Then
                            ViewerState.PasteRowOffset = s
                        End If

                    Case "透け紙", "SUKE"
                        ViewerState.IsPasteRedone = True
                        ViewerState.IsPasteVisible = True
                        ViewerState.IsPasteFaded = True
                        _isPaused = True


                    Case "切り抜き", "切抜", "CUT"
                        ViewerState.IsPasteSelected = True

                    ' Percentage to 0..255: /FMIN50 gives 127.5, which the Integer conversion
                    ' rounds to the even 128. Only the upper end is capped.
                    Case "型低", "FMIN"
                        s = Val(En)
                        s = s / 100 * 255
                        If s > 255 Then s = 255
                        ViewerState.ActionCount = s

                    ' Form numbers 0..19 are accepted; outside that range neither PasteTarget nor
                    ' the three dock menu items change.
                    Case "型", "FORM"
                        s = Val(En)

                        If 0 <= s And s <= 19 Then
                            ViewerState.PasteTarget = s
                            ViewerState.ViewerWindowInstance.メニュー隅ドックR1.Enabled = False
                            ViewerState.ViewerWindowInstance.メニュー隅ドックR2.Enabled = False
                            ViewerState.ViewerWindowInstance.メニュー隅ドックR4.Enabled = False

                        End If

                    ' Runs only when the file named by _lastError exists. A slot of 0..9 makes a
                    ' MaskDialog read that file, and in either case ShutdownApp follows.
                    Case "型読", "FREAD"
                        If File.Exists(_lastError) Then


                            s = Val(En)

                            If 0 <= s And s <= 9 Then

                                Dim kouti As New MaskDialog
                                kouti._個数番号 = s
                                kouti.取得(_lastError)
                                kouti.Close()

                            End If
                            ShutdownApp()


                        End If


                    ' The display number is one-based on input and stored zero-based, e.g. /DISP2
                    ' gives ClickCount 1; missing or zero gives 0. INI also jumps to 共通項目.
                    Case "DISP", "ディスプレイ", "MD", "DISPLAY"
共通項目:
                        s = Val(En) - 1
                        If s < 0 Then s = 0
                        ViewerState.ClickCount = s

                        _isBusy2 = True
                        IsLocked = True

                    ' Same index rule as DISP, stored in both TickCount and ClickCount, but it
                    ' sets _isFullScreen2 instead of _isBusy2.
                    Case "AWDISP", "ディスプレイ常に", "ALWAYSDISPLAY", "AD"

                        s = Val(En) - 1

                        If s < 0 Then s = 0
                        ViewerState.TickCount = s
                        _isFullScreen2 = True
                        ViewerState.ClickCount = s

                        IsLocked = True

                    ' Angles wrap into 0..359: 30 stays 30, 400 gives 40 and -30 gives 330.
                    Case "角度", "傾斜", "KAKU", "角度+", "傾斜+", "KAKU+"
                        s = Val(En)
                        s = (s + 360) Mod 360
                        ViewerState.PasteColumnOffset = s

                    ' Turns the other way: s becomes (720 - s) Mod 360, so 30 gives 330 and 0
                    ' gives 0.
                    Case "角度-", "傾斜-", "KAKU-"
                        s = Val(En)
                        s = (0 - s + 360 + 360) Mod 360
                        ViewerState.PasteColumnOffset = s

                    ' A zero or missing repeat period becomes 1.
                    Case "LINELOOPS", "軌跡繰返秒", "LLPS"
                        ViewerState.IsPasteLayered = True
                        Dim f As Single = Val(En)
                        If f = 0 Then f = 1
                        ViewerState.LayerCount = f

                    ' The repeat count is stored as given, with no range check.
                    Case "LINELOOP", "軌跡繰返", "LLP"
                        ViewerState.IsPasteLayered = True
                        Dim f As Single = Val(En)

                        ViewerState.LayerIndex = f

                    ' Percent of normal time, limited to 0.1..10, e.g. 50 gives 0.5 and 2000 gives
                    ' 10.
                    Case "LTPER", "軌跡時間比", "LT"
                        Dim d As Single = Val(En) / 100
                        If d < 0.1 Then d = 0.1
                        If d > 10 Then d = 10
                        ViewerState.PasteWeight = d

                    ' The four LINE variants choose LayerOrder 1 to 4 and then run the shared LINE
                    ' code; plain LINE leaves LayerOrder as it was.
                    Case "LINEX", "軌跡X", "LIX"
                        ViewerState.LayerOrder = 1
                        GoTo 軌跡共通

                    Case "LINEY", "軌跡Y", "LIY"
                        ViewerState.LayerOrder = 2
                        GoTo 軌跡共通

                    Case "LINEXY", "軌跡XY", "LIXY"
                        ViewerState.LayerOrder = 3
                        GoTo 軌跡共通

                    Case "LINEP", "軌跡P", "LIP"
                        ViewerState.LayerOrder = 4
                        GoTo 軌跡共通

                    Case "LINE", "軌跡", "LI"
軌跡共通:
                        SpriteData.Engine.初期化()

                        Dim histN As Integer = Val(En)
                        ' 0 or no value selects the in-progress file in AppDataFolder with depth
                        ' 0. 1..99 selects 軌跡N.dat in TrailFolder with depth N. Other numbers keep
                        ' the previous file name and depth.
                        If histN = 0 Then
                            ViewerState.ManualFileName = ViewerState.AppDataFolder & "\軌跡作成中.dat"

                            ViewerState.PasteDepth = 0
                        ElseIf 1 <= histN And histN <= 99 Then
                            ViewerState.PasteDepth = histN
                            ViewerState.ManualFileName = ViewerState.TrailFolder & "\軌跡" & histN & ".dat"
                        End If

                        If File.Exists(ViewerState.ManualFileName) = False Then

                            ' V5 starts at 5. Only when TrailFolder holds 5 to 8 files is V5
                            ' replaced by the file count of the engine's target folder.
                            Dim TheFiles As String() = Directory.GetFiles(ViewerState.TrailFolder)
                            Dim Vm As Integer = TheFiles.Length
                            Dim V5 As Integer = 5
                            If 5 <= Vm And Vm <= 8 Then

                                SpriteData.Engine.移動先フォルダは()

                                Dim Tatehonka1 As String = SpriteData.Engine.フォルダー

                                TheFiles = Directory.GetFiles(Tatehonka1)
                                V5 = TheFiles.Length
                            End If


                            ' The folder is cleared and the engine reset when Vm+1 < V5. With 3
                            ' files, 4 < 5 clears it; with 6 files only a target folder holding
                            ' more than 7 does; with 9 or more files it is never cleared.
                            If Directory.Exists(ViewerState.TrailFolder) = True And Vm + 1 < V5 Then


                                ClearDirectory()
                                SpriteData.Engine.初期化()

                            End If

                            ' If the file is still missing, depth -1 removes the PasteDepth branch
                            ' of the startup test. The file name is shown in a delayed message,
                            ' the app is shut down, and Continue For skips the display settings
                            ' below.
                            If File.Exists(ViewerState.ManualFileName) = False Then
                                ViewerState.PasteDepth = -1
                                Dim 表示専用文字 As String = Path.GetFileName(ViewerState.ManualFileName)
                                ViewerState.ManualFileName = ""
                                RefreshTimer.Enabled = True
                                ViewerState.遅延メツセージ("軌跡Dataファイル 「" + 表示専用文字 + "」 が見つかりません")
                                ShutdownApp()
                                Continue For
                            End If

                        End If

                        ViewerState.IsPasteVisible = True
                        ViewerState.IsPasteFaded = True
                        ViewerState.IsLabelVisible = False

                        ' The clock delay timer is set to 500 ms for trail playback.
                        ViewerState.CanvasInstance.時計遅延.Interval = 500



                    Case "正方形", "SQR", "SQUARE"
                        ViewerState.IsLayerVisible = True

                    Case "等円", "ENN", "TOUEN"
                        ViewerState.IsLayerVisible = True
                        ViewerState.SelectedStarIndex = 3
                        ViewerState.IsFadeEnabled = False
                        _isPaused = True

                    Case "スライドショー", "SSHOW", "SLIDESHOW"
                        ViewerState.IsLayerLocked = True
                        ViewerState.IsAutoSave = False

                        ' Seconds default to 10 when missing or not positive and are capped at 20.
                        ' LayerScale is twice that, e.g. 5 gives 10, except that 1 gives 1 rather
                        ' than 2.
                        Dim seconds As Integer = Val(En)
                        If seconds <= 0 Then seconds = 10
                        If seconds > 20 Then seconds = 20
                        If En = "" Then seconds = 10
                        If En = " " Then seconds = 10

                        ViewerState.LayerScale = seconds * 2

                        If seconds = 1 Then
                            ViewerState.LayerScale = 1
                        End If

                        ' Both slideshow menu checks and history are turned off, and Exit Select
                        ' ends this case.
                        ViewerState.ViewerWindowInstance.mnu_SSHOW_N.Checked = False
                        ViewerState.IsHistoryEnabled = False
                        ViewerState.ViewerWindowInstance.mnu_SSHOW_Z.Checked = False
                        Exit Select

                    ' ParseTrimOption receives the value prefixed with 上 or 幅, e.g. /SNIPU20
                    ' passes 上20.
                    Case "切取上", "SNIPU", "切取U", "SNIP上"
                        ViewerState.IsLayerMuted = True
                        ParseTrimOption(("上") & En)

                    Case "切取幅", "SNIP幅", "SNIPS", "切取S"
                        ViewerState.IsLayerGrouped = True
                        ParseTrimOption(("幅") & En)


                    ' IsGridFixed stays True only when the current second is before the requested
                    ' one in the same half-minute. With 45: at second 40 it stays, at 50 or 10 it
                    ' is cleared. 30 and 0 always clear it.
                    Case "開始秒", "STSEC", "STARTSEC"
                        Dim D開始秒 As Integer = Now.Second
                        Dim seconds As Integer = Val(En)
                        If 0 <= seconds And seconds <= 59 Then
                            ViewerState.GridMargin = seconds
                            ViewerState.IsGridFixed = True
                            If seconds >= 30 And D開始秒 >= seconds Then ViewerState.IsGridFixed = False
                            If seconds >= 30 And D開始秒 < 30 Then ViewerState.IsGridFixed = False

                            If seconds <= 30 And D開始秒 >= seconds Then ViewerState.IsGridFixed = False
                        End If


                    ' Remarks are accepted and ignored.
                    Case "注釈", "REM"

                    ' The full value becomes the caption, and its second-to-last character is then
                    ' used as the DISP number, e.g. "x2y" gives ClickCount 1.
                    Case "INI"
                        _caption = En
                        If Microsoft.VisualBasic.Len(En) >= 2 Then En = Microsoft.VisualBasic.Mid(En, Microsoft.VisualBasic.Len(En) - 1, 1) Else En = ""
                        GoTo 共通項目

                    Case "縦長時常横", "OBLONG"
                        ViewerState.IsGridAligned = True

                    Case "スライド設定", "SLIDEOPTION"
                        _lastPath = En


                    ' Black, white and grey backgrounds store 1, 0 and 2 in both GridAnchor and
                    ' BorderWidth.
                    Case "背景黒", "BGB"
                        ViewerState.GridAnchor = 1
                        ViewerState.BorderWidth = 1
                    Case "背景白", "BGW"
                        ViewerState.GridAnchor = 0
                        ViewerState.BorderWidth = 0

                    Case "背景灰", "BGG"
                        ViewerState.GridAnchor = 2
                        ViewerState.BorderWidth = 2

                    Case Else

                End Select
            End If

        Next k

        ' Reached after every parse that got past the _isDirty check.
        ViewerState.IsPasteLocked = True

        If ViewerState.IsPasteAnimated = True Then ViewerState.IsPasteMirrored = False

        If 文字記述 = "" Then
            ViewerState.IsAutoSave = False
        End If

        ' Startup mode is considered only when a folder path is set.
        If ViewerState.FolderPath <> "" Then

            ' Startup is entered when an overlay is visible, a display time is positive, a trail
            ' depth of 0 or more was chosen, or a slideshow was requested.
            If ViewerState.IsPasteVisible Or ViewerState.PasteIndex > 0 Or ViewerState.PasteIndex > 0 And ViewerState.IsPasteLinked = True Then
                ViewerState._スタートアップ = True
            ElseIf ViewerState.PasteDepth >= 0 Then
                ViewerState._スタートアップ = True
            ElseIf ViewerState.IsLayerLocked = True Then
                ViewerState._スタートアップ = True
            End If
        End If

    End Sub

End Class
