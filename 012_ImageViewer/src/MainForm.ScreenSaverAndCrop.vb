' Handles several settings screens of the viewer form, all working through shared AppSettings
' fields. It installs a screen saver setup: a settings file in the startup folder is copied into
' the system folder when it is missing there or has a strictly newer file version, and then a
' four-line Unicode command file is written under the roaming application data folder. It draws a
' color preview for styled text, keeps the slide interval controls in step, and edits two crop
' guides on PictureBox73. Only one guide is active at a time: a four-edge guide, or a centered
' square. Guide values are percentages from 0 to 100 of the panel and are changed by mouse drags
' or numeric boxes. _isLoading, _dragHandle and the mouse-down position are the state these
' handlers share. Most handlers finish by calling BuildOptionString and repainting the previews,
' and the three doodle options are kept mutually exclusive.
Partial Public Class MainForm
    Inherits Form

    'マウスダウン等で使用

#Region "スクリーンセーバーを作成する"

    ''' <summary>
    ''' Each step can end the method early: a missing source file exits with no message, a declined
    ''' confirmation exits, and a failed copy or write shows a message and exits. The closing
    ''' instructions appear only when both the copy step and WriteCommandFile have finished without
    ''' an exception.
    ''' </summary>
    Private Sub SetAsScreenSaver(ByVal sender As Object, ByVal e As EventArgs) Handles LinkLabel50.Click

        ' Nothing is inserted between the folder and the name, so CmdDatName must begin with a
        ' path separator for this to be a valid path; the same holds for filecopy below.
        Dim filename As String = Application.StartupPath + AppSettings.CmdDatName      'Wystartフォルダにある設定ファイル

        Dim SystemDir As String
        Dim filecopy As String          'コピー先フルパス

        Dim copyQ1 As Boolean           '新規コピーが必要
        Dim copyQ2 As Boolean           '上書きコピーが必要



        If IO.File.Exists(filename) = False Then Exit Sub

        SystemDir = Environment.GetFolderPath(Environment.SpecialFolder.System)
        filecopy = SystemDir + AppSettings.CmdDatName

        Dim Smsg1 As String
        Dim AA As MsgBoxResult

        ' The condition is true only when track and slide show are both off; the two branches
        ' differ only in the wording of the question.
        If (AppSettings.TrackEnabled = False And AppSettings.SlideShowEnabled = False) = True Then
            Smsg1 = "軌跡もスライドショーも選択されていませんが" + vbCrLf +
                "この状態でスクリーンセーバーにしますか"
            AA = MsgBox(Smsg1, vbYesNo) : If AA <> vbYes Then Exit Sub
        Else
            Smsg1 = "この画像とコマンド設定で" + vbCrLf +
                "スクリーンセーバーにセットしますか"
            AA = MsgBox(Smsg1, vbYesNo) : If AA <> vbYes Then Exit Sub
        End If

        ' copyQ1 means a copy is needed; copyQ2 adds that the copy replaces an existing file.
        copyQ1 = False
        copyQ2 = False
        '輸送ファイルが無いか新しいものならコピーする

        '起動ファイルのコピー
        If IO.File.Exists(filecopy) = False Then
            ' No installed copy exists yet, so a plain new copy is made.
            copyQ1 = True
        Else                                        'ファイルが存在した場合
            Dim versionA As Version                     'WystartVersion
            Dim versionB As Version                     '元ファイルのVersion
            versionA = FileVersionOf(filename)
            versionB = FileVersionOf(filecopy)
            ' Only a strictly greater file version in the startup folder replaces the installed
            ' copy; equal or lower versions leave it alone.
            If versionA > versionB Then
                copyQ1 = True
                copyQ2 = True
            End If
        End If

        If copyQ1 = True Then
            Try
                ' The overwrite case falls straight through to CopyFile; only the new-copy case
                ' re-checks both files first.
                If copyQ2 = True Then                               '新しい場合
                    '上書き
                Else                                                '無かった場合
                    ' When the re-check fails, Exit Try skips the copy without an error, and the
                    ' method goes on to write the command file.
                    If IO.File.Exists(filename) Then                    '元のファイルがある（？）
                        If IO.File.Exists(filecopy) = False Then        '先のファイルが無い
                            '新規
                        Else                                            '先のファイルが既にある
                            Exit Try
                        End If
                    Else
                        Exit Try
                    End If
                End If

                ' Any exception raised by the copy is caught below, and then the command file is
                ' not written.
                My.Computer.FileSystem.CopyFile(filename, filecopy, FileIO.UIOption.OnlyErrorDialogs)
            Catch ex As Exception
                MsgBox(AppSettings.CmdDatName + "の転送に失敗しました ")
                Exit Sub
            End Try
        End If

        'ScreenSaverCommand.datファイルの作成
        Try
            ' Exceptions from WriteCommandFile, such as a failed open or write, are turned into a
            ' message here.
            Call WriteCommandFile()
        Catch ex As Exception
            MsgBox("_スクリーンセーバー設定に失敗しました ")
            Exit Sub
        End Try

        '終了
        Dim name As String
        ' The user is told to pick the entry named after the settings file without its extension.
        name = System.IO.Path.GetFileNameWithoutExtension(AppSettings.CmdDatName)
        Dim message As String
        message = "スクリーンセーバーのコマンドライン設定を行いました" + vbCrLf +
                vbCrLf +
                "個人設定のスクリーンセーバー項目を開いて" + vbCrLf +
                "「" + name + "」 を選択すれば" + vbCrLf +
                "スクリーンセーバーの設定は完了です"
        MsgBox(message)

    End Sub

    Private Function FileVersionOf(ByVal path As String) As Version
        Dim info As FileVersionInfo = FileVersionInfo.GetVersionInfo(path)
        Return New Version(info.FileMajorPart, info.FileMinorPart, info.FileBuildPart, info.FilePrivatePart)
    End Function

#End Region

