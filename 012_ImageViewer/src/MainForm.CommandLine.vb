' Turns the form's option settings into a command-line string for an image viewer, and keeps the
' form's controls and labels in step with those settings. BuildCommandLine reads AppSettings and a
' few controls, appends one switch per enabled option, and shows the result, with its length, in
' SeventhInfoLabel, PathTextBox and Label16. Each checkbox, spinner and combo-box handler first
' writes its value into AppSettings, then unchecks options that exclude it, then calls
' BuildOptionString. Message text is stored in an escaped form made by OnMessageTextChanged, and
' DecodeMessageText turns that form back into editable text. UpdateLabels and ShowHelpTip only
' change display text and enabled state.
Imports System.IO

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds _commandArgument from scratch on every call, so the order of the blocks below is
    ''' the order of switches in the output. One outcome can replace earlier output: the doodle
    ''' block resets the string. The always-display test can then replace the whole result with a
    ''' single /AD switch.
    ''' </summary>
    Private Sub BuildCommandLine()
        _commandArgument = ""
        ' The annotation file name is appended right after /REM0 with no quotes, and it comes
        ' before every other switch in both branches.
        If AppSettings.AnnotationEnabled Then _commandArgument &= "/REM0" & AppSettings.AnnotationFileName
        ' Always-display mode yields only the annotation, /AD<n> and /MJ. Every other option is
        ' skipped, and the help tip explains the effect of a lone display switch.
        If AppSettings.DisplaySelectEnabled And AppSettings.AlwaysDisplayEnabled Then
            ' In VB, + binds tighter than &, so this appends DisplayIndex + 1. For example, index
            ' 0 gives "/AD1" and index 2 gives "/AD3", so the switch number is 1-based.
            If AppSettings.DisplayIndex = 0 Then _commandArgument &= "/AD1" Else _commandArgument &= "/AD" & AppSettings.DisplayIndex + 1
            _commandArgument &= "/MJ"
            ShowHelpTip()
        Else
            ' The description box is hidden here and is shown again only if the
            ' lone-display-switch case near the end applies.
            DispDescriptionTextBox.Visible = False
            If AppSettings.PositionEnabled Then
                ' A position name that begins with 縦長 wins over the corner table and produces
                ' /OBLONG.
                If Mid(AppSettings.PositionName, 1, 2) = "縦長" Then
                    _commandArgument &= "/OBLONG"
                ElseIf AppSettings.PositionName <> "" Then
                    Dim astr As String = ""
                    ' bstr and cstrs are parallel arrays. A name that matches bstr(k) takes the
                    ' code at the same index, so 左下 gives "/DL".
                    Dim bstr() As String = {"右上", "右下", "左上", "左下", "上", "下", "左", "右"}
                    Dim cstrs() As String = {"UR", "DR", "UL", "DL", "UU", "DD", "LL", "RR"}
                    For k = 0 To cstrs.Length - 1
                        If AppSettings.PositionName = bstr(k) Then astr = cstrs(k)
                    Next
                    _commandArgument &= "/" & astr
                End If
            End If

            If AppSettings.MjOptionEnabled Then _commandArgument &= "/MJ"
            If AppSettings.ZoomEnabled Then
                ' A zoom of zero or less is left out. A zoom of 150 gives "/K150".
                If AppSettings.ZoomPercent > 0 Then _commandArgument &= "/K" & AppSettings.ZoomPercent
            End If
            If AppSettings.DisplayTimeEnabled Then
                ' Display time, opacity and size all follow the same pattern: the switch is
                ' written only when the flag is on and the value is positive.
                If AppSettings.DisplayTimeSeconds > 0 Then _commandArgument &= "/J" & AppSettings.DisplayTimeSeconds
            End If
            If AppSettings.OpacityEnabled Then
                If AppSettings.OpacityPercent > 0 Then _commandArgument &= "/H" & AppSettings.OpacityPercent
            End If
            ' Switches that carry no value, such as /T, /Z, /A and /F, are appended whenever their
            ' flag is on.
            If AppSettings.TransparentEnabled Then _commandArgument &= "/T"
            If AppSettings.ShapeEnabled Then
                ' なし means no shape. Any name that matches no Case also adds nothing.
                If AppSettings.ShapeName <> "なし" Then
                    Select Case AppSettings.ShapeName
                        Case "楕円"
                            _commandArgument &= "/E"
                        Case "フチぼかし"
                            _commandArgument &= "/HUTI"
                        Case "円ぼかし"
                            _commandArgument &= "/B"
                        Case "円"
                            _commandArgument &= "/ENN"
                        Case "正方形"
                            ' The branch is empty because the same condition adds /SQR near the
                            ' end of the method. Writing it here too would put /SQR in the output
                            ' twice.
                            If AppSettings.SquareEnabled = True And CheckBox44.Enabled = True Then
                            Else
                                _commandArgument &= "/SQR"
                            End If
                    End Select
                End If
            End If
            If AppSettings.AutoFitEnabled Then _commandArgument &= "/Z"
            If AppSettings.SizeEnabled Then
                If AppSettings.SizePercent > 0 Then _commandArgument &= "/S=" & AppSettings.SizePercent
            End If
            If AppSettings.TimeSignalEnabled Then _commandArgument &= "/A"
            If AppSettings.FadeInOutEnabled Then _commandArgument &= "/F"
            ' Both offsets are written together as signed whole percentages. For example, X 10 and
            ' Y -5 give "/X10/Y-5".
            If AppSettings.OffsetEnabled Then _commandArgument &= "/X" & AppSettings.OffsetX & "/Y" & AppSettings.OffsetY
            If AppSettings.ColorEnabled Then
                ' ColorMode 1 gives /GR and 2 gives /SEP. Modes 3 to 7 map to /PAL1 to /PAL5
                ' through idx = mode - 2, so mode 4 gives "/PAL2". Mode 0, mode 8 and above, and
                ' negative modes add nothing.
                Select Case AppSettings.ColorMode
                    Case 0
                    Case 2
                        _commandArgument &= "/SEP"
                    Case 1
                        _commandArgument &= "/GR"
                    Case Else
                        Dim idx As Integer = AppSettings.ColorMode - 2
                        If idx >= 1 And idx <= 5 Then
                            _commandArgument &= "/PAL" & idx
                        End If
                End Select
            End If
            If AppSettings.TextEnabled Then
                ' The style flags come before /MF, and the font name goes through EscapeSpaces
                ' inside double quotes.
                If AppSettings.FontEnabled Then
                    If AppSettings.FontBold Then _commandArgument &= "/MB"
                    If AppSettings.FontItalic Then _commandArgument &= "/MI"
                    If AppSettings.FontUnderline Then _commandArgument &= "/MU"
                    _commandArgument &= "/MF""" & EscapeSpaces(AppSettings.FontName) & """"
                End If
                ' An opacity of 100 is left out, and 60 gives "/MH60".
                If AppSettings.TextOpacity <> 100 Then _commandArgument &= "/MH" & AppSettings.TextOpacity
                ' ts1 keeps the string as it was before /MSG, so the extended form below can
                ' replace the plain /MSG instead of being added after it.
                Dim ts1 As String = _commandArgument
                ' Form: /MSG"@<colour index><encoded message>". MessageText is already encoded by
                ' OnMessageTextChanged, so it holds no raw quotes or slashes.
                _commandArgument &= "/MSG""@" & AppSettings.TextColorIndex & AppSettings.MessageText & """"

                '----------拡張テロップの処理------------
                Dim ts As String = ""
                ' Extended form: "@P<colour><A index><B index>". Colour 2 with A index 3 and B
                ' empty gives "@P231" (the viewer's default black fill). Colour 2 with B filled but no
                ' B index, while A is set, gives "@P231".
                If AppSettings.ExtraTextA <> "" Or AppSettings.ExtraTextB <> "" Then
                    ' The other combinations follow the same rule. When A is empty and B has index
                    ' 4, the result is "@P204". When A and B are both empty, this block is skipped
                    ' and the plain /MSG stays.
                    ts = "@P" & AppSettings.TextColorIndex
                    If AppSettings.ExtraTextA <> "" And Not AppSettings.ExtraIndexA = -1 Then
                        ts &= AppSettings.ExtraIndexA
                    Else
                        ts &= "0"
                    End If
                    If AppSettings.ExtraTextB <> "" And Not AppSettings.ExtraIndexB = -1 Then
                        ts &= AppSettings.ExtraIndexB
                    ElseIf AppSettings.ExtraTextA <> "" Then
                        ts &= "1"
                    Else
                        ts &= "0"
                    End If
                    ' The extended form uses "/MSG=" where the plain form uses "/MSG" followed by
                    ' a quote. It is built from ts1, so the plain /MSG written above is dropped.
                    If ts <> "" Then _commandArgument = ts1 & "/MSG=""" & ts & AppSettings.MessageText & """"
                End If
            End If
            If AppSettings.FormModeEnabled Then
                If AppSettings.FormMinEnabled Then
                    _commandArgument &= "/FMIN" & AppSettings.FormMinValue
                End If
                Dim alpt As Integer = AppSettings.FormModeValue
                ' The extra flag shifts the form number by ten. For example, value 3 with the flag
                ' set gives "/FORM13".
                If AppSettings.FormModeExtra Then alpt += 10
                _commandArgument &= "/FORM" & alpt
            End If
            If AppSettings.ClockEnabled Then
                Dim aa As String = ""
                ' No clock part selected gives /C, all three give /CLOCK, and any mix gives the
                ' parts in M, D, B order, for example "/CM/CB".
                If AppSettings.ClockShowM = False And AppSettings.ClockShowD = False And AppSettings.ClockShowB = False Then
                    aa = "/C"
                ElseIf AppSettings.ClockShowM = True And AppSettings.ClockShowD = True And AppSettings.ClockShowB = True Then
                    aa = "/CLOCK"
                Else
                    If AppSettings.ClockShowM Then aa &= "/CM"
                    If AppSettings.ClockShowD Then aa &= "/CD"
                    If AppSettings.ClockShowB Then aa &= "/CB"
                End If
                _commandArgument &= aa
            End If
            If AppSettings.DisplaySelectEnabled Then
                If AppSettings.AlwaysDisplayEnabled Then
                    If AppSettings.DisplayIndex = 0 Then _commandArgument &= "/AD1" Else _commandArgument &= "/AD" & AppSettings.DisplayIndex + 1
                Else
                    ' /MD<n> uses the same 1-based numbering as /AD.
                    If AppSettings.DisplayIndex = 0 Then _commandArgument &= "/MD1" Else _commandArgument &= "/MD" & AppSettings.DisplayIndex + 1
                End If
            End If
            If AppSettings.SaveEnabled Then _commandArgument &= "/SV"

            If AppSettings.LineEnabled Then
                Select Case AppSettings.LineMode
                    Case 0
                        ' The line switch takes its number from NumericUpDown20, not from
                        ' AppSettings. A LineMode outside 0 to 4 writes no line switch.
                        _commandArgument &= "/LINE" & NumericUpDown20.Value
                    Case 1
                        _commandArgument &= "/LINEX" & NumericUpDown20.Value
                    Case 2
                        _commandArgument &= "/LINEY" & NumericUpDown20.Value
                    Case 3
                        _commandArgument &= "/LINEXY" & NumericUpDown20.Value
                    Case 4
                        _commandArgument &= "/LINEP" & NumericUpDown20.Value
                End Select
                ' A time ratio of 100 is treated as the default and omitted. /LT then takes its
                ' number from NumericUpDown23.
                If AppSettings.LineTimeRatio <> 100 Then _commandArgument &= "/LT" & NumericUpDown23.Value
                If AppSettings.LineLoopEnabled Then
                    ' A loop count takes precedence over loop seconds. With neither set, a bare
                    ' /LLP is emitted.
                    If AppSettings.LineLoopCountEnabled = True Then
                        _commandArgument &= "/LLP" & AppSettings.LineLoopCount
                    ElseIf AppSettings.LineLoopSecondsEnabled Then
                        _commandArgument &= "/LLPS" & AppSettings.LineLoopSeconds
                    Else
                        _commandArgument &= "/LLP"
                    End If
                End If
            Else
                ' /KAKU is written only when the line option is off and KakuValue is non-zero.
                If AppSettings.KakuEnabled Then If AppSettings.KakuValue <> 0 Then _commandArgument &= "/KAKU" & AppSettings.KakuValue
            End If
            ' This is the single place where /SQR is written for the square option. It depends on
            ' both the setting and CheckBox44 being enabled.
            If AppSettings.SquareEnabled = True And CheckBox44.Enabled = True Then _commandArgument &= "/SQR"
            If AppSettings.SlideShowEnabled Then
                _commandArgument &= "/SSHOW"
                ' The seconds are joined directly onto /SSHOW, and 10 is treated as the default.
                ' For example, 15 gives "/SSHOW15" and 10 gives a bare "/SSHOW".
                If AppSettings.SlideSeconds <> 10 Then _commandArgument &= AppSettings.SlideSeconds
            End If
            If AppSettings.SnipEdgeEnabled Then
                ' Edge snipping takes precedence over size snipping. Up 5, down 0, left 10, right
                ' 0 gives "/SNIPU5D0L10R0".
                _commandArgument &= "/SNIPU" & AppSettings.SnipUp & "D" & AppSettings.SnipDown & "L" & AppSettings.SnipLeft & "R" & AppSettings.SnipRight
            ElseIf AppSettings.SnipSizeEnabled Then
                _commandArgument &= "/SNIPS" & AppSettings.SnipSize & "X" & AppSettings.SnipX & "Y" & AppSettings.SnipY
            End If
            ' Any doodle mode throws away everything built so far in this branch. Only the display
            ' switch and, when memory doodle is off, the opacity switch are put back before the
            ' doodle switch.
            If AppSettings.DoodleFileEnabled Or AppSettings.DoodleEnabled Or AppSettings.DoodleMemoryEnabled Then
                _commandArgument = ""
                If AppSettings.DisplaySelectEnabled Then
                    If AppSettings.DisplayIndex = 0 Then _commandArgument &= "/MD1" Else _commandArgument &= "/MD" & AppSettings.DisplayIndex + 1
                End If
                If AppSettings.OpacityEnabled Then If AppSettings.DoodleMemoryEnabled = False Then If AppSettings.OpacityPercent > 0 Then _commandArgument &= "/H" & AppSettings.OpacityPercent
            End If
            ' File doodle takes precedence over memory doodle, and memory doodle over numbered
            ' doodle. When _currentFilePath exists, the quoted name comes from
            ' AppSettings.DoodleFileName. Otherwise a bare /DWF is written.
            If AppSettings.DoodleFileEnabled Then
                If File.Exists(_currentFilePath) Then
                    Dim b As String = Path.GetFileName(_currentFilePath)
                    b = AppSettings.DoodleFileName
                    _commandArgument &= "/DWF""" & b & """"
                Else
                    _commandArgument &= "/DWF"
                End If
            ElseIf AppSettings.DoodleMemoryEnabled Then
                _commandArgument &= "/DWM"
            ElseIf AppSettings.DoodleEnabled Then
                ' Numbered doodle writes its number straight after /DWF and only while
                ' ShowDoodleCheckBox is enabled.
                If ShowDoodleCheckBox.Enabled = True Then _commandArgument &= "/DWF" & AppSettings.DoodleNumber
            End If
            If AppSettings.DisplaySelectEnabled Then
                ' Counts "/" characters and stops after the second one by pushing k past the end.
                ' Message text is escaped, so a count of one means the display switch written
                ' above is the only switch.
                Dim cnt As Integer = 0
                For k = 1 To Len(_commandArgument)
                    If Mid(_commandArgument, k, 1) = "/" Then cnt += 1 : If cnt >= 2 Then k = 10000
                Next
                If cnt = 1 Then
                    ' A lone display switch is promoted to the always-display form. /MD3 becomes
                    ' /AD3, and the help tip explains what that does.
                    _commandArgument = "/AD" & AppSettings.DisplayIndex + 1
                    ShowHelpTip()
                    DispDescriptionTextBox.Visible = True
                End If
            End If
            ' The start second and slide options are appended after the lone-switch test, so they
            ' never count toward it.
            If AppSettings.StartSecondEnabled Then _commandArgument &= "/SSEC" & AppSettings.StartSecond
            If AppSettings.SlideShowEnabled Then
                Dim ts As String = ""
                ' The sub-options are joined with underscores under a single /SLIDEOPTION. For
                ' example, always plus once with order 4 gives "/SLIDEOPTION=_AWY_ONCE_SRND".
                ' Order 0 and unlisted orders add nothing.
                If AppSettings.SlideAlways Then ts &= "_AWY"
                If AppSettings.SlideOnce Then ts &= "_ONCE"
                If AppSettings.SlideRightButtonEnd Then ts &= "_RBUTTONEND"
                If AppSettings.SlideNumberEnabled Then If AppSettings.SlideNumberPosition = 0 Then ts &= "_NUMDOWN" Else ts &= "_NUMCENTER"
                Select Case AppSettings.SlideOrder
                    Case 0
                    Case 1
                        ts &= "_SSIZE"
                    Case 3
                        ts &= "_SKOU"
                    Case 2
                        ts &= "_SSAK"
                    Case 4
                        ts &= "_SRND"
                End Select
                If ts <> "" Then _commandArgument &= "/SLIDEOPTION=" & ts

                ' Background 0 and any value outside 1 to 3 add no background switch.
                Select Case AppSettings.SlideBackground
                    Case 1
                        _commandArgument &= "/BGW"
                    Case 2
                        _commandArgument &= "/BGB"
                    Case 3
                        _commandArgument &= "/BGG"
                End Select
            End If

        End If

        If _commandArgument = " " Then _commandArgument = ""
        ' The same string goes to both controls, and Label16 shows its length. "/Z/A" shows 4文字.
        SeventhInfoLabel.Text = _commandArgument
        PathTextBox.Text = _commandArgument
        Label16.Text = Len(_commandArgument) & "文字"
    End Sub
    ''' <summary>
    ''' Clears every info label first, so a disabled option leaves its label empty instead of
    ''' keeping an old value. Then only the enabled options are filled in.
    ''' </summary>
    Private Sub UpdateLabels()
        SecondInfoLabel.Text = ""
        ThirdInfoLabel.Text = ""
        InfoLabel.Text = ""
        FourthInfoLabel.Text = ""
        SixthInfoLabel.Text = ""
        FifthInfoLabel.Text = ""
        NinthInfoLabel.Text = ""
        Label58.Text = ""
        StartSecondLabel.Text = ""
        ' The work-area rectangle is used to turn percentage offsets into pixel offsets for the
        ' labels.
        Dim sr As Rectangle = App.Settings.e.ClipboardHost.Screen.WorkingArea
        If AppSettings.DisplayTimeEnabled Then SecondInfoLabel.Text = "表示時間" & AppSettings.DisplayTimeSeconds & "秒"
        If AppSettings.OpacityEnabled Then ThirdInfoLabel.Text = "透明度" & AppSettings.OpacityPercent & "%"
        If AppSettings.ZoomEnabled Then InfoLabel.Text = "拡大率　" & AppSettings.ZoomPercent & "%"
        If AppSettings.SizeEnabled Then FourthInfoLabel.Text = "大きさ " & AppSettings.SizePercent & "%"
        If AppSettings.OffsetEnabled Then
            SixthInfoLabel.Text = "X " & AppSettings.OffsetX & "%"
            FifthInfoLabel.Text = "Y " & AppSettings.OffsetY & "%"
            ' The Double result is rounded when it is stored in an Integer. A width of 1366 at 33%
            ' gives 450.78, so the label reads " (451/1366)".
            Dim zx As Integer = sr.Width * AppSettings.OffsetX / 100
            Dim zy As Integer = sr.Height * AppSettings.OffsetY / 100
            SixthInfoLabel.Text &= " (" & zx & "/" & sr.Width & ")"
            FifthInfoLabel.Text &= " (" & zy & "/" & sr.Height & ")"
        End If
        If AppSettings.TextEnabled Then NinthInfoLabel.Text = "透明度" & AppSettings.TextOpacity & "%"
        If AppSettings.SlideShowEnabled Then Label58.Text = "スライド毎" & AppSettings.SlideSeconds & "秒"
        If AppSettings.StartSecondEnabled Then StartSecondLabel.Text = "開始秒" & AppSettings.StartSecond
        Dim tss As Boolean = False
        ' The button is enabled only for a display time of 20 s or less, or for opacity of 75% or
        ' less with transparency on. An image path is required as well.
        If AppSettings.DisplayTimeEnabled And AppSettings.DisplayTimeSeconds <= 20 Then tss = True
        If AppSettings.OpacityEnabled And AppSettings.OpacityPercent <= 75 And AppSettings.TransparentEnabled Then tss = True
        If _imagePath = "" Then tss = False
        Button03.Enabled = tss
    End Sub

    Private Sub ShowHelpTip()
        ' The wording depends on how many displays ComboBox18 lists. Exactly two gives main or sub
        ' wording, depending on whether DisplayIndex is 0. Any other count keeps the numbered "[ n
        ' ]" form.
        Dim cnt As Integer = ComboBox18.Items.Count
        Dim mm As String
        Dim apt As String = "常にディスプレイ [ " & AppSettings.DisplayIndex + 1 & " ] "
        If cnt <= 1 Then
            DispDescriptionTextBox.Text = ""
        ElseIf cnt <= 2 Then
            If AppSettings.DisplayIndex = 0 Then
                apt = "常にメインディスプレイ  "
            Else
                apt = "常にサブディスプレイ "
            End If
        End If
        mm = "このコマンドを単独で指定すると" & vbCrLf &
            " 次回からｺﾏﾝﾄﾞﾗｲﾝ内にﾃﾞｨｽﾌﾟﾚｲ指定が 無い時は(ディスプレイ指定省略とみなし)" & vbCrLf &
            apt & "に画像が表示" & vbCrLf &
            "されるようになります" & vbCrLf & vbCrLf &
            "コマンドラインが無い状態で" & vbCrLf &
            "画像クリックで起動した時は" & vbCrLf &
            "ｸﾘｯｸ画像のあるﾃﾞｨｽﾌﾟﾚｲに表示されます"
        ' The box is brought to the front so it covers whatever controls share its area.
        DispDescriptionTextBox.Text = mm
        DispDescriptionTextBox.Visible = True
        DispDescriptionTextBox.BringToFront()
    End Sub
    Private Sub OnCornerSelected(ByVal asen As System.Object, ByVal as_ As System.EventArgs) Handles SelectionComboBox.SelectedIndexChanged
        AppSettings.PositionName = SelectionComboBox.SelectedItem
        ' なし is stored as an empty name, so BuildCommandLine skips the position switch entirely.
        If AppSettings.PositionName = "なし" Then AppSettings.PositionName = ""
        BuildOptionString()
    End Sub
    Private Sub OnCornerCheckedChanged(ByVal asen As System.Object, ByVal as_ As System.EventArgs) Handles FifthOptionCheckBox.CheckedChanged
        AppSettings.PositionEnabled = FifthOptionCheckBox.Checked
        ' Position excludes offset and auto-fit. Unchecking those boxes runs their own handlers,
        ' which disable their controls and update AppSettings.
        If AppSettings.PositionEnabled Then
            SelectionComboBox.Enabled = True
            EleventhOptionCheckBox.Checked = False
            SecondOptionCheckBox.Checked = False
        Else
            SelectionComboBox.Enabled = False
        End If
        BuildOptionString()
    End Sub
    Private Sub OnZoomValueChanged(ByVal asen As System.Object, ByVal as_ As System.EventArgs) Handles ValueSpinner.ValueChanged
        ' Convert.ToInt32 rounds the spinner's Decimal value. The scroll bar is then set to the
        ' same value, so it has to be inside the scroll bar's Minimum to Maximum range, or
        ' WinForms throws ArgumentOutOfRangeException.
        AppSettings.ZoomPercent = Convert.ToInt32(ValueSpinner.Value)
        InfoLabel.Text = "拡大率　" & AppSettings.ZoomPercent & "%"
        SecondScrollBar.Value = AppSettings.ZoomPercent
        BuildOptionString()
    End Sub
    Private Sub OnZoomCheckedChanged(ByVal asen As System.Object, ByVal as_ As System.EventArgs) Handles SixthOptionCheckBox.CheckedChanged
        AppSettings.ZoomEnabled = SixthOptionCheckBox.Checked
        ' Zoom and size exclude each other, and both exclude auto-fit. OnSizeCheckedChanged
        ' unchecks zoom in the same way.
        If AppSettings.ZoomEnabled Then
            ValueSpinner.Enabled = True
            SecondScrollBar.Enabled = True
            TenthOptionCheckBox.Checked = False
            SecondOptionCheckBox.Checked = False
        Else
            ValueSpinner.Enabled = False
            SecondScrollBar.Enabled = False
        End If
        BuildOptionString()
    End Sub
    Private Sub OnDisplayTimeChanged(ByVal asen As System.Object, ByVal as_ As System.EventArgs) Handles SecondValueSpinner.ValueChanged
        AppSettings.DisplayTimeSeconds = Convert.ToInt32(SecondValueSpinner.Value)
        SecondInfoLabel.Text = "表示時間" & AppSettings.DisplayTimeSeconds & "秒"
        SixthScrollBar.Value = AppSettings.DisplayTimeSeconds
        BuildOptionString()
    End Sub
    Private Sub OnDisplayTimeCheckedChanged(ByVal asen As System.Object, ByVal as_ As System.EventArgs) Handles SeventhOptionCheckBox.CheckedChanged
        AppSettings.DisplayTimeEnabled = SeventhOptionCheckBox.Checked
        ' Turning display time on clears the time signal. Turning it off only disables the value
        ' controls and keeps the stored seconds.
        If AppSettings.DisplayTimeEnabled Then
            SecondValueSpinner.Enabled = True
            SixthScrollBar.Enabled = True
            ThirdOptionCheckBox.Checked = False
        Else
            SecondValueSpinner.Enabled = False
            SixthScrollBar.Enabled = False
        End If
        BuildOptionString()
    End Sub
    Private Sub OnOpacityValueChanged(ByVal asen As System.Object, ByVal as_ As System.EventArgs) Handles ThirdValueSpinner.ValueChanged
        AppSettings.OpacityPercent = Convert.ToInt32(ThirdValueSpinner.Value)
        ThirdInfoLabel.Text = "透明度" & AppSettings.OpacityPercent & "%"
        SeventhScrollBar.Value = AppSettings.OpacityPercent
        BuildOptionString()
    End Sub
    Private Sub OnOpacityCheckedChanged(ByVal asen As System.Object, ByVal as_ As System.EventArgs) Handles EighthOptionCheckBox.CheckedChanged
        AppSettings.OpacityEnabled = EighthOptionCheckBox.Checked
        If AppSettings.OpacityEnabled Then
            ThirdValueSpinner.Enabled = True
            SeventhScrollBar.Enabled = True
            ' Opacity and the time signal exclude each other. Display time, transparency, fade-in/out and
            ' text do the same at their own handlers.
            ThirdOptionCheckBox.Checked = False
        Else
            ThirdValueSpinner.Enabled = False
            SeventhScrollBar.Enabled = False
        End If
        BuildOptionString()
    End Sub
    Private Sub OnTransparentCheckedChanged(ByVal asen As System.Object, ByVal as_ As System.EventArgs) Handles FirstOptionCheckBox.CheckedChanged
        AppSettings.TransparentEnabled = FirstOptionCheckBox.Checked
        If AppSettings.TransparentEnabled Then
            ThirdOptionCheckBox.Checked = False
            ' Transparency caps opacity at 65 and turns opacity on. It only lowers the value, never raises
            ' it. Setting the spinner runs OnOpacityValueChanged, which updates the label and
            ' scroll bar.
            If AppSettings.OpacityPercent > 65 Then
                AppSettings.OpacityPercent = 65
                ThirdValueSpinner.Value = AppSettings.OpacityPercent
                EighthOptionCheckBox.Checked = True
            End If
        End If
        BuildOptionString()
    End Sub
    Private Sub OnShapeSelected(ByVal asen As System.Object, ByVal as_ As System.EventArgs) Handles SecondSelectionComboBox.SelectedIndexChanged
        ' Only the name is stored. BuildCommandLine matches it against the Japanese shape names,
        ' so an entry that matches none of them writes no switch.
        AppSettings.ShapeName = SecondSelectionComboBox.SelectedItem
        BuildOptionString()
    End Sub
    Private Sub OnShapeCheckedChanged(ByVal asen As System.Object, ByVal as_ As System.EventArgs) Handles NinthOptionCheckBox.CheckedChanged
        AppSettings.ShapeEnabled = NinthOptionCheckBox.Checked
        ' Turning the shape option off keeps the stored name, so the previous choice comes back
        ' when the option is turned on again.
        If AppSettings.ShapeEnabled Then
            SecondSelectionComboBox.Enabled = True
        Else
            SecondSelectionComboBox.Enabled = False
        End If
        BuildOptionString()
    End Sub
    Private Sub OnAutoFitCheckedChanged(ByVal asen As System.Object, ByVal as_ As System.EventArgs) Handles SecondOptionCheckBox.CheckedChanged
        AppSettings.AutoFitEnabled = SecondOptionCheckBox.Checked
        ' Auto-fit clears every other placement and scaling option: position, zoom, size and
        ' offset. Each of those handlers clears auto-fit in return, so only one side stays
        ' checked.
        If AppSettings.AutoFitEnabled Then
            FifthOptionCheckBox.Checked = False
            SixthOptionCheckBox.Checked = False
            TenthOptionCheckBox.Checked = False
            EleventhOptionCheckBox.Checked = False
        End If
        BuildOptionString()
    End Sub
    Private Sub OnSizeValueChanged(ByVal asen As System.Object, ByVal as_ As System.EventArgs) Handles FourthValueSpinner.ValueChanged
        AppSettings.SizePercent = Convert.ToInt32(FourthValueSpinner.Value)
        FourthInfoLabel.Text = "大きさ " & AppSettings.SizePercent & "%"
        ThirdScrollBar.Value = AppSettings.SizePercent
        BuildOptionString()
    End Sub
    Private Sub OnSizeCheckedChanged(ByVal asen As System.Object, ByVal as_ As System.EventArgs) Handles TenthOptionCheckBox.CheckedChanged
        AppSettings.SizeEnabled = TenthOptionCheckBox.Checked
        If AppSettings.SizeEnabled Then
            FourthValueSpinner.Enabled = True
            ThirdScrollBar.Enabled = True
            SixthOptionCheckBox.Checked = False
            SecondOptionCheckBox.Checked = False
        Else
            FourthValueSpinner.Enabled = False
            ThirdScrollBar.Enabled = False
        End If
        BuildOptionString()
    End Sub
    Private Sub OnTimeSignalCheckedChanged(ByVal asen As System.Object, ByVal as_ As System.EventArgs) Handles ThirdOptionCheckBox.CheckedChanged
        AppSettings.TimeSignalEnabled = ThirdOptionCheckBox.Checked
        ' The time signal clears display time, opacity, transparency, fade-in/out and text.
        If AppSettings.TimeSignalEnabled Then
            SeventhOptionCheckBox.Checked = False
            EighthOptionCheckBox.Checked = False
            FirstOptionCheckBox.Checked = False
            FourthOptionCheckBox.Checked = False
            ThirteenthOptionCheckBox.Checked = False
        End If
        BuildOptionString()
    End Sub
    Private Sub OnFadeInOutCheckedChanged(ByVal asen As System.Object, ByVal as_ As System.EventArgs) Handles FourthOptionCheckBox.CheckedChanged
        AppSettings.FadeInOutEnabled = FourthOptionCheckBox.Checked
        ' Fade-in/out clears the time signal but leaves the other options alone.
        If AppSettings.FadeInOutEnabled Then
            ThirdOptionCheckBox.Checked = False
        End If
        BuildOptionString()
    End Sub
    Private Sub OnXOffsetChanged(ByVal asen As System.Object, ByVal as_ As System.EventArgs) Handles SixthValueSpinner.ValueChanged
        AppSettings.OffsetX = Convert.ToInt32(SixthValueSpinner.Value)
        ' The label shows only the percentage here. UpdateLabels adds the pixel equivalent when it
        ' runs.
        SixthInfoLabel.Text = AppSettings.OffsetX & "%"
        FirstScrollBar.Value = AppSettings.OffsetX
        BuildOptionString()
        Dim sr As Rectangle = App.Settings.e.ClipboardHost.Screen.WorkingArea
    End Sub
    Private Sub OnYOffsetChanged(ByVal asen As System.Object, ByVal as_ As System.EventArgs) Handles FifthValueSpinner.ValueChanged
        AppSettings.OffsetY = Convert.ToInt32(FifthValueSpinner.Value)
        FifthInfoLabel.Text = AppSettings.OffsetY & "%"
        FourthScrollBar.Value = AppSettings.OffsetY
        BuildOptionString()
        Dim sr As Rectangle = App.Settings.e.ClipboardHost.Screen.WorkingArea
    End Sub
    Private Sub OnOffsetCheckedChanged(ByVal asen As System.Object, ByVal as_ As System.EventArgs) Handles EleventhOptionCheckBox.CheckedChanged
        AppSettings.OffsetEnabled = EleventhOptionCheckBox.Checked
        If AppSettings.OffsetEnabled Then
            SixthValueSpinner.Enabled = True
            FifthValueSpinner.Enabled = True
            FirstScrollBar.Enabled = True
            FourthScrollBar.Enabled = True
            FifthOptionCheckBox.Checked = False
            SecondOptionCheckBox.Checked = False
        Else
            SixthValueSpinner.Enabled = False
            FifthValueSpinner.Enabled = False
            FirstScrollBar.Enabled = False
            FourthScrollBar.Enabled = False
        End If
        BuildOptionString()
    End Sub
    Private Sub OnBoldItalicChanged(ByVal asen As System.Object, ByVal as_ As System.EventArgs) Handles TwelfthOptionCheckBox.CheckedChanged
        AppSettings.JapaneseStyleLabels = TwelfthOptionCheckBox.Checked
        BuildOptionString()
        If AppSettings.JapaneseStyleLabels Then
            SixteenthOptionCheckBox.Text = "太"
            SeventeenthOptionCheckBox.Text = "斜"
            EighteenthOptionCheckBox.Text = "線"
        Else
            SixteenthOptionCheckBox.Text = "B"
            SeventeenthOptionCheckBox.Text = "I"
            EighteenthOptionCheckBox.Text = "U"
        End If
    End Sub
    Private Sub OnTextCheckedChanged(ByVal asen As System.Object, ByVal as_ As System.EventArgs) Handles ThirteenthOptionCheckBox.CheckedChanged
        AppSettings.TextEnabled = ThirteenthOptionCheckBox.Checked
        ' Enabling text clears the time signal and CheckBox48 and unlocks the text controls.
        ' PictureBox51 is redrawn afterwards, so its preview follows the new state.
        If AppSettings.TextEnabled Then
            ThirdOptionCheckBox.Checked = False
            SearchTextBox.Enabled = True
            NumericUpDown10.Enabled = True
            FifthScrollBar.Enabled = True
            Panel53.Enabled = True
            OptionsPanel.Enabled = True
            CheckBox48.Checked = False
        Else
            SearchTextBox.Enabled = False
            NumericUpDown10.Enabled = False
            FifthScrollBar.Enabled = False
            Panel53.Enabled = False
            OptionsPanel.Enabled = False
            CheckBox48.Enabled = True
        End If
        BuildOptionString()
        PictureBox51.Refresh()
    End Sub
    Private Sub OnMessageTextChanged(ByVal asen As System.Object, ByVal as_ As System.EventArgs) Handles SearchTextBox.TextChanged
        Dim pt As Integer = SearchTextBox.SelectionStart
        Dim newText As String = SearchTextBox.Text
        ' When SanitizeFileName removes characters, the box is rewritten and the caret moves back
        ' one place. Assigning Text raises TextChanged again, and that second pass finds nothing
        ' to change and goes on to encode.
        newText = SanitizeFileName(SearchTextBox.Text)
        If SearchTextBox.Text <> newText Then
            SearchTextBox.Text = newText
            SearchTextBox.SelectionStart = pt - 1
        End If
        Dim rtn As String = ""
        For k = 1 To Len(newText)
            ' The two padding spaces let the two-character look-ahead work at the last character
            ' without running out of text.
            Dim ts As String = Mid(newText & "  ", k, 2)
            Dim tc As String = Mid(newText, k, 1)
            ' A CRLF pair becomes @\n and k skips the LF. A lone CR and every double quote are
            ' dropped, so the /MSG quoting cannot be broken.
            If ts = vbCrLf Then
                k += 1
                rtn &= "@\n"
            ElseIf tc = vbCr Then
            ElseIf tc = """" Then
            ElseIf tc = "@" Then
                ' @p followed by a digit or "a", with at least four characters after the @, is
                ' kept as "@p" plus the next three characters, and k skips them. For example,
                ' "@P123x" encodes to "@p123x". Any other @ is doubled.
                If k + 4 <= Len(newText) Then
                    If Mid(newText, k + 1, 1).ToLower = "p" Then
                        Dim str As String = Mid(newText, k + 2, 1)
                        If ("0" <= str And str <= "9") Or str.ToLower = "a" Then
                            str = Mid(newText, k + 2, 3)
                            rtn &= "@p" & str
                            k += 4
                        Else
                            rtn &= "@@"
                        End If
                    Else
                        rtn &= "@@"
                    End If
                Else
                    rtn &= "@@"
                End If
            ElseIf tc = "/" Then
                ' A slash becomes @b and both half-width and full-width spaces become @s. For
                ' example, "a/b c" encodes to "a@bb@sc".
                rtn &= "@b"
            ElseIf tc = " " Or tc = "　" Then
                rtn &= "@s"
            Else
                rtn &= tc
            End If
        Next
        AppSettings.MessageText = rtn
        BuildOptionString()
    End Sub
    Private Sub DecodeMessageText()
        With SearchTextBox
            Dim tx As String = AppSettings.MessageText
            ' The dots pad the look-ahead copy, so reading one or two characters past an @ at the
            ' end stays in range.
            Dim ts As String = tx & "....."
            Dim rtn As String = ""
            For k = 1 To Len(tx)
                Dim c As String = Mid(tx, k, 1)
                If c <> "@" Then
                    rtn &= c
                Else
                    Dim cc As String = Mid(ts, k + 1, 1)
                    ' In an unrecognised sequence only the @ is dropped, and the next character is
                    ' copied on the following pass. An @\ that is not followed by n behaves the
                    ' same way.
                    If cc = "@" Then
                        rtn &= "@"
                        k += 1
                    ElseIf cc = "b" Then
                        rtn &= "/"
                        k += 1
                    ElseIf cc = "s" Then
                        rtn &= " "
                        k += 1
                    ElseIf cc = "\" Then
                        If Mid(ts, k + 1, 2) = "\n" Then
                            rtn &= vbCrLf
                            k += 2
                        End If
                    ElseIf cc = "p" Or cc = "P" Then
                        ' A colour sequence is copied as five characters, @p plus three, and k
                        ' skips the four after the @. For example, "@p123x" decodes to "@p123x".
                        rtn &= Mid(ts, k, 5)
                        k += 4
                    End If
                End If
            Next
            .Text = rtn
        End With
    End Sub
    Private Sub OnTextOpacityValueChanged(ByVal asen As System.Object, ByVal as_ As System.EventArgs) Handles NumericUpDown10.ValueChanged
        ' This works like the other value handlers: it stores the rounded value, updates the label
        ' and syncs FifthScrollBar, which must accept the value.
        AppSettings.TextOpacity = Convert.ToInt32(NumericUpDown10.Value)
        NinthInfoLabel.Text = "透明度" & AppSettings.TextOpacity & "%"
        FifthScrollBar.Value = AppSettings.TextOpacity
        BuildOptionString()
    End Sub
    Private Sub OnTextColorSelected(ByVal asen As System.Object, ByVal as_ As System.EventArgs) Handles ThirdSelectionComboBox.SelectedIndexChanged
        AppSettings.TextColorName = ThirdSelectionComboBox.SelectedItem
        ' The index is stored as well as the name, because BuildCommandLine writes the index as
        ' the colour digit in /MSG.
        AppSettings.TextColorIndex = ThirdSelectionComboBox.SelectedIndex
        BuildOptionString()
        ' PictureBox51 is redrawn, so its preview picks up the newly chosen text colour.
        PictureBox51.Refresh()
    End Sub
End Class
