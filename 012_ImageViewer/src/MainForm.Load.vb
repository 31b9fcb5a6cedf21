' Starts up the main window: it runs a startup dialog, locates the external viewer executable
' (exiting if none resolves), loads settings into the option controls, picks a first preview
' image, lays out controls for the screen size and monitor count, and on a plain start flashes a
' prompt label. After that, the preview accepts a dropped image, shortcut or list file. The action
' button or a double-click then starts the viewer through Shell with _currentFilePath and
' _commandArgument, and writes that argument to a data file. _currentFilePath, _currentBitmap and
' _viewerPath are the shared state that links loading to launching. CalcFitRect and MapPointBack
' convert points between image and box coordinates, for a box that the image covers with its
' overflow centred.
Imports System.IO
Imports System.Threading

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' FindViewerExecutable runs before any settings work, so a missing viewer ends the program
    ''' before anything is loaded. InitializeSettings and LoadConfig both run before
    ''' LoadOptionsFromSettings copies AppSettings into the controls.
    ''' </summary>
    Private Sub OnFormLoad(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The startup dialog is modal, so nothing else on this form loads until it is closed.
        Dim 項目変更 As New StartupForm
        項目変更.ShowDialog()
        ' With _allowResize False, a message box appears on every start. With it True, the viewer
        ' and trajectory-tool lookups switch to fixed absolute shortcut paths.
        If _allowResize = False Then
            MsgBox("短切有効 Rereaseで外す必要あり")
        End If

        Dim iniSet As New OptionsForm
        iniSet.ApplyStartupSettings()
        ' May end the application if no viewer executable or shortcut resolves.
        Me.FindViewerExecutable()
        AppSettings.InitializeSettings()
        Me.LoadConfig()
        AppSettings.InViewerFolder = Me.IsViewerFolder()
        AlwaysCheckBox.Text = "常"
        ' The notice count is cached in AppSettings.NoticeCount, and it later decides whether
        ' UpdateNoticeLayout runs.
        AppSettings.Notices.Load()
        AppSettings.NoticeCount = AppSettings.Notices.GetCount()
        Dim 通知数 As Integer
        通知数 = AppSettings.Notices.GetCount()
        Me.UpdateScale()
        FourthSelectionComboBox.Visible = True
        FifthSelectionComboBox.Visible = True
        ' HelpFileName is appended directly to StartupPath, so it has to carry its own leading
        ' separator. Without the file, the help link is hidden.
        Dim helpFile As String = Application.StartupPath & AppSettings.HelpFileName
        If Not File.Exists(helpFile) Then
            LinkLabel50.Visible = False
        End If
        Me.CalculateScaleFactor()
        Me.PickSampleImages()
        ' ActionButton.Enabled also serves as the image-loaded flag. ShowInitialImage and
        ' OnFileDrop turn it on, and OnViewerClick checks it.
        ActionButton.Enabled = False

        ' Clipboard text acts as a start signal: only the exact text WinComStart selects the
        ' initial-image path and sets CopyOnExit. The clipboard is then cleared, so the signal is
        ' not seen again on a later start.
        Dim コマンド文字 As String = My.Computer.Clipboard.GetText
        If コマンド文字 = "WinComStart" Then
            Me.CopyOnExit = True
            Me.ShowInitialImage()
        Else
            Me.ShowDefaultImage()
        End If
        My.Computer.Clipboard.Clear()

        'フォント最初の設定
        AppSettings.DefaultFontName = Control.DefaultFont.Name
        My.Computer.Clipboard.Clear()

        _displayOptions.Initialize()

        OpenFileDialog.InitialDirectory = System.Environment.GetFolderPath(Environment.SpecialFolder.MyPictures)
        ' Dropping needs AllowDrop on the preview; OnDragEnter and OnFileDrop handle the rest.
        ImagePreview.AllowDrop = True

        Me.BuildGridImage()
        Me.SetDefaultChecks()
        ' LoadOptionsFromSettings runs after SetDefaultChecks, so stored settings override the
        ' defaults, and boxes it never touches keep their default state.
        _displayOptions.LoadOrRestore()
        Me.LoadOptionsFromSettings()
        ' The monitor list binds directly to Screen.AllScreens and shows each DeviceName.
        ' DropDownList prevents typed entries.
        ComboBox18.DropDownStyle = ComboBoxStyle.DropDownList
        With ComboBox18
            .DisplayMember = "DeviceName"
            '（接続されているモニタの情報が格納された配列を設定する）
            .DataSource = Screen.AllScreens
        End With

        Dim y As Integer
        ' ComboBox18.Top goes up by 500 here and again after each LayOutControls call
        ' below, and each move is relative to the current Top.
        y = ComboBox18.Top - 500
        ComboBox18.Top = y

        CheckBox17.Text = " "
        ' With one monitor, the sub-screen checkbox and selector are unchecked and hidden,
        ' overriding whatever LoadOptionsFromSettings set.
        If Me.ComboBox18.Items.Count <= 1 Then
            Me.CheckBox17.Checked = False
            Me.CheckBox17.Visible = False
            Me.ComboBox19.Visible = False
        Else
            Me.CheckBox17.Checked = True
            Me.ComboBox19.Visible = True
            Me.ComboBox19.SelectedIndex = 0
            Me.ComboBox19.Enabled = True

            Dim 画面数Int As Integer
            画面数Int = Me.ComboBox18.Items.Count
            ' For three or more monitors, the selector is rebuilt as main #1 followed by sub #2
            ' through #N, so three monitors give three entries. With exactly two, the items
            ' already in ComboBox19 are kept.
            If 画面数Int >= 3 Then
                Me.ComboBox19.Items.Clear()
                With Me.ComboBox19
                    .Items.Add("ﾒｲﾝﾃﾞｨｽﾌﾟﾚｲ#1")
                    For ii As Integer = 2 To 画面数Int
                        .Items.Add("ｻﾌﾞﾃﾞｨｽﾌﾟﾚｲ#" & ii)
                    Next ii
                End With
                Me.ComboBox19.SelectedIndex = 0
            End If
            ' As in LoadOptionsFromSettings, a SubScreenIndex outside the list just built
            ' falls back to the first entry.
            Try
                Me.ComboBox19.SelectedIndex = AppSettings.SubScreenIndex
            Catch exS As Exception
                Me.ComboBox19.SelectedIndex = 0
            End Try
        End If

        ' ScreenScale compares the primary working area against an 800 by 736 reference using the
        ' shorter side. A 1920x1040 landscape area gives 1040/736 ≈ 1.413, and a 1080x1880
        ' portrait area gives 1080/800 = 1.35.
        Dim 画面幅 As Integer = My.Computer.Screen.WorkingArea.Width
        Dim 画面高さ As Integer = My.Computer.Screen.WorkingArea.Height
        If 画面幅 >= 画面高さ Then
            AppSettings.ScreenScale = 画面高さ / 736
        Else
            AppSettings.ScreenScale = 画面幅 / 800
        End If

        ' LayOutControls runs only after ScreenScale has been set just above.
        Call Me.LayOutControls()
        y = ComboBox18.Top - 500
        ComboBox18.Top = y
        AppSettings.DescriptionWindow.LoadHelpList()
        ' The description window is shown at near-zero opacity so that it is created and can be
        ' placed at the top-left corner, then it is hidden until needed.
        AppSettings.DescriptionWindow.Opacity = 0.01
        AppSettings.DescriptionWindow.Show()
        '表示位置を決める
        AppSettings.DescriptionWindow.Location = New Point(0, 0)
        AppSettings.DescriptionWindow.Hide()
        ActionComboBox.SelectedIndex = 0

        ' Looks for the trajectory tool: first the exe beside this program, then its shortcut. If
        ' neither exists, its button and link are disabled and the link hidden. A found shortcut
        ' has its target read back into 軌跡設定ファイル through ReadShortcut.
        Dim 軌跡設定ファイル As String = Application.StartupPath & "\軌跡作成.exe"
        If Not File.Exists(軌跡設定ファイル) Then
            Dim 作成lnk As String = Application.StartupPath & "\軌跡作成.exe - ショートカット.lnk"
            If _allowResize = True Then
                作成lnk = "C:\Win7～11\PictureSecret\残虐画像\Exe2\sc1\軌跡作成X.exe - ショートカット.lnk"
            End If
            If Not File.Exists(作成lnk) Then
                軌跡設定ファイル = ""
                Button32.Enabled = False
                LinkLabel49.Enabled = False
                LinkLabel49.Visible = False
            Else
                Dim ごみargs As String = ""
                Dim ごみ新しいlnk As Boolean = False
                Call ReadShortcut(作成lnk, 軌跡設定ファイル, ごみargs, ごみ新しいlnk)
            End If
        End If
        ' Only a path that really exists is stored in _displayText.
        If File.Exists(軌跡設定ファイル) Then
            _displayText = 軌跡設定ファイル
        End If
        ' Command-line handling runs after settings and the first preview image are in place, so
        ' it sees both.
        HandleCommandLine(sender, e)

        Call Me.LayOutControls()
        ' The crop checkboxes are placed over their panels and the scale panel is aligned to
        ' Panel72's top-right corner. This follows the last LayOutControls call, so the positions
        ' copied are the final ones.
        Crop4EdgeCheckBox.Location = Panel72.Location
        CropCenterCheckBox.Location = Panel71.Location
        ScalePanel.Top = Panel72.Top
        ScalePanel.Left = Panel72.Left + Panel72.Width - ScalePanel.Width
        ScalePanel.BringToFront()

        Dim y2 As Integer
        y2 = ComboBox18.Top - 500
        ComboBox18.Top = y2

        ' The form is shown before the focus and selection work below, so that work acts on
        ' visible controls.
        Me.Show()

        Application.DoEvents()
        Me.ActionButton.Focus()
        Me.SelectionComboBox.Visible = False
        Me.SecondSelectionComboBox.Visible = False
        Me.ActionButton.Focus()
        Me.SelectionComboBox.Visible = True
        Me.SecondSelectionComboBox.Visible = True

        ' Each block below clears the text selection of one combo box and retries once through its
        ' label if the first attempt throws. boo_Retry is reset before each block, so each block
        ' gets its own single retry. A second failure falls through, and the outer Try absorbs
        ' anything else.
        Dim boo_Retry As Boolean = False
        Dim debgL As Integer
        Dim debgS As Integer
        Try
            boo_Retry = False
            With Me.SelectionComboBox
' SelectionComboBox gets the caret at position 1 with nothing selected; debgS and debgL only read
' the result back.
LabReStart_0:
                Try
                    .SelectionLength = 0
                    .SelectionStart = 1
                    .Refresh()
                    .Update()
                    debgS = .SelectionStart
                    debgL = .SelectionLength
                    debgS = debgS
                Catch ex0 As Exception
                    If boo_Retry = False Then
                        boo_Retry = True
                        GoTo LabReStart_0
                    End If
                End Try
            End With

            boo_Retry = False
            With Me.SecondSelectionComboBox
LabReStart_2:
                Try
                    .SelectionStart = 0
                    .SelectionLength = 0
                    .Refresh()
                Catch ex2 As Exception
                    If boo_Retry = False Then
                        boo_Retry = True
                        GoTo LabReStart_2
                    End If
                End Try
            End With

            boo_Retry = False
LabReStart_3:
            Try
                With Me.ComboBox02
                    .SelectionStart = 0
                    .SelectionLength = 0
                    .Refresh()
                End With
            Catch ex3 As Exception
                If boo_Retry = False Then
                    boo_Retry = True
                    GoTo LabReStart_3
                End If
            End Try

            boo_Retry = False
            With Me.ThirdSelectionComboBox
LabReStart_4:
                Try
                    .SelectionStart = 0
                    .SelectionLength = 0
                    .Refresh()
                Catch ex4 As Exception
                    If boo_Retry = False Then
                        boo_Retry = True
                        GoTo LabReStart_4
                    End If
                End Try
            End With

            boo_Retry = False
            With Me.SelectionComboBox
' SelectionComboBox is set again after the other three boxes, so its state is the last one applied
' before focus returns to ActionButton.
LabReStart_1:
                Try
                    .SelectionStart = 1
                    .SelectionLength = 0
                    .Refresh()
                    .Update()
                    debgS = .SelectionStart
                    debgL = .SelectionLength
                    debgS = debgS
                Catch ex1 As Exception
                    If boo_Retry = False Then
                        boo_Retry = True
                        GoTo LabReStart_1
                    End If
                End Try
            End With
            Me.ActionButton.Focus()

        Catch ex As Exception
            Dim aa As Integer = 0
        End Try

        ' NoticeCount was cached when the notices were loaded above; with zero notices the layout
        ' update is skipped.
        If AppSettings.NoticeCount >= 1 Then
            Call UpdateNoticeLayout()
        End If

        Me.LoadTrajectoryName()
        SlidePanel.Location = Panel53.Location

        ' Only the flashing prompt and the final file check run after _isLoading is cleared.
        Me._isLoading = False
        ' With no command-line arguments, the window waits one second and then flashes
        ' WhatToDoLabel seven times at 200 ms per cycle. That is about 2.4 s in all, spent
        ' sleeping on the UI thread, so the form handles no input during it.
        If Command() = "" Then
            Me.Show()
            Application.DoEvents()
            Thread.Sleep(1000)

            With Me.WhatToDoLabel
                Dim x As Integer
                For x = 1 To 7
                    .BackColor = System.Drawing.Color.Orange
                    .ForeColor = System.Drawing.Color.Yellow
                    .Refresh()
                    Thread.Sleep(100)

                    .BackColor = System.Drawing.Color.Yellow
                    .ForeColor = System.Drawing.Color.Red
                    .Refresh()
                    Thread.Sleep(100)
                Next x
            End With
        End If
        Dim menUFile As String = Application.StartupPath & "\Viewerメニュー.exe"
        If File.Exists(menUFile) Then
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Tries three locations in turn: 初期画像.png beside the program, sample2.png in the parent
    ''' folder, then sample2.png in the parent's 使用Files folder. If none exists, nothing changes and
    ''' ActionButton keeps its state.
    ''' </summary>
    Private Sub ShowInitialImage()
        Dim str初期Path As String = Application.StartupPath & "\初期画像.png"
        If File.Exists(str初期Path) = True Then
        Else
            str初期Path = Path.GetDirectoryName(Application.StartupPath)
            str初期Path = str初期Path & "\sample2.png"
            If File.Exists(str初期Path) = True Then
            Else
                str初期Path = Application.StartupPath
                str初期Path = Path.GetDirectoryName(str初期Path) & "\使用Files"
                str初期Path = str初期Path & "\sample2.png"
                If File.Exists(str初期Path) = False Then
                    Exit Sub
                End If
            End If
        End If
        Dim otoBuff As Bitmap
        ' The file is drawn into a fresh bitmap of the same size and then disposed, so the preview
        ' does not hold the file open; an image from Image.FromFile keeps its file locked until it
        ' is disposed.
        otoBuff = Image.FromFile(str初期Path)

        _currentBitmap = New Bitmap(otoBuff.Width, otoBuff.Height)
        Dim G画像Ex As Graphics
        G画像Ex = Graphics.FromImage(_currentBitmap)

        G画像Ex.DrawImage(otoBuff, 0, 0, otoBuff.Width, otoBuff.Height)
        G画像Ex.Dispose()

        otoBuff.Dispose()

        ' The preview gets a clone, so _currentBitmap and the displayed image are separate
        ' objects.
        ImagePreview.Image = _currentBitmap.Clone
        ActionButton.Enabled = True
        ' LaunchViewer passes _currentFilePath to the viewer, so from here on the action button
        ' launches with this sample image.
        _currentFilePath = str初期Path
    End Sub

    ''' <summary>
    ''' 半透明Viewer.exeの検索
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub FindViewerExecutable()
        ' Tries 22 name suffixes in order (none, _, 0_, 0, 1, 1_ and so on up to 9_). For each one
        ' it checks the exe beside the program, then its shortcut, then the exe and the shortcut
        ' in the parent folder. The first candidate whose final path exists becomes _viewerPath
        ' and ends the search. If nothing matches, a message is shown and ExitApplication is
        ' called.
        Dim Aexe As String, BeXe As String
        Dim Aargs As String = "", BeXe新かLink As String = ""
        Dim beforeArgs As Boolean = False
        Dim beforeArgs2 As Boolean = False
        Dim 短切基本ExeFile移動なし As String = ""
        ' The suffix is inserted before the extension: suffix 3_ gives 半透明Viewer3_.exe and
        ' 半透明Viewer3_.exe - ショートカット.lnk.
        Dim 半透明Viewer起動 As String() = {"", "_", "0_", "0", "1", "1_", "2", "2_", "3", "3_", "4", "4_", "5", "5_", "6", "6_", "7", "7_", "8", "8_", "9", "9_"}
        Dim ii As Integer
        Dim boo_Runideug移動なし As Boolean = False
        For ii = 0 To 半透明Viewer起動.Length - 1
            短切基本ExeFile移動なし = Application.StartupPath

            Aexe = Application.StartupPath & "\半透明Viewer" & 半透明Viewer起動(ii) & ".exe"
            BeXe = Application.StartupPath & "\半透明Viewer" & 半透明Viewer起動(ii) & ".exe - ショートカット.lnk"

            ' When _allowResize is True and the program runs from a folder named debug (in any
            ' letter case), a failed search shows a mode-setting error before exiting.
            If _allowResize = True Then
                Dim msgName As String
                msgName = Path.GetFileName(Application.StartupPath)
                If msgName.ToLower = "debug" Then
                    boo_Runideug移動なし = True
                End If
            End If

            ' With _allowResize True, every shortcut candidate is replaced by one fixed absolute
            ' shortcut, so only the plain exe names still vary with the suffix.
            If _allowResize = True Then
                BeXe = "C:\Win7～11\PictureSecret\残虐画像\Exe2\sc1\半透明ViewerX.exe - ショートカット.lnk"
            End If

            If File.Exists(Aexe) = True Then
                _viewerPath = Aexe
                If File.Exists(_viewerPath) Then
                    Exit Sub
                End If
            End If

            ' ReadShortcut is passed Aexe to receive the link target, and _viewerPath is then set
            ' from Aexe. The search ends only if that path exists; otherwise the next candidate is
            ' tried.
            If File.Exists(BeXe) = True Then
                _viewerPath = BeXe
                Call ReadShortcut(BeXe, Aexe, Aargs, beforeArgs)
                _viewerPath = Aexe
                If File.Exists(_viewerPath) Then
                    Exit Sub
                End If
            End If

            ' The same two checks are repeated against the parent of the program folder.
            Aexe = Path.GetDirectoryName(Application.StartupPath) & "\半透明Viewer" & 半透明Viewer起動(ii) & ".exe"
            BeXe = Path.GetDirectoryName(Application.StartupPath) & "\半透明Viewer" & 半透明Viewer起動(ii) & ".exe - ショートカット.lnk"

            If _allowResize = True Then
                BeXe = "C:\Win7～11\PictureSecret\残虐画像\Exe2\sc1\半透明ViewerX.exe - ショートカット.lnk"
            End If

            If File.Exists(Aexe) = True Then
                _viewerPath = Aexe
                If File.Exists(_viewerPath) Then
                    Exit Sub
                End If
            End If

            If File.Exists(BeXe) = True Then
                _viewerPath = BeXe
                Call ReadShortcut(BeXe, Aexe, BeXe新かLink, beforeArgs2)
                _viewerPath = Aexe
                If File.Exists(_viewerPath) Then
                    Exit Sub
                End If
            End If
        Next ii
        If boo_Runideug移動なし = True Then
            MsgBox("～\VeryCopy.dat" & vbCrLf & "モード設定Error")
            Call ExitApplication()
        End If
        ' The message shows the last candidate assigned to _viewerPath. If no candidate file
        ' existed at all, that value is whatever _viewerPath held before the search.
        MsgBox(_viewerPath & vbCrLf & "実行に必要なファイルがありません")
        Call ExitApplication()
    End Sub

    ''' <summary>
    ''' Sets the starting state of the option controls; in OnFormLoad, LoadOptionsFromSettings runs
    ''' afterwards and overwrites most of them.
    ''' </summary>
    Private Sub SetDefaultChecks()
        TwelfthOptionCheckBox.Checked = True
        FourteenthOptionCheckBox.Checked = True
        FirstOptionCheckBox.Checked = True
        SecondOptionCheckBox.Checked = True
        ThirdOptionCheckBox.Checked = True
        FourthOptionCheckBox.Checked = True
        FifthOptionCheckBox.Checked = True
        SixthOptionCheckBox.Checked = True
        SeventhOptionCheckBox.Checked = True
        EighthOptionCheckBox.Checked = True
        NinthOptionCheckBox.Checked = True
        TenthOptionCheckBox.Checked = True
        EleventhOptionCheckBox.Checked = True
        CheckBox48.Checked = True
        ThirteenthOptionCheckBox.Checked = True
        FifteenthOptionCheckBox.Checked = True
        SixteenthOptionCheckBox.Checked = True
        SeventeenthOptionCheckBox.Checked = True
        EighteenthOptionCheckBox.Checked = True

        ' Where a box is set twice, the later value stands, so NineteenthOptionCheckBox ends
        ' checked and the other three clock boxes end checked as well.
        NineteenthOptionCheckBox.Checked = False
        TwentiethOptionCheckBox.Checked = True
        TwentyFirstOptionCheckBox.Checked = True
        TwentySecondOptionCheckBox.Checked = True
        TwentyThirdOptionCheckBox.Checked = False
        TwentyFourthOptionCheckBox.Checked = False
        NineteenthOptionCheckBox.Checked = True
        TwentySecondOptionCheckBox.Checked = True
        TwentiethOptionCheckBox.Checked = True
        TwentyFirstOptionCheckBox.Checked = True

        CheckBox01.Checked = True
        CheckBox09.Checked = True
        CheckBox04.Checked = True
        CheckBox21.Checked = True
        CheckBox26.Checked = True
        CheckBox35.Checked = True
        CheckBox34.Checked = True
        CheckBox44.Checked = True
        CheckBox17.Checked = True
        CheckBox52.Checked = True
        CreateDoodleCheckBox.Checked = False
        ShowDoodleCheckBox.Checked = False
        DoodleFileCheckBox.Checked = False
        StartSecondCheckBox.Checked = True
        CommentCheckBox.Checked = True
        SlideRotateCheckBox.Checked = True
        SlideSingleLoopCheckBox.Checked = True
        SlideRightClickExitCheckBox.Checked = True
        SlideShowNumberCheckBox.Checked = True
        SlideCenterRadioButton.Checked = True
        SlideBottomRightRadioButton.Checked = False
        ' Index 0 requires both combo boxes to hold at least one item, because assigning a
        ' SelectedIndex outside the item range throws.
        SlideOrderComboBox.SelectedIndex = 0
        BackColorComboBox.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Puts the options into a cleared state: every checkbox off, the selectors at their first
    ''' item, the font back to the control default and the slide position at bottom-right. Unlike
    ''' SetDefaultChecks, it also resets the monitor selectors and refreshes the status label and
    ''' preview font.
    ''' </summary>
    Private Sub ResetOptions()
        TwelfthOptionCheckBox.Checked = True
        ComboBox18.SelectedIndex = 0
        ComboBox19.SelectedIndex = 0

        SelectionComboBox.SelectedIndex = 0
        SecondSelectionComboBox.SelectedIndex = 0
        ComboBox02.SelectedIndex = 0
        ComboBox47.SelectedIndex = 0

        ' ApplyPreviewFont runs after SelectedFontName has been set, and the status label shows
        ' the same name.
        AppSettings.SelectedFontName = Control.DefaultFont.Name
        Me.StatusLabel.Text = AppSettings.SelectedFontName
        Me.ApplyPreviewFont()

        FirstOptionCheckBox.Checked = False
        SecondOptionCheckBox.Checked = False
        ThirdOptionCheckBox.Checked = False
        FourthOptionCheckBox.Checked = False
        FifthOptionCheckBox.Checked = False
        SixthOptionCheckBox.Checked = False
        SeventhOptionCheckBox.Checked = False
        EighthOptionCheckBox.Checked = False
        NinthOptionCheckBox.Checked = False
        TenthOptionCheckBox.Checked = False
        EleventhOptionCheckBox.Checked = False
        CheckBox48.Checked = False
        ThirteenthOptionCheckBox.Checked = False
        FifteenthOptionCheckBox.Checked = False
        SixteenthOptionCheckBox.Checked = False
        SeventeenthOptionCheckBox.Checked = False
        EighteenthOptionCheckBox.Checked = False

        NineteenthOptionCheckBox.Checked = False
        TwentiethOptionCheckBox.Checked = False
        TwentyFirstOptionCheckBox.Checked = False
        TwentySecondOptionCheckBox.Checked = False
        TwentyThirdOptionCheckBox.Checked = False
        TwentyFourthOptionCheckBox.Checked = False
        NineteenthOptionCheckBox.Checked = False
        TwentySecondOptionCheckBox.Checked = False
        TwentiethOptionCheckBox.Checked = False
        TwentyFirstOptionCheckBox.Checked = False

        CheckBox01.Checked = False
        CheckBox09.Checked = False
        CheckBox04.Checked = False
        CheckBox21.Checked = False
        CheckBox26.Checked = False
        CheckBox35.Checked = False
        CheckBox34.Checked = False
        CheckBox44.Checked = False
        CheckBox17.Checked = False
        CheckBox52.Checked = False
        CreateDoodleCheckBox.Checked = False
        ShowDoodleCheckBox.Checked = False
        DoodleFileCheckBox.Checked = False
        StartSecondCheckBox.Checked = False
        CommentCheckBox.Checked = False
        SlideRotateCheckBox.Checked = False
        SlideSingleLoopCheckBox.Checked = False
        SlideRightClickExitCheckBox.Checked = False
        SlideShowNumberCheckBox.Checked = False
        SlideCenterRadioButton.Checked = False
        SlideBottomRightRadioButton.Checked = True
        SlideOrderComboBox.SelectedIndex = 0
        BackColorComboBox.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Copies AppSettings into the controls. In OnFormLoad it runs after SetDefaultChecks, so any
    ''' control not set here keeps its default.
    ''' </summary>
    Private Sub LoadOptionsFromSettings()
        Dim ii As Integer
        PathTextBox.Text = " "
        TwelfthOptionCheckBox.Checked = AppSettings.JapaneseStyleLabels
        ' FourteenthOptionCheckBox is always unchecked here, undoing its default from
        ' SetDefaultChecks.
        FourteenthOptionCheckBox.Checked = False
        ' An empty stored PositionName is written back as "なし", so AppSettings changes even
        ' though nothing is saved here.
        If AppSettings.PositionName = "" Then
            AppSettings.PositionName = "なし"
        End If

        SelectionComboBox.Text = AppSettings.PositionName
        ' Each stored value must lie within its spinner's Minimum to Maximum range, since
        ' NumericUpDown throws ArgumentOutOfRangeException for values outside it.
        ValueSpinner.Value = AppSettings.ZoomPercent
        SecondValueSpinner.Value = AppSettings.DisplayTimeSeconds
        ThirdValueSpinner.Value = AppSettings.OpacityPercent
        SecondSelectionComboBox.Text = AppSettings.ShapeName
        FourthValueSpinner.Value = AppSettings.SizePercent
        SixthValueSpinner.Value = AppSettings.OffsetX
        FifthValueSpinner.Value = AppSettings.OffsetY
        NumericUpDown10.Value = AppSettings.TextOpacity
        ThirdSelectionComboBox.Text = AppSettings.TextColorName

        FirstOptionCheckBox.Checked = AppSettings.TransparentEnabled
        SecondOptionCheckBox.Checked = AppSettings.AutoFitEnabled
        ThirdOptionCheckBox.Checked = AppSettings.TimeSignalEnabled
        FourthOptionCheckBox.Checked = AppSettings.FadeInOutEnabled
        FifthOptionCheckBox.Checked = AppSettings.PositionEnabled
        SixthOptionCheckBox.Checked = AppSettings.ZoomEnabled
        SeventhOptionCheckBox.Checked = AppSettings.DisplayTimeEnabled
        EighthOptionCheckBox.Checked = AppSettings.OpacityEnabled
        NinthOptionCheckBox.Checked = AppSettings.ShapeEnabled
        TenthOptionCheckBox.Checked = AppSettings.SizeEnabled
        EleventhOptionCheckBox.Checked = AppSettings.OffsetEnabled
        ThirteenthOptionCheckBox.Checked = AppSettings.TextEnabled
        FifteenthOptionCheckBox.Checked = AppSettings.FontEnabled
        SixteenthOptionCheckBox.Checked = AppSettings.FontBold
        SeventeenthOptionCheckBox.Checked = AppSettings.FontItalic
        EighteenthOptionCheckBox.Checked = AppSettings.FontUnderline

        StatusLabel.Text = AppSettings.SelectedFontName
        NineteenthOptionCheckBox.Checked = AppSettings.ClockEnabled
        TwentySecondOptionCheckBox.Checked = AppSettings.ClockShowB
        TwentiethOptionCheckBox.Checked = AppSettings.ClockShowM
        TwentyFirstOptionCheckBox.Checked = AppSettings.ClockShowD
        TwentyThirdOptionCheckBox.Checked = AppSettings.SaveEnabled
        CheckBox17.Checked = AppSettings.UseSubScreen
        ' A SubScreenIndex past the end of the list throws; the catch falls back to the first
        ' entry and disables the selector.
        Try
            ComboBox19.SelectedIndex = AppSettings.SubScreenIndex
        Catch ex As Exception
            ComboBox19.SelectedIndex = 0
            ComboBox19.Enabled = False
        End Try

        CheckBox01.Checked = AppSettings.ColorEnabled
        ' ColorMode is also the selector index and picks a checkbox: 2 checks
        ' TwentyFifthOptionCheckBox, 1 checks TwentySixthOptionCheckBox, and any other value
        ' leaves both as they were.
        ComboBox02.SelectedIndex = AppSettings.ColorMode
        If AppSettings.ColorMode = 2 Then
            TwentyFifthOptionCheckBox.Checked = True
        ElseIf AppSettings.ColorMode = 1 Then
            TwentySixthOptionCheckBox.Checked = True
        End If

        CheckBox04.Checked = AppSettings.FormModeEnabled
        CheckBox06.Checked = AppSettings.FormModeExtra
        NumericUpDown05.Value = AppSettings.FormModeValue
        CheckBox09.Checked = AppSettings.FormMinEnabled
        NumericUpDown11.Value = AppSettings.FormMinValue
        ' The label shows the value with a percent sign, so a FormMinValue of 30 gives 低透 30%.
        Label13.Text = "低透 " & AppSettings.FormMinValue & "%"

        PathTextBox.Text = ""
        CheckBox21.Checked = AppSettings.LineEnabled
        CheckBox26.Checked = AppSettings.LineLoopEnabled
        NumericUpDown20.Value = AppSettings.TrajectoryNumber
        NumericUpDown23.Value = AppSettings.LineTimeRatio
        NumericUpDown28.Value = AppSettings.KakuValue
        CheckBox27.Checked = AppSettings.KakuEnabled
        CheckBox35.Checked = AppSettings.LineLoopCountEnabled
        NumericUpDown33.Value = AppSettings.LineLoopCount
        CheckBox34.Checked = AppSettings.LineLoopSecondsEnabled
        NumericUpDown36.Value = AppSettings.LineLoopSeconds

        ' CheckBox52 is checked only while the two extra text fields are filled, and it ends
        ' unchecked whatever the defaults set.
        CheckBox52.Checked = True
        FourthSelectionComboBox.Text = AppSettings.ExtraTextA
        FifthSelectionComboBox.Text = AppSettings.ExtraTextB
        CheckBox52.Checked = False
        ' UseSubScreen and SubScreenIndex are applied a second time. This time ComboBox19.Enabled
        ' follows UseSubScreen, and an invalid index still disables it.
        CheckBox17.Checked = AppSettings.UseSubScreen
        ComboBox19.Enabled = AppSettings.UseSubScreen

        Try
            ComboBox19.SelectedIndex = AppSettings.SubScreenIndex
        Catch exC As Exception
            ComboBox19.SelectedIndex = 0
            ComboBox19.Enabled = False
        End Try

        CheckBox44.Checked = AppSettings.SquareEnabled
        NumericUpDown57.Value = AppSettings.SlideSeconds
        CheckBox48.Checked = AppSettings.SlideShowEnabled

        ' Selects the ComboBox47 item whose text names SymmetryMode 0 to 4, skipping blank items.
        ' If several items match, the last one wins; if none matches, the selection is left as it
        ' was.
        For ii = 0 To ComboBox47.Items.Count - 1
            Dim Obj As String = ComboBox47.Items(ii)
            If Obj = "" Then
                Continue For
            End If
            If Obj = "対称なし" And AppSettings.SymmetryMode = 0 Then
                ComboBox47.SelectedIndex = ii
            ElseIf Obj = "X対称" And AppSettings.SymmetryMode = 1 Then
                ComboBox47.SelectedIndex = ii
            ElseIf Obj = "Y対称" And AppSettings.SymmetryMode = 2 Then
                ComboBox47.SelectedIndex = ii
            ElseIf Obj = "XY対称" And AppSettings.SymmetryMode = 3 Then
                ComboBox47.SelectedIndex = ii
            ElseIf Obj = "点対称" And AppSettings.SymmetryMode = 4 Then
                ComboBox47.SelectedIndex = ii
            ElseIf Obj = "" Then
            End If
        Next
        Crop4EdgeCheckBox.Checked = AppSettings.Crop4Edge
        CropCenterCheckBox.Checked = AppSettings.CropCenter
        NumericUpDown66.Value = AppSettings.SnipUp
        NumericUpDown65.Value = AppSettings.SnipDown
        NumericUpDown63.Value = AppSettings.SnipLeft
        NumericUpDown64.Value = AppSettings.SnipRight
        NumericUpDown61.Value = AppSettings.SnipX
        NumericUpDown62.Value = AppSettings.SnipY
        NumericUpDown60.Value = AppSettings.SnipSize

        ' Brought to front so the crop checkboxes sit above the panels that OnFormLoad later moves
        ' them onto.
        Crop4EdgeCheckBox.BringToFront()
        CropCenterCheckBox.BringToFront()

        StartSecondCheckBox.Checked = AppSettings.StartSecondEnabled
        StartSecondUpDown.Value = AppSettings.StartSecond
        SlideRotateCheckBox.Checked = AppSettings.SlideRotate
        SlideSingleLoopCheckBox.Checked = AppSettings.SlideSingleLoop
        SlideRightClickExitCheckBox.Checked = AppSettings.SlideRightClickExit
        SlideShowNumberCheckBox.Checked = AppSettings.SlideShowNumber
        ' SlidePosition 0 means bottom-right; any other value means centre.
        If AppSettings.SlidePosition = 0 Then
            SlideBottomRightRadioButton.Checked = True
        Else
            SlideCenterRadioButton.Checked = True
        End If
        SlideOrderComboBox.SelectedIndex = AppSettings.SlideOrder
        BackColorComboBox.SelectedIndex = AppSettings.BackColorIndex
        Me.DecodeMessageText()
        Me.CommentCheckBox.Checked = AppSettings.CommentEnabled
        Me.CommentTextBox.Text = AppSettings.CommentText
    End Sub

    ''' <summary>
    ''' A double-click on the preview does nothing until an image has enabled ActionButton.
    ''' </summary>
    Private Sub OnViewerClick(sender As Object, e As EventArgs) Handles ImagePreview.DoubleClick
        If ActionButton.Enabled = False Then
            Exit Sub
        End If
        LaunchViewer(sender, e)
    End Sub

    Private Sub OnFileDrop(sender As Object, e As DragEventArgs) Handles ImagePreview.DragDrop
        Dim 読込Path As String
        ' Only the first dropped path is used; a drop with no file list is ignored.
        Dim files As String() = CType(e.Data.GetData(DataFormats.FileDrop), String())
        If files Is Nothing OrElse files.Length = 0 Then
            Exit Sub
        End If
        ' Appending vbCrLf and then cutting the last two characters gives back files(0) unchanged.
        Dim 改行付 As String = files(0) & vbCrLf
        Dim dropPath As String = Mid(改行付, 1, Len(改行付) - 2)
        Dim 対象Path As String = dropPath
        Dim 拡張子 As String = Path.GetExtension(dropPath)
        ' A dropped shortcut is resolved to its target. If that target is an exe and
        ' PendingCommand holds text, FindQuotedDrivePath supplies the path instead. The extension
        ' is then re-read from the resolved path.
        If 拡張子.ToLower = ".lnk" Then
            Dim linkTarget As String = ""
            Dim linkArgs As String = ""
            Dim linkFlag As Boolean = False
            Call ReadShortcut(対象Path, linkTarget, linkArgs, linkFlag)
            Dim targetExt As String = Path.GetExtension(linkTarget).ToLower
            If targetExt = ".exe" AndAlso PendingCommand <> "" Then
                linkTarget = FindQuotedDrivePath()
            End If
            対象Path = linkTarget
            拡張子 = Path.GetExtension(対象Path)
        End If
        ' The checks run in order: folders are rejected, then missing files, then extensions
        ' MatchesExtension does not accept. Each rejection shows a message and leaves the current
        ' image untouched.
        If Directory.Exists(対象Path) Then
            MsgBox("このプログラムにフォルダは指定できません")
            Exit Sub
        End If
        If Not File.Exists(対象Path) Then
            MsgBox("このファイルは読み込めません")
            Exit Sub
        End If
        If Not MatchesExtension(対象Path) Then
            MsgBox("このファイルの拡張子は読み込めません")
            Exit Sub
        End If
        _currentFilePath = 対象Path
        _imagePath = 対象Path
        読込Path = 対象Path
        Dim listExt As String = Path.GetExtension(_imagePath)
        If listExt <> "" Then
            listExt = listExt.ToLower
        End If
        ' For .piclist and .giflist files, the list path stays in _imagePath and _currentFilePath,
        ' but the preview loads the path returned by ReadFirstImageFromList. An empty result
        ' clears both paths and puts an error text into _currentFilePath.
        If listExt = ".piclist" Or listExt = ".giflist" Then
            読込Path = ReadFirstImageFromList(_imagePath)
            If 読込Path = "" Then
                _imagePath = ""
                対象Path = ""
                _currentFilePath = "画像File　Error"
            End If
        End If
        _currentBitmap = AppSettings.PhotoReader.LoadImage(読込Path)
        ' The preview again gets a clone, keeping _currentBitmap separate from the displayed
        ' image. Both buttons are enabled once a file has been accepted.
        ImagePreview.Image = _currentBitmap.Clone
        EighthInfoLabel.Text = _currentFilePath
        ActionButton.Enabled = True
        CancelButton.Enabled = True
        UpdateLabels()
    End Sub

    ''' <summary>
    ''' Maps a point (srcX, srcY) in a srcWidth by srcHeight image into a box that the image covers
    ''' completely, scaled and centred. When srcRatio &lt;= boxRatio, the scale comes from the box
    ''' width and half the vertical overflow is subtracted from Y; otherwise the scale comes from
    ''' the box height and half the horizontal overflow is subtracted from X. Example: image 400x300
    ''' in box 800x400, ratios 1.333 &lt;= 2, scale 2, point (100,150) becomes (200,300), overflow
    ''' 600-400=200, so Y becomes 200.
    ''' </summary>
    Public Sub CalcFitRect(ByRef outX As Single, ByRef outY As Single, ByVal srcX As Single, ByVal srcY As Single, ByVal srcWidth As Single, ByVal srcHeight As Single, ByVal boxWidth As Single, ByVal boxHeight As Single)
        ' Any zero size shows a message and returns with outX and outY unchanged, which avoids
        ' division by zero.
        If boxWidth = 0 Or boxHeight = 0 Or srcWidth = 0 Or srcHeight = 0 Then
            MsgBox("画像の大きさが０は計算できません")
            Exit Sub
        End If
        Dim newX, newY, boxRatio As Single
        Dim srcRatio As Single = srcWidth / srcHeight
        boxRatio = boxWidth / boxHeight
        If srcRatio <= boxRatio Then
            newX = srcX / srcWidth * boxWidth
            newY = srcY / srcWidth * boxWidth
            newY -= (srcHeight / srcWidth * boxWidth - boxHeight) / 2
        Else
            newX = srcX / srcHeight * boxHeight
            newY = srcY / srcHeight * boxHeight
            newX -= (srcWidth / srcHeight * boxHeight - boxWidth) / 2
        End If
        outX = newX
        outY = newY
    End Sub

    ''' <summary>
    ''' Inverse of CalcFitRect: it adds back half the overflow on the cropped axis, then divides by
    ''' the same scale. With image 400x300 and box 800x400, box point (200,200) first gets Y 300 and
    ''' then becomes (100,150), the point CalcFitRect started from.
    ''' </summary>
    Public Sub MapPointBack(ByVal x As Single, ByVal y As Single, ByRef outX As Single, ByRef outY As Single, ByVal srcWidth As Single, ByVal srcHeight As Single, ByVal boxWidth As Single, ByVal boxHeight As Single)
        If boxWidth = 0 Or boxHeight = 0 Or srcWidth = 0 Or srcHeight = 0 Then
            MsgBox("画像の大きさが０は計算できません")
            Exit Sub
        End If
        Dim boxRatio, srcRatio As Single
        Dim px As Single = x
        Dim py As Single = y
        srcRatio = srcWidth / srcHeight
        boxRatio = boxWidth / boxHeight
        Dim resultX, resultY As Single
        If srcRatio <= boxRatio Then
            py += (srcHeight / srcWidth * boxWidth - boxHeight) / 2
            resultX = px / boxWidth * srcWidth
            resultY = py / boxWidth * srcWidth
        Else
            px += (srcWidth / srcHeight * boxHeight - boxWidth) / 2
            resultX = px / boxHeight * srcHeight
            resultY = py / boxHeight * srcHeight
        End If
        outX = resultX
        outY = resultY
    End Sub

    ''' <summary>
    ''' Every drag over the preview is accepted as a copy; filtering happens only at drop time in
    ''' OnFileDrop.
    ''' </summary>
    Private Sub OnDragEnter(sender As Object, e As DragEventArgs) Handles ImagePreview.DragEnter
        e.Effect = DragDropEffects.Copy
    End Sub

    Private Sub LaunchViewer(sender As Object, e As EventArgs) Handles ActionButton.Click
        ' Nothing happens unless _currentFilePath names an existing file, so the error text
        ' OnFileDrop may store there also blocks launching. IsLaunched and _startTime change only
        ' when a launch goes ahead.
        If Not File.Exists(_currentFilePath) Then
            Exit Sub
        End If
        IsLaunched = True
        _startTime = Now
        Dim コマンド As String
        Dim dq As String = """"
        コマンド = _viewerPath & " " & dq & _currentFilePath & _commandArgument & dq
        If AppSettings.OmitFileMode1 Then
            コマンド = _viewerPath & " " & _commandArgument
        ElseIf AppSettings.OmitFileMode2 Then
            コマンド = _viewerPath & " " & _commandArgument
        ElseIf AppSettings.OmitFileMode3 Then
            コマンド = _viewerPath & " " & _commandArgument
        End If
        ' Shell starts the viewer minimized with focus and does not wait, so WriteOptionFile runs
        ' while the viewer is still starting.
        Shell(コマンド, AppWinStyle.MinimizedFocus, False, -1)
        WriteOptionFile()
    End Sub

    ''' <summary>
    ''' Overwrites the option file in DataFolder with _commandArgument as a single line, creating
    ''' the folder first if needed. OpenMode.Output truncates any earlier content.
    ''' </summary>
    Private Sub WriteOptionFile()
        Dim optionFile As String = AppSettings.DataFolder & "\Viewerコマンド今のOption.dat"
        If Not Directory.Exists(AppSettings.DataFolder) Then
            Directory.CreateDirectory(AppSettings.DataFolder)
        End If
        ' Waits half a second before writing; this runs on the UI thread, so the form does not
        ' respond during that time.
        Thread.Sleep(500)
        ' FreeFile supplies an unused file number for the FileOpen, PrintLine and FileClose
        ' sequence.
        Dim fileNo As Integer = FreeFile()
        FileOpen(fileNo, optionFile, OpenMode.Output)
        PrintLine(fileNo, _commandArgument)
        FileClose(fileNo)
    End Sub

End Class