#Region "コマンド設定ファイル生成"

    ''' <summary>
    ''' Builds the command file at a fixed path under roaming application data, after trimming
    ''' _commandArgument in place. The file is opened in append mode, so the delete before it is
    ''' what keeps the file down to the four lines written here; a failed delete is swallowed.
    ''' </summary>
    Sub WriteCommandFile()

        Dim fdir As String
        Dim filename As String              'コピー先フルパス

        fdir = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) + "\Galrero\DragDrop"
        '★実際の運用では万一に失敗しても正しい設定が上書きされるので問題ないと判断

        filename = fdir + "\" + "ScreenSaverCommand.dat"

        ' The argument is passed ByRef, so _commandArgument itself stays trimmed after this call.
        Call TrimCommandSpaces(_commandArgument)              'スペースを取り除く

        Dim sw As System.IO.StreamWriter

        'ここでcmdファイルの作成

        '既存があれば削除（必要なら）

        Try
            If IO.File.Exists(filename) = True Then
                IO.File.Delete(filename)
            End If
        Catch oExcept As Exception
        End Try

        '書き込み用ファイルを作成します
        sw = My.Computer.FileSystem.OpenTextFileWriter(filename, True, System.Text.Encoding.Unicode)

        ' The line order is the file's layout: the viewer path, an empty line, the current image
        ' path, then the trimmed argument.
        sw.WriteLine(_viewerPath)
        sw.WriteLine("")
        sw.WriteLine(_currentFilePath)
        sw.WriteLine(_commandArgument)
        sw.Close()

    End Sub

    ''' <summary>
    ''' Removes leading and then trailing " " characters from the ByRef string; tabs and other
    ''' whitespace are kept. For example, "  -a x " becomes "-a x". A string made only of spaces is
    ''' left unchanged, because neither loop finds a non-space character.
    ''' </summary>
    Private Sub TrimCommandSpaces(ByRef filepath As String)

        ' An empty string exits here, before Mid is used on it.
        If filepath = "" Then Exit Sub      ' "" じゃない？

        Dim A As String
        A = Mid(filepath, 1, 1)     '1文字目は" "？

        Dim i As Integer
        If A = " " Then                     ' 1文字目が" "なら
            Dim lcS As String               ' 1文字分
            For i = 1 To Len(filepath)  ' 文字数以下の間
                lcS = Mid(filepath, i, 1)   ' i番目の文字
                If lcS <> " " Then              ' " "以外なら
                    ' " "でないiより右の文字を取得
                    filepath = Strings.Right(filepath, (Len(filepath) - i) + 1)
                    ' For strings shorter than 10000 characters, this pushes i past the loop
                    ' limit, so the For ends at the first non-space.
                    i = 10000                   ' ループ終わらせる
                End If
            Next i

        End If

        ' The string is at least one character long here, so Mid at position Len reads the last
        ' character.
        A = Mid(filepath, Len(filepath), 1) '最後の1文字は" "？

        Dim lbC As Integer
        Dim lbCs As String
        If A = " " Then
            For lbC = Len(filepath) To 1 Step -1
                lbCs = Mid(filepath, lbC, 1)
                If lbCs <> " " Then
                    ' Left keeps everything up to the last non-space; setting lbC to 0 makes the
                    ' Step -1 loop end.
                    filepath = Strings.Left(filepath, lbC)
                    lbC = 0
                End If
            Next
        End If
    End Sub

#End Region

