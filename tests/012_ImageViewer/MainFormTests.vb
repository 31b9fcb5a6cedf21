' Drives the ImageViewer main form through its user jobs: each test sets controls, clicks buttons
' or raises protected handlers by name, then checks the option string, written files, shortcuts or
' started programs. Dialogs are answered ahead of time with Answer or AnswerEach and settled with
' Done after the action that shows them. Tests share the Main form, so several clear the boxes
' they checked before ending, which keeps later option strings short and predictable. Files are
' made in WorkFolder, on the desktop and in the settings data folder.
Imports ImageViewer

''' <summary>
''' The jobs of Viewerコマンド設定, each through the running main form as a user does them, on
''' files made under the test run's HOME and temp folder.
''' </summary>
Public Class MainFormTests

    ''' <summary>
    ''' Shortcut tests both write here and check that a file did not land here.
    ''' </summary>
    Private ReadOnly Desktop As String = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)

    <Fact>
    Public Sub DroppingAShortcutToAPictureListShowsTheListsFirstImage()
        Dim dir = WorkFolder()
        SolidImage(dir & "/b.png", 40, 30)
        ' A picture list as the program writes it: lines with "\" are image paths.
        Dim list = dir & "/a.PicList"
        ' gone.png is never created, so a 40 x 30 preview shows the missing entry was passed over
        ' for b.png.
        File.WriteAllLines(list, {"Viewer用画像一覧リスト", dir & "\gone.png", dir & "\b.png", "END"})
        ' A real shortcut to the list, so the drop must resolve the link before it reads the list.
        Dim link = New WScript.Shell().CreateShortcut(dir & "/a.lnk")
        link.TargetPath = list
        link.Save()
        DropFile(dir & "/a.lnk")
        Assert.Equal(New Size(40, 30), Main.ImagePreview.Image.Size)
        ' The label holds the list's path, not the .lnk path, which proves the link was followed.
        Assert.Equal(list, Main.EighthInfoLabel.Text)
        Assert.True(Main.ActionButton.Enabled)
    End Sub

    <Fact>
    Public Sub DroppingAFolderOrTextKeepsTheImage()
        DropFile(SolidImage(WorkFolder() & "/a.png", 20, 10))
        ' The folder drop shows one message, answered with OK; after it the preview still holds
        ' the 20 x 10 image.
        Answer(Ok)
        DropFile(WorkFolder())
        Done()
        Assert.Equal(New Size(20, 10), Main.ImagePreview.Image.Size)
        ' Text (no file list) is ignored without a message.
        Raise(Main.ImagePreview, "OnDragDrop", New DragEventArgs(New DataObject(DataFormats.Text, "a.png"), 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy))
        Assert.Equal(New Size(20, 10), Main.ImagePreview.Image.Size)
    End Sub

    <Fact>
    Public Sub EachOptionGroupChangesTheOptionStringAtOnce()
        Main.SixthOptionCheckBox.Checked = True
        Main.ValueSpinner.Value = 150
        ' The spinner value follows the letter directly: 150 gives "/K150".
        Assert.Contains("/K150", Options)
        Main.SixthOptionCheckBox.Checked = False
        Assert.DoesNotContain("/K", Options)
        Main.CheckBox01.Checked = True
        Main.ComboBox02.SelectedIndex = 2
        Assert.Contains("/SEP", Options)
        Main.CheckBox21.Checked = True
        Main.NumericUpDown20.Value = 3
        Assert.Contains("/LINE3", Options)
        Main.StartSecondCheckBox.Checked = True
        Main.StartSecondUpDown.Value = 7
        ' The start-second option is expected at the very end of the string.
        Assert.EndsWith("/SSEC7", Options)
        Main.ThirteenthOptionCheckBox.Checked = True
        Main.SearchTextBox.Text = "a@b"
        ' A typed "@" is doubled, and the digit after the leading "@" is the selection box index,
        ' e.g. index 0 and "a@b" give /MSG"@0a@@b".
        Assert.Contains("/MSG""@" & Main.ThirdSelectionComboBox.SelectedIndex & "a@@b""", Options)
        ' A line break becomes "@\n"; a lone CR is dropped.
        Main.SearchTextBox.Text = "a" & vbCr & "b" & vbCrLf & "c"
        Assert.Contains("/MSG""@" & Main.ThirdSelectionComboBox.SelectedIndex & "ab@\nc""", Options)
        Main.CreateDoodleCheckBox.Checked = True
        ' The doodle option is placed first in the string, ahead of all others.
        Assert.StartsWith("/DWM", Options)
        Main.CreateDoodleCheckBox.Checked = False
        ' Over 100 characters the string is marked (the blink is skipped in quiet mode).
        AppSettings.QuietMode = True
        Main.SearchTextBox.Text = New String("x"c, 100)
        Assert.True(Main.Label15.Visible)
        Assert.Equal(Color.LightPink, Main.PathTextBox.BackColor)
        Main.SearchTextBox.Text = ""
        Main.ThirteenthOptionCheckBox.Checked = False
        ' Clearing the text and the option brings the string back under the limit and hides the
        ' mark.
        Assert.False(Main.Label15.Visible)
    End Sub

    <Fact>
    Public Sub RunAndDoubleClickStartTheViewerWithImageAndOptionsAndWriteTheOptionFile()
        Dim image = SolidImage(WorkFolder() & "/a.png", 40, 30)
        DropFile(image)
        ' Deleting the record first means Started reads only this launch.
        File.Delete(StartedFile)
        Main.ActionButton.PerformClick()
        ' The viewer gets the image path with the option string appended directly, with no
        ' separator between them.
        Assert.Equal(image & Options, Started("半透明Viewer.exe"))
        ' Running also saves the option string; TrimEnd allows a trailing line break in the file.
        Assert.Equal(Options, File.ReadAllText(AppSettings.DataFolder & "/Viewerコマンド今のOption.dat").TrimEnd())
        File.Delete(StartedFile)
        Raise(Main.ImagePreview, "OnDoubleClick", EventArgs.Empty)
        Assert.Equal(image & Options, Started("半透明Viewer.exe"))
    End Sub

    <Fact>
    Public Sub CopyPutsTheOptionStringOnTheClipboard()
        Main.EighthOptionCheckBox.Checked = True
        ' ResetButton is the copy action here; it asks one question first, answered Yes.
        Answer(Yes)
        Main.ResetButton.PerformClick()
        Done()
        Assert.Equal(Options, Clipboard.GetText())
    End Sub

    <Fact>
    Public Sub ResetLeftHalfGivesTheDefaultsAndRightHalfClearsAll()
        Dim colours = AppSettings.DataFolder & "/半透明Viewer設定_.dat"
        ' An empty colour file is made so its deletion by the left-half reset can be seen.
        File.WriteAllText(colours, "")
        Main.SixthOptionCheckBox.Checked = True
        ' The pointer at x = 1 is in the button's left half, so the click that follows resets to
        ' the defaults.
        Raise(Main.PreviewButton, "OnMouseMove", New MouseEventArgs(MouseButtons.None, 0, 1, 1, 0))
        Main.PreviewButton.PerformClick()
        ' The defaults are "/H50/HUTI/S=70/F" with FourteenthOptionCheckBox checked.
        Assert.Equal("/H50/HUTI/S=70/F", Options)
        Assert.True(Main.FourteenthOptionCheckBox.Checked)
        Assert.False(File.Exists(colours))
        ' At Width - 1 the pointer is in the right half, and that click clears every option.
        Raise(Main.PreviewButton, "OnMouseMove", New MouseEventArgs(MouseButtons.None, 0, Main.PreviewButton.Width - 1, 1, 0))
        Main.PreviewButton.PerformClick()
        Assert.Equal("", Options)
        Assert.False(Main.FourteenthOptionCheckBox.Checked)
    End Sub

    <Fact>
    Public Sub OptionsOnlyShortcutLeadsToTheViewerWithTheOptions()
        Main.EighthOptionCheckBox.Checked = True
        ' Queues Yes for the question, then the save dialog's answer with the shortcut path.
        Answer(Yes, PickFile(Desktop & "/opt.lnk"))
        Main.ExportButton.PerformClick()
        Done()
        Dim link = New WScript.Shell().CreateShortcut(Desktop & "/opt.lnk")
        ' The target must be the form's _viewerPath, read through reflection.
        Assert.Equal(Field(Of String)("_viewerPath"), link.TargetPath)
        Assert.Equal(Options, link.Arguments)
        ' A folder other than the desktop, picked in the dialog, is where the shortcut goes.
        Dim folder = WorkFolder()
        Answer(Yes, PickFile(folder & "/opt2.lnk"))
        Main.ExportButton.PerformClick()
        Done()
        ' The shortcut goes only where the dialog said, not also to the desktop.
        Assert.False(File.Exists(Desktop & "/opt2.lnk"))
        Assert.Equal(Options, New WScript.Shell().CreateShortcut(folder & "/opt2.lnk").Arguments)
    End Sub

    <Fact>
    Public Sub ImageShortcutStopsAtTheIconKeyCheck()
        DropFile(SolidImage(WorkFolder() & "/a.png", 40, 30))
        SetField("_lastFileName", "")
        ' The icon is not made without its key: "file missing", then "shortcut failed".
        Answer(Yes, PickFile(Desktop & "/img.lnk"), Ok, Ok)
        Main.CancelButton.PerformClick()
        Done()
        Assert.False(File.Exists(Desktop & "/img.lnk"))
        Dim icons = Environment.GetFolderPath(Environment.SpecialFolder.MyPictures) & "/Viewer保存/使用Icon"
        Assert.Empty(Directory.GetFiles(icons, "*.ico"))
    End Sub

    <Fact>
    Public Sub StartupRegistrationStopsAtTheIconKeyCheck()
        DropFile(SolidImage(WorkFolder() & "/a.png", 40, 30))
        Main.SeventhOptionCheckBox.Checked = True
        Main.SecondValueSpinner.Value = 5
        ' The button is enabled with an image loaded, SeventhOptionCheckBox on and a spinner value
        ' of 5.
        Assert.True(Main.Button03.Enabled)
        ' Yes for the question, then OK for each of the two icon key messages.
        Answer(Yes, Ok, Ok)
        ' With no shortcut made there is nothing to move into Startup.
        Assert.Throws(Of FileNotFoundException)(Sub() Main.Button03.PerformClick())
        Done()
    End Sub

    <Fact>
    Public Sub SampleShortcutsAreWrittenWithTheirOwnOptions()
        ' As started without 軌跡作成.exe beside it.
        SetField("_displayText", "")
        ' Each shortcut with an image stops at the icon key check, with two messages. At the end
        ' the folder cannot be opened: Mono has no shell to open folders with.
        AnswerEach(Ok)
        Assert.Throws(Of ComponentModel.Win32Exception)(Sub() Main.CloseButton.PerformClick())
        Done()
        Main.CommandLog.Close()
        Dim folder = Desktop & "/短切色々/"
        Dim shell As New WScript.Shell()
        ' Each sample shortcut carries its own argument string.
        Assert.Equal("/ディスプレイ常に1", shell.CreateShortcut(folder & "_メイン画面への短切.lnk").Arguments)
        Assert.Equal("/H50/HUTI/S=70/F", shell.CreateShortcut(folder & "半オプションフチぼかしの短切.lnk").Arguments)
        Assert.Equal("/H100/T/B/S=70/F/CD/CB", shell.CreateShortcut(folder & "半オプション円ぼかし透過時計の短切.lnk").Arguments)
        Dim list = File.ReadAllLines(Environment.GetFolderPath(Environment.SpecialFolder.MyPictures) & "/PicList/クリスタル.PicList")
        Assert.Equal({"2", "2"}, list.Skip(2).Take(2))
        ' The shortcut's arguments begin with the list path, followed by a space and the rest.
        Assert.EndsWith("クリスタル.PicList", shell.CreateShortcut(Desktop & "/クリスタルの短切.lnk").Arguments.Split(" "c)(0))
    End Sub

    <Fact>
    Public Sub ScreenSaverCommandFileHoldsViewerImageAndOptions()
        Dim image = SolidImage(WorkFolder() & "/a.png", 40, 30)
        DropFile(image)
        Dim folder = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "/Galrero/DragDrop"
        Directory.CreateDirectory(folder)
        ' The command file goes into Galrero/DragDrop under AppData, made just above.
        Main.WriteCommandFile()
        Dim lines = File.ReadAllLines(folder & "/ScreenSaverCommand.dat", Text.Encoding.Unicode)
        ' Four Unicode lines: viewer path, an empty line, image path, then the option string.
        Assert.Equal({Field(Of String)("_viewerPath"), "", image, Options}, lines)
    End Sub

    <Fact>
    Public Sub TrajectoryEditorIsStartedAndTheChosenTrajectoryNamed()
        Dim folder = Path.GetDirectoryName(AppSettings.DataFolder) & "/Viewer軌跡"
        Directory.CreateDirectory(folder)
        ' A trajectory file is a header line, then "number,name"; number 7 here carries the name
        ' 星形.
        File.WriteAllText(folder & "/軌跡7.dat", "Viewer軌跡" & vbCrLf & "7,星形" & vbCrLf)
        Main.NumericUpDown20.Value = 7
        Assert.Equal("名称 : 星形", Main.Label46.Text)
        ' The form hides while the editor runs and shows again when it ends.
        Assert.True(StartsAndEnds("軌跡作成.exe", Sub() Raise(Main.LinkLabel49, "OnClick", EventArgs.Empty)))
        Assert.True(Main.Visible)
    End Sub

    <Fact>
    Public Sub HelpTopicsShowTheirSectionAndTheOptionManual()
        ' Index 1 opens the help window at its section and sets the box back to 0, as checked
        ' below.
        Main.ActionComboBox.SelectedIndex = 1
        Dim help = AppSettings.DescriptionWindow
        Assert.True(help.Visible)
        Assert.StartsWith("§画像を半透明で表示したい", help.DescriptionBox.Text)
        Assert.Equal(0, Main.ActionComboBox.SelectedIndex)
        Main.ActionComboBox.SelectedIndex = 2
        ' Index 2 shows the option manual in the same window.
        Assert.StartsWith("半透明Viewer のオプション一覧", help.DescriptionBox.Text)
        help.Close()
    End Sub

    <Fact>
    Public Sub InitialMasksAreWrittenAgain()
        Dim form = Main
        ' The masks are deleted so the click has to write them again.
        For Each cell In Directory.GetFiles(AppSettings.DataFolder, "cg*.png")
            File.Delete(cell)
        Next
        Answer(Yes)
        Raise(form.CheckBox55, "OnClick", EventArgs.Empty)
        Done()
        ' Ten files whose names are cg00 followed by a single character.
        Assert.Equal(10, Directory.GetFiles(AppSettings.DataFolder, "cg00?.png").Length)
        ' The box unchecks itself, acting as a button rather than a setting.
        Assert.False(form.CheckBox55.Checked)
    End Sub

    <Fact>
    Public Sub MemoPadsAreWrittenAndSwitched()
        Main.TabControl29.SelectedTab = Main.MemoTabPage
        Dim memo2 = AppSettings.DataFolder & "/Viewerのコマンド_メモ2.txt"
        Assert.Contains("このメモ欄２は", File.ReadAllText(memo2))
        ' A press at the right edge moves on to the next pad, from 1 to 2 of 4.
        Raise(Main.MemoNumberLabel, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, Main.MemoNumberLabel.Width - 1, 1, 0))
        Assert.Equal("<2/4>", Main.MemoNumberLabel.Text)
        Assert.True(Main.Memo2TextBox.Visible)
        Main.Memo2TextBox.Text = "買い物"
        ' Typing saves the pad at once, with no separate save step.
        Assert.Equal("買い物", File.ReadAllText(memo2))
        Main.TabControl29.SelectedIndex = 0
    End Sub

    <Fact>
    Public Sub FolderBoxesWorkAsButtons()
        ' The Startup folder does not exist here, so nothing is opened.
        Main.StartupCheckBox.Checked = True
        ' The box unchecks itself after acting.
        Assert.False(Main.StartupCheckBox.Checked)
    End Sub

    <Fact>
    Public Sub RightClickOnTheFontNameResetsTheCaptionFont()
        Main.ThirteenthOptionCheckBox.Checked = True
        Main.FifteenthOptionCheckBox.Checked = True
        AppSettings.FontName = "Some Font"
        Answer(Yes)
        ' A right press on the font name asks first; Yes puts back the default font.
        Raise(Main.StatusLabel, "OnMouseDown", New MouseEventArgs(MouseButtons.Right, 1, 1, 1, 0))
        Done()
        Assert.Equal(AppSettings.DefaultFontName, Main.StatusLabel.Text)
        ' Spaces in the font name become "@s" inside /MF"…".
        Assert.Contains("/MF""" & AppSettings.DefaultFontName.Replace(" ", "@s") & """", Options)
        Main.ThirteenthOptionCheckBox.Checked = False
    End Sub

    <Fact>
    Public Sub StartSecondLabelSetsTenSecondsFromNow()
        Main.StartSecondCheckBox.Checked = True
        ' E.g. at second 55 the expected value is (55 + 10) Mod 60 = 5.
        Dim expected = (Now.Second + 10) Mod 60
        Raise(Main.StartSecondLabel, "OnClick", EventArgs.Empty)
        Dim second = CInt(Main.StartSecondUpDown.Value)
        ' A gap of 0 or 1 allows the clock to tick between reading Now and the click; expected 5
        ' and got 6 gives 1.
        Assert.InRange((second - expected + 60) Mod 60, 0, 1)
        Assert.EndsWith("/SSEC" & second, Options)
    End Sub

    <Fact>
    Public Sub LaunchTimingIsReportedFromTheViewersFile()
        Main.TwentyFourthOptionCheckBox.Checked = True
        Main.IsLaunched = True
        ' With a launch marked pending 10 seconds ago, the tick reads the timing file the viewer
        ' writes.
        Main._startTime = Now.AddSeconds(-10)
        ' Header, 850 ms, a time and 120 ms, in the layout the tick reads.
        File.WriteAllLines(AppSettings.DataFolder & "/Viewer起動時間計測.dat", {"Viewer起動時所要時間 ( ms )", "850", Now.ToString(), "120"})
        Answer(Ok)
        Raise(Main.ElapsedTimer, "OnTick", EventArgs.Empty)
        Done()
        ' One OK for the report, after which the pending launch is cleared.
        Assert.False(Main.IsLaunched)
        Main.TwentyFourthOptionCheckBox.Checked = False
    End Sub

    <Fact>
    Public Sub DoubleClickLaysTheFormOutForItsScreen()
        Dim area = Screen.AllScreens(AppSettings.ScreenFinder.GetScreenIndex("今")).Bounds
        Raise(Main, "OnDoubleClick", EventArgs.Empty)
        ' Width 248 is scaled by screen height / 800, e.g. height 1080 gives 1.35 and CInt(334.8)
        ' = 335.
        Assert.Equal(CInt(248 * CSng(area.Height / 800)), Main.ImagePreview.Width)
    End Sub

    <Fact>
    Public Sub SettingsAreSavedOnCloseAndReadBackOnTheNextStart()
        Main.SixthOptionCheckBox.Checked = True
        Main.ValueSpinner.Value = 120
        Dim saved = Options
        ' Closing saves the settings; Main is then expected to hold them as read back, spinner 120
        ' and the box checked.
        Main.Close()
        Assert.Equal(saved, File.ReadAllText(AppSettings.DataFolder & "/Viewerコマンド今のOption.dat").TrimEnd())
        Assert.Equal(120D, Main.ValueSpinner.Value)
        Assert.True(Main.SixthOptionCheckBox.Checked)
        Assert.Equal(saved, Options)
    End Sub

End Class
