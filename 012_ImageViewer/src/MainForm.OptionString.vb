' Reads Windows shortcut files through the WScript.Shell COM object and turns the form's option
' settings into a slash-separated command string for the viewer. ReadShortcut stores the
' shortcut's arguments in PendingCommand, which FindQuotedDrivePath scans for a quoted absolute
' file path. BuildOptionString walks AppSettings in a fixed order and appends one token per
' enabled option to _commandArgument, with EscapeSpaces guarding font names. Some later steps
' rewrite or discard what earlier steps built, so the order of the blocks matters. The finished
' string and its length are shown in form controls.
Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    '変更後の値（V8的な値）

    Public Sub ReadShortcut(ByVal shortcutPath As String, ByRef targetPath As String, ByRef iconPath As String, ByRef targetExists As Boolean)
        ' Resolves a shortcut into its target path, a flag for whether that target exists as a
        ' file or a folder, and the icon file without its index.
        Dim iconLocation, linkPath As String
        Dim commaPos As Integer
        ' Late-bound COM object; createshortcut loads the saved shortcut at the given path, so the
        ' properties read below come from that file.
        Dim shell As Object = CreateObject("WScript.Shell")
        Dim shortcut, target As Object
        Dim i As Integer

        linkPath = shortcutPath
        shortcut = shell.createshortcut(linkPath)
        target = shortcut.targetpath
        targetPath = CStr(target)
        ' The arguments replace whatever PendingCommand held before.
        PendingCommand = CStr(shortcut.arguments)

        ' A target counts as present only when it is a file or a directory; anything else,
        ' including an empty target, leaves this False.
        targetExists = False
        If System.IO.File.Exists(targetPath) Then
            targetExists = True
        ElseIf System.IO.Directory.Exists(targetPath) Then
            targetExists = True
        End If

        iconPath = shortcut.Iconlocation.ToString()
        iconLocation = shortcut.Iconlocation.ToString()

        ' Starting at the full length means a location without any comma is kept whole.
        commaPos = Len(iconLocation)
        ' Scans backwards so the last comma wins; setting i to 1 ends the loop after this pass.
        ' Example: "C:\icons\app.ico,0" has its comma at position 17, so commaPos becomes 16 and
        ' the kept text is "C:\icons\app.ico".
        For i = Len(iconLocation) To 1 Step -1
            If Mid(iconLocation, i, 1) = "," Then
                commaPos = i - 1
                i = 1
            End If
        Next

        iconLocation = Mid(iconLocation, 1, commaPos)
        iconPath = iconLocation
    End Sub

    ''' <summary>
    ''' Extracts the first double-quoted absolute path from PendingCommand and returns it only if a
    ''' file exists there; otherwise it returns an empty string.
    ''' </summary>
    Private Function FindQuotedDrivePath() As String
        Dim endFound As Boolean
        Dim endPos As Integer
        Dim startFound As Boolean
        Dim startPos As Integer
        Dim result As String

        ' -1 marks "not found"; endPos can only be set after a start was found, so when endFound
        ' is True startPos is valid.
        startPos = -1
        endPos = -1

        For i As Integer = 1 To Len(PendingCommand)
            Dim c As String = Mid(PendingCommand, i, 1)
            If c = """" Then
                ' An opening quote qualifies only when the next three characters are a letter A to
                ' Z (compared after ToUpper) followed by ":\"; other quotes before it are passed
                ' over.
                If Not startFound Then
                    ' Keeps the two-character Mid at i+2 inside the string, meaning at least three
                    ' characters must follow the quote.
                    If i <= Len(PendingCommand) - 3 Then
                        Dim driveSep As String = Mid(PendingCommand, i + 2, 2)
                        Dim driveLetter As String = Mid(PendingCommand, i + 1, 1).ToUpper()
                        If driveSep = ":\" AndAlso ("A" <= driveLetter And driveLetter <= "Z") Then
                            startPos = i + 1
                            startFound = True
                        End If
                    End If
                ElseIf Not endFound Then
                    ' The first quote after a qualifying start closes the path, and setting i to
                    ' the length makes this the last pass. Example: in /x "C:\a b.jpg" the quotes
                    ' sit at 4 and 15, so startPos is 5, endPos is 14 and Mid takes the 10
                    ' characters C:\a b.jpg.
                    endPos = i - 1
                    endFound = True
                    i = Len(PendingCommand)
                End If
            End If
        Next

        ' Covers both the case with no qualifying opening quote and the case where the opening
        ' quote is never closed.
        If Not endFound Then
            Return ""
        End If

        result = Mid(PendingCommand, startPos, endPos - startPos + 1)

        ' Even a well-formed quoted path is dropped if no file exists there; a directory does not
        ' count.
        If Not System.IO.File.Exists(result) Then
            Return ""
        End If

        Return result
    End Function

    Private Function EscapeSpaces(ByVal text As String) As String
        Dim result As String = ""

        For i As Integer = 1 To Len(text)
            Dim c As String = Mid(text, i, 1)
            If c = " " Or c = "　" Then
                c = "@s"
            End If
            result = result & c
        Next

        Return result
    End Function

    '現在ビュアーに渡しているコマンドパラメタを再利用し、コマンドに変換
    Private Sub BuildOptionString()

        ' Labels refresh even when the flag below skips the rebuild.
        UpdateLabels()
        If _ignoreBackgroundChange Then
            Exit Sub
        End If

        ' With option commands off, BuildCommandLine produces the string instead and nothing below
        ' runs, including the control updates at the end.
        If AppSettings.UseOptionCommand = False Then
            BuildCommandLine()
            Exit Sub
        End If

        ' A single space acts as the "empty" marker; if no option appends anything, the string is
        ' still " " at the end and is cleared to "".
        _commandArgument = " "

        If AppSettings.UseAnnotation = True Then
            ' The annotation text is appended as-is after "/注釈0"; in the other branch the doodle
            ' reset and the single-display rewrite can later discard it.
            _commandArgument = _commandArgument & "/注釈0" & AppSettings.AnnotationText
        End If


        ' A display pinned as always takes an exclusive path: only the display token and /時間計測
        ' follow the annotation, and every other option is ignored.
        If AppSettings.UseDisplay = True And AppSettings.DisplayAlways = True Then
            ' Display numbers are 1-based: index 0 gives 1 and index 2 gives "/ディスプレイ常に3", so both
            ' branches produce DisplayIndex + 1.
            If AppSettings.DisplayIndex = 0 Then
                _commandArgument = _commandArgument & "/ディスプレイ常に1"
            Else
                _commandArgument = _commandArgument & "/ディスプレイ常に" & CStr(AppSettings.DisplayIndex + 1)
            End If
            _commandArgument = _commandArgument & "/時間計測"

            ShowHelpTip()
        Else

            ' The description box stays hidden unless the single-display rewrite further down
            ' shows it again.
            DispDescriptionTextBox.Visible = False

            '7.1以前はスライドショーとスクリーンセーバー、最大化、窓サイズ、最大透過、窓、透過、表示Xなどの同時設定が可能だったのが、 7.2からは不可能になった。

            '一番大きい所から
            '最大化、常に横にする
            'スライドショーの縦長常横は表示に含まれているのでラベルの記述は無し

            If AppSettings.UseWindowMode Then
                '引数がある時
                If Mid(AppSettings.WindowMode, 1, 2) = "縦長" Then
                    'スライドショーのもの
                    _commandArgument = _commandArgument & "/縦長時常横"

                Else
                    ' Any other non-empty window mode is passed through verbatim as the command
                    ' name.
                    If AppSettings.WindowMode <> "" Then
                        _commandArgument = _commandArgument & "/" & AppSettings.WindowMode
                    End If
                End If
            End If


            '時間計測
            If AppSettings.UseTimeMeasure Then
                _commandArgument = _commandArgument & "/時間計測"
            End If


            '拡大率
            If AppSettings.UseZoom Then
                ' Zero or negative values count as unset and emit nothing; display time, opacity
                ' and size below follow the same rule.
                If AppSettings.ZoomRate > 0 Then
                    _commandArgument = _commandArgument & "/拡大率=" & CStr(AppSettings.ZoomRate)
                End If
            End If

            '表示時間
            If AppSettings.UseDisplayTime Then
                If AppSettings.DisplayTime > 0 Then
                    _commandArgument = _commandArgument & "/表示時間=" & CStr(AppSettings.DisplayTime)
                End If
            End If

            '透明度
            If AppSettings.UseOpacity Then
                If AppSettings.Opacity > 0 Then
                    _commandArgument = _commandArgument & "/透明度=" & CStr(AppSettings.Opacity)
                End If
            End If

            '透過
            If AppSettings.UseTransparent Then
                _commandArgument = _commandArgument & "/透過"
            End If

            '終了時に切抜
            If AppSettings.UseClipShape Then
                '予定では「楕円」「フチぼかし」「円ぼかし」「円」「正方形」
                If AppSettings.ClipShape <> "なし" Then

                    ' Maps the UI shape names to command tokens; names not listed produce nothing.
                    Select Case AppSettings.ClipShape
                        Case "楕円"
                            _commandArgument = _commandArgument & "/円切抜"
                        Case "フチぼかし"
                            _commandArgument = _commandArgument & "/フチぼかし"
                        Case "円ぼかし"
                            _commandArgument = _commandArgument & "/円ぼかし"
                        Case "円"
                            _commandArgument = _commandArgument & "/等円"
                        Case "正方形"
                            ' When the separate square option is active, its /正方形 is appended
                            ' later, so jumping ahead keeps the token from appearing twice.
                            If AppSettings.UseSquare And CheckBox44.Enabled Then
                                GoTo NextProc
                            Else
                                _commandArgument = _commandArgument & "/正方形"
                            End If
                    End Select

                End If
            End If

NextProc:

            '窓
            If AppSettings.UseFullScreen Then
                _commandArgument = _commandArgument & "/画面全体"
            End If

            '大きさ
            If AppSettings.UseSize Then
                If AppSettings.SizeValue > 0 Then
                    _commandArgument = _commandArgument & "/大きさ=" & CStr(AppSettings.SizeValue)
                End If
            End If

            '時報
            If AppSettings.UseTimeSignal Then
                'かなり耐え難い実装
                _commandArgument = _commandArgument & "/時報"
            End If

            'フェードインアウト
            If AppSettings.UseFadeInOut Then
                _commandArgument = _commandArgument & "/フェードインアウト"
            End If

            If AppSettings.UsePosition Then
                ' Position is written as two tokens, so X 100 and Y 50 give "/X=100/Y=50".
                _commandArgument = _commandArgument & "/X=" & CStr(AppSettings.PositionX) & "/Y=" & CStr(AppSettings.PositionY)
            End If

            '白黒など
            If AppSettings.UseColorFilter Then
                ' Index 0 means no filter, 1 and 2 are fixed filters, and 3 to 7 map to palettes 1
                ' to 5; higher indexes emit nothing.
                Select Case AppSettings.ColorFilterIndex
                    Case 0
                    Case 1
                        _commandArgument = _commandArgument & "/白黒"
                    Case 2
                        _commandArgument = _commandArgument & "/セピア"
                    Case Else
                        ' Example: index 4 gives temp 2 and appends "/パレット2".
                        Dim temp As Integer = (AppSettings.ColorFilterIndex - 2)
                        If 1 <= temp And temp <= 5 Then
                            _commandArgument = _commandArgument & "/パレット" & temp
                        End If
                End Select
            End If


            '文字
            If AppSettings.UseText Then
                If AppSettings.UseTextFont Then
                    If AppSettings.TextBold Then
                        _commandArgument = _commandArgument & "/太字"
                    End If

                    If AppSettings.TextItalic Then
                        _commandArgument = _commandArgument & "/斜体"
                    End If

                    If AppSettings.TextUnderline Then
                        _commandArgument = _commandArgument & "/下線"
                    End If

                    _commandArgument = _commandArgument & "/MF""" & EscapeSpaces(AppSettings.TextFontName) & """"

                End If


                Dim temp As Integer = AppSettings.TextOpacity
                ' 100 is the default text opacity and is omitted.
                If temp <> 100 Then
                    _commandArgument = _commandArgument & "/文字透明度=" & temp
                End If

                ' Snapshot taken before the /文字 token, so that when colour names are set that
                ' token can be replaced by /MSG instead of both being sent.
                Dim tempZ As String = _commandArgument

                ' The payload inside the quotes is "@", the colour index, then the raw text.
                _commandArgument = _commandArgument & "/文字=""@" & AppSettings.TextColorIndex & AppSettings.TextContent & """"

                Dim temp1 As String = ""


                ' A missing foreground colour defaults to 白. A missing background defaults to 黒
                ' when a foreground is named, and to 白 otherwise. For example, fore 赤 with no back
                ' gives "@P" & colour & "赤黒" & text.
                If AppSettings.TextForeColorName <> "" Or AppSettings.TextBackColorName <> "" Then

                    ' The /MSG payload starts like the /文字 one, then adds the P marker and two
                    ' colour names before the text.
                    temp1 = "@P" & AppSettings.TextColorIndex

                    If AppSettings.TextForeColorName <> "" And AppSettings.TextForeColorIndex <> -1 Then
                        temp1 = temp1 & AppSettings.TextForeColorName
                    Else
                        temp1 = temp1 & "白"
                    End If

                    If AppSettings.TextBackColorName <> "" And AppSettings.TextBackColorIndex <> -1 Then
                        temp1 = temp1 & AppSettings.TextBackColorName
                    Else
                        If AppSettings.TextForeColorName <> "" Then
                            temp1 = temp1 & "黒"
                        Else
                            temp1 = temp1 & "白"
                        End If
                    End If

                    If temp1 <> "" Then
                        ' Rebuilding from the snapshot swaps /文字 for /MSG while keeping the font
                        ' and opacity tokens added earlier.
                        _commandArgument = tempZ & "/MSG=""" & temp1 & AppSettings.TextContent & """"
                    End If
                End If
            End If


            '時計
            If AppSettings.UseClockType Then
                '7.2形式
                If AppSettings.UseClockLowType Then
                    _commandArgument = _commandArgument & "/型低=" & CStr(AppSettings.ClockLowType)
                End If

                Dim temp0 As Integer = AppSettings.ClockType

                ' The alternate variant is encoded by adding 10, so type 3 becomes "/型=13".
                If AppSettings.ClockTypeAlternate Then
                    temp0 = temp0 + 10
                End If

                '7.2形式
                _commandArgument = _commandArgument & "/型=" & CStr(temp0)

            End If

            If AppSettings.UseClock Then
                Dim temp0 As String = ""

                ' No parts selected gives plain /時計 and all three give /時計標準; any mix lists each
                ' chosen part, so scale plus second hand gives "/時計目盛り/時計秒針".
                If AppSettings.ClockScale = False And AppSettings.ClockDigital = False And AppSettings.ClockSecondHand = False Then
                    temp0 = "/時計"
                ElseIf AppSettings.ClockScale = True And AppSettings.ClockDigital = True And AppSettings.ClockSecondHand = True Then
                    temp0 = "/時計標準"
                Else
                    If AppSettings.ClockScale = True Then
                        temp0 = temp0 & "/時計目盛り"
                    End If
                    If AppSettings.ClockDigital = True Then
                        temp0 = temp0 & "/時計デジタル"
                    End If
                    If AppSettings.ClockSecondHand = True Then
                        temp0 = temp0 & "/時計秒針"
                    End If

                End If

                _commandArgument = _commandArgument & temp0

            End If

            ' Same 1-based numbering as above; without the always setting the token is written
            ' without 常に.
            If AppSettings.UseDisplay Then
                'ディスプレイ系
                If AppSettings.DisplayAlways Then
                    If AppSettings.DisplayIndex = 0 Then
                        _commandArgument = _commandArgument & "/ディスプレイ常に1"
                    Else
                        _commandArgument = _commandArgument & "/ディスプレイ常に" & CStr(AppSettings.DisplayIndex + 1)
                    End If
                Else
                    If AppSettings.DisplayIndex = 0 Then
                        _commandArgument = _commandArgument & "/ディスプレイ1"
                    Else
                        _commandArgument = _commandArgument & "/ディスプレイ" & CStr(AppSettings.DisplayIndex + 1)
                    End If
                End If
            End If

            '保存
            If AppSettings.UseSave Then
                _commandArgument = _commandArgument & "/保存"
            End If

            '動作
            If AppSettings.UseTrajectory Then
                Select Case AppSettings.TrajectoryKind
                    Case 0
                        ' Kinds 0 to 4 pick the suffix (none, X, Y, XY, P), and the number comes
                        ' straight from NumericUpDown20 rather than from AppSettings.
                        _commandArgument = _commandArgument & "/軌跡" & CStr(NumericUpDown20.Value)
                    Case 1
                        _commandArgument = _commandArgument & "/軌跡X" & CStr(NumericUpDown20.Value)
                    Case 2
                        _commandArgument = _commandArgument & "/軌跡Y" & CStr(NumericUpDown20.Value)
                    Case 3
                        _commandArgument = _commandArgument & "/軌跡XY" & CStr(NumericUpDown20.Value)
                    Case 4
                        _commandArgument = _commandArgument & "/軌跡P" & CStr(NumericUpDown20.Value)
                End Select

                ' A ratio of 100 is the default and is left out.
                If AppSettings.TrajectoryTimeRatio <> 100 Then
                    _commandArgument = _commandArgument & "/軌跡時間比" & CStr(NumericUpDown23.Value)
                End If

                If AppSettings.UseTrajectoryRepeat Then
                    ' Count takes precedence over seconds; with neither chosen a bare /軌跡繰返 is
                    ' sent.
                    If AppSettings.TrajectoryRepeatByCount Then
                        _commandArgument = _commandArgument & "/軌跡繰返" & CStr(AppSettings.TrajectoryRepeatCount)
                    ElseIf AppSettings.TrajectoryRepeatBySeconds Then
                        _commandArgument = _commandArgument & "/軌跡繰返秒" & CStr(AppSettings.TrajectoryRepeatSeconds)
                    Else
                        _commandArgument = _commandArgument & "/軌跡繰返"
                    End If
                End If

            Else
                ' Angle is considered only when trajectory is off, and an angle of zero is
                ' omitted.
                If AppSettings.UseAngle Then
                    If AppSettings.Angle <> 0 Then
                        _commandArgument = _commandArgument & "/角度" & CStr(AppSettings.Angle)
                    End If
                End If
            End If

            '正方形
            If AppSettings.UseSquare And CheckBox44.Enabled Then
                ' Needs the checkbox enabled as well as the setting, the same test the clip-shape
                ' block uses to skip its own square token.
                _commandArgument = _commandArgument & "/正方形"
            End If

            'フォトモードスライドショーなど
            If AppSettings.UseSlideshow Then
                _commandArgument = _commandArgument & "/スライドショー"
                ' The default interval of 10 is omitted; otherwise the number follows the keyword
                ' directly, so 5 gives "/スライドショー5".
                If AppSettings.SlideshowInterval <> 10 Then
                    _commandArgument = _commandArgument & AppSettings.SlideshowInterval
                End If
            End If

            '切取
            If AppSettings.UseCropEdges Then
                ' Edge cropping takes precedence, and size cropping is used only when edges are
                ' off.
                _commandArgument = _commandArgument & "/切取上" & AppSettings.CropTop & "下" & AppSettings.CropBottom & "左" & AppSettings.CropLeft & "右" & AppSettings.CropRight
            Else
                If AppSettings.UseCropSize Then
                    _commandArgument = _commandArgument & "/切取幅" & AppSettings.CropWidth & "横" & AppSettings.CropHorizontal & "縦" & AppSettings.CropVertical
                End If
            End If

            '窓系だけど窓がない時だけコマンドで
            If AppSettings.UseDoodle Or AppSettings.UseDoodleDisplay Or AppSettings.UseDoodleCreate Then
                ' Any doodle mode throws away everything built so far, including the leading space
                ' and the annotation, and rebuilds from display and opacity alone; display here
                ' always uses the form without 常に.
                _commandArgument = ""
                If AppSettings.UseDisplay Then
                    'ディスプレイ系
                    If AppSettings.DisplayIndex = 0 Then
                        _commandArgument = _commandArgument & "/ディスプレイ1"
                    Else
                        _commandArgument = _commandArgument & "/ディスプレイ" & CStr(AppSettings.DisplayIndex + 1)
                    End If
                End If

                ' Opacity is dropped whenever doodle creation is on, and here it is written
                ' without "=", unlike the earlier /透明度= token.
                If AppSettings.UseOpacity And Not AppSettings.UseDoodleCreate Then
                    If AppSettings.Opacity > 0 Then
                        _commandArgument = _commandArgument & "/透明度" & CStr(AppSettings.Opacity)
                    End If
                End If
            End If


            '落書き
            If AppSettings.UseDoodle Then
                ' With a current file on disk, the doodle file name from settings is quoted after
                ' the token; otherwise a bare /落書き is sent.
                If System.IO.File.Exists(_currentFilePath) Then
                    Dim temp As String = System.IO.Path.GetFileName(_currentFilePath)

                    temp = AppSettings.DoodleFileName

                    Dim temp0 As String = "/落書き""" & temp & """"

                    _commandArgument = _commandArgument & temp0
                Else
                    _commandArgument = _commandArgument & "/落書き"
                End If
            Else
                ' Creation takes precedence over display, and the display level is added only
                ' while ShowDoodleCheckBox is enabled.
                If AppSettings.UseDoodleCreate Then
                    _commandArgument = _commandArgument & "/落書き作成"
                Else
                    If AppSettings.UseDoodleDisplay Then
                        If ShowDoodleCheckBox.Enabled Then
                            _commandArgument = _commandArgument & "/落書き表示" & CStr(AppSettings.DoodleDisplayLevel)
                        End If
                    End If
                End If
            End If

            ' Counts slashes and stops early at two by pushing i past the end. Exactly one slash
            ' means the display token is the only command, so the whole string becomes the always
            ' form and the help is shown. Example: only display index 1 selected gives "
            ' /ディスプレイ2", one slash, which becomes "/ディスプレイ常に2".
            If AppSettings.UseDisplay Then
                'ディスプレイ系
                '/が2つ以上入ったらディスプレイを表記する必要は無い
                Dim temp As Integer

                temp = 0

                For i As Integer = 1 To Len(_commandArgument)
                    If Mid(_commandArgument, i, 1) = "/" Then
                        temp = temp + 1
                        If temp >= 2 Then
                            i = 10000
                        End If
                    End If
                Next

                If temp = 1 Then
                    _commandArgument = "/ディスプレイ常に" & CStr(AppSettings.DisplayIndex + 1)

                    ShowHelpTip()
                    DispDescriptionTextBox.Visible = True

                End If

            End If

            '開始時間
            If AppSettings.UseStartSeconds Then
                ' Appended after the slash count, so start seconds never blocks the single-display
                ' rewrite.
                _commandArgument = _commandArgument & "/開始秒" & CStr(AppSettings.StartSeconds)
            End If


            '「/スライドショー」の後ろにコマンドを追加
            If AppSettings.UseSlideshow Then
                ' Slideshow flags are collected as underscore-prefixed suffixes under a single
                ' /スライド設定 token.
                Dim res As String = ""

                If AppSettings.SlideAlwaysLandscape Then
                    res = res & "_常横"
                End If

                If AppSettings.SlideOneRound Then
                    res = res & "_一巡"
                End If

                If AppSettings.SlideRightClickExit Then
                    res = res & "_右クリック終了"
                End If


                If AppSettings.SlideShowNumber Then
                    If AppSettings.SlideNumberPosition = 0 Then
                        res = res & "_番号表示右下"
                    Else
                        res = res & "_番号表示中央"
                    End If
                End If

                ' Order codes: 1 size, 2 creation time, 3 modification time, 4 random; 0 and any
                ' other value add nothing.
                Select Case AppSettings.SlideOrder
                    Case 0
                    Case 1
                        res = res & "_大きさ順"
                    Case 3
                        res = res & "_更新日時順"
                    Case 2
                        res = res & "_作成日時順"
                    Case 4
                        res = res & "_ランダム順"
                End Select

                If res <> "" Then
                    ' Chr(48) is the character "0", so the always-landscape and one-round flags
                    ' give "/スライド設定0_常横_一巡".
                    _commandArgument = _commandArgument & "/スライド設定" & Chr(48) & res
                End If

                ' Background codes are 1 white, 2 black and 3 grey; other values add no token.
                Select Case AppSettings.SlideBackground
                    Case 2
                        _commandArgument = _commandArgument & "/背景黒"
                    Case 1
                        _commandArgument = _commandArgument & "/背景白"
                    Case 3
                        _commandArgument = _commandArgument & "/背景灰"
                End Select


            End If

        End If

        ' Clears the marker space when nothing was appended, so the controls show an empty string.
        If _commandArgument = " " Then
            _commandArgument = ""
        End If

        SeventhInfoLabel.Text = _commandArgument
        PathTextBox.Text = _commandArgument

        ' Shows the length in characters, so a 12-character command reads "12文字".
        Label16.Text = CStr(Len(_commandArgument)) & "文字"


    End Sub


End Class