#Region "切り取り"

    ''' <summary>
    ''' Only the three listed tabs change _hasImage; any other tab leaves it as it was. Static keeps
    ''' _exclusiveWarningShown for the life of this form instance, so the slide-show warning, and
    ''' the clearing of CheckBox48 with it, happen only on the first visit to TabPage59 while slide
    ''' show is on.
    ''' </summary>
    Private Sub OnSelectedTabChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TabControl29.SelectedIndexChanged
        If TabControl29.SelectedTab.Name = TabPage30.Name Then
            _hasImage = False
        ElseIf TabControl29.SelectedTab.Name = TabPage31.Name Then
            _hasImage = False
        ElseIf TabControl29.SelectedTab.Name = TabPage59.Name Then
            _hasImage = True

            If AppSettings.SlideShowEnabled = False Then
            Else
                Static _exclusiveWarningShown As Boolean = False
                If _exclusiveWarningShown = False Then
                    _exclusiveWarningShown = True
                    MsgBox("スライドショーと切取は同時には使用できません")
                    CheckBox48.Checked = False
                End If
            End If
        End If

        ImagePreview.Refresh()

        ' UpdateNoteView runs before LoadNotes, and both run only when the memo tab is the one
        ' selected.
        If TabControl29.SelectedTab.Name = MemoTabPage.Name Then Call UpdateNoteView() : Call LoadNotes()
    End Sub

    ''' <summary>
    ''' This method has no Handles clause, so it runs only where it is attached with AddHandler.
    ''' </summary>
    Private Sub RecordLastMouseTime(ByVal sender As Object, ByVal e As MouseEventArgs)
        _lastMouseTime = Now
    End Sub

    ''' <summary>
    ''' A new preview bitmap is built on every paint, and Using disposes it once it has been drawn.
    ''' </summary>
    Private Sub PaintPreviewPanel(ByVal sender As Object, ByVal e As PaintEventArgs) Handles PictureBox51.Paint
        Using bgBrush As New SolidBrush(Color.LightGray)
            e.Graphics.FillRectangle(bgBrush, 0, 0, PictureBox51.Width, PictureBox51.Height)
        End Using
        Using thumb As Bitmap = CreatePreviewBitmap()
            e.Graphics.DrawImage(thumb, 0, 0)
        End Using
    End Sub

    ''' <summary>
    ''' Draws the sample text centered with an outline: the edge color is stamped at every offset
    ''' from -4 to 4 on both axes (81 draws), the shadow color from -2 to 2 (25 draws), and then the
    ''' base color twice, one pixel apart vertically, for a heavier face. The caller owns the
    ''' returned bitmap and must dispose it.
    ''' </summary>
    Private Function CreatePreviewBitmap() As Bitmap
        ' The role numbers 1, 2 and 3 choose the blank-name rules in ParseColorName.
        Dim BaseColor As Color = ParseColorName(AppSettings.TextColorName, 1)
        Dim ShdowColor As Color = ParseColorName(AppSettings.ShadowColorName, 2)
        Dim EdgeColor As Color = ParseColorName(AppSettings.EdgeColorName, 3)

        Dim Pic As Bitmap
        Dim PicB As Bitmap
        Dim w As Integer = PictureBox51.Width
        Dim h As Integer = PictureBox51.Height
        Pic = New Bitmap(w, h)
        PicB = New Bitmap(w, h)

        Dim textFont As Font = New System.Drawing.Font(ThirteenthOptionCheckBox.Font.Name, ThirteenthOptionCheckBox.Font.Size, FontStyle.Bold)
        Dim m As Graphics = Graphics.FromImage(Pic)

        Dim txt As String = "文字色"
        Dim sizeF As SizeF = m.MeasureString(txt, textFont)
        ' Integer assignment rounds the centered position: with w 100 and a text width of 40, sw
        ' is 100/2 - 20 = 30.
        Dim sw As Integer = w / 2 - sizeF.Width / 2
        Dim sy As Integer = h / 2 - sizeF.Height / 2 + 1

        ' With text color turned off, the sample is drawn light gray on white so the preview looks
        ' disabled, whatever colors are chosen.
        If AppSettings.TextColorEnabled = False Then
            BaseColor = Color.LightGray
            ShdowColor = Color.White
            EdgeColor = Color.White

        Else
            ' With text color on but CheckBox52 cleared, the chosen shadow and edge colors are
            ' replaced by a fixed white shadow and black edge.
            If CheckBox52.Checked = False Then
                ShdowColor = Color.White
                EdgeColor = Color.Black
            End If
        End If

        Dim edgeBrush As New SolidBrush(EdgeColor)
        Dim shadowBrush As New SolidBrush(ShdowColor)
        Dim baseBrush As New SolidBrush(BaseColor)
        '上下左右に影項目分ずらして描画
        Dim wc As Integer
        Dim hc As Integer
        For wc = -4 To 4
            For hc = -4 To 4
                m.DrawString(txt, textFont, edgeBrush, sw + wc, sy + hc)
            Next
        Next

        '上下左右に影項目分ずらして描画

        For wc = -2 To 2
            For hc = -2 To 2
                m.DrawString(txt, textFont, shadowBrush, sw + wc, sy + hc)
            Next
        Next

        m.DrawString(txt, textFont, baseBrush, sw, sy)
        m.DrawString(txt, textFont, baseBrush, sw, sy + 1)

        m.Dispose()
        edgeBrush.Dispose()
        shadowBrush.Dispose()
        baseBrush.Dispose()
        textFont.Dispose()
        PicB.Dispose()
        Return Pic
    End Function

    ''' <summary>
    ''' kr gives the color's role: 2 for shadow, where a blank or "－" name gives white, and 3 for
    ''' edge, where blank names give black. All other names go through the table; an unknown name,
    ''' or a blank text color, falls back to white. Note that "緑" maps to Lime.
    ''' </summary>
    Private Function ParseColorName(ByVal str As String, ByVal kr As Integer) As Color
        Dim col As Color = Color.White

        If kr = 2 Then
            If str = "－" Or str = "" Then
                Return Color.White
            End If

        ElseIf kr = 3 Then
            ' The edge rule reads the settings fields directly. Because CreatePreviewBitmap passes
            ' EdgeColorName as str, a blank edge name returns black whatever the shadow setting
            ' is.
            If AppSettings.EdgeColorName = "" Or AppSettings.EdgeColorName = "－" Then
                If AppSettings.ShadowColorName = "" Or AppSettings.ShadowColorName = "－" Then
                    Return Color.Black
                Else
                    If str = "－" Or str = "" Then
                        Return Color.Black
                    End If
                End If
            End If
        End If

        Select Case str
            Case "白"
                col = Color.White
            Case "黒"
                col = Color.Black
            Case "赤"
                col = Color.Red
            Case "青"
                col = Color.Blue
            Case "緑"
                col = Color.Lime
            Case "黄"
                col = Color.Yellow
            Case "水"
                col = Color.Cyan
            Case "紫"
                col = Color.Purple
            Case "灰"
                col = Color.Gray
            Case "藍"
                col = Color.Navy
            Case "橙"
                col = Color.Orange
        End Select
        Return col
    End Function

    ''' <summary>
    ''' When cleared, the shadow and edge settings are reset to an empty name and index -1. When
    ''' checked, they are taken from the combos with the index lowered by one, so the first combo
    ''' item (index 0) is stored as -1, the same as the cleared state.
    ''' </summary>
    Private Sub OnColorCheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CheckBox52.CheckedChanged
        If CheckBox52.Checked = False Then
            FourthSelectionComboBox.Enabled = False
            FifthSelectionComboBox.Enabled = False
            AppSettings.ShadowColorName = ""
            AppSettings.ShadowColorIndex = -1
            AppSettings.EdgeColorName = ""
            AppSettings.EdgeColorIndex = -1
        Else
            FourthSelectionComboBox.Enabled = True
            FifthSelectionComboBox.Enabled = True
            AppSettings.ShadowColorName = CStr(FourthSelectionComboBox.SelectedItem)
            AppSettings.ShadowColorIndex = FourthSelectionComboBox.SelectedIndex - 1
            AppSettings.EdgeColorName = CStr(FifthSelectionComboBox.SelectedItem)
            AppSettings.EdgeColorIndex = FifthSelectionComboBox.SelectedIndex - 1
        End If

        BuildOptionString()

        PictureBox51.Refresh()
    End Sub

    ''' <summary>
    ''' Changing Checked raises CheckedChanged, so a click on the preview runs OnColorCheckedChanged
    ''' and repaints the preview.
    ''' </summary>
    Private Sub ToggleColorChecked(ByVal sender As Object, ByVal e As EventArgs) Handles PictureBox51.Click
        CheckBox52.Checked = Not CheckBox52.Checked
    End Sub

    ''' <summary>
    ''' The numeric box is the single source: scrolling sets its value, which runs this handler.
    ''' Setting the scroll bar's Value in code does not raise Scroll, and setting the box to an
    ''' unchanged value raises no ValueChanged, so the two controls do not loop.
    ''' </summary>
    Private Sub OnSlideSecondsChanged(ByVal sender As Object, ByVal e As EventArgs) Handles NumericUpDown57.ValueChanged
        AppSettings.SlideSeconds = Convert.ToInt32(NumericUpDown57.Value)
        Label58.Text = "スライド毎" + CStr(AppSettings.SlideSeconds) + "秒"

        HScrollBar56.Value = AppSettings.SlideSeconds

        BuildOptionString()
    End Sub

    Private Sub OnSlideSecondsScrolled(ByVal sender As Object, ByVal e As ScrollEventArgs) Handles HScrollBar56.Scroll
        NumericUpDown57.Value = HScrollBar56.Value
    End Sub

#End Region
#Region "指定継続"

#Region "切取ガイドのコントロール等"

    ''' <summary>
    ''' The two guide checkboxes exclude each other. Clearing the other box raises that box's
    ''' handler, which repeats the same enable, store and refresh steps with the final states.
    ''' </summary>
    Private Sub OnFirstGuideModeChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Crop4EdgeCheckBox.CheckedChanged
        If Crop4EdgeCheckBox.Checked = True And CropCenterCheckBox.Checked = True Then CropCenterCheckBox.Checked = False

        Panel72.Enabled = Crop4EdgeCheckBox.Checked
        Panel71.Enabled = CropCenterCheckBox.Checked

        AppSettings.Crop4Edge = Crop4EdgeCheckBox.Checked
        AppSettings.CropCenter = CropCenterCheckBox.Checked

        ' Turning on either guide clears CheckBox48, the same box the tab handler clears alongside
        ' its slide-show warning.
        If Crop4EdgeCheckBox.Checked = True Or CropCenterCheckBox.Checked = True Then CheckBox48.Checked = False

        PictureBox73.Refresh()
        ImagePreview.Refresh()

        BuildOptionString()
    End Sub

    ''' <summary>
    ''' This mirrors OnFirstGuideModeChanged with the roles of the two checkboxes swapped.
    ''' </summary>
    Private Sub OnSecondGuideModeChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CropCenterCheckBox.CheckedChanged
        If Crop4EdgeCheckBox.Checked = True And CropCenterCheckBox.Checked = True Then Crop4EdgeCheckBox.Checked = False

        Panel72.Enabled = Crop4EdgeCheckBox.Checked
        Panel71.Enabled = CropCenterCheckBox.Checked

        AppSettings.Crop4Edge = Crop4EdgeCheckBox.Checked
        AppSettings.CropCenter = CropCenterCheckBox.Checked

        If Crop4EdgeCheckBox.Checked = True Or CropCenterCheckBox.Checked = True Then CheckBox48.Checked = False

        PictureBox73.Refresh()
        ImagePreview.Refresh()

        BuildOptionString()
    End Sub

    ''' <summary>
    ''' OnPreviewMouseUp compares against this position to tell a plain click from a drag.
    ''' </summary>
    Private Sub RecordMouseDownPosition(ByVal sender As Object, ByVal e As MouseEventArgs) Handles PictureBox73.MouseDown
        _mouseDownX = e.X
        _mouseDownY = e.Y
    End Sub

    ''' <summary>
    ''' Leaving the panel drops the highlighted edge so no orange line stays drawn.
    ''' </summary>
    Private Sub OnPreviewMouseLeave(ByVal sender As Object, ByVal e As EventArgs) Handles PictureBox73.MouseLeave
        _dragHandle = 0
        PictureBox73.Refresh()
    End Sub

    ''' <summary>
    ''' Converts the pointer to a percentage of the panel. With a 200-pixel-wide panel, x = 57 gives
    ''' 28.5, and in 5-step mode Int(28.5 / 5) * 5 = 25. In centered mode, a left drag moves the
    ''' square and a right drag resizes it. In four-edge mode, hovering picks the nearest edge and a
    ''' left drag moves it.
    ''' </summary>
    Private Sub OnCropPreviewMouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles PictureBox73.MouseMove
        Dim nW As Single = CSng(e.X / PictureBox73.Width * 100)
        Dim nH As Single = CSng(e.Y / PictureBox73.Height * 100)
        Dim L As Integer

        If Scale5RadioButton.Checked Then
            nW = Int(nW / 5) * 5                    '5で幅丸め
            nH = Int(nH / 5) * 5                    '5で幅丸め
        End If

        '枠の生成
        If AppSettings.CropCenter = True Then
            If e.Button = MouseButtons.Left Then   '左クリックのままドラッグしてるとき

                ' Each axis is tested alone, so the square can still slide along one axis when the
                ' other is blocked. Writing the box raises its ValueChanged handler, which checks
                ' the fit again and stores CropX or CropY.
                If 0 <= nW - AppSettings.CropSize / 2 And nW + AppSettings.CropSize / 2 <= 100 Then      '枠サイズの幅に収まるならサイズ変更
                    NumericUpDown61.Value = nW      '枠の位置を変える（移動可能
                End If
                If 0 <= nH - AppSettings.CropSize / 2 And nH + AppSettings.CropSize / 2 <= 100 Then      '枠サイズの幅に収まるならサイズ変更
                    NumericUpDown62.Value = nH      '枠の位置を変える（移動可能
                End If

            ElseIf e.Button = MouseButtons.Right Then   '右クリックのままドラッグしてるとき

                ' L is the half-size, taken as the larger of the pointer's two distances from the
                ' center. With the center at (50, 50) and the pointer at (70, 60), L is 20 and the
                ' size becomes 40, spanning 30 to 70.
                L = Math.Abs(AppSettings.CropX - nW)        '枠の中心とマウスポインタの幅（X軸）の絶対値（幅）
                Dim hi As Integer = Math.Abs(AppSettings.CropY - nH)       '枠の中心とマウスポインタの幅（Y軸）の絶対値（高さ）
                If L < hi Then L = hi           '幅と高さのうち大きい方を採用

                If Scale5RadioButton.Checked Then             '大きさを5で丸め
                    L = Int(L / 5) * 5
                End If

                'サイズが範囲に収まる場合だけサイズ変更
                If L >= hi AndAlso 0 <= AppSettings.CropX - L And AppSettings.CropX + L <= 100 AndAlso 0 <= AppSettings.CropY - L And AppSettings.CropY + L <= 100 Then
                    ' Setting NumericUpDown60 raises OnCropSizeChanged, which checks the same fit
                    ' and stores the same value again.
                    AppSettings.CropSize = L * 2       '大きすぎ防止の現状チェックの都合上最後に
                    NumericUpDown60.Value = AppSettings.CropSize   '枠用value
                End If
            End If

            PictureBox73.Refresh()
        End If

        '軌跡ガイドタッチ時
        If AppSettings.Crop4Edge Then   '

            ' With no button held, this only chooses which edge to highlight; the four distances
            ' are whole percentages because the Lt variables are Integer.
            If e.Button = System.Windows.Forms.MouseButtons.None Then
                '左クリックが無し

                '選択されていたらMouseMove中は選択継続

                Dim LtP As Integer = 100    'いま暫定的な一番近い距離（一番近い辺）
                Dim LtD As Integer = 0      '一番近い辺がどこかを辛うじて記録（上左右も考えるなら0も必要）
                Dim Lt1 As Integer = Math.Abs(nH - AppSettings.GuideTop)        '上辺までの距離
                Dim Lt2 As Integer = Math.Abs(nH - AppSettings.GuideBottom)        '下辺までの距離
                Dim Lt3 As Integer = Math.Abs(nW - AppSettings.GuideLeft)        '左辺までの距離
                Dim Lt4 As Integer = Math.Abs(nW - AppSettings.GuideRight)        '右辺までの距離

                '最短の辺を求める
                If LtP > Lt1 Then LtD = 1 : LtP = Lt1
                ' Each test uses a strict >, so a tie goes to the edge tested earlier, in the
                ' order top, bottom, left, right. Example: nH 22 with top at 20 and bottom at 80,
                ' and nW 50 with left at 10 and right at 90, give distances 2, 58, 40 and 40, so
                ' the top edge is chosen.
                If LtP > Lt2 Then LtD = 2 : LtP = Lt2
                If LtP > Lt3 Then LtD = 3 : LtP = Lt3
                If LtP > Lt4 Then LtD = 4 : LtP = Lt4

                '距離が15未満なら操作対象の辺を選択
                If LtP < 15 Then
                    ' Only an edge closer than 15 percent can be dragged; _dragHandle keeps it
                    ' while the button is held, because this branch does not run during a drag.
                    _dragHandle = LtD
                Else
                    _dragHandle = 0
                End If


            ElseIf e.Button = MouseButtons.Left Then
                '左クリックが有り
                If 0 <= nW And nW <= 100 And 0 <= nH And nH <= 100 Then
                    ' Each edge keeps at least 5 percent from the opposite edge, and a move that
                    ' would break this is ignored. The setting and the box are both written; the
                    ' box handler checks the same limit.
                    Select Case _dragHandle
                        Case 1
                            If nH <= AppSettings.GuideBottom - 5 Then
                                AppSettings.GuideTop = nH
                                NumericUpDown66.Value = nH
                            End If

                        Case 2
                            If nH >= AppSettings.GuideTop + 5 Then
                                AppSettings.GuideBottom = nH
                                NumericUpDown65.Value = nH
                            End If

                        Case 3
                            If nW <= AppSettings.GuideRight - 5 Then
                                AppSettings.GuideLeft = nW
                                NumericUpDown63.Value = nW
                            End If

                        Case 4
                            If nW >= AppSettings.GuideLeft + 5 Then
                                AppSettings.GuideRight = nW
                                NumericUpDown64.Value = nW
                            End If

                        Case Else
                    End Select

                End If

                ImagePreview.Refresh()                           '画面反映
            End If
            PictureBox73.Refresh()
        End If

    End Sub

    ''' <summary>
    ''' The preview always repaints, but the option string is rebuilt only when the pointer moved
    ''' between button down and button up.
    ''' </summary>
    Private Sub OnPreviewMouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles PictureBox73.MouseUp

        ImagePreview.Refresh()

        '移動しなかった場合（クリックだけだった場合）

        If e.X = _mouseDownX And e.Y = _mouseDownY Then
            Exit Sub
        End If

        BuildOptionString()
    End Sub

    ''' <summary>
    ''' Paints the gray panel, then any active guide. The red lines are drawn 1000 pixels long so
    ''' they cross the whole panel.
    ''' </summary>
    Private Sub OnCropPreviewPaint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles PictureBox73.Paint
        Dim gra As Graphics = e.Graphics
        e.Graphics.FillRectangle(Brushes.LightGray, 0, 0, PictureBox73.Width - 1, PictureBox73.Height - 1)
        e.Graphics.DrawRectangle(Pens.Gray, 0, 0, PictureBox73.Width - 1, PictureBox73.Height - 1)

        If AppSettings.Crop4Edge = True Then

            '案内枠
            Dim aTop As Integer
            Dim aBottom As Integer
            Dim aLeft As Integer
            Dim aRight As Integer

            ' Percentages become pixels: on a panel 200 high, GuideTop 20 gives row 40.
            aTop = PictureBox73.Height * (AppSettings.GuideTop / 100)
            aBottom = PictureBox73.Height * (AppSettings.GuideBottom / 100)
            aLeft = PictureBox73.Width * (AppSettings.GuideLeft / 100)
            aRight = PictureBox73.Width * (AppSettings.GuideRight / 100)

            'フレーム下限,右限なら描画位置を少し奥へ



            If AppSettings.GuideBottom = 100 Then
                ' A guide at 100 would land at row 200, one past the last row of 0 to 199; 0.99
                ' pulls it back to 198 so it stays visible.
                aBottom = PictureBox73.Height * 0.99
            End If

            If AppSettings.GuideRight = 100 Then
                aRight = PictureBox73.Width * 0.99
            End If
            e.Graphics.FillRectangle(Brushes.White, aLeft, aTop, aRight - aLeft, aBottom - aTop)


            'ペン幅5
            Dim guidePen As Pen = New Pen(Color.Orange, 5)
            'どの枠線上にマウスがいるかを表示

            Select Case _dragHandle
                Case 1
                    gra.DrawLine(guidePen, 0, aTop, 1000, aTop)
                Case 2
                    gra.DrawLine(guidePen, 0, aBottom, 1000, aBottom)
                Case 3
                    gra.DrawLine(guidePen, aLeft, 0, aLeft, 1000)
                Case 4
                    gra.DrawLine(guidePen, aRight, 0, aRight, 1000)
            End Select

            '上下左右の枠線
            gra.DrawLine(Pens.Red, 0, aTop, 1000, aTop)
            gra.DrawLine(Pens.Red, 0, aBottom, 1000, aBottom)
            gra.DrawLine(Pens.Red, aLeft, 0, aLeft, 1000)
            gra.DrawLine(Pens.Red, aRight, 0, aRight, 1000)
        End If

        If AppSettings.CropCenter = True Then

            ' The square's side is scaled by the width only, so it stays square in pixels. With
            ' width 200 and CropSize 40, Limit is 80; CropX 50 puts x at 100, and the square spans
            ' pixels 60 to 140.
            Dim Limit As Integer = AppSettings.CropSize / 100 * PictureBox73.Width     '幅Max=PictureBox73.Width

            'Limitは2で割り切れる必要がある
            Dim h2 As Integer = Limit / 2

            '現在の位置と大きさを反映
            Dim x As Integer = AppSettings.CropX / 100 * PictureBox73.Width        '移動量
            Dim y As Integer = AppSettings.CropY / 100 * PictureBox73.Height        '移動量

            '枠

            e.Graphics.FillRectangle(Brushes.White, x - h2, y - h2, Limit, Limit)

            gra.DrawLine(Pens.Red, x, 0, x, 1000)             '軌跡ガイドY軸
            gra.DrawLine(Pens.Red, 0, y, 1000, y)             '軌跡ガイドX軸

            gra.DrawRectangle(Pens.Red, x - h2, y - h2, Limit, Limit)           '枠の描画
            ' A second rectangle one pixel inside the first gives a two-pixel outline.
            gra.DrawRectangle(Pens.Red, x - h2 + 1, y - h2 + 1, Limit - 2, Limit - 2)           '枠の描画


        End If

    End Sub

    ''' <summary>
    ''' An out-of-range value is clamped by writing the box, which runs this handler again with the
    ''' clamped value, and that second run stores it. For example, with the bottom at 80, typing 90
    ''' sets the box to 75, and 75 is then stored.
    ''' </summary>
    Private Sub OnTopGuideChanged(ByVal sender As Object, ByVal e As EventArgs) Handles NumericUpDown66.ValueChanged
        ' While _isLoading is set, box changes are neither checked nor stored.
        If _isLoading = True Then Exit Sub
        Dim nowValue As Integer = Convert.ToInt32(NumericUpDown66.Value)
        If nowValue > AppSettings.GuideBottom - 5 Then
            NumericUpDown66.Value = AppSettings.GuideBottom - 5
            Exit Sub
        End If
        AppSettings.GuideTop = Convert.ToInt32(NumericUpDown66.Value)
        PictureBox73.Refresh()       'ガイド用枠再描画
    End Sub

    ''' <summary>
    ''' This mirrors OnTopGuideChanged: the bottom edge is held at least 5 above GuideTop.
    ''' </summary>
    Private Sub OnBottomGuideChanged(ByVal sender As Object, ByVal e As EventArgs) Handles NumericUpDown65.ValueChanged
        If _isLoading = True Then Exit Sub
        Dim nowValue As Integer = Convert.ToInt32(NumericUpDown65.Value)
        If nowValue < AppSettings.GuideTop + 5 Then
            NumericUpDown65.Value = AppSettings.GuideTop + 5
            Exit Sub
        End If
        AppSettings.GuideBottom = Convert.ToInt32(NumericUpDown65.Value)
        PictureBox73.Refresh()       'ガイド用枠再描画
    End Sub

    ''' <summary>
    ''' The left edge is held at least 5 below GuideRight, with the same clamp-and-rerun pattern.
    ''' </summary>
    Private Sub OnLeftGuideChanged(ByVal sender As Object, ByVal e As EventArgs) Handles NumericUpDown63.ValueChanged
        If _isLoading = True Then Exit Sub
        Dim nowValue As Integer = Convert.ToInt32(NumericUpDown63.Value)
        If nowValue > AppSettings.GuideRight - 5 Then
            NumericUpDown63.Value = AppSettings.GuideRight - 5
            Exit Sub
        End If
        AppSettings.GuideLeft = Convert.ToInt32(NumericUpDown63.Value)
        PictureBox73.Refresh()       'ガイド用枠再描画
    End Sub

    ''' <summary>
    ''' The right edge is held at least 5 above GuideLeft.
    ''' </summary>
    Private Sub OnRightGuideChanged(ByVal sender As Object, ByVal e As EventArgs) Handles NumericUpDown64.ValueChanged
        If _isLoading = True Then Exit Sub
        Dim nowValue As Integer = Convert.ToInt32(NumericUpDown64.Value)
        If nowValue < AppSettings.GuideLeft + 5 Then
            NumericUpDown64.Value = AppSettings.GuideLeft + 5
            Exit Sub
        End If
        AppSettings.GuideRight = Convert.ToInt32(NumericUpDown64.Value)
        PictureBox73.Refresh()       'ガイド用枠再描画
    End Sub

    ''' <summary>
    ''' This box holds CropX, the horizontal center that a left drag writes from nW. A value that
    ''' would push the square past 0 or 100 is reverted to the stored value. For example, with
    ''' CropSize 40, a value of 15 gives 15 - 20 &lt; 0, so the box reverts.
    ''' </summary>
    Private Sub OnCropYChanged(ByVal sender As Object, ByVal e As EventArgs) Handles NumericUpDown61.ValueChanged
        If _isLoading = True Then Exit Sub
        Dim nowValue As Integer = Convert.ToInt32(NumericUpDown61.Value)
        If 0 <= nowValue - AppSettings.CropSize / 2 And nowValue + AppSettings.CropSize / 2 <= 100 Then
            AppSettings.CropX = nowValue
        Else
            NumericUpDown61.Value = AppSettings.CropX
        End If

        PictureBox73.Refresh()
        ImagePreview.Refresh()
    End Sub

    ''' <summary>
    ''' This box holds CropY and applies the same fit test on the vertical axis.
    ''' </summary>
    Private Sub OnCropXChanged(ByVal sender As Object, ByVal e As EventArgs) Handles NumericUpDown62.ValueChanged
        If _isLoading = True Then Exit Sub
        Dim nowValue As Integer = Convert.ToInt32(NumericUpDown62.Value)
        If 0 <= nowValue - AppSettings.CropSize / 2 And nowValue + AppSettings.CropSize / 2 <= 100 Then
            AppSettings.CropY = nowValue
        Else
            NumericUpDown62.Value = AppSettings.CropY
        End If
        PictureBox73.Refresh()
        ImagePreview.Refresh()
    End Sub

    ''' <summary>
    ''' A new size is accepted only if the square still fits on both axes around the current center.
    ''' </summary>
    Private Sub OnCropSizeChanged(ByVal sender As Object, ByVal e As EventArgs) Handles NumericUpDown60.ValueChanged
        If _isLoading = True Then Exit Sub
        Dim nowValue As Integer = Convert.ToInt32(NumericUpDown60.Value)
        If 0 <= AppSettings.CropX - nowValue / 2 And AppSettings.CropX + nowValue / 2 <= 100 And 0 <= AppSettings.CropY - nowValue / 2 And AppSettings.CropY + nowValue / 2 <= 100 Then
            AppSettings.CropSize = nowValue
        Else
            NumericUpDown60.Value = AppSettings.CropSize
        End If
        PictureBox73.Refresh()
        ImagePreview.Refresh()
    End Sub

    ''' <summary>
    ''' The box ValueChanged handlers do not rebuild the option string, so it is rebuilt here when a
    ''' mouse button is released over any of the seven boxes.
    ''' </summary>
    Private Sub OnPreviewClicked(ByVal sender As Object, ByVal e As MouseEventArgs) Handles NumericUpDown60.MouseUp, NumericUpDown61.MouseUp, NumericUpDown62.MouseUp, NumericUpDown63.MouseUp, NumericUpDown64.MouseUp, NumericUpDown65.MouseUp, NumericUpDown66.MouseUp
        BuildOptionString()
        ImagePreview.Refresh()
    End Sub

    ''' <summary>
    ''' Sets every guide box's step to match the 5-step rounding used while dragging.
    ''' </summary>
    Private Sub SetLargeIncrements(ByVal sender As Object, ByVal e As EventArgs) Handles Scale5RadioButton.CheckedChanged
        Dim Val As Integer = 5
        NumericUpDown66.Increment = Val
        NumericUpDown65.Increment = Val
        NumericUpDown63.Increment = Val
        NumericUpDown64.Increment = Val
        NumericUpDown61.Increment = Val
        NumericUpDown62.Increment = Val
        NumericUpDown60.Increment = Val
    End Sub

    ''' <summary>
    ''' Sets every guide box's step back to single units.
    ''' </summary>
    Private Sub SetUnitIncrements(ByVal sender As Object, ByVal e As EventArgs) Handles Scale1RadioButton.CheckedChanged
        Dim Val As Integer = 1
        NumericUpDown66.Increment = Val
        NumericUpDown65.Increment = Val
        NumericUpDown63.Increment = Val
        NumericUpDown64.Increment = Val
        NumericUpDown61.Increment = Val
        NumericUpDown62.Increment = Val
        NumericUpDown60.Increment = Val
    End Sub

    ''' <summary>
    ''' Entering or leaving the guide panels rebuilds the option string, which picks up edits made
    ''' by keyboard in their boxes.
    ''' </summary>
    Private Sub OnOptionsChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Panel72.MouseEnter
        BuildOptionString()
    End Sub

    Private Sub OnDisplayOptionChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Panel71.MouseEnter
        BuildOptionString()
    End Sub

    Private Sub OnNoOp(ByVal sender As Object, ByVal e As EventArgs) Handles Panel71.MouseLeave

    End Sub

    Private Sub OnOverlayChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Panel72.MouseLeave
        BuildOptionString()
    End Sub

    ''' <summary>
    ''' Index 0 is treated as no action; any other index is passed on, and the combo is left on that
    ''' entry.
    ''' </summary>
    Private Sub OnPaletteSelectionChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ActionComboBox.SelectedIndexChanged
        If ActionComboBox.SelectedIndex <> 0 Then Call AppSettings.ActionRunner.Execute(ActionComboBox.SelectedIndex)
    End Sub

    ''' <summary>
    ''' The option stays on only if the doodle folder exists, contains files, and holds the file
    ''' named by DoodleFileName; a failed check clears the box, which runs this handler again with
    ''' the box cleared. RefreshFileList runs before the file-name check.
    ''' </summary>
    Private Sub OnDrawingFolderChanged(ByVal sender As Object, ByVal e As EventArgs) Handles DoodleFileCheckBox.CheckedChanged

        AppSettings.UseDoodleFile = DoodleFileCheckBox.Checked

        Dim fn As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.MyPictures) +
                    "\Viewer保存\" +
                    "落書き"

        If System.IO.Directory.Exists(fn) = False Then       'フォルダがない場合
            DoodleFileCheckBox.Checked = False
            AppSettings.UseDoodleFile = False
        End If

        Try
            ' GetFiles throws when the folder is missing, and the Catch turns that into a cleared
            ' option.
            Dim files() As String = IO.Directory.GetFiles(fn)
            If files.Length <= 0 Then       '中にデータが入っていない場合
                DoodleFileCheckBox.Checked = False
                AppSettings.UseDoodleFile = False
            End If

        Catch ex As Exception
            DoodleFileCheckBox.Checked = False
            AppSettings.UseDoodleFile = False
        End Try

        If AppSettings.UseDoodleFile = True Then
            Call RefreshFileList()
        End If

        If IO.File.Exists(fn + "\" + AppSettings.DoodleFileName) = False Then
            DoodleFileCheckBox.Checked = False
            AppSettings.UseDoodleFile = False
        End If

        ' The three doodle modes exclude each other; clearing the other boxes runs their handlers,
        ' which store their false states.
        If AppSettings.UseDoodleFile = True Then
            ShowDoodleCheckBox.Checked = False
            CreateDoodleCheckBox.Checked = False
        End If

        '全体に修正反映
        BuildOptionString()
    End Sub

    ''' <summary>
    ''' Turning this mode on clears the other two doodle modes.
    ''' </summary>
    Private Sub OnModeOneChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CreateDoodleCheckBox.CheckedChanged
        AppSettings.CreateDoodle = CreateDoodleCheckBox.Checked
        If AppSettings.CreateDoodle = True Then
            ShowDoodleCheckBox.Checked = False
            DoodleFileCheckBox.Checked = False
        End If

        '全体に修正反映
        BuildOptionString()
    End Sub

    ''' <summary>
    ''' Turning this mode on clears the other two doodle modes.
    ''' </summary>
    Private Sub OnModeTwoChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ShowDoodleCheckBox.CheckedChanged
        AppSettings.ShowDoodle = ShowDoodleCheckBox.Checked
        If AppSettings.ShowDoodle = True Then
            CreateDoodleCheckBox.Checked = False
            DoodleFileCheckBox.Checked = False
        End If

        '全体に修正反映
        BuildOptionString()
    End Sub

    ''' <summary>
    ''' The preview loads before the option string is rebuilt, and that load also enables or
    ''' disables ShowDoodleCheckBox.
    ''' </summary>
    Private Sub OnDrawingIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles DoodleNumberUpDown.ValueChanged
        AppSettings.DoodleNumber = Convert.ToInt32(DoodleNumberUpDown.Value)      '落書きスライドショーNo
        Call LoadDrawingPreview()                          '落書きスライドショーNo（規定値No）変更
        BuildOptionString()
    End Sub

    ''' <summary>
    ''' Shows the numbered doodle image, or a red placeholder when the file is missing; a missing
    ''' file also disables ShowDoodleCheckBox. The file is copied into a new bitmap and the loaded
    ''' image is disposed straight away, so the file is not kept locked by Image.FromFile.
    ''' </summary>
    Private Sub LoadDrawingPreview()
        '規定値No.を変更した場合にその画像を取得/表示する
        Dim hn As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.MyPictures) +
                    "\Viewer保存\" +
                    "落書き" + "\" +
                    "落書き" + CStr(AppSettings.DoodleNumber) + ".png"

        '落書き保存ファイル
        If IO.File.Exists(hn) = False Then  'なければ画像を作製
            '画像なしの場合
            Dim im As Image
            Dim bm As Bitmap
            Dim gm As Graphics
            Dim Sitei As SizeF

            bm = New Bitmap(DoodlePictureBox.Width, DoodlePictureBox.Height)
            gm = Graphics.FromImage(bm)
            Dim s As String = "画像なし"
            ' The font grows with the display scale: at DisplayScale 1.5 it is 37.5 points.
            Dim f As Font = New Font(Control.DefaultFont.Name, 25 * AppSettings.DisplayScale)
            Sitei = gm.MeasureString(s, f)
            Dim iX As Integer = DoodlePictureBox.Width / 2 - Sitei.Width / 2
            Dim iY As Integer = DoodlePictureBox.Height / 2 - Sitei.Height / 2
            gm.DrawString(s, f, Brushes.Red, iX, iY)

            im = bm.Clone
            DoodlePictureBox.Image = im

            ShowDoodleCheckBox.Enabled = False
        Else
            Dim ime As Bitmap = Image.FromFile(hn)
            Dim im2 As Image
            Dim bm2 As Bitmap
            Dim gm2 As Graphics

            bm2 = New Bitmap(ime.Width, ime.Height)
            gm2 = Graphics.FromImage(bm2)
            gm2.DrawImage(ime, 0, 0, ime.Width, ime.Height)
            ime.Dispose()
            im2 = bm2.Clone
            DoodlePictureBox.Image = im2
            bm2.Dispose()

            ShowDoodleCheckBox.Enabled = True
        End If
    End Sub

#End Region

#End Region

End Class
