' Runs a picture overlay: the form picks an image folder, lists its images and draws one at a time
' into a screen-sized transparent bitmap that it hands to ViewerForm, while its own controls set
' the fit mode, opacity, order and timing. A change runs ChangeImage to load the next file into
' _currentPicture, then JudgeColor to find its highest alpha, then AdjustImagePosition, which
' calls AdjustImage to redraw _overlayImage and then sets the opacity. State is shared through
' AppGlobals and through the form fields myFiles0, myFilesRandom and RanSeed. ReadFolder must fill
' myFiles0, and InitRandomTable must fill RanSeed, before ShuffleOrder and ChangeImage use them.
' SlideTimer drives idle minimizing, working-area tracking and the change countdown, RestTimer
' redraws after a gap in its ticks, and Load performs the one-time setup in a fixed order.
Imports System.IO
Imports System.Drawing.Imaging

Namespace Core
    Public Class MainForm

        ''' <summary>
        ''' Load creates this named mutex and takes it with a zero timeout; if another process
        ''' already holds it, the new process closes its handle and ends, so only one instance runs.
        ''' </summary>
        Public _singleInstanceMutex As System.Threading.Mutex
        ''' <summary>
        ''' Base of every whole-second counter in the form (_intervalStart, _nextChangeTime,
        ''' _nowSeconds). Load may shift it by MyTick years, but both dates used there fall on the
        ''' same day, so the shift is 0 in practice.
        ''' </summary>
        Dim MyStartTime As DateTime = CDate("2000/01/01 00:00:00")
        ''' <summary>
        ''' Full paths of the image files in the current folder. ReadFolder resizes it to exactly
        ''' the number of matching files, and ChangeImage indexes it directly or through
        ''' myFilesRandom.
        ''' </summary>
        Dim myFiles0() As String = New String(1) {}
        Dim MyLeftS(1) As Integer
        ''' <summary>
        ''' Indexes 0 to 100. InitRandomTable swaps only entries 0 to 99, so those hold a
        ''' permutation of 0 to 99 and entry 100 keeps the value 100. ShuffleOrder walks this table
        ''' to choose its swaps.
        ''' </summary>
        Dim RanSeed(100) As Integer
        ''' <summary>
        ''' Maps a display position to an index in myFiles0. ShuffleOrder rebuilds it whenever the
        ''' list is read or wraps around.
        ''' </summary>
        Dim myFilesRandom(1) As Integer
        ''' <summary>
        ''' Set when a command-line image has been applied, so Load skips the refresh-on-start image
        ''' change and keeps that image.
        ''' </summary>
        Dim MyRestoreFastRun As Boolean
        ''' <summary>
        ''' True only while the close prompt is open, so SlideTimer_Tick returns at once instead of
        ''' minimizing the form or changing the picture under the dialog.
        ''' </summary>
        Dim MyClosing As Boolean = False
        Dim MyTick As Integer
        Dim MyPicFolder As String = Environment.GetFolderPath(Environment.SpecialFolder.MyPictures)
        ''' <summary>
        ''' Set by FolderWorking when the folder is missing or empty. SearchFolder clears it after
        ''' it accepts a folder. While it is set, ChangeImage only highlights the folder button.
        ''' </summary>
        Dim MyNoImageFolder As Boolean = False
        ''' <summary>
        ''' True after GetDefaultImagePostion has loaded the saved SaveCG.png. ChangeImage then
        ''' returns without replacing that picture. Load clears the flag after its first
        ''' ChangeImage.
        ''' </summary>
        Dim MySavedImageShown As Boolean = False
        ''' <summary>
        ''' Every image load in this form goes through LoadThumbnail on this instance.
        ''' </summary>
        Public _imageLoader As New PhotoInfo
        ''' <summary>
        ''' Result of the last fnCountFiles call. Load reads it after calling that function.
        ''' </summary>
        Dim giFileCountsTop As Integer

        ''' <summary>
        ''' Settings are saved first. The marker file that CreateDataFile writes at the end of Load
        ''' is then removed, so on a normal close it exists only while the form is open.
        ''' </summary>
        Private Sub Form1_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
            AppGlobals.Settings.SaveSettings()

            Call DeleteDataFile()
        End Sub

        ''' <summary>
        ''' The question is asked only when the window is in the Normal state; a minimized or
        ''' maximized form closes without asking. Answering No cancels the close and minimizes the
        ''' form instead.
        ''' </summary>
        Private Sub Form1_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
            Dim MyMsg As String
            MyMsg = "透け紙チェンジャーを終了しますか" & vbCrLf & vbCrLf & _
                "[　は　い　]　　透け紙を消して終了" & vbCrLf & _
                "[　いいえ　]　　メニュー画面を閉じて継続"
            ' Raised before MsgBox because timer ticks still run while the modal message box is
            ' open.
            MyClosing = True
            If Me.WindowState = FormWindowState.Normal AndAlso MsgBox(MyMsg, MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                MyClosing = False
                e.Cancel = True
                ' On the next tick, GetDataAndTempoOut sees the change to Minimized, plays the
                ' sound and restarts the idle clock.
                Me.WindowState = FormWindowState.Minimized
            End If
            MyClosing = False
        End Sub

        ''' <summary>
        ''' The order of the steps below matters. The instance and OS checks can end the process
        ''' before anything else runs. The folder must be settled before it is counted and read.
        ''' RanSeed must be filled before ShuffleOrder. Control values are assigned while
        ''' _loadingControls is True, so their handlers skip sounds and setting writes.
        ''' </summary>
        Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
            Dim MyWorkingAreaForm As Rectangle
            Dim MyNow As Date
            Dim MyToday As Date

            '二重起動を判断する
            'Mutexの作成
            _singleInstanceMutex = New System.Threading.Mutex(False, "透け紙Changer140601")

            'Mutexのロックを試みる
            If _singleInstanceMutex.WaitOne(0, False) = False Then
                'すでに起動していると判断する
                'Mutexを開放する
                _singleInstanceMutex.Close()

                'アプリケーションを終了する
                End
            End If

            ' On Windows XP this shows a message and ends the program before the form appears.
            OSごとの処理分岐()
            ' The form is shown first so it is visible behind the modal StartupCheckForm.
            Me.Show()

            'メッセージページ
            Dim checkForm As StartupCheckForm = New StartupCheckForm
            checkForm.ShowDialog()

            ' The first candidate folder is a fixed subfolder of My Pictures. It is used only when
            ' it exists and holds at least 3 images.
            AppGlobals._dataFolder = MyPicFolder
            AppGlobals._dataFolder = AppGlobals._dataFolder & "\ステンドグラス"

            '過去にパタパタを選択し、選択フォルダーが存在していれば使う
            Call fnCountFiles(AppGlobals._dataFolder)
            ' Both tests are evaluated because Or does not short-circuit. fnCountFiles returns 0
            ' for a missing folder, so the count test alone would also reject it.
            If Directory.Exists(AppGlobals._dataFolder) = False Or giFileCountsTop <= 2 Then
                AppGlobals._dataFolder = MyPicFolder
            End If
            ' LoadSavedFolder returns the current _dataFolder when that folder holds 3 or more
            ' images, otherwise the folder named in the viewer settings file. It returns an empty
            ' string when the settings file or the saved folder is missing, and it returns that
            ' empty string before checking the subfolder.
            AppGlobals._dataFolder = LoadSavedFolder()

            'パタパタフォルダーが存在せず、アプリ設定のフォルダー指定もない場合（初めて起動時にパタパタがないとき）
            If AppGlobals._dataFolder = "" Then
                ' With no usable saved folder, My Pictures itself is used.
                AppGlobals._dataFolder = MyPicFolder
                If Not Directory.Exists(AppGlobals._dataFolder) Then Call fnSetSampleFolderName()
            End If

            Call fnCountFiles(AppGlobals._dataFolder)
            ' Two or fewer images end the program. ShuffleOrder also mixes only lists of 3 or
            ' more.
            If giFileCountsTop <= 2 Then
                MsgBox("マイピクチャフォルダ直下に画像ファイルがないので実行できません" & vbCrLf & "マイピクチャ内に3枚以上の画像ファイルを保存して再実行して下さい")
                End
            End If

            ' RestTimer_Tick starts watching for gaps between ticks from this point on.
            RestTimer.Enabled = True

            ' Must run before the ShuffleOrder call below, which reads RanSeed. InitRandomTable
            ' refuses a second call.
            Call InitRandomTable()
            AppGlobals.Settings.LoadSettings()
            AppGlobals.Settings.ReadOptions()
            AppGlobals.Settings.ApplySettings()

            ' The folder dialog opens at the folder chosen above.
            FolderDialog.SelectedPath = AppGlobals._dataFolder
            ' ReadFolder fills myFiles0, and ShuffleOrder then sizes myFilesRandom to match.
            ' ChangeImage needs both.
            Call ReadFolder()
            Call ShuffleOrder()

            ' MyToday is midnight of the same date as MyNow, so the whole-year difference in
            ' MyTick comes out as 0 and MyStartTime keeps its initial value.
            MyNow = Now
            MyToday = CDate(Now.Year & "/" & Now.Month & "/" & Now.Day)
            MyTick = DateDiff(DateInterval.Year, MyToday, MyNow)
            MyStartTime = DateAdd(DateInterval.Year, MyTick, MyStartTime)
            '-----------------------------------------------------------------------

            'DDDに渡す変数に数字を設定
            MyWorkingAreaForm = My.Computer.Screen.WorkingArea
            ' The overlay covers the screen working area, which excludes the taskbar.
            ' ChangeDDDSize compares these four values on every tick to detect a change of
            ' resolution or taskbar position.
            AppGlobals._overlayWidth = MyWorkingAreaForm.Width
            AppGlobals._overlayHeight = MyWorkingAreaForm.Height
            AppGlobals._startX = MyWorkingAreaForm.Left
            AppGlobals._startY = MyWorkingAreaForm.Top
            '-----------------------------------------------------------------------

            AppGlobals._overlayImage = New Bitmap(AppGlobals._overlayWidth, AppGlobals._overlayHeight)

            ' If SaveCG.png exists it becomes _currentPicture and MySavedImageShown is set, so the
            ' ChangeImage call on the next line leaves the saved picture in place.
            GetDefaultImagePostion()
            ChangeImage()

            ' Cleared here so that later timer, button and folder changes move on from the saved
            ' picture.
            MySavedImageShown = False

            Try
                ' A command-line folder, shortcut or image can replace the folder and picture
                ' chosen above. Any exception ends the program after the message.
                Call ReadCommandLine(sender, e)
            Catch ex As Exception
                MsgBox("実行時のオプションに無効な文字が含まれていて実行できません")
                End
            End Try

            ' _maxAlpha must be known before AdjustImagePosition scales the opacity by it.
            Call JudgeColor()
            Call AdjustImagePosition()

            ' Setting Value in code does not raise Scroll, so _opacityBarValue is not written back here.
            ' With Maximum 109 and the default LargeChange of 10, dragging reaches at most 100.
            OpacityScrollBar.Value = AppGlobals._opacityBarValue
            ShowCheckBox.Checked = AppGlobals._overlayShown
            RandomOrderCheckBox.Checked = AppGlobals._randomOrder
            ' Setting True and then False makes CheckedChanged fire at least once whatever the
            ' designer default is. The handler then syncs the interval controls' Enabled state
            ' from _timedChange even if the final value equals the initial one.
            TimedChangeCheckBox.Checked = True
            TimedChangeCheckBox.Checked = False
            TimedChangeCheckBox.Checked = AppGlobals._timedChange
            ' When _refreshOnStart is True, this handler unchecks TimedChangeCheckBox, and because
            ' _loadingControls is still True, _timedChange is not overwritten by that.
            RefreshOnStartCheckBox.Checked = AppGlobals._refreshOnStart
            ' The handlers run by the assignments above skip sounds and setting writes while
            ' _loadingControls is True. It is cleared only after those controls have been loaded.
            AppGlobals._loadingControls = False

            ' The viewer is shown and given the overlay that was drawn above.
            AppGlobals.ViewerForm.Show()
            AppGlobals.ViewerForm.ReplaceImage(AppGlobals._overlayImage)

            ' _fitMode holds 1 to 6. Checking a radio button fires its handler,
            ' which writes the mode back and redraws.
            Select Case AppGlobals._fitMode
                Case 6
                    FullFillRadio.Checked = True
                Case 1
                    FitWidthRadio.Checked = True
                Case 2
                    FitHeightRadio.Checked = True
                Case 3
                    StretchFitRadio.Checked = True
                Case 5
                    CenterRadio.Checked = True
                Case 4
                    TileRadio.Checked = True
            End Select

            ' Dropping a folder, image or shortcut onto the preview is handled by DragDropMyForm.
            ImageView.AllowDrop = True

            ' Timing works in whole seconds counted from MyStartTime. _intervalStart is when the
            ' current interval began and _nextChangeTime is when the next change is due. With a
            ' start of 5000 and a 300 s interval, the next change is due at 5300.
            AppGlobals._intervalStart = DateDiff(DateInterval.Second, MyStartTime, Now)
            ' The countdown starts fresh from now.
            AppGlobals._nextChangeTime = AppGlobals._intervalStart + AppGlobals._intervalSeconds
            ' When this changes the selection, IntervalComboBox's handler recomputes
            ' _intervalSeconds from the text and restarts the countdown.
            IntervalComboBox.SelectedItem = AppGlobals._intervalText
            ' The per-tick work starts only after the overlay, file list and timing values are
            ' ready.
            SlideTimer.Enabled = True

            ' _loadingControls is already False here, so if this changes the check state the
            ' handler stores _playSound and can play a sound.
            SoundCheckBox.Checked = AppGlobals._playSound

            ' The checkbox reflects whether the Startup folder shortcut currently exists, not a
            ' stored setting.
            If GetSro() = True Then
                AppGlobals._startupShortcut = True
            Else
                AppGlobals._startupShortcut = False
            End If

            ' If this checks the box, the handler runs Touroku, which returns at once because the
            ' shortcut already exists.
            StartupCheckBox.Checked = AppGlobals._startupShortcut

            ' With refresh-on-start set, the program waits two seconds and then advances as the
            ' Next button does. This is skipped when a command-line image was applied.
            If AppGlobals._refreshOnStart = True AndAlso MyRestoreFastRun = False Then
                System.Threading.Thread.Sleep(2000)
                Call Button次_Click(sender, e)
            End If

            '透け紙ChangerF.datファイル　作成
            Call CreateDataFile()
        End Sub
        '------------------------------------------

        '透け紙ChangerF.datファイルの作成
        Public Sub CreateDataFile()
            ' The marker file lives in a fixed subfolder of the roaming application data folder;
            ' the folder chain is created first if needed.
            Dim myAppData As String
            Dim myFileName As String

            myAppData = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
            myAppData = myAppData & "\Galrero\DragDrop"

            'フォルダの存在確認
            If Not Directory.Exists(myAppData) Then
                'すべての親フォルダも存在しないときは
                'すべてのフォルダを作成する
                Call Directory.CreateDirectory(myAppData)
            End If

            myFileName = myAppData & "\透け紙ChangerF.dat"
            'txtファイルの存在しないときファイル作成
            If File.Exists(myFileName) = False Then
                ' FreeFile returns an unused file number for the legacy FileOpen, Print and
                ' FileClose calls.
                Dim myNumB As Integer = FreeFile()
                FileOpen(myNumB, myFileName, OpenMode.Output)
                Print(myNumB, "#")
                FileClose(myNumB)
            End If
        End Sub

        '透け紙ChangerF.datファイルの削除
        Public Sub DeleteDataFile()
            Dim myAppData As String
            Dim myFileName As String

            myAppData = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
            myAppData = myAppData & "\Galrero\DragDrop"

            If Not Directory.Exists(myAppData) Then
                'すべての親フォルダも存在しないときは
                'すべてのフォルダを作成する
                Call Directory.CreateDirectory(myAppData)
            End If
            myFileName = myAppData & "\透け紙ChangerF.dat"
            If File.Exists(myFileName) = True Then
                File.Delete(myFileName)
            End If
        End Sub

        ''' <summary>
        ''' For a missing folder or a folder with no files, FolderWorking shows the placeholder and
        ''' myFiles0 keeps its previous contents.
        ''' </summary>
        Private Sub ReadFolder()
            ' フォルダー内の画像ファイルのフルパスを配列に読み込む
            ' ないときは既定の画像を表示

            If Not Directory.Exists(AppGlobals._dataFolder) Then
                FolderWorking()
                Exit Sub
            End If

            FolderPathLabel.Text = AppGlobals._dataFolder

            Dim myFiles2 As Integer
            Dim i As Integer

            'パスの詳細を配列で返す
            Dim myFiles() As String = System.IO.Directory.GetFiles(AppGlobals._dataFolder)
            If myFiles.Length = 0 Then
                FolderWorking()
                Exit Sub
            End If

            ' Sized to all files, then trimmed. myFiles2 is the index of the last match; if
            ' nothing matches it stays -1 and the ReDim Preserve below leaves an empty array.
            ReDim myFiles0(myFiles.Length - 1)
            myFiles2 = -1
            For i = 0 To myFiles.Length - 1

                Dim myFile As String = myFiles(i)
                Dim myExtension As String = _
                    Path.GetExtension(myFile).ToLower()
                ' Extensions are compared after lowercasing, so case does not matter. Files ending
                ' in .jpeg are not listed here.
                If myExtension = ".jpg" Or myExtension = ".png" Or _
                        myExtension = ".bmp" Or myExtension = ".tif" Or _
                        myExtension = ".tiff" Or myExtension = ".gif" Then
                    myFiles2 = myFiles2 + 1
                    myFiles0(myFiles2) = myFile
                End If
            Next i
            ' Trims the array to the matches. Example: 7 files of which 4 are images give myFiles2
            ' = 3 and a 4-entry array in directory order.
            ReDim Preserve myFiles0(myFiles2)
        End Sub

        ''' <summary>
        ''' The placeholder is fully opaque, so _maxAlpha is 255. MyNoImageFolder makes ChangeImage
        ''' stop before it indexes the file list.
        ''' </summary>
        Private Sub FolderWorking()
            MyNoImageFolder = True
            '中央にマーク描く
            AppGlobals._currentPicture = New Bitmap(800, 600)
            Dim GraphicsC As Graphics = Graphics.FromImage(AppGlobals._currentPicture)
            GraphicsC.FillRectangle(Brushes.White, 0, 0, 800, 600)

            Dim DiaB As Integer = 180
            GraphicsC.FillEllipse(Brushes.Red, 400 - DiaB, 300 - DiaB, DiaB + DiaB, DiaB + DiaB)

            AppGlobals._maxAlpha = 255

            ' The preview gets a clone, so later drawing into _currentPicture does not reach the
            ' preview's image.
            ImageView.Image = CType(AppGlobals._currentPicture.Clone(), Image)
        End Sub

        ''' <summary>
        ''' Per-tick driver: idle minimizing, working-area tracking, then the change countdown. It
        ''' returns early while the close prompt is open.
        ''' </summary>
        Private Sub SlideTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SlideTimer.Tick

            ' Clears the yellow highlight that ChangeImage sets when the list wraps or no folder
            ' is usable, so the highlight lasts until the next tick.
            ChangeFolderButton.BackColor = Control.DefaultBackColor

            If MyClosing = True Then Exit Sub

            ' May minimize the form after inactivity.
            GetDataAndTempoOut()

            ' Rebuilds the overlay if the working area moved or resized.
            ChangeDDDSize()

            '定時変更機能　毎秒チェック
            If AppGlobals._overlayShown = False Or AppGlobals._timedChange = False Then
                ' While the overlay is hidden or timed change is off, the due time moves forward
                ' by one each tick, so with one-second ticks the countdown stays where it stopped.
                AppGlobals._nextChangeTime = AppGlobals._nextChangeTime + 1
            End If
            AppGlobals._nowSeconds = DateDiff(DateInterval.Second, MyStartTime, Now)

            InfoLabel.Text = AppGlobals._intervalStart & vbCrLf & AppGlobals._nextChangeTime & vbCrLf & AppGlobals._nowSeconds

            ' Seconds left. Example: due at 5300 and now at 5290 gives 10.
            Dim Countdown As Integer = AppGlobals._nextChangeTime - AppGlobals._nowSeconds
            InfoLabel.Text = InfoLabel.Text & vbCrLf & "あと" & Countdown & "秒"

            If Countdown <= 0 Then
                ' The due time is advanced before the pause check, so one due time never triggers
                ' twice.
                AppGlobals._nextChangeTime = AppGlobals._nextChangeTime + AppGlobals._intervalSeconds
                If AppGlobals._overlayShown = False Or AppGlobals._timedChange = False Then Exit Sub

                ' Same sequence as the Next button: pick the file, measure its alpha, then redraw
                ' and set the opacity.
                ChangeImage()
                JudgeColor()
                AdjustImagePosition()
                If AppGlobals._playSound = True Then
                    My.Computer.Audio.PlaySystemSound(System.Media.SystemSounds.Exclamation)
                End If
            End If
        End Sub

        ''' <summary>
        ''' The preview shows _currentPicture itself, while the viewer receives the fitted
        ''' _overlayImage.
        ''' </summary>
        Private Sub AdjustImagePosition()
            Call AdjustImage()
            ImageView.Image = CType(AppGlobals._currentPicture.Clone(), Image)

            ' Opacity is the picture's own top alpha scaled by the bar, then capped at 255 and at
            ' _maxOpacity. Example: an alpha of 255 with the bar at 80 gives 204.
            AppGlobals._overlayOpacity = AppGlobals._maxAlpha * OpacityScrollBar.Value / 100
            If AppGlobals._overlayOpacity > 255 Then AppGlobals._overlayOpacity = 255
            If AppGlobals._overlayOpacity > AppGlobals._maxOpacity Then AppGlobals._overlayOpacity = AppGlobals._maxOpacity
            AppGlobals.ViewerForm.ReplaceImage(AppGlobals._overlayImage)
        End Sub

        ''' <summary>
        ''' Idle handling. Entering Minimized or Normal plays a sound and restarts the idle clock
        ''' _startTime. In the Normal state, 60 idle seconds with the overlay shown minimize the
        ''' form. MyWindowstateMinimizedNow adds a one-time 15-second minimize that ends at the
        ''' first minimize.
        ''' </summary>
        Private Sub GetDataAndTempoOut()

            ' Starts True and is cleared the first time the form becomes minimized, so the
            ' 15-second rule applies only before that.
            Static MyWindowstateMinimizedNow As Boolean = True
            Static WindowstateMinimizedBefore As System.Object = (Me.WindowState = FormWindowState.Maximized)
            Dim CurrentTime As Date
            Dim DelayTime As Integer

            If Me.WindowState = FormWindowState.Minimized Then

                If WindowstateMinimizedBefore <> FormWindowState.Minimized Then
                    WindowstateMinimizedBefore = Me.WindowState
                    If AppGlobals._playSound = True Then
                        My.Computer.Audio.PlaySystemSound(System.Media.SystemSounds.Asterisk)
                    End If
                    AppGlobals._startTime = Now
                    MyWindowstateMinimizedNow = False
                End If

            Else
                If Me.WindowState = FormWindowState.Normal Then
                    If WindowstateMinimizedBefore <> FormWindowState.Normal Then
                        WindowstateMinimizedBefore = Me.WindowState
                        If AppGlobals._playSound = True Then
                            My.Computer.Audio.PlaySystemSound(System.Media.SystemSounds.Asterisk)
                        End If
                        AppGlobals._startTime = Now
                    End If
                End If

            End If

            ' DelayTime is in whole seconds since the last state change, mouse move over the form
            ' or folder choice.
            If Me.WindowState = FormWindowState.Normal Then

                CurrentTime = Now
                DelayTime = DateDiff(DateInterval.Second, AppGlobals._startTime, CurrentTime)
                ' _choosingFolder keeps the idle clock at zero while a folder is being chosen.
                If AppGlobals._choosingFolder = True Then
                    AppGlobals._startTime = Now
                    Exit Sub
                End If

                ' Only while the overlay is shown; with it hidden, the form can stay open
                ' indefinitely.
                If DelayTime > 60 AndAlso AppGlobals._overlayShown = True Then
                    Me.WindowState = FormWindowState.Minimized
                End If

                If MyWindowstateMinimizedNow = True Then
                    If DelayTime > 15 Then
                        MyWindowstateMinimizedNow = False
                        Me.WindowState = FormWindowState.Minimized
                    End If
                End If
            End If

        End Sub

        ''' <summary>
        ''' Advances to the next file, either in plain order or through the shuffled map, and loads
        ''' it into _currentPicture. The caller then measures and draws it.
        ''' </summary>
        Private Sub ChangeImage()
            ' Without a usable folder there is no list to index, so the folder button is
            ' highlighted and nothing changes.
            If MyNoImageFolder = True Then
                ChangeFolderButton.BackColor = System.Drawing.Color.Yellow
                Exit Sub
            End If
            If MySavedImageShown = True Then Exit Sub

            Static CountS As Integer = 0
            Static NextSearchFolder As Boolean = True

            ' NextSearchFolder is set False just before the test, so the index is advanced by one
            ' on every call that gets this far.
            NextSearchFolder = False
            If NextSearchFolder = True Then
                NextSearchFolder = False
            Else
                AppGlobals._imageIndex = AppGlobals._imageIndex + 1
            End If

            ' Wrap: the index restarts at 0 and a new seed taken from the clock reshuffles the
            ' order. Example: 10:20:35 gives 35 + 20 + 10 = 65, which ShuffleOrder reduces to 5.
            If AppGlobals._imageIndex >= myFiles0.Length Then
                AppGlobals._imageIndex = 0
                AppGlobals._shuffleSeed = Now.Second + Now.Minute + Now.Hour
                ShuffleOrder()
                ChangeFolderButton.BackColor = System.Drawing.Color.Yellow
            End If
            ' _randomOrder holds the random-order option, and myFilesRandom maps a position to a
            ' file index.
            If AppGlobals._randomOrder = True Then
                ' In random order, position _imageIndex is looked up in the permutation; otherwise
                ' the position is the file index.
                CountS = myFilesRandom(AppGlobals._imageIndex)
            Else
                CountS = AppGlobals._imageIndex
            End If

            AppGlobals._currentPicture = _imageLoader.LoadThumbnail(myFiles0(CountS))
            StatusLabel.Text = "Random番号 =" & AppGlobals._shuffleSeed & "  count =" & AppGlobals._imageIndex & "  c1=" & CountS & " " & Path.GetFileName(myFiles0(CountS))
        End Sub

        ''' <summary>
        ''' Loads the picture that ReadCommandLine saved as SaveCG.png, if present, and sets
        ''' MySavedImageShown so that it survives Load's first ChangeImage.
        ''' </summary>
        Private Sub GetDefaultImagePostion()
            Dim myFileName As String = AppGlobals._appDataFolder & "\SaveCG.png"
            If File.Exists(myFileName) = False Then Exit Sub

            MySavedImageShown = True

            AppGlobals._currentPicture = _imageLoader.LoadThumbnail(myFileName)
        End Sub

        ''' <summary>
        ''' Clears the overlay to transparent and draws _currentPicture into it using the mode in
        ''' _fitMode (1 to 6). Opacity and the preview are left to AdjustImagePosition.
        ''' </summary>
        Private Sub AdjustImage()
            ' Zeroing every byte makes each pixel transparent black, so areas the picture does not
            ' cover stay see-through.
            Call MemoryClear(AppGlobals._overlayImage)

            Dim graphicsX As Graphics = Graphics.FromImage(AppGlobals._overlayImage)

            Dim myWidth As Integer
            Dim myHeight As Integer
            Dim MyW As Integer = AppGlobals._currentPicture.Width
            Dim myH As Integer = AppGlobals._currentPicture.Height

            myWidth = AppGlobals._overlayImage.Width
            myHeight = AppGlobals._overlayImage.Height

            Dim MyImageWidth As Integer
            Dim MyX_Start As Integer
            Dim MyImageHeight As Integer
            Dim MyY_Start_Top As Integer
            Dim MyX_locate As Integer
            Dim MyY_locate As Integer
            Dim MyX_Start_Top As Integer
            Dim MyY_Start As Integer

            Select Case AppGlobals._fitMode
                Case 1
                    ' Mode 1 scales the picture to the overlay width and centres it vertically; a
                    ' negative start crops the top and bottom. Example: a 1920x1040 area and an
                    ' 800x600 picture give 1920x1440 drawn at y = -200.
                    MyImageWidth = myWidth / MyW * MyW
                    MyImageHeight = myWidth / MyW * myH
                    MyY_Start_Top = (myHeight - MyImageHeight) / 2
                    MyX_Start = 0
                    graphicsX.DrawImage(AppGlobals._currentPicture, MyX_Start, MyY_Start_Top, MyImageWidth, MyImageHeight)

                Case 2
                    ' Mode 2 scales the picture to the overlay height and centres it horizontally.
                    ' Example: a 1920x1040 area and an 800x600 picture give a width of 1386.7,
                    ' stored as 1387, and x = 266.5, stored as 266.
                    MyImageWidth = myHeight / myH * MyW
                    MyImageHeight = myHeight / myH * myH
                    MyX_Start = (myWidth - MyImageWidth) / 2
                    MyY_Start_Top = 0
                    graphicsX.DrawImage(AppGlobals._currentPicture, MyX_Start, MyY_Start_Top, MyImageWidth, MyImageHeight)

                Case 3

                    graphicsX.DrawImage(AppGlobals._currentPicture, 0, 0, AppGlobals._overlayImage.Width, AppGlobals._overlayImage.Height)

                Case 5
                    ' Mode 5 draws at native size, centred. Example: a 1920x1040 area and an
                    ' 800x600 picture give x = 560, y = 220; a larger picture gets a negative
                    ' start and is cropped.
                    MyX_Start = (myWidth - MyW) / 2
                    MyY_Start_Top = (myHeight - myH) / 2
                    graphicsX.DrawImage(AppGlobals._currentPicture, MyX_Start, MyY_Start_Top, MyW, myH)

                Case 4

                    ' Mode 4 tiles at native size. One tile is centred, then the start is moved
                    ' left and up by whole tiles until it is below 0, so the tiles cover the
                    ' top-left edge.
                    MyX_locate = MyW / 2
                    MyY_locate = myH / 2
                    Dim myX_center As Integer = AppGlobals._overlayImage.Width / 2
                    Dim myY_center As Integer = AppGlobals._overlayImage.Height / 2

                    MyX_Start_Top = myX_center - MyX_locate
                    MyY_Start = myY_center - MyY_locate

                    ' Example: width 1920 and picture width 800 give 960 - 400 = 560, then -240.
                    ' Columns are drawn at -240, 560 and 1360. A start of exactly 0 also moves, to
                    ' -800.
                    Do While MyX_Start_Top >= 0
                        MyX_Start_Top = MyX_Start_Top - MyW
                    Loop
                    Do While MyY_Start >= 0
                        MyY_Start = MyY_Start - myH
                    Loop

                    ' The loops stop once the start passes the overlay width or height; tiles that
                    ' stick out past the right or bottom edge are clipped by the bitmap.
                    For MyX_locate = MyX_Start_Top To myWidth Step MyW
                        For MyY_locate = MyY_Start To myHeight Step myH
                            graphicsX.DrawImage(AppGlobals._currentPicture, MyX_locate, MyY_locate, MyW, myH)
                        Next
                    Next

                Case 6
                    '********************************************************************
                    'すっぽり最大
                    '********************************************************************
                    Dim WaraY As Single
                    Dim WaraX As Single

                    WaraY = AppGlobals._overlayImage.Width / AppGlobals._overlayImage.Height
                    WaraX = AppGlobals._currentPicture.Width / AppGlobals._currentPicture.Height

                    ' Mode 6 maps the picture's corners (0, 0) and (MyW, myH) into overlay
                    ' coordinates with ComputeInnerFit, writing the first corner into MyImageWidth
                    ' and MyImageHeight and the second into MyX_Start and MyY_Start_Top.
                    Call ComputeInnerFit(0, 0, MyImageWidth, MyImageHeight, myWidth, myHeight, MyW, myH)

                    Call ComputeInnerFit(MyW, myH, MyX_Start, MyY_Start_Top, myWidth, myHeight, MyW, myH)

                    ' Draws from the first mapped corner with a size equal to the difference
                    ' between the corners. Example: a 1920x1040 area and an 800x600 picture map to
                    ' about (267, 0) and (1654, 1041), drawing 1387 by 1041, full height and
                    ' centred across.
                    graphicsX.DrawImage(AppGlobals._currentPicture, MyImageWidth, MyImageHeight, MyX_Start - MyImageWidth, MyY_Start_Top - MyImageHeight)
            End Select

        End Sub

        ''' <summary>
        ''' Copies the pixels out, zeroes them and copies them back, inside LockBits and UnlockBits.
        ''' </summary>
        Private Sub MemoryClear(ByRef image1 As Bitmap)
            Dim myPoint As Integer
            Dim data As System.Drawing.Imaging.BitmapData
            Dim myData As Integer
            Dim addr As IntPtr
            Dim myRectangle As System.Drawing.Rectangle
            Dim myArrayY() As Byte
            Dim memorysize As ULong = My.Computer.Info.AvailablePhysicalMemory

            myRectangle = New System.Drawing.Rectangle(0, 0, image1.Width, image1.Height)
            data = image1.LockBits(myRectangle, _
            System.Drawing.Imaging.ImageLockMode.ReadWrite, _
            image1.PixelFormat)

            addr = data.Scan0

            ' The byte count assumes 4 bytes per pixel with no row padding. This holds for the
            ' overlay bitmaps, which are created with New Bitmap(width, height) in 32-bit ARGB.
            myData = image1.Width * image1.Height * 4

            ReDim myArrayY(myData - 1)
            System.Runtime.InteropServices.Marshal.Copy(addr, myArrayY, 0, myData)

            myPoint = myData - 1

            For myWitdh As Integer = 0 To myArrayY.Length - 1
                myArrayY(myWitdh) = 0
            Next

            System.Runtime.InteropServices.Marshal.Copy(myArrayY, 0, addr, myData)
            image1.UnlockBits(data)

        End Sub

        ''' <summary>
        ''' Detects a change in the screen working area, such as a resolution change or a moved
        ''' taskbar. On a change it rebuilds the overlay at the new size, redraws the picture into
        ''' it and moves and resizes the viewer to match.
        ''' </summary>
        Private Sub ChangeDDDSize()
            Dim MyWorkingAreaForm As Rectangle = My.Computer.Screen.WorkingArea
            Dim MyMySizeChange As Boolean
            Dim ChangeBmpHeight As Integer
            Dim ChangeBmpLeft As Integer
            Dim ChangeBmpTop As Integer
            Dim ChangeBmpWidth As Integer = MyWorkingAreaForm.Width

            'DDDに渡す変数に数字を設定
            ChangeBmpHeight = MyWorkingAreaForm.Height
            ChangeBmpLeft = MyWorkingAreaForm.Left
            ChangeBmpTop = MyWorkingAreaForm.Top
            MyMySizeChange = False
            If ChangeBmpWidth <> AppGlobals._overlayWidth Then MyMySizeChange = True
            If ChangeBmpHeight <> AppGlobals._overlayHeight Then MyMySizeChange = True
            If ChangeBmpLeft <> AppGlobals._startX Then MyMySizeChange = True
            If ChangeBmpTop <> AppGlobals._startY Then MyMySizeChange = True

            If MyMySizeChange = True Then
                If AppGlobals._playSound = True Then
                    My.Computer.Audio.PlaySystemSound(System.Media.SystemSounds.Asterisk)
                End If
                AppGlobals._overlayWidth = ChangeBmpWidth
                AppGlobals._overlayHeight = ChangeBmpHeight
                AppGlobals._startX = ChangeBmpLeft
                AppGlobals._startY = ChangeBmpTop
                ' A new bitmap is needed because the overlay size is fixed at creation;
                ' AdjustImage then redraws the current picture into it.
                AppGlobals._overlayImage = New Bitmap(AppGlobals._overlayWidth, AppGlobals._overlayHeight)

                '-----------------------------------------------------------------------
                'DDDに画像を更新させる
                Call AdjustImage()

                AppGlobals.ViewerForm.Width = AppGlobals._overlayWidth
                AppGlobals.ViewerForm.Height = AppGlobals._overlayHeight
                AppGlobals.ViewerForm.Left = AppGlobals._startX
                AppGlobals.ViewerForm.Top = AppGlobals._startY
                AppGlobals.ViewerForm.ReplaceImage(AppGlobals._overlayImage)
            End If
        End Sub

        ''' <summary>
        ''' None of the six mode handlers tests Checked, so each one runs both when its button
        ''' becomes checked and when it becomes unchecked, and each time it sets its own mode and
        ''' redraws.
        ''' </summary>
        Private Sub RadioButton横幅に合わせる_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FitWidthRadio.CheckedChanged
            AppGlobals._fitMode = 1
            AdjustImagePosition()
            OnOffSet()
        End Sub

        Private Sub RadioButton縦幅に合わせる_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FitHeightRadio.CheckedChanged
            AppGlobals._fitMode = 2
            AdjustImagePosition()
            OnOffSet()
        End Sub

        Private Sub RadioButton画面に合わせて伸縮_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StretchFitRadio.CheckedChanged
            AppGlobals._fitMode = 3
            AdjustImagePosition()
            OnOffSet()
        End Sub

        Private Sub RadioButton並べて表示_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TileRadio.CheckedChanged
            AppGlobals._fitMode = 4
            AdjustImagePosition()
            OnOffSet()
        End Sub

        Private Sub RadioButton中央に表示_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CenterRadio.CheckedChanged
            AppGlobals._fitMode = 5
            AdjustImagePosition()
            OnOffSet()
        End Sub

        Private Sub RadioButtonすっぽり最大_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FullFillRadio.CheckedChanged
            AppGlobals._fitMode = 6
            AdjustImagePosition()
            OnOffSet()
        End Sub

        ''' <summary>
        ''' Feedback sound used after a mode change.
        ''' </summary>
        Private Sub OnOffSet()
            If AppGlobals._playSound = True Then
                My.Computer.Audio.PlaySystemSound(System.Media.SystemSounds.Asterisk)
            End If
        End Sub

        ''' <summary>
        ''' Reads the number from every character except the last, accepting full-width and ASCII
        ''' digits, and takes the unit from the last character: 秒 for seconds, 分 for minutes, 間 for
        ''' hours. Example: "１２時間" gives 12 * 3600 = 43200. An unknown unit leaves _intervalSeconds as it
        ''' was, and the countdown restarts either way.
        ''' </summary>
        Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IntervalComboBox.SelectedIndexChanged
            Dim MyNum As Integer
            Dim mys As String = IntervalComboBox.SelectedItem
            ' The last character is the unit; the loop below reads only the characters before it.
            Dim MySo As String = Mid(mys, Len(mys), 1)
            Dim myc As Integer
            MyNum = 0
            Dim myv As String
            For myc = 1 To Len(mys) - 1
                myv = Mid(mys, myc, 1)
                ' Non-digit characters are skipped, so a label such as 30秒 reads 30 and a label
                ' with 時 before its last character still reads its digits. Full-width digits are
                ' narrowed before Val.
                If "０" <= myv And myv <= "９" Then
                    myv = StrConv(myv, vbNarrow)
                    MyNum = MyNum * 10 + Val(myv)
                ElseIf "0" <= myv And myv <= "9" Then
                    MyNum = MyNum * 10 + Val(myv)
                End If
            Next

            If MySo = "秒" Then
                AppGlobals._intervalSeconds = MyNum
            ElseIf MySo = "分" Then
                AppGlobals._intervalSeconds = MyNum * 60
            ElseIf MySo = "間" Then
                AppGlobals._intervalSeconds = MyNum * 3600
            End If

            ' Any selection restarts the countdown from now with the current _intervalSeconds.
            AppGlobals._intervalStart = DateDiff(DateInterval.Second, MyStartTime, Now)
            AppGlobals._nextChangeTime = AppGlobals._intervalStart + AppGlobals._intervalSeconds
            If AppGlobals._playSound = True Then
                My.Computer.Audio.PlaySystemSound(System.Media.SystemSounds.Asterisk)
            End If
            ' The text itself is stored so Load can select the same item again through
            ' SelectedItem.
            AppGlobals._intervalText = mys
        End Sub

        Private Sub CheckBox表示する_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShowCheckBox.CheckedChanged
            'チェックボックス.チェック状態を設定
            AppGlobals._overlayShown = ShowCheckBox.Checked

            ' _overlayShown is the overlay-visible option. Showing the overlay also brings this form
            ' to the front and enables the mode choices.
            If AppGlobals._overlayShown = True Then
                'チェックを入れた時の処理。DDD表示。
                AppGlobals.ViewerForm.Show()
                Me.Show()
                Me.TopMost = True
                DisplayModePanel.Enabled = True
                ' During Load the viewer and panel are still set, but the sound is skipped.
                If AppGlobals._loadingControls = True Then Exit Sub
                If AppGlobals._playSound = True Then
                    My.Computer.Audio.PlaySystemSound(System.Media.SystemSounds.Asterisk)
                End If
            Else
                'チェックを外した時の処理。DDD非表示。
                AppGlobals.ViewerForm.Hide()
                DisplayModePanel.Enabled = False
            End If

        End Sub

        Private Sub CheckBox定時で自動変更_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimedChangeCheckBox.CheckedChanged

            ' Enabled is synced from the stored value before the _loadingControls check, so it stays
            ' right even when the change itself is skipped.
            IntervalComboBox.Enabled = AppGlobals._timedChange
            IntervalLabel.Enabled = AppGlobals._timedChange
            If AppGlobals._loadingControls = True Then Exit Sub

            AppGlobals._timedChange = TimedChangeCheckBox.Checked
            IntervalComboBox.Enabled = AppGlobals._timedChange
            IntervalLabel.Enabled = AppGlobals._timedChange

            ' Timed change and refresh-on-start exclude each other. Turning one on unchecks the
            ' other, and the other's handler does nothing further because it only acts when its
            ' box becomes checked.
            If AppGlobals._timedChange = True Then
                RefreshOnStartCheckBox.Checked = False
                If AppGlobals._playSound = True Then
                    My.Computer.Audio.PlaySystemSound(System.Media.SystemSounds.Asterisk)
                End If
            End If
        End Sub

        ''' <summary>
        ''' This handler has no _loadingControls check, so it stores the flag and, when checked,
        ''' unchecks timed change even during Load.
        ''' </summary>
        Private Sub CheckBox起動の度に画像更新_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RefreshOnStartCheckBox.CheckedChanged
            AppGlobals._refreshOnStart = RefreshOnStartCheckBox.Checked
            If AppGlobals._refreshOnStart = True Then
                TimedChangeCheckBox.Checked = False
                If AppGlobals._playSound = True Then
                    My.Computer.Audio.PlaySystemSound(System.Media.SystemSounds.Asterisk)
                End If
            End If
        End Sub

        ''' <summary>
        ''' Finds the highest alpha in the picture and stores it in _maxAlpha as the base for overlay
        ''' opacity. An opaque top-left pixel ends the search at 255. A black, partly transparent
        ''' top-left pixel limits the search to the first 31 pixels of row 0, so such pictures must
        ''' be at least 31 pixels wide. Otherwise one pixel per column is read along the diagonal,
        ''' and a fully transparent picture gives 0.
        ''' </summary>
        Private Sub JudgeColor()
            '白黒優先で黒を選ぶ

            Dim MyColor As Integer
            Dim DefaultColor As Color = AppGlobals._currentPicture.GetPixel(0, 0)
            If DefaultColor.A = 255 Then
                AppGlobals._maxAlpha = 255
                Exit Sub
            End If
            MyColor = 0

            Dim MyHist As Integer
            Dim myHeight As Integer
            Dim i As Integer
            Dim MyTranparent As Integer
            Dim MyY As Integer

            ' A black top-left pixel that is partly but not fully transparent.
            If DefaultColor.R = 0 And DefaultColor.G = 0 And _
                DefaultColor.B = 0 And Not DefaultColor.A = 0 Then
                MyColor = 0
                For i = 0 To 30
                    DefaultColor = AppGlobals._currentPicture.GetPixel(i, 0)
                    If DefaultColor.A > MyColor Then
                        MyColor = DefaultColor.A
                    End If
                Next
                AppGlobals._maxAlpha = MyColor
                Exit Sub
            End If

            MyHist = AppGlobals._currentPicture.Width
            myHeight = AppGlobals._currentPicture.Height

            For i = 0 To MyHist - 1
                MyTranparent = i
                ' Walks down the diagonal as x goes across. Example: a 400x300 picture at i = 200
                ' reads (200, 150). The clamp covers rounding up. A 4x1 picture at i = 3 gives
                ' 0.75, rounded to 1, which is clamped to 0.
                MyY = myHeight * i / MyHist
                If MyY >= myHeight Then
                    MyY = myHeight - 1
                End If
                DefaultColor = AppGlobals._currentPicture.GetPixel(MyTranparent, MyY)
                If DefaultColor.A > MyColor Then
                    MyColor = DefaultColor.A
                End If
            Next
            AppGlobals._maxAlpha = MyColor

        End Sub

        ''' <summary>
        ''' Paints a black 300x300 square at the top left of _currentPicture and writes _maxAlpha
        ''' and _overlayOpacity on it in large yellow text.
        ''' </summary>
        Private Sub JudgeColor1()
            Dim Graphicsc As Graphics = Graphics.FromImage(AppGlobals._currentPicture)
            Graphicsc.FillRectangle(Brushes.Black, 0, 0, 300, 300)
            Graphicsc.DrawString(AppGlobals._maxAlpha, New Font("", 100), Brushes.Yellow, 0, 0)
            Graphicsc.DrawString(AppGlobals._overlayOpacity, New Font("", 100), Brushes.Yellow, 0, 100)

        End Sub

        ''' <summary>
        ''' Scroll fires only for user changes. The value is stored for the settings and the overlay
        ''' is redrawn with the new opacity.
        ''' </summary>
        Private Sub HScrollBar透明度_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles OpacityScrollBar.Scroll
            If AppGlobals._loadingControls = True Then Exit Sub
            AppGlobals._opacityBarValue = OpacityScrollBar.Value
            AdjustImagePosition()
        End Sub

        ''' <summary>
        ''' Moving the mouse over the form restarts the idle clock used by GetDataAndTempoOut.
        ''' </summary>
        Private Sub Form1_MouseMove(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.MouseMove
            AppGlobals._startTime = Now
        End Sub

        Private Sub Buttonフォルダ変更_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChangeFolderButton.Click
            Call SearchFolder("Click", " ")
        End Sub

        ''' <summary>
        ''' Two modes. Click shows the folder dialog and asks again until the user picks a folder
        ''' with at least one image or cancels. DragDrop checks the given path once and gives up
        ''' with a message if it holds no images.
        ''' </summary>
        Private Sub SearchFolder(ByVal mySender As String, ByVal MyDroped As String)
            Dim myFlag As Boolean
            Dim chosenFolder As String

            If mySender = "DragDrop" Then
                AppGlobals._choosingFolder = True
                chosenFolder = MyDroped
                GoTo CheckFolder
            End If
SearchLoop:
            ' _choosingFolder stays True while the dialog is open, so the idle check cannot minimize
            ' the form underneath it. Every exit path clears it.
            AppGlobals._choosingFolder = True
            If FolderDialog.ShowDialog() = DialogResult.Cancel Then
                AppGlobals._choosingFolder = False
                Exit Sub
            End If
            chosenFolder = FolderDialog.SelectedPath

CheckFolder:
            'ファイルが許可の型式で存在するかチェック
            myFlag = False
            ' Only the extension is checked, so one matching file is enough to accept the folder.
            Dim files() As String = System.IO.Directory.GetFiles(chosenFolder)
            If files.Length <> 0 Then
                Dim i As Integer
                For i = 0 To files.Length - 1

                    Dim file As String = files(i)
                    Dim Extension As String = Path.GetExtension(file).ToLower()
                    If Extension = ".jpg" Or Extension = ".png" Or _
                            Extension = ".bmp" Or Extension = ".tif" Or _
                            Extension = ".tiff" Or Extension = ".gif" Then
                        myFlag = True
                    End If
                Next i
            End If

            If myFlag = False Then
                MsgBox("選択したフォルダ内に画像ファイルが見つかりません" & vbCrLf & "別のフォルダを選択してください")
                ' In dialog mode the dialog is shown again; a dropped folder is not retried.
                If Not mySender = "DragDrop" Then GoTo SearchLoop
                AppGlobals._choosingFolder = False
                Exit Sub
            End If

            MyNoImageFolder = False
            AppGlobals._choosingFolder = False
            AppGlobals._dataFolder = chosenFolder
            Call ReadFolder()
            ' Setting the index to the last position makes the ChangeImage call below wrap to 0
            ' and reshuffle, so a new folder starts from its first position.
            AppGlobals._imageIndex = myFiles0.Length - 1
            Call ChangeImage()
            Call JudgeColor()
            Call AdjustImagePosition()

            ' The countdown restarts from the folder change.
            AppGlobals._intervalStart = DateDiff(DateInterval.Second, MyStartTime, Now)
            AppGlobals._nextChangeTime = AppGlobals._intervalStart + AppGlobals._intervalSeconds
            If AppGlobals._playSound = True Then
                My.Computer.Audio.PlaySystemSound(System.Media.SystemSounds.Asterisk)
            End If
        End Sub

        ''' <summary>
        ''' Chooses the startup folder. The current _dataFolder is returned when it holds 3 or more
        ''' images; otherwise a saved base folder plus a relative path from the viewer settings
        ''' file. An empty string, with _savedFolderMissing set, means no settings file or no such
        ''' folder.
        ''' </summary>
        Public Function LoadSavedFolder() As String
            If Not File.Exists(AppGlobals._viewerSettingsPath) Then
                AppGlobals._savedFolderMissing = True
                Return ""
            End If

            Dim myFilePath As String
            Dim iSourceFile As Integer
            Dim [myBase] As String = Nothing
            Dim myDrive As String = Nothing
            Dim MyPath As String
            Dim iCount As Integer

            'パタパタフォルダー（透け紙Changer/ステンドグラス/）がある時はそれを返す
            If Directory.Exists(AppGlobals._dataFolder) Then
                iCount = fnCountFiles(AppGlobals._dataFolder)
                If iCount >= 3 Then Return AppGlobals._dataFolder
            End If

            '設定ファイルの内容からパスを返す
            iSourceFile = FreeFile()
            FileOpen(iSourceFile, AppGlobals._viewerSettingsPath, OpenMode.Input)

            ' Input reads two comma-separated fields: a base-folder name and a path below it.
            Input(iSourceFile, [myBase])
            Input(iSourceFile, myDrive)
            FileClose(iSourceFile)

            ' Each known name maps to a special folder. An unknown name falls back to the root of
            ' drive C.
            Select Case [myBase]
                Case "MyPicture"
                    MyPath = System.Environment.GetFolderPath(System.Environment.SpecialFolder.MyPictures)
                    MyPath = MyPicFolder
                Case "MyDocument"
                    MyPath = System.Environment.GetFolderPath(System.Environment.SpecialFolder.Personal)
                Case "MyMusic"
                    MyPath = System.Environment.GetFolderPath(System.Environment.SpecialFolder.MyMusic)
                Case "Desktop"
                    MyPath = System.Environment.GetFolderPath(System.Environment.SpecialFolder.Desktop)
                Case "StartupPath"
                    MyPath = System.Windows.Forms.Application.StartupPath
                Case Else
                    MyPath = "c:"
            End Select

            ' A leading backslash is dropped so the join below does not double it. Example:
            ' Desktop with \pics gives the Desktop path followed by \pics.
            If Mid(myDrive, 1, 1) = "\" Then
                myDrive = Mid(myDrive, 2, Len(myDrive) - 1)
            End If
            myFilePath = MyPath & "\" & myDrive

            If Not Directory.Exists(myFilePath) Then
                AppGlobals._savedFolderMissing = True
                Return ""
            End If
            Return myFilePath
        End Function

        ''' <summary>
        ''' Builds myFilesRandom as a permutation of file indexes, so random order still shows each
        ''' file once per round. It starts in order and is mixed by 1000 swaps taken from RanSeed,
        ''' so the same _shuffleSeed and table always give the same order.
        ''' </summary>
        Public Sub ShuffleOrder()
            Dim i1 As Integer
            Dim i2 As Integer

            Dim r1 As Integer
            Dim r2 As Integer
            Dim r3 As Integer
            Dim r4 As Integer
            Dim lastIndex As Integer
            Dim rj As Integer
            Dim rk As Integer

            ' 配列をクリアする
            ReDim myFilesRandom(myFiles0.Length - 1)

            For i1 = 0 To myFiles0.Length - 1
                myFilesRandom(i1) = i1
            Next
            ' Lists of 0, 1 or 2 files stay in plain order.
            If myFiles0.Length <= 2 Then Exit Sub

            ' The seed index must stay between 0 and 9 so that _shuffleSeed + 1 is at most 10 and both
            ' lookups stay inside RanSeed. ChangeImage sets _shuffleSeed to second + minute + hour,
            ' which can reach 141.
            AppGlobals._shuffleSeed = AppGlobals._shuffleSeed Mod 10

            ' Two start points in the table. The loop walks from each of them in steps of one,
            ' wrapping at 100.
            r2 = RanSeed(AppGlobals._shuffleSeed)
            r4 = RanSeed(AppGlobals._shuffleSeed + 1)

            lastIndex = myFiles0.Length - 1
            For i2 = 1 To 1000
                r1 = RanSeed(r2)
                r3 = RanSeed(r4)
                r2 = (r2 + 1) Mod 100
                r4 = (r4 + 1) Mod 100
                ' Table values read here are 0 to 99, so the result lies between 0 and lastIndex and is
                ' inside the array. Example: with 5 files lastIndex = 4, and a value of 62 gives
                ' Int(0.62 * 4) = 2.
                r1 = Int(RanSeed(r2) / 100 * lastIndex)
                r3 = Int(RanSeed(r4) / 100 * lastIndex)

                If r1 <> r3 Then
                    rj = myFilesRandom(r1)
                    rk = myFilesRandom(r3)
                    myFilesRandom(r1) = rk
                    myFilesRandom(r3) = rj
                End If
            Next
        End Sub

        ''' <summary>
        ''' Fills RanSeed with 0 to 100, then makes 1000 swaps among entries 0 to 99 at positions
        ''' from Rnd, leaving entry 100 in place. The static flag shows a message and stops if the
        ''' table is filled a second time.
        ''' </summary>
        Public Sub InitRandomTable()
            Dim myNumber As Integer
            Dim mp As Integer
            Dim swapA As Integer
            Dim swapB As Integer
            Dim i1 As Integer
            Dim i2 As Integer
            Static AlreadySet As Boolean = False

            If AlreadySet = True Then
                MsgBox("乱数を2回設定してはいけません")
                Stop
            End If
            AlreadySet = True

            For i1 = 0 To 100
                RanSeed(i1) = i1
            Next

            For i2 = 1 To 1000
                myNumber = Int(Rnd(1) * 100)
                mp = Int(Rnd(1) * 100)

                If myNumber <> mp Then
                    swapA = RanSeed(myNumber)
                    swapB = RanSeed(mp)
                    RanSeed(myNumber) = swapB
                    RanSeed(mp) = swapA
                End If
            Next
        End Sub

        ''' <summary>
        ''' Maps a point (x1, y1) in image coordinates into container coordinates for a fill that
        ''' covers the container and crops the overflow. All sizes are reduced by 1 so they count
        ''' last-pixel indexes. A size that becomes 0 shows a message and leaves x2 and y2
        ''' unchanged.
        ''' </summary>
        Public Sub ComputeOuterFit(ByRef x2 As Single, ByRef y2 As Single, ByVal x1 As Single, ByVal y1 As Single, ByVal imageWidth As Single, ByVal imageHeight As Single, ByVal containerWidth As Single, ByVal containerHeight As Single)
            'Y方向軸に1用いて計算
            imageWidth -= 1
            imageHeight -= 1
            containerWidth -= 1
            containerHeight -= 1

            If containerWidth = 0 Or containerHeight = 0 Or imageWidth = 0 Or imageHeight = 0 Then
                MsgBox("画像の大きさが０は計算できません")
                Exit Sub
            End If

            Dim w As Single
            Dim h As Single
            Dim wContainer As Single
            Dim wRatio As Single = imageWidth / imageHeight
            wContainer = containerWidth / containerHeight
            ' A narrower image is scaled to the container width and shifted up by half the extra
            ' height. Example: a 801x601 image in a 1921x1041 container scales by 2.4, so (0, 0)
            ' maps to (0, -200) and (800, 600) maps to (1920, 1240).
            If wRatio <= wContainer Then
                'Y方向
                Dim displayHeight As Single = imageHeight / imageWidth * containerWidth
                Dim sura As Single = (imageHeight / imageWidth * containerWidth - containerHeight) / 2
                w = x1 / imageWidth * containerWidth
                h = y1 / imageWidth * containerWidth
                h -= (imageHeight / imageWidth * containerWidth - containerHeight) / 2
            Else
                'X方向
                w = x1 / imageHeight * containerHeight
                h = y1 / imageHeight * containerHeight
                w -= (imageWidth / imageHeight * containerHeight - containerWidth) / 2
            End If
            x2 = w
            y2 = h
        End Sub

        ''' <summary>
        ''' Maps a point (x1, y1) in source coordinates into area coordinates for a fit that shows
        ''' the whole source with bars. All sizes are reduced by 1 before use. A size that becomes 0
        ''' shows a message and leaves x2 and y2 unchanged.
        ''' </summary>
        Public Sub ComputeInnerFit(ByVal x1 As Single, ByVal y1 As Single, ByRef x2 As Single, ByRef y2 As Single, ByVal areaWidth As Single, ByVal areaHeight As Single, ByVal sourceWidth As Single, ByVal sourceHeight As Single)
            'Y方向軸に1用いて計算
            areaWidth -= 1
            areaHeight -= 1
            sourceWidth -= 1
            sourceHeight -= 1

            If sourceWidth = 0 Or sourceHeight = 0 Or areaWidth = 0 Or areaHeight = 0 Then
                MsgBox("画像の大きさが０は計算できません")
                Exit Sub
            End If

            Dim wSource As Single
            Dim wArea As Single
            Dim w As Single = x1
            Dim h As Single = y1
            wArea = areaWidth / areaHeight
            wSource = sourceWidth / sourceHeight
            Dim outX As Single
            Dim outY As Single
            ' The bar offset is added in source units before scaling. Example: a 201x101 area and
            ' a 101x101 source take the X branch, with offset (200 - 100) / 2 = 50, so (0, 0) maps
            ' to (50, 0) and (100, 100) maps to (150, 100).
            If wArea <= wSource Then
                'Y方向
                h += (areaHeight / areaWidth * sourceWidth - sourceHeight) / 2
                outX = w / sourceWidth * areaWidth
                outY = h / sourceWidth * areaWidth
            Else
                'X方向
                w += (areaWidth / areaHeight * sourceHeight - sourceWidth) / 2
                outX = w / sourceHeight * areaHeight
                outY = h / sourceHeight * areaHeight
            End If
            x2 = outX
            y2 = outY
        End Sub

        Private Sub CheckBox音_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SoundCheckBox.CheckedChanged
            AppGlobals._playSound = SoundCheckBox.Checked
            ' The flag is stored even during loading; only the confirmation sound is skipped.
            If AppGlobals._loadingControls = True Then Exit Sub
            If AppGlobals._playSound = True Then
                If AppGlobals._playSound = True Then
                    My.Computer.Audio.PlaySystemSound(System.Media.SystemSounds.Asterisk)
                End If
            End If
        End Sub

        ''' <summary>
        ''' Checking the box creates a shortcut to this executable in the user's Startup folder;
        ''' unchecking it deletes the shortcut. Changes made while loading are ignored.
        ''' </summary>
        Private Sub CheckBoxスタートアップ自動起動_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StartupCheckBox.CheckedChanged
            ' スタートアップへショートカットを作る、あるいは削除する
            Dim MyStartUp As String

            If AppGlobals._loadingControls = True Then Exit Sub

            AppGlobals._startupShortcut = StartupCheckBox.Checked
            If AppGlobals._startupShortcut = True Then
                Call Touroku()
                If AppGlobals._playSound = True Then
                    My.Computer.Audio.PlaySystemSound(System.Media.SystemSounds.Asterisk)
                End If
            Else
                shT()
            End If

            MyStartUp = System.Environment.GetFolderPath(Environment.SpecialFolder.Startup)

        End Sub

        ''' <summary>
        ''' Creates the Startup shortcut through the WScript.Shell COM object with late binding. It
        ''' does nothing when a shortcut with that name already exists.
        ''' </summary>
        Private Sub Touroku()
            Dim MyTargetPath As String = Application.ExecutablePath
            Dim MyString As String
            Dim MyShortName As String
            Dim iColon As Integer
            Dim MyObject As Object
            Dim MyShell As Object
            Dim MyStartUp As String = System.Environment.GetFolderPath(Environment.SpecialFolder.Startup)

            ' Cuts the executable file name out of the full path. Example: folder C:\App (6
            ' characters) and path C:\App\a.exe (12) give iColon = 6 and Mid(path, 8, 5) = a.exe,
            ' the same name shT and GetSro build with GetFileName.
            iColon = Len(MyTargetPath) - Len(Application.StartupPath)
            MyString = Mid(MyTargetPath, Len(Application.StartupPath) + 2, iColon - 1)

            MyObject = CreateObject("WScript.Shell", "")
            '生成したインスタンスを変数にセット

            MyShortName = MyStartUp & "\" & _
                MyString & "の短切.lnk"

            '存在を確認
            If File.Exists(MyShortName) = True Then Exit Sub

            With MyObject
                'ショートカットを作成
                MyShell = .createshortcut(MyShortName)
            End With

            With MyShell
                'Targetpathで、リンク先を設定
                .targetpath = MyTargetPath

                ' Window style 1 starts the program in a normal window.
                .windowstyle = 1

                .description = MyString & " ShortCut"

                '作業ディレクトリを設定
                .WorkingDirectory = MyStartUp

                'リンクファイルを保存
                .save()
            End With

        End Sub

        ''' <summary>
        ''' Deletes the Startup shortcut named the same way as in Touroku, if it exists.
        ''' </summary>
        Private Sub shT()
            Dim MyString As String
            Dim MyShortName As String
            Dim MyTargetPath As String = Application.ExecutablePath
            Dim MyStartUp As String = System.Environment.GetFolderPath(Environment.SpecialFolder.Startup)

            MyString = System.IO.Path.GetFileName(MyTargetPath)

            MyShortName = MyStartUp & "\" & _
                MyString & "の短切.lnk"

            '存在を確認
            If File.Exists(MyShortName) = True Then
                'MyShortNameファイルを削除
                File.Delete(MyShortName)
            End If

        End Sub

        ''' <summary>
        ''' True when the Startup shortcut exists; Load uses this to set the startup checkbox.
        ''' </summary>
        Private Function GetSro() As Boolean
            Dim MyString As String
            Dim MyShortName As String
            Dim MyTargetPath As String = Application.ExecutablePath
            Dim MyStartUp As String = System.Environment.GetFolderPath(Environment.SpecialFolder.Startup)

            MyString = System.IO.Path.GetFileName(MyTargetPath)

            MyShortName = MyStartUp & "\" & _
                MyString & "の短切.lnk"

            '存在を確認
            If File.Exists(MyShortName) = True Then
                GetSro = True
            Else
                GetSro = False
            End If

        End Function

        ''' <summary>
        ''' After confirmation it stops the slide timer so no tick runs mid-reset, deletes every
        ''' file in _appDataFolder, removes the Startup shortcut, starts a new copy of the
        ''' executable and ends this process.
        ''' </summary>
        Private Sub Buttonリセット_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ResetButton.Click

            ' 画像とデータファイルを消す
            ' そして、このプログラムを再度起動

            If MsgBox("透け紙チェンジャーの設定をリセットしますか", MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub

            SlideTimer.Enabled = False

            Dim files() As String = System.IO.Directory.GetFiles(AppGlobals._appDataFolder)

            Dim i As Integer
            If files.Length <> 0 Then
                For i = 0 To files.Length - 1

                    Dim file As String = files(i)
                    Kill(file)
                Next i
            End If

            shT()
            System.Diagnostics.Process.Start(Application.ExecutablePath)
            End

        End Sub

        ''' <summary>
        ''' Manual advance: the same change sequence as a timed change, and the countdown restarts
        ''' from now.
        ''' </summary>
        Private Sub Button次_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NextButton.Click
            Call ChangeImage()

            Call JudgeColor()

            Call AdjustImagePosition()

            AppGlobals._intervalStart = DateDiff(DateInterval.Second, MyStartTime, Now)
            AppGlobals._nextChangeTime = AppGlobals._intervalStart + AppGlobals._intervalSeconds

            If AppGlobals._playSound = True Then
                My.Computer.Audio.PlaySystemSound(System.Media.SystemSounds.Asterisk)
            End If
        End Sub

        ''' <summary>
        ''' Uses only the first dropped item. A shortcut is replaced by its target when the target
        ''' exists, and a file is replaced by its folder, which SearchFolder then loads. If the
        ''' original item was an image file, that image is then shown in place of the folder's first
        ''' one.
        ''' </summary>
        Private Sub DragDropMyForm(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles ImageView.DragDrop, ChangeFolderButton.DragDrop
            Dim myExtension As String
            Dim myItem As String
            Dim files As String

            Dim files1() As String = CType(e.Data.GetData(DataFormats.FileDrop), String())
            If files1 Is Nothing OrElse files1.Length = 0 Then Exit Sub
            files = ""
            ' A line break is appended and then the last two characters are cut, so files2 equals
            ' the first dropped path.
            myItem = files1(0) & vbCrLf
            Dim myIniPath As String
            Dim files2 As String = Mid(myItem, 1, Len(myItem) - 2)
            myIniPath = files2

            Dim iniPath As String
            Dim iconIndex As Boolean
            Dim iconPath As String

            If Path.GetExtension(myIniPath).ToLower() = ".lnk" Then
                '.lnkから取り出す
                Call ResolveShortcut(myIniPath, iniPath, iconPath, iconIndex)

                If File.Exists(iniPath) Then
                    myIniPath = iniPath
                ElseIf Directory.Exists(iniPath) Then
                    myIniPath = iniPath
                End If
            End If

            'ファイルの時はフォルダにする
            If File.Exists(myIniPath) Then
                myIniPath = Path.GetDirectoryName(myIniPath)
            End If

            Call SearchFolder("DragDrop", myIniPath)

            ' The original dropped path is tested again. For a dropped shortcut it still ends in
            ' .lnk, so only the folder change applies.
            myIniPath = files2
            If Directory.Exists(myIniPath) Then Exit Sub

            myExtension = Path.GetExtension(myIniPath).ToLower()
            If myExtension = ".jpg" Or myExtension = ".png" Or _
                        myExtension = ".bmp" Or myExtension = ".tif" Or _
                        myExtension = ".tiff" Or myExtension = ".gif" Then

                AppGlobals._currentPicture = _imageLoader.LoadThumbnail(myIniPath)

                AdjustImagePosition()
            End If

        End Sub

        ''' <summary>
        ''' Any drag over the preview or the folder button is accepted as a copy; DragDropMyForm
        ''' ignores drops that carry no file list.
        ''' </summary>
        Private Sub DragEnterMyForm(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles ImageView.DragEnter, ChangeFolderButton.DragEnter
            e.Effect = DragDropEffects.Copy
        End Sub

        ''' <summary>
        ''' Only the flag changes. ChangeImage reads it on each call, so the new order applies from
        ''' the next change.
        ''' </summary>
        Private Sub CheckBox表示順番ランダム_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RandomOrderCheckBox.CheckedChanged
            AppGlobals._randomOrder = RandomOrderCheckBox.Checked
            If AppGlobals._loadingControls = True Then Exit Sub
            If AppGlobals._randomOrder = True Then
                If AppGlobals._playSound = True Then
                    My.Computer.Audio.PlaySystemSound(System.Media.SystemSounds.Asterisk)
                End If
            End If

        End Sub

        ''' <summary>
        ''' Handles one command-line path. Surrounding quotes are removed and a shortcut is resolved
        ''' to its target. A folder stands for its first image. An accepted image becomes the folder
        ''' and picture and is saved as SaveCG.png for later starts; anything else shows a message
        ''' and ExitTimer ends the program.
        ''' </summary>
        Private Sub ReadCommandLine(ByVal sender As Object, ByVal e As System.EventArgs)
            Dim MyImageFlag As Boolean
            Dim MyIconIndex As Boolean
            Dim MyCount As Integer
            Dim MyCommand As String = Command()
            MyCount = 0
            If MyCommand = "" Then Exit Sub

            Dim MyFileName As String
            Dim MyExtension As String
            Dim MyChr As String = Mid(MyCommand, 1, 1)
            If MyChr = """" Then
                MyCommand = Mid(MyCommand, 2, Len(MyCommand) - 1)
            End If
            MyChr = Strings.Right(MyCommand, 1)
            If MyChr = """" Then
                MyCommand = Strings.Left(MyCommand, Len(MyCommand) - 1)
            End If

            Dim MyIconPath As String
            Dim MyTargetPath As String
            If Path.GetExtension(MyCommand).ToLower() = ".lnk" Then
                MyTargetPath = ""
                MyIconPath = ""
                Call ResolveShortcut(MyCommand, MyTargetPath, MyIconPath, MyIconIndex)
                MyCommand = MyTargetPath
            End If

            Dim MyFirstImage As String
            If Directory.Exists(MyCommand) Then
                MyFirstImage = FindFirstImage(MyCommand)
                If MyFirstImage = "×" Then
                    ' The exit timer is started before the modal message box, so the program ends
                    ' on the timer's first tick even if the box is still open; End ends it at once
                    ' after the box is closed.
                    ExitTimer.Enabled = True
                    MsgBox("フォルダ内に画像を見つけられませんでした")
                    End
                End If
                AppGlobals._dataFolder = MyCommand
                MyCommand = MyFirstImage
                FolderPathLabel.Text = AppGlobals._dataFolder
            End If

            ' The extension is taken as the last four characters, so .jpeg and .tiff match as JPEG
            ' and TIFF without the dot. Only the three listed letter cases are accepted; jPg, for
            ' example, is not.
            MyExtension = Strings.Right(MyCommand, 4)
            MyFileName = Path.GetFileName(MyCommand)

            Dim MySourcePath As String
            Dim MyLoadPath As String
            Dim MySavePath As String
            Select Case MyExtension
                Case ".BMP", ".bmp", ".Bmp"
                    MyImageFlag = True
                Case ".JPG", ".jpg", ".Jpg"
                    MyImageFlag = True
                Case "JPEG", "jpeg", "Jpeg"
                    MyImageFlag = True
                Case ".PNG", ".png", ".Png"
                    MyImageFlag = True
                Case "TIFF", "tiff", "Tiff"
                    MyImageFlag = True
                Case ".TIF", ".tif", ".Tif"
                    MyImageFlag = True
                Case ".GIF", ".gif", ".Gif"
                    MyImageFlag = True
                Case Else
                    ExitTimer.Enabled = True
                    MsgBox("このﾌｧｲﾙは画像として認識できませんでした")
            End Select

            If MyImageFlag = True Then
                AppGlobals._dataFolder = Path.GetDirectoryName(MyCommand)
                ' Drop mode loads the image's folder without a dialog and restarts the countdown.
                Call SearchFolder("DragDrop", AppGlobals._dataFolder)
                MyRestoreFastRun = True
                MyLoadPath = MyCommand
                AppGlobals._currentPicture = _imageLoader.LoadThumbnail(MyLoadPath)
                MySourcePath = MyCommand
                MySavePath = AppGlobals._appDataFolder & "\SaveCG.png"
                ' Saved as PNG to SaveCG.png, which GetDefaultImagePostion loads on the next
                ' start.
                AppGlobals._currentPicture.Save(MySavePath, System.Drawing.Imaging.ImageFormat.Png)
                My.Computer.Audio.PlaySystemSound(System.Media.SystemSounds.Exclamation)
                If AppGlobals._windowsVersion = "XP" Then
                    MsgBox("このソフトはXPには対応していません")
                    End
                End If
            End If
        End Sub

        ''' <summary>
        ''' Returns the first file, in GetFiles order, whose extension matches one of the listed
        ''' spellings, or the sentinel × when none does. ReadCommandLine tests for that sentinel.
        ''' </summary>
        Private Function FindFirstImage(ByVal MyFolder As String) As String
            Dim MyFlag As Boolean
            Dim MyFirst As String
            Dim MyFiles() As String = Directory.GetFiles(MyFolder)
            MyFlag = False
            For i As Integer = 0 To MyFiles.Length - 1
                Dim MyFile As String = MyFiles(i)
                Dim MyExtension As String = Path.GetExtension(MyFile)
                Select Case MyExtension
                    Case ".BMP", ".bmp", ".Bmp"
                        MyFlag = True
                    Case ".JPG", ".jpg", ".Jpg"
                        MyFlag = True
                    Case ".JPEG", ".jpeg", ".Jpeg"
                        MyFlag = True
                    Case ".PNG", ".png", ".Png"
                        MyFlag = True
                    Case ".TIFF", ".tiff", ".Tiff"
                        MyFlag = True
                    Case ".TIF", ".tif", ".Tif"
                        MyFlag = True
                    Case ".GIF", ".gif", ".Gif"
                        MyFlag = True
                End Select
                If MyFlag = True Then
                    MyFirst = MyFile
                    Return MyFirst
                End If
            Next
            If MyFlag = False Then
                Return "×"
            End If
        End Function

        Private Sub OSごとの処理分岐()
            Dim I1 As Integer
            Dim I2 As Integer
            Dim MyV0 As String
            Dim MyV As String = My.Computer.Info.OSVersion

            ' Reads the first and third characters of the version text. Example: 6.1 gives I1 = 6
            ' and I2 = 1, which is Windows 7; a leading 5 is XP.
            I1 = Mid(MyV, 1, 1)
            I2 = Mid(MyV, 3, 1)

            MyV0 = "不明"
            If I1 = 5 Then MyV0 = "XP"
            If I1 = 6 And I2 = 0 Then MyV0 = "Vista"
            If I1 = 6 And I2 = 1 Then MyV0 = "Windows7"
            If I1 = 6 And I2 = 2 Then MyV0 = "Windows8"

            AppGlobals._windowsVersion = MyV0

            If AppGlobals._windowsVersion = "XP" Then
                ExitTimer.Enabled = True
                MsgBox("このソフトはXPには対応していません")
                End
            End If
        End Sub

        ''' <summary>
        ''' Ends the process on its first tick. It is started just before messages that must end the
        ''' program.
        ''' </summary>
        Private Sub ExitTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitTimer.Tick
            End
        End Sub

        ''' <summary>
        ''' Opens the shortcut through WScript.Shell and returns its target path in IniPath.
        ''' IconIndex is True when that target exists as a file or a folder. MyIconPath receives
        ''' IconLocation without its trailing comma and index.
        ''' </summary>
        Public Sub ResolveShortcut(ByVal MyIniPath As String, ByRef IniPath As String, ByRef MyIconPath As String, ByRef IconIndex As Boolean)
            Dim MyString As String
            Dim MyLinkPath As String
            Dim MyChr As Integer
            Dim MyObject As Object = CreateObject("WScript.Shell", "")
            Dim MyShell As Object
            Dim MyTarget As Object
            Dim i As Integer

            MyLinkPath = MyIniPath

            'ショートカットを開く
            MyShell = MyObject.createshortcut(MyLinkPath)

            'Targetpathで、リンク先を取得
            MyTarget = MyShell.targetpath
            IniPath = MyTarget

            IconIndex = False
            If File.Exists(IniPath) Then
                IconIndex = True
            ElseIf Directory.Exists(IniPath) Then
                IconIndex = True
            End If

            MyIconPath = MyShell.Iconlocation.ToString
            MyString = MyShell.Iconlocation.ToString
            MyChr = Len(MyString)
            ' Scans from the end for the last comma. Setting i to 1 makes this the final pass.
            ' Example: C:\x\a.ico,0 becomes C:\x\a.ico; with no comma the whole text is kept.
            For i = Len(MyString) To 1 Step -1
                If Mid(MyString, i, 1) = "," Then
                    MyChr = i - 1
                    i = 1
                End If
            Next

            MyString = Mid(MyString, 1, MyChr)

            MyIconPath = MyString

        End Sub

        Private Sub fnSetSampleFolderName()
            Dim MyAppPath As String = ""
        End Sub

        ''' <summary>
        ''' Counts files with an image extension, ignoring case, into giFileCountsTop and returns
        ''' the same value. A missing or empty folder gives 0.
        ''' </summary>
        Private Function fnCountFiles(ByVal sFolder As String) As Integer
            'ファイルカウント

            giFileCountsTop = 0
            If Not Directory.Exists(sFolder) Then
                giFileCountsTop = 0
                Return 0
            End If
            'パスの詳細を配列で返す
            Dim myFiles() As String = System.IO.Directory.GetFiles(sFolder)
            If myFiles.Length = 0 Then
                giFileCountsTop = 0
                Return 0
            End If

            For i As Integer = 0 To myFiles.Length - 1

                Dim myFile As String = myFiles(i)
                Dim myExtension As String = _
                    Path.GetExtension(myFile).ToLower()
                If myExtension = ".jpg" Or myExtension = ".png" Or _
                        myExtension = ".bmp" Or myExtension = ".gif" Or _
                        myExtension = ".tif" Or myExtension = ".tiff" Then
                    giFileCountsTop = giFileCountsTop + 1
                End If
            Next
            Return giFileCountsTop

        End Function

        ''' <summary>
        ''' Detects a gap of more than 4 seconds between ticks, as after sleep or a long stall, and
        ''' starts a 20-tick recovery: the viewer is hidden on the tick where the count reaches 5,
        ''' and when it reaches 0 the overlay is redrawn, the viewer is shown, and it is hidden
        ''' again if the overlay is off. A new gap restarts the count at 20.
        ''' </summary>
        Private Sub RestTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RestTimer.Tick

            ' 休止からの復帰を検出して表示を更新する

            Static SaveOut As Integer = 0
            ' Initialized on the first tick, so the first measured gap is 0.
            Static BeforeTime As Date = Now

            Dim nowTime As Date
            Dim MyTime As Integer

            nowTime = Now
            MyTime = DateDiff(DateInterval.Second, BeforeTime, nowTime)
            BeforeTime = nowTime

            ' The count is decremented on the same tick, so it reaches 5 fifteen ticks after the
            ' gap and 0 after twenty.
            If MyTime > 4 Then SaveOut = 20  '中断を経たとき　は　秒中断

            If SaveOut > 0 Then
                SaveOut = SaveOut - 1
                If SaveOut = 5 Then
                    AppGlobals.ViewerForm.Hide()
                End If

                If SaveOut = 0 Then
                    AdjustImagePosition()
                    AppGlobals.ViewerForm.Show()
                    If AppGlobals._overlayShown = False Then AppGlobals.ViewerForm.Hide()
                End If
            End If
        End Sub

    End Class
End Namespace
