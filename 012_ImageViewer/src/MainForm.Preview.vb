' Handles the main form's events. Control changes are written into AppSettings fields, then
' BuildOptionString is called again and the affected previews are repainted. When the program
' starts with a path argument, the path is checked and passed to the executable at _viewerPath
' along with _commandArgument, and the program ends. Browsing for an image loads it into
' _currentBitmap and ImagePreview, and the Paint handler then draws either a drop prompt or a
' dimmed trim or bed rectangle. The timers share form state: ExitTimer ends the process from
' behind modal message boxes, and ElapsedTimer polls IsLaunched, _startTime and a timing file to
' report launch times.
Imports System.IO

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The entries " " and "－" clear the choice, setting the name to "" and the index to -1. Any
    ''' other entry stores its text and SelectedIndex - 1, so SelectedIndex 3 is stored as 2. Both
    ''' paths rebuild the option string and repaint PictureBox51.
    ''' </summary>
    Private Sub OnFirstSelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles FourthSelectionComboBox.SelectedIndexChanged
        Dim s構成要素 As String = FourthSelectionComboBox.SelectedItem
        If s構成要素 = " " Or s構成要素 = "－" Then
            AppSettings.sPlayerメイン = ""
            AppSettings.iPlayerメイン = -1
            BuildOptionString()
            PictureBox51.Refresh()
            Exit Sub
        End If
        AppSettings.sPlayerメイン = FourthSelectionComboBox.SelectedItem
        AppSettings.iPlayerメイン = FourthSelectionComboBox.SelectedIndex - 1
        BuildOptionString()
        PictureBox51.Refresh()
    End Sub
    ''' <summary>
    ''' Follows the same clear-or-store pattern, but writes the desktop player fields instead of the
    ''' main player fields.
    ''' </summary>
    Private Sub OnSecondSelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles FifthSelectionComboBox.SelectedIndexChanged
        Dim s構成要素 As String = FifthSelectionComboBox.SelectedItem
        If s構成要素 = " " Or s構成要素 = "－" Then
            AppSettings.sPlayerデスクトップ = ""
            AppSettings.iPlayerデスクトップ = -1
            BuildOptionString()
            PictureBox51.Refresh()
            Exit Sub
        End If
        AppSettings.sPlayerデスクトップ = FifthSelectionComboBox.SelectedItem
        AppSettings.iPlayerデスクトップ = FifthSelectionComboBox.SelectedIndex - 1
        BuildOptionString()
        PictureBox51.Refresh()
    End Sub

    ''' <summary>
    ''' Reads the whole raw command line as a single string, and an empty string means a normal
    ''' start. Every other path ends the process with End, except a failed extension check, which
    ''' returns so the form opens normally.
    ''' </summary>
    Private Sub HandleCommandLine(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim sArg1 As String = Microsoft.VisualBasic.Command()
        If sArg1 = "" Then
            Return          '通常の起動
        End If
        ' This switch builds all the shortcuts and then ends without showing the form.
        If sArg1 = "/サンプル短切" Then
            Call CreateAllShortcuts(sender, e)
            End
        End If
        ' Removes only one leading and one trailing double quote, so a quoted path such as "C:\a
        ' b\x.png" becomes the bare path. Quotes inside the string are left alone.
        Dim sLeft1 As String = Mid(sArg1, 1, 1)
        If sLeft1 = """" Then
            sArg1 = Mid(sArg1, 2, Len(sArg1) - 1)
        End If
        sLeft1 = Strings.Right(sArg1, 1)
        If sLeft1 = """" Then
            sArg1 = Strings.Left(sArg1, Len(sArg1) - 1)
        End If
        Dim sLinkArg1 As String
        Dim bywake1 As Boolean
        ' For a .lnk file, ReadShortcut fills in the target path and arguments, and the target
        ' replaces the argument. If the target is an .exe and PendingCommand is not empty, the
        ' path comes from FindQuotedDrivePath instead.
        If Path.GetExtension(sArg1).ToLower = ".lnk" Then
            Dim sLinkPath1 As String = ""
            sLinkArg1 = ""
            ReadShortcut(sArg1, sLinkPath1, sLinkArg1,
                                       bywake1)
            Dim sLinkExt1 As String = Path.GetExtension(sLinkPath1).ToLower
            If sLinkExt1 = ".exe" Then
                If Me.PendingCommand <> "" Then
                    sLinkPath1 = Me.FindQuotedDrivePath()
                End If
            End If
            sArg1 = sLinkPath1
        End If
        If System.IO.Directory.Exists(sArg1) Then
            ' ExitTimer's Tick handler calls End, so the program quits even if this message box
            ' is never closed.
            Me.ExitTimer.Enabled = True
            MsgBox("このプログラムにフォルダは指定できません")
            End
        End If
        ' A missing file uses the same order as the folder case: the timer is armed first, then
        ' the modal message is shown.
        If System.IO.File.Exists(sArg1) = False Then
            Me.ExitTimer.Enabled = True
            MsgBox("このﾌｧｲﾙは読み込めません")
            End
        End If
        ' An unknown extension shows a message and returns to normal startup instead of ending the
        ' process.
        If MatchesExtension(sArg1) = False Then
            MsgBox("このﾌｧｲﾙは画像として認識できませんでした")
            Exit Sub
        Else
            ' The decode attempt only tests whether the file is a readable image. If decoding
            ' throws, the program ends.
            Try
                Dim bm As Bitmap
                bm = Bitmap.FromFile(sArg1)
            Catch ex As Exception
                Me.ExitTimer.Enabled = True
                MsgBox("このﾌｧｲﾙは画像として認識できませんでした")
                End
            End Try
        End If

        ' The viewer receives the quoted path, a space, and then the option string. For example,
        ' C:\p\a.png with options opt becomes "C:\p\a.png" opt.
        System.Diagnostics.Process.Start(_viewerPath, """" & sArg1 & """ " & _commandArgument)
        End
    End Sub

    ''' <summary>
    ''' End stops the whole process, even while a modal message box is still open.
    ''' </summary>
    Private Sub OnExitTimerTick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ExitTimer.Tick
        End
    End Sub
    ''' <summary>
    ''' Shows the current option string and asks before copying it. The clipboard is cleared and
    ''' then set as plain text. OnCopyOptionsClick also calls this handler.
    ''' </summary>
    Private Sub CopyOptionsToClipboard(ByVal sender As Object, ByVal e As System.EventArgs) Handles PathTextBox.DoubleClick
        If MsgBox(_commandArgument & vbNewLine + vbNewLine +
                  "このオプション文字列をクリップボードにコピーしますか？", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
            Exit Sub
        End If
        My.Computer.Clipboard.Clear()
        My.Computer.Clipboard.SetData(DataFormats.StringFormat, _commandArgument)
    End Sub
    Private Sub BrowseImage(ByVal sender As Object, ByVal e As System.EventArgs) Handles BrowseButton.Click
        ' Static locals keep their values across clicks. They start at My Pictures with a default
        ' name and are updated after each successful load, so the dialog reopens at the last
        ' image's folder and file name.
        Static _initialFolder As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.MyPictures)
        Static _defaultFileName As String = "読み込み画像.png"

        OpenFileDialog.InitialDirectory = _initialFolder
        OpenFileDialog.FileName = _defaultFileName

        ' The filter is made of label|pattern pairs. The first pair uses FileFilter so that all
        ' supported types appear together.
        OpenFileDialog.Filter = "イメージ|" + FileFilter + "|" + _
            "JPEG形式|*.jpg;*.jpeg;*.jpe;*.jfif;|" + _
            "PNG形式|*.png;|" + _
            "BMP形式|*.bmp;*.dib;|" + _
            "TIFF形式|*.tiff;*.tif;|" + _
            "GIF形式|*.gif"

        ' The leading ';' ends the GIF pattern list before the WebP pair is added, and the pair is
        ' added only when WebP loading is enabled.
        If AppSettings.bWebPロード Then
            OpenFileDialog.Filter += ";|Webp形式|*.webp"
        End If
        If OpenFileDialog.ShowDialog = Windows.Forms.DialogResult.Cancel Then
            Exit Sub
        End If
        Dim sFullPath1 As String = OpenFileDialog.FileName
        If File.Exists(sFullPath1) = False Then
            Exit Sub
        End If
        ' _imagePath takes the chosen name before the extension check below, so it changes even
        ' when that check rejects the file.
        _imagePath = OpenFileDialog.FileName
        If MatchesExtension(sFullPath1) = False Then
            MsgBox("このファイルの拡張子は読み込めません")
            Exit Sub
        End If
        Dim sExt1 As String = Path.GetExtension(sFullPath1)
        If sExt1 <> "" Then
            sExt1 = sExt1.ToLower
        End If
        Dim sPict1 As String = OpenFileDialog.FileName

        ' For a .piclist or .giflist file, the image shown is the first entry in the list that
        ' exists. An empty result replaces _imagePath with error text, which then reaches
        ' EighthInfoLabel and the saved folder and name.
        If sExt1 = ".piclist" Or sExt1 = ".giflist" Then
            sPict1 = ReadFirstImageFromList(OpenFileDialog.FileName)
            If sPict1 = "" Then
                _imagePath = "画像File　Error"
            End If
        End If
        ' ImagePreview gets its own clone, while _currentBitmap is kept for the size math in the
        ' Paint handler. Enabling ActionButton stops the drop prompt in Paint and lets PollTimer
        ' stop blinking.
        _currentBitmap = AppSettings.PhotoReader.s画像描画読み込み(sPict1)
        ImagePreview.Image = _currentBitmap.Clone
        _currentFilePath = _imagePath
        EighthInfoLabel.Text = _currentFilePath
        ActionButton.Enabled = True
        CancelButton.Enabled = True
        _initialFolder = Path.GetDirectoryName(_imagePath)
        _defaultFileName = Path.GetFileName(_imagePath)
        Call UpdateLabels()
    End Sub

    ''' <summary>
    ''' Scans the list's lines in order and only considers lines that contain a backslash. It
    ''' returns the first one that exists as a file, either as written or with its "XYZ" prefix
    ''' replaced by the list path's first character. If nothing matches, it shows a message and
    ''' returns "".
    ''' </summary>
    Private Function ReadFirstImageFromList(ByVal リスト1 As String) As String
        Dim i1 As Integer
        Dim sParam1 As String
        Dim sSub1 As String
        Dim sSpace As String
        Dim sLine3() As String = File.ReadAllLines(リスト1)
        i1 = 0
        sParam1 = Mid(リスト1, 1, 1)
        For i2 As Integer = 0 To sLine3.Length - 1
            sSub1 = sLine3(i2)
            Dim b1 As Boolean = sSub1.Contains("\")
            If b1 = True Then
                If File.Exists(sSub1) Then
                    Return sSub1
                End If
                ' Padding with three spaces guarantees that Mid returns three characters, even for
                ' lines shorter than that.
                sSpace = Mid(sSub1 & "   ", 1, 3)
                If sSpace = "XYZ" Then
                    ' Example: with the list at D:\l\a.piclist, the line "XYZ:\p\1.png" keeps
                    ' ":\p\1.png" from position 4 and becomes "D:\p\1.png".
                    sSub1 = sParam1 + Mid(sSub1, 4, Len(sSub1) - 3)
                    If File.Exists(sSub1) Then
                        Return sSub1
                    End If
                End If
            End If
        Next
        MsgBox("画像リスト内に表示できる画像がありません")
        Return ""
    End Function

    ''' <summary>
    ''' Records which half of the button the mouse is over, and the Click handler then picks a reset
    ''' variant from it. On a 100-pixel-wide button, X = 50 is not less than 50, so _isDragging
    ''' becomes True.
    ''' </summary>
    Private Sub OnPreviewMouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PreviewButton.MouseMove
        Dim ix1 As Integer = e.X
        If ix1 < PreviewButton.Width / 2 Then
            _isDragging = False
            Exit Sub
        End If
        _isDragging = True
    End Sub
    ''' <summary>
    ''' _ignoreBackgroundChange stays True from the start until the grid image has been rebuilt. The
    ''' settings file is deleted, and any error during the delete is ignored, before the defaults
    ''' are reloaded and saved again.
    ''' </summary>
    Private Sub ResetViewerSettings(ByVal sender As Object, ByVal e As System.EventArgs) Handles PreviewButton.Click
        _ignoreBackgroundChange = True
        Dim strPath1 As String
        Dim iFiI As MaskImageGenerator
        iFiI = New MaskImageGenerator
        iFiI.GenerateAll(True)

        My.Forms.WorkingForm.Show作業中()
        strPath1 = AppSettings.sMyPict & "\半透明Viewer設定_.dat"
        If File.Exists(strPath1) Then
            Try
                File.Delete(strPath1)
            Catch ex As Exception
            End Try
        End If
        ' The right-half variant also calls ResetOptions and clears option 14. The left-half
        ' variant sets option 14 instead. Through UpdateControlVisibility, this choice decides
        ' whether the scroll bars or the labels are shown.
        If _isDragging = True Then
            Call SetDefaultChecks()
            _displayOptions.ResetDefaults()
            Call LoadOptionsFromSettings()
            Call ResetOptions()
            FourteenthOptionCheckBox.Checked = False
            _displayOptions.SaveToFile()
        Else
            Call SetDefaultChecks()
            _displayOptions.ResetDefaults()
            Call LoadOptionsFromSettings()
            FourteenthOptionCheckBox.Checked = True
            _displayOptions.SaveToFile()
        End If
        ' The grid image is rebuilt and PictureBox07 gets a clone of it, so _gridBitmap remains a
        ' separate copy.
        CheckBox52.Checked = False
        Call BuildGridImage()
        PictureBox07.Image = _gridBitmap.Clone
        PictureBox07.Refresh()
        _ignoreBackgroundChange = False

        BuildOptionString()
    End Sub

    Private Sub OnCopyOptionsClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ResetButton.Click
        CopyOptionsToClipboard(sender, e)
    End Sub

    ''' <summary>
    ''' When the box is checked, the scroll bars listed here are shown and the labels listed here
    ''' are hidden; when it is unchecked, the reverse happens. The two sets are never visible
    ''' together.
    ''' </summary>
    Private Sub UpdateControlVisibility(ByVal sender As Object, ByVal e As System.EventArgs) Handles FourteenthOptionCheckBox.CheckedChanged
        Dim b1 = FourteenthOptionCheckBox.Checked
        Dim bNot1 = Not b1
        SecondScrollBar.Visible = b1
        ThirdScrollBar.Visible = b1
        FourthScrollBar.Visible = b1
        FirstScrollBar.Visible = b1
        FifthScrollBar.Visible = b1
        SixthScrollBar.Visible = b1
        SeventhScrollBar.Visible = b1
        HScrollBar12.Visible = b1
        HScrollBar56.Visible = b1
        StartSecondScrollBar.Visible = b1
        InfoLabel.Visible = bNot1
        FourthInfoLabel.Visible = bNot1
        FifthInfoLabel.Visible = bNot1
        SixthInfoLabel.Visible = bNot1
        NinthInfoLabel.Visible = bNot1
        SecondInfoLabel.Visible = bNot1
        ThirdInfoLabel.Visible = bNot1
        Label13.Visible = bNot1
        Label58.Visible = bNot1
        StartSecondLabel.Visible = bNot1
    End Sub

    ''' <summary>
    ''' Each scroll handler copies the bar's value into a spinner. NumericUpDown throws if Value is
    ''' outside its Minimum to Maximum range, so each bar's range must fit inside its spinner's
    ''' range.
    ''' </summary>
    Private Sub OnOpacityScroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles SixthScrollBar.Scroll
        SecondValueSpinner.Value = SixthScrollBar.Value
    End Sub

    Private Sub OnBlurScroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles SeventhScrollBar.Scroll
        ThirdValueSpinner.Value = SeventhScrollBar.Value
    End Sub

    Private Sub OnMarginScroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles SecondScrollBar.Scroll
        ValueSpinner.Value = SecondScrollBar.Value
    End Sub

    Private Sub OnShadowScroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles ThirdScrollBar.Scroll
        FourthValueSpinner.Value = ThirdScrollBar.Value
    End Sub

    Private Sub OnBorderScroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles FirstScrollBar.Scroll
        SixthValueSpinner.Value = FirstScrollBar.Value
    End Sub

    Private Sub OnSpacingScroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles FourthScrollBar.Scroll
        FifthValueSpinner.Value = FourthScrollBar.Value
    End Sub

    Private Sub OnFontSizeScroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles FifthScrollBar.Scroll
        NumericUpDown10.Value = FifthScrollBar.Value
    End Sub

    ''' <summary>
    ''' Stores the master flag and enables or disables the three dependent check boxes. Their
    ''' Checked values and stored flags are not changed.
    ''' </summary>
    Private Sub OnEffectsToggled(ByVal sender As Object, ByVal e As System.EventArgs) Handles NineteenthOptionCheckBox.CheckedChanged
        AppSettings.b複数枚重ね = NineteenthOptionCheckBox.Checked
        TwentiethOptionCheckBox.Enabled = AppSettings.b複数枚重ね
        TwentyFirstOptionCheckBox.Enabled = AppSettings.b複数枚重ね
        TwentySecondOptionCheckBox.Enabled = AppSettings.b複数枚重ね
        BuildOptionString()
    End Sub

    ''' <summary>
    ''' Like the mask, blur and outline handlers below, this stores the box's state in AppSettings
    ''' and rebuilds the option string.
    ''' </summary>
    Private Sub OnShadowToggled(ByVal sender As Object, ByVal e As System.EventArgs) Handles TwentiethOptionCheckBox.CheckedChanged
        AppSettings.b影 = TwentiethOptionCheckBox.Checked
        BuildOptionString()
    End Sub

    Private Sub OnOutlineToggled(ByVal sender As Object, ByVal e As System.EventArgs) Handles TwentyFirstOptionCheckBox.CheckedChanged
        AppSettings.b縁取り = TwentyFirstOptionCheckBox.Checked
        BuildOptionString()
    End Sub

    Private Sub OnBlurToggled(ByVal sender As Object, ByVal e As System.EventArgs) Handles TwentySecondOptionCheckBox.CheckedChanged
        AppSettings.bぼかし = TwentySecondOptionCheckBox.Checked
        BuildOptionString()
    End Sub

    Private Sub OnMaskToggled(ByVal sender As Object, ByVal e As System.EventArgs) Handles TwentyThirdOptionCheckBox.CheckedChanged
        AppSettings.bマスク = TwentyThirdOptionCheckBox.Checked
        BuildOptionString()
    End Sub

    ''' <summary>
    ''' While ActionButton is disabled, each tick switches TenthInfoLabel between red and yellow,
    ''' with the Static flag keeping the phase between ticks. Once ActionButton is enabled, the
    ''' label moves once by the gap between the two buttons and the timer stops. With
    ''' BrowseButton.Left at 10 and ActionButton.Left at 110, the label moves 100 pixels to the
    ''' right.
    ''' </summary>
    Private Sub OnBlinkTimerTick(ByVal sender As Object, ByVal e As System.EventArgs) Handles PollTimer.Tick
        If ActionButton.Enabled = False Then
            Static _blinkState As Boolean = False
            _blinkState = Not _blinkState
            If _blinkState = True Then
                TenthInfoLabel.BackColor = System.Drawing.Color.Red
            Else
                TenthInfoLabel.BackColor = System.Drawing.Color.Yellow
            End If
        Else
            TenthInfoLabel.Left += (ActionButton.Left - BrowseButton.Left)
            TenthInfoLabel.BackColor = System.Drawing.Color.Yellow
            PollTimer.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Two independent checks run on each tick. The first shows a one-time completion message once
    ''' both flags are set. The second times the launch only while IsLaunched is still True and
    ''' measurement is enabled.
    ''' </summary>
    Private Sub OnMeasureTimerTick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ElapsedTimer.Tick
        If IsLaunched = True Then
            If AppSettings.bShowCompleted = True And AppSettings.bSetdisplayCompleted Then
                Me.IsLaunched = False
                MsgBox("ディスプレイ設定完了")
            End If
        End If
        If IsLaunched = True Then
            If AppSettings.b処理時間計測 Then
                Dim sMyPict As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.ApplicationData)
                sMyPict = AppSettings.sMyPict
                If Directory.Exists(sMyPict) = False Then
                    Directory.CreateDirectory(sMyPict)
                End If
                Dim strPath1 As String = sMyPict & "\Viewer起動時間計測.dat"
                Dim 起動時間 As Date = Now()
                ' The difference is in whole seconds between now and _startTime. Above 40 the
                ' measurement is abandoned. From 6 to 40 the timing file is checked. At 5 or less,
                ' nothing happens until a later tick.
                Dim Difference As Integer = System.Math.Abs(DateDiff(DateInterval.Second, 起動時間, Me._startTime))
                If Difference > 40 Then
                    Me.IsLaunched = False
                    MsgBox("Viewerがしばらく沈黙しているので計測を中断します")
                ElseIf Difference > 5 Then
                    ' The tick keeps polling if the file is missing or has not been written since
                    ' _startTime.
                    If File.Exists(strPath1) = False Then
                        Exit Sub
                    End If
                    Dim 設定時間 As Date = File.GetLastWriteTime(strPath1)
                    If Me._startTime > 設定時間 Then
                        Exit Sub
                    End If
                    ' IsLaunched is cleared before the file is read so that later ticks do not
                    ' report twice. If the file cannot be opened, IsLaunched is set back to True
                    ' so that the next tick tries again.
                    Me.IsLaunched = False
                    Dim i2 As Integer
                    i2 = FreeFile()
                    Dim s1 As String
                    Try
                        FileOpen(i2, strPath1, OpenMode.Input)
                    Catch ex As Exception
                        Me.IsLaunched = True
                        Exit Sub
                    End Try
                    Dim i3 As Integer
                    Dim i4 As Date
                    Dim i5 As Integer
                    Try
                        s1 = LineInput(i2)
                        s1 = LineInput(i2)
                        i3 = CInt(Val(s1))
                        s1 = LineInput(i2)
                        i4 = CDate(s1)
                        s1 = LineInput(i2)
                        i5 = CInt(Val(s1))
                    Finally
                        FileClose(i2)
                    End Try
                    Dim timeS1 As Integer = ComputeElapsedMilliseconds(Me._startTime, i4, i5)
                    MsgBox("内部の計算と表示の時間　" & i3 & "ミリ秒" & vbCrLf & "起動から表示までの時間　" & timeS1 & "ミリ秒でした")
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Converts each time to milliseconds since midnight, using mil1 as the millisecond part of
    ''' timeB, and returns t2 - t1. Example: A = 10:00:01.200 gives 36001200, and B = 10:00:03 with
    ''' mil1 = 50 gives 36003050, so the result is 1850. Only the time of day is used.
    ''' </summary>
    Private Function ComputeElapsedMilliseconds(ByVal timeA As Date, ByVal timeB As Date, ByVal mil1 As Integer) As Integer
        Dim t1 As Integer
        Dim t2 As Integer
        Dim t3 As Long
        Dim t4 As Integer
        t1 = (((timeA.Hour * 60) + timeA.Minute) * 60 + timeA.Second) * 1000 + timeA.Millisecond
        t2 = (((timeB.Hour * 60) + timeB.Minute) * 60 + timeB.Second) * 1000 + mil1
        t3 = DateDiff(DateInterval.Second, timeA, timeB)
        t4 = t2 - t1
        Return t2 - t1

    End Function

    ''' <summary>
    ''' Without a loaded image, the prompt text is drawn centered, in blue at the nine offsets from
    ''' -1 to 1, and then in light cyan on top, which gives it an outline.
    ''' </summary>
    Private Sub OnPreviewPaint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles ImagePreview.Paint
        If ActionButton.Enabled = False Then
            Dim iMarg1 As SizeF
            ' The font size scales with both display factors: 24 × 1.25 × 1.25 = 37.5.
            Dim oFont1 As Font = New Font(" ", 24 * AppSettings.n表拡大幅 * AppSettings.n表拡大高)
            Dim s1 As String = "ここに 画像を" & vbNewLine & "ドラッグドロップ"
            iMarg1 = e.Graphics.MeasureString(s1, oFont1)
            ' Centering: a 400-pixel-wide preview with 200-pixel-wide text gives an x of 100.
            Dim ix3 As Integer = (Me.ImagePreview.Width - iMarg1.Width) / 2
            Dim iy3 As Integer = (Me.ImagePreview.Height - iMarg1.Height) / 2
            Dim bshADD1 As SolidBrush = New SolidBrush(Color.Blue)
            Dim bshADD2 As SolidBrush = New SolidBrush(Color.LightCyan)
            For iAddX2 As Integer = -1 To 1
                For i4 As Integer = -1 To 1
                    e.Graphics.DrawString(s1, oFont1, bshADD1, ix3 + iAddX2, iy3 + i4)
                Next
            Next
            e.Graphics.DrawString(s1, oFont1, bshADD2, ix3, iy3)
            bshADD1.Dispose()
            bshADD2.Dispose()
            oFont1.Dispose()
        End If

        Dim left1, top1, right1, bottom1 As Integer
        If _hasImage Then
            ' MapPointBack turns bitmap coordinates into preview coordinates. By default the two
            ' corners cover the whole image.
            Call MapPointBack(0.0, 0.0, left1, top1, Me.ImagePreview.Width,
                               Me.ImagePreview.Height,
                               _currentBitmap.Width, _currentBitmap.Height)
            Call MapPointBack(_currentBitmap.Width, _currentBitmap.Height, right1, bottom1, Me.ImagePreview.Width,
                              Me.ImagePreview.Height,
                              _currentBitmap.Width, _currentBitmap.Height)
            ' Trim values are percentages of the bitmap size. For example, a width of 2000 with
            ' nトリム左 = 10 places the left edge at x = 200.
            If AppSettings.bTrimming = True Then
                Call MapPointBack(_currentBitmap.Width * AppSettings.nトリム左 / 100,
                    _currentBitmap.Height * AppSettings.nトリム上 / 100, left1, top1,
                    Me.ImagePreview.Width, Me.ImagePreview.Height, _currentBitmap.Width, Me._currentBitmap.Height)
                Call MapPointBack(_currentBitmap.Width * AppSettings.nトリム右 / 100,
                        _currentBitmap.Height * AppSettings.nトリム下 / 100, right1, bottom1,
                        Me.ImagePreview.Width, Me.ImagePreview.Height, _currentBitmap.Width, Me._currentBitmap.Height)
            End If

            Dim iw1 As Integer
            Dim ih1 As Integer
            Dim iPx1 As Integer
            Dim iPy1 As Integer
            Dim iAveX1 As Integer
            Dim iAveY1 As Integer
            ' Builds a square around the position percentages. Its half-size is the larger of two
            ' values, taken from the width and the height. The center is clamped so the square
            ' stays inside the bitmap. Example: for a 1000×800 image with nベッド精度 = 20, the
            ' half-sizes are 100 and 80, so 100 is used. A position of 5% gives x = 50, which is
            ' moved to 100. Because this runs after the trim step, it replaces the trim rectangle
            ' when both are on.
            If AppSettings.bベッド表示 = True Then
                iw1 = _currentBitmap.Width
                ih1 = _currentBitmap.Height

                iPx1 = Me._currentBitmap.Width * AppSettings.n位置X / 100
                iPy1 = Me._currentBitmap.Height * AppSettings.n位置Y / 100
                iAveX1 = Me._currentBitmap.Width * AppSettings.nベッド精度 / 2 / 100
                iAveY1 = Me._currentBitmap.Height * AppSettings.nベッド精度 / 2 / 100
                If iAveX1 < iAveY1 Then
                    iAveX1 = iAveY1
                End If
                If iPx1 - iAveX1 < 0 Then
                    iPx1 = iAveX1
                End If
                If iPx1 + iAveX1 > iw1 Then
                    iPx1 = iw1 - iAveX1
                End If
                If iPy1 - iAveX1 < 0 Then
                    iPy1 = iAveX1
                End If
                If iPy1 + iAveX1 > ih1 Then
                    iPy1 = ih1 - iAveX1
                End If
                Call MapPointBack(iPx1 - iAveX1, iPy1 - iAveX1, left1, top1,
                                     ImagePreview.Width, ImagePreview.Height, Me._currentBitmap.Width, _currentBitmap.Height)
                Call MapPointBack(iPx1 + iAveX1, iPy1 + iAveX1, right1, bottom1,
                                     ImagePreview.Width, ImagePreview.Height, Me._currentBitmap.Width, Me._currentBitmap.Height)
            End If
            ' The rectangle grows by 2 pixels on each side. Everything outside it is shaded in
            ' four bands with black at alpha 140, and then a white outline and an inner black
            ' outline are drawn.
            If AppSettings.bTrimming Or AppSettings.bベッド表示 Then
                left1 -= 2
                top1 = top1 - 2
                right1 = right1 + 2
                bottom1 = bottom1 + 2
                Dim bsh1 As SolidBrush = New SolidBrush(Color.FromArgb(140, 0, 0, 0))
                e.Graphics.FillRectangle(bsh1, 0, 0, ImagePreview.Width, top1)
                e.Graphics.FillRectangle(bsh1, 0, bottom1, ImagePreview.Width, ImagePreview.Height - bottom1)

                ' The top and bottom bands span the full width. The left and right bands only fill
                ' the height between them, so no area is shaded twice.
                e.Graphics.FillRectangle(bsh1, 0, top1, left1, bottom1 - top1)
                e.Graphics.FillRectangle(bsh1, right1, top1, ImagePreview.Width, bottom1 - top1)
                bsh1.Dispose()
                e.Graphics.DrawRectangle(Pens.White, left1, top1, right1 - left1, bottom1 - top1)
                e.Graphics.DrawRectangle(Pens.Black, left1 + 1, top1 + 1, right1 - left1 - 2, bottom1 - top1 - 2)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Each font-style toggle stores its flag, rebuilds the option string and then applies the font
    ''' to the preview again.
    ''' </summary>
    Private Sub OnBoldChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SixteenthOptionCheckBox.CheckedChanged
        AppSettings.bテキスト太字 = SixteenthOptionCheckBox.Checked
        BuildOptionString()
        ApplyPreviewFont()
    End Sub
    Private Sub OnItalicChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SeventeenthOptionCheckBox.CheckedChanged
        AppSettings.bテキスト斜体 = SeventeenthOptionCheckBox.Checked
        BuildOptionString()
        ApplyPreviewFont()
    End Sub
    Private Sub OnUnderlineChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles EighteenthOptionCheckBox.CheckedChanged
        AppSettings.bテキスト下線 = EighteenthOptionCheckBox.Checked
        BuildOptionString()
        ApplyPreviewFont()
    End Sub

    ''' <summary>
    ''' The style boxes and the font label are enabled or disabled together with the font-change
    ''' flag.
    ''' </summary>
    Private Sub OnFontEnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles FifteenthOptionCheckBox.CheckedChanged
        AppSettings.bFont変更 = FifteenthOptionCheckBox.Checked
        If AppSettings.bFont変更 Then
            SixteenthOptionCheckBox.Enabled = True
            SeventeenthOptionCheckBox.Enabled = True
            EighteenthOptionCheckBox.Enabled = True
            StatusLabel.Enabled = True
        Else
            SixteenthOptionCheckBox.Enabled = False
            SeventeenthOptionCheckBox.Enabled = False
            EighteenthOptionCheckBox.Enabled = False
            StatusLabel.Enabled = False
        End If
        BuildOptionString()
        ApplyPreviewFont()
    End Sub

    Private Sub OnEmptyClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles StatusLabel.Click
    End Sub

    ''' <summary>
    ''' A left click opens the font dialog and stores the chosen name. A right click resets the name
    ''' to the default after confirmation. Setting StatusLabel.Text also starts FitFontToBox through
    ''' TextChanged.
    ''' </summary>
    Private Sub OnFontLabelMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles StatusLabel.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then
            If FontChooserDialog.ShowDialog() = Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            Else
                AppSettings.sテキスト用フォント名 = FontChooserDialog.Font.Name
                StatusLabel.Text = AppSettings.sテキスト用フォント名
                BuildOptionString()
                ApplyPreviewFont()
            End If
        ElseIf e.Button = Windows.Forms.MouseButtons.Right Then
            If MsgBox("フォントを初期設定値にリセットしますか", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                AppSettings.sテキスト用フォント名 = AppSettings.sテキスト用フォント初期値
                StatusLabel.Text = AppSettings.sテキスト用フォント名
                BuildOptionString()
                ApplyPreviewFont()
            End If
        End If
    End Sub
    Private Sub FitFontToBox(ByVal sender As Object, ByVal e As System.EventArgs) Handles StatusLabel.TextChanged
        Dim s取得テキスト As String
        s取得テキスト = StatusLabel.Text
        For i2 As Integer = 1 To Len(s取得テキスト)
            Dim バラシ As String = Mid(s取得テキスト, i2, 1)
            If バラシ = vbCr Or バラシ = vbLf Then
                バラシ = " "
            End If
        Next
        ' Tries sizes from 40 down to 1 and measures each one on a throwaway 300×150 bitmap. The
        ' first size that fits inside the label in both dimensions wins, and the font is set one
        ' point smaller than that. Setting i1 to 1 ends the loop. Example: if 28 is the first size
        ' that fits, the label's font becomes 27.
        For i1 As Integer = 40 To 1 Step -1
            Dim bmp3 = New Bitmap(300, 150)
            Dim grp3 As Graphics = Graphics.FromImage(bmp3)
            Dim fMeasure3 As Font = New Font(" ", i1)
            Dim iMarg1 As SizeF = grp3.MeasureString(s取得テキスト, fMeasure3)
            fMeasure3.Dispose()
            grp3.Dispose()
            bmp3.Dispose()
            If iMarg1.Height < StatusLabel.Height AndAlso iMarg1.Width < StatusLabel.Width Then
                StatusLabel.Font = New Font(" ", i1 - 1)
                StatusLabel.Text = s取得テキスト
                i1 = 1
            End If
        Next
        StatusLabel.Refresh()
    End Sub
    ''' <summary>
    ''' The style starts at zero (Regular) and gains the flags that are set. When font change is
    ''' disabled, the default font at size 12 with no styles replaces it.
    ''' </summary>
    Private Sub ApplyPreviewFont()
        Dim fntxt1 As Font
        Dim f As FontStyle
        If AppSettings.bテキスト太字 Then
            f = f Or FontStyle.Bold
        End If
        If AppSettings.bテキスト斜体 Then
            f = f Or FontStyle.Italic
        End If
        If AppSettings.bテキスト下線 Then
            f = f Or FontStyle.Underline
        End If
        fntxt1 = New Font(AppSettings.sテキスト用フォント名, 12, f)
        If AppSettings.bFont変更 = False Then
            fntxt1 = New Font(AppSettings.sテキスト用フォント初期値, 12)
        End If
        SearchTextBox.Font = fntxt1
        SearchTextBox.Refresh()
    End Sub

    ''' <summary>
    ''' Asks for confirmation, then proposes the first desktop link name that is not taken, using
    ''' the base name first and then (2), (3), and so on. If the base name and (2) both exist, (3)
    ''' is offered. The link runs the viewer with the current option string, and a sound plays
    ''' unless _shortcutResult reports "iconなし".
    ''' </summary>
    Private Sub CreateShortcut(ByVal sender As Object, ByVal e As System.EventArgs) Handles ExportButton.Click
        If MsgBox("この条件でショートカット短切を作りますか", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
            Exit Sub
        End If
        Dim sDesktop1 As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.Desktop)

        Dim sオプションPlayer1 As String = _viewerPath
        Dim i2 As Integer = 1
        Dim 半0 As String = ""
        Dim strLink1 As String
        Do
            strLink1 = sDesktop1 & "\半オプション" & 半0 & "の短切.lnk"
            If File.Exists(strLink1) = False Then
                Exit Do
            End If
            i2 = i2 + 1
            半0 = "(" + CType(i2, String) + ")"
        Loop
        SaveFileDialog.InitialDirectory = sDesktop1
        SaveFileDialog.Filter = "lnk形式|*.lnk"
        SaveFileDialog.FileName = Path.GetFileName(strLink1)
        If SaveFileDialog.ShowDialog = Windows.Forms.DialogResult.Cancel Then
            Exit Sub
        End If
        strLink1 = SaveFileDialog.FileName
        WriteShortcut(sDesktop1, sオプションPlayer1, strLink1, _commandArgument, "画像なし")
        If _shortcutResult = "iconなし" Then
            Exit Sub
        End If
        Call PlayResultSound(sオプションPlayer1, _commandArgument)
    End Sub
End Class
