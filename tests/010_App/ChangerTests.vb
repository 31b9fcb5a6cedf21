' Runs the jobs of MainForm inside the test process and, where the program ends itself, in child
' processes with their own HOME. Start resets the AppGlobals state a new process would have and
' shows a form. Tests then drive that form through its controls, through private handlers and
' fields reached by reflection, and by raising timer and scroll events directly. The Answerer
' timer answers each message box with Answer, records its text in Messages and feeds FolderChoices
' to folder dialogs, so it must be running before any step that opens one. The constructor and
' Dispose keep one test's settings folder, runtime arguments and temp folders out of the next.
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports System.Text.RegularExpressions
Imports App.Core

''' <summary>
''' The jobs of 透け紙チェンジャー, each through MainForm as the program starts it (Show runs its
''' Load), on picture folders made in a temp folder and the settings folder of the run's HOME.
''' </summary>
Public Class ChangerTests
    Implements IDisposable

    ' Command() reads the runtime's argument list: a test sets it as a start of App.exe would.
    <DllImport("__Internal")>
    Private Shared Function mono_runtime_set_main_args(argc As Integer, argv As String()) As Integer
    End Function

    ''' <summary>
    ''' Captured once: SetArgs reuses argv[0] and Dispose puts the whole list back.
    ''' </summary>
    Private Shared ReadOnly RunnerArgs As String() = Environment.GetCommandLineArgs()
    ''' <summary>
    ''' This is the folder of the test assembly. It is also the child processes' working folder and
    ''' the folder that holds App.exe and xunit.console.exe.
    ''' </summary>
    Private Shared ReadOnly Bin As String = AppDomain.CurrentDomain.BaseDirectory
    ''' <summary>
    ''' WriteSettings writes the item lines between Header and Ending, then writes two more lines
    ''' after Ending.
    ''' </summary>
    Private Const Header As String = "＊＊＊＊　　透け紙Changer設定 14/06/01 Ver.0.9981（いじった場合の動作は保証されません）　　＊＊＊＊"
    Private Const Ending As String = "＊＊＊＊　　ＥＮＤ　　＊＊＊＊"
    ''' <summary>
    ''' Captured texts are compared against this whole, line break included.
    ''' </summary>
    Private Const NoImageMessage As String = "選択したフォルダ内に画像ファイルが見つかりません" & vbCrLf & "別のフォルダを選択してください"
    ''' <summary>
    ''' Each instance gets a fresh folder named from eight hex digits of a new GUID, and Dispose
    ''' removes it.
    ''' </summary>
    Private ReadOnly Root As String = Path.Combine(Path.GetTempPath(), "010_" & Guid.NewGuid().ToString("N").Substring(0, 8))
    ''' <summary>
    ''' Under Mono on Linux, ApplicationData is ~/.config unless XDG_CONFIG_HOME says otherwise.
    ''' That is why StartProcess drops that variable and the child tests look under home/.config.
    ''' </summary>
    Private ReadOnly AppData As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "/Galrero/透け紙Changer"
    Private ReadOnly StartupLink As String = Environment.GetFolderPath(Environment.SpecialFolder.Startup) & "\" & Path.GetFileName(Application.ExecutablePath) & "の短切.lnk"
    ''' <summary>
    ''' Every form Start shows is kept here, so Dispose can release its single-instance mutex and
    ''' dispose it.
    ''' </summary>
    Private ReadOnly Started As New List(Of MainForm)
    ''' <summary>
    ''' A Windows Forms timer ticks on the UI thread's message loop, which keeps running inside a
    ''' modal ShowDialog. It can therefore answer dialogs opened by PerformClick while the test is
    ''' blocked in that call.
    ''' </summary>
    Private WithEvents Answerer As New Timer With {.Interval = 100}
    ''' <summary>
    ''' Every message box answered gets this result. It is Yes unless a test sets otherwise.
    ''' </summary>
    Private Answer As DialogResult = DialogResult.Yes
    Private ReadOnly Messages As New List(Of String)
    ''' <summary>
    ''' Folder dialogs take one path each, in order, and a dialog opened when the queue is empty is
    ''' cancelled.
    ''' </summary>
    Private ReadOnly FolderChoices As New Queue(Of String)

    ''' <summary>
    ''' xUnit makes a new instance for each test, so this runs before every test.
    ''' </summary>
    Public Sub New()
        ' Load ends the program unless My Pictures itself holds 3 pictures.
        Dim myPictures = Environment.GetFolderPath(Environment.SpecialFolder.MyPictures)
        For Each c In {Color.Red, Color.Lime, Color.Blue}
            MakeImage(Path.Combine(myPictures, "010" & c.Name & ".png"), c, 40, 30)
        Next
        ' The settings folder is removed, so each test starts from the file WriteSettings writes
        ' or from none at all.
        If Directory.Exists(AppData) Then Directory.Delete(AppData, True)
        ' Called with no arguments, so the runtime's list holds only argv[0].
        SetArgs()
        Answerer.Start()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Answerer.Stop()
        For Each form In Started
            Try
                ' ReleaseMutex throws ApplicationException when this thread does not own the
                ' mutex. The catch lets Close and Dispose still run for that form.
                form._singleInstanceMutex.ReleaseMutex()
            Catch ex As ApplicationException
            End Try
            form._singleInstanceMutex.Close()
            form.Dispose()
        Next
        ' Puts back the runner's own arguments, undoing every SetArgs.
        mono_runtime_set_main_args(RunnerArgs.Length, RunnerArgs)
        If Directory.Exists(Root) Then Directory.Delete(Root, True)
    End Sub

    ''' <summary>Answers each message box with Answer and each folder dialog with the next choice.</summary>
    Private Sub Answerer_Tick(sender As Object, e As EventArgs) Handles Answerer.Tick
        ' A copy of the open forms is taken, because closing a dialog changes
        ' Application.OpenForms during the loop.
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            ' Mono's message box and folder dialog are recognised by the names of their internal
            ' form types. The message text comes from the private msgbox_text field.
            If f.GetType().Name = "MessageBoxForm" Then
                Messages.Add(CStr(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)))
                ' Setting DialogResult on the modal form closes it, and the waiting Show call
                ' returns that value.
                f.DialogResult = Answer
            ElseIf f.GetType().Name = "DialogForm" Then
                If FolderChoices.Count = 0 Then
                    f.DialogResult = DialogResult.Cancel
                Else
                    ' The path is put on the last started form's FolderDialog and the dialog's
                    ' accept button is clicked, so the dialog returns OK with that path.
                    Started.Last().FolderDialog.SelectedPath = FolderChoices.Dequeue()
                    CType(f.AcceptButton, Button).PerformClick()
                End If
            End If
        Next
    End Sub

    Private Sub SetArgs(ParamArray args() As String)
        ' argv[0] stays the runner's, so Command(), which leaves out the program name, returns
        ' exactly the given arguments.
        Dim argv = {RunnerArgs(0)}.Concat(args).ToArray()
        mono_runtime_set_main_args(argv.Length, argv)
    End Sub

    Private Shared Sub MakeImage(file As String, c As Color, width As Integer, height As Integer)
        Directory.CreateDirectory(Path.GetDirectoryName(file))
        Using b As New Bitmap(width, height)
            Using g = Graphics.FromImage(b)
                g.Clear(c)
            End Using
            b.Save(file, Imaging.ImageFormat.Png)
        End Using
    End Sub

    ''' <summary>A folder of one-colour pictures named 0Red.png, 1Lime.png, ...</summary>
    Private Function Folder(name As String, ParamArray colors() As Color) As String
        ' Files are named by index and then colour: Folder("two", Yellow, Cyan) makes 0Yellow.png
        ' and 1Cyan.png, so name order follows the colours given.
        Dim dir = Path.Combine(Root, name)
        Directory.CreateDirectory(dir)
        For i = 0 To colors.Length - 1
            MakeImage(Path.Combine(dir, i & colors(i).Name & ".png"), colors(i), 40, 30)
        Next
        Return dir
    End Function

    ''' <summary>The settings file as the program writes it: folder, interval, fit mode, index, seed, bar, timed, sound, random, refresh.</summary>
    Private Sub WriteSettings(dir As String, Optional fit As Integer = 6, Optional timed As Boolean = False, Optional random As Boolean = False)
        Directory.CreateDirectory(AppData)
        ' The item lines sit at indexes 1 to 10 in the summary's order, so index 3 is the fit
        ' mode, 8 the sound and 10 the refresh. These indexes are the ones SettingsLines checks
        ' and the malformed-file tests alter.
        File.WriteAllLines(AppData & "/透け紙Changer.dat", {Header, dir, "５秒", CStr(fit), "0", "0", "100", CStr(timed), "False", CStr(random), "False", Ending, " 10 ", " 0 "})
    End Sub

    Private Function SettingsLines() As String()
        Return File.ReadAllLines(AppData & "/透け紙Changer.dat")
    End Function

    Private Function Start() As MainForm
        ' What a new process starts with: Load appends to the folder and reads the settings once.
        AppGlobals._appDataFolder = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
        AppGlobals.Settings = New SettingsStore
        AppGlobals._loadingControls = True
        AppGlobals._overlayShown = True
        AppGlobals._startTime = Now
        ' The form is added to Started before Show, so Dispose cleans it up even if its Load
        ' fails.
        Dim form As New MainForm
        Started.Add(form)
        form.Show()
        Return form
    End Function

    Private Shared Sub Raise(control As Object, method As String, e As EventArgs)
        ' Calls a protected On… method, such as OnTick or OnScroll, to raise its event at once on
        ' the test thread rather than waiting for the timer or the user.
        control.GetType().GetMethod(method, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(control, {e})
    End Sub

    Private Shared Sub Drop(form As MainForm, item As String)
        Dim e As New DragEventArgs(New DataObject(DataFormats.FileDrop, {item}), 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy)
        ' Calls MainForm's private drop handler directly, with ImageView as the sender and one
        ' path in FileDrop format, as a dropped file would arrive.
        GetType(MainForm).GetMethod("DragDropMyForm", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(form, {form.ImageView, e})
    End Sub

    Private Shared Function Center(image As Image) As Integer
        ' Every picture is a single colour, so the centre pixel tells which one is shown.
        Return CType(image, Bitmap).GetPixel(image.Width \ 2, image.Height \ 2).ToArgb()
    End Function

    Private Shared Function FileList(form As MainForm, name As String) As Array
        Return CType(GetType(MainForm).GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(form), Array)
    End Function

    ''' <summary>The file index StatusLabel names ("c1=N").</summary>
    Private Shared Function ShownIndex(form As MainForm) As Integer
        ' Pulls the digits that follow "c1=" out of the status text.
        Return CInt(Regex.Match(form.StatusLabel.Text, "c1=(\d+)").Groups(1).Value)
    End Function

    ''' <summary>
    ''' The window state the form last asked for: without a window manager (Xvfb) X ignores a
    ''' minimize, and Form.WindowState reads the window back as Normal.
    ''' </summary>
    Private Shared Function AskedState(form As Form) As FormWindowState
        Return CType(GetType(Form).GetField("window_state", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(form), FormWindowState)
    End Function

    Private Function StartProcess(home As String, args As String, Optional env As String = Nothing) As Process
        ' Standard output is redirected, so the caller must read it.
        Dim psi As New ProcessStartInfo("mono", args) With {.UseShellExecute = False, .RedirectStandardOutput = True, .WorkingDirectory = Bin}
        psi.EnvironmentVariables("HOME") = home
        ' Without XDG_CONFIG_HOME, the child's ApplicationData follows HOME to home/.config.
        psi.EnvironmentVariables.Remove("XDG_CONFIG_HOME")
        If env IsNot Nothing Then psi.EnvironmentVariables(env) = "1"
        ' Three pictures go to home/Pictures, where the child looks for My Pictures, which Load
        ' needs to hold three pictures.
        For Each c In {Color.Red, Color.Lime, Color.Blue}
            MakeImage(Path.Combine(home, "Pictures", c.Name & ".png"), c, 40, 30)
        Next
        Return Process.Start(psi)
    End Function

    <Fact>
    Public Sub ShowCheckBox_HidesAndShowsTheOverlayOfThePicture()
        WriteSettings(Folder("red", Color.Red, Color.Red, Color.Red))
        Dim form = Start()
        Assert.True(AppGlobals.ViewerForm.Visible)
        ' The overlay is drawn at the size of the primary screen's working area, with the red
        ' picture at its centre.
        Assert.Equal(Color.Red.ToArgb(), Center(AppGlobals._overlayImage))
        Assert.Equal(Screen.PrimaryScreen.WorkingArea.Size, AppGlobals._overlayImage.Size)

        form.ShowCheckBox.Checked = False
        ' Unchecking hides the overlay window and disables the display-mode choices, and checking
        ' again brings both back.
        Assert.False(AppGlobals.ViewerForm.Visible)
        Assert.False(form.DisplayModePanel.Enabled)
        form.ShowCheckBox.Checked = True
        Assert.True(AppGlobals.ViewerForm.Visible)
        Assert.True(form.DisplayModePanel.Enabled)
    End Sub

    <Fact>
    Public Sub ChangeFolderButton_AsksAgainWhileTheFolderHoldsNoImageThenShowsTheChosenOne()
        Dim empty = Directory.CreateDirectory(Path.Combine(Root, "empty")).FullName
        File.WriteAllText(Path.Combine(empty, "memo.txt"), "no picture")
        Dim yellow = Folder("yellow", Color.Yellow)
        WriteSettings(Folder("red", Color.Red, Color.Red, Color.Red))
        Dim form = Start()
        FolderChoices.Enqueue(empty)
        FolderChoices.Enqueue(yellow)
        ' The first choice is the folder holding only a text file, which raises the message and
        ' reopens the dialog. The yellow folder is then accepted.
        form.ChangeFolderButton.PerformClick()
        Assert.Equal({NoImageMessage}, Messages)
        ' Both choices used and exactly one message shown means there was exactly one retry.
        Assert.Empty(FolderChoices)
        Assert.Equal(yellow, form.FolderPathLabel.Text)
        Assert.Equal(Color.Yellow.ToArgb(), Center(form.ImageView.Image))
        Assert.Equal(Color.Yellow.ToArgb(), Center(AppGlobals._overlayImage))
    End Sub

    <Fact>
    Public Sub Drop_AnImageShowsItAShortcutLoadsItsTargetAndAFolderWithoutImagesIsRefused()
        Dim red = Folder("red", Color.Red, Color.Red, Color.Red)
        Dim two = Folder("two", Color.Yellow, Color.Cyan)
        WriteSettings(red)
        Dim form = Start()
        ' Dropping a picture switches to its folder and shows that very picture, here 1Cyan.png
        ' from "two".
        Drop(form, Path.Combine(two, "1Cyan.png"))
        Assert.Equal(two, form.FolderPathLabel.Text)
        Assert.Equal(Color.Cyan.ToArgb(), Center(form.ImageView.Image))

        Dim link = Path.Combine(Root, "red.lnk")
        ' The shortcut to the red folder is made through the WScript.Shell COM object, and
        ' dropping it acts like dropping its target.
        Dim shortcut = New WScript.Shell().CreateShortcut(link)
        shortcut.TargetPath = red
        shortcut.Save()
        Drop(form, link)
        Assert.Equal(red, form.FolderPathLabel.Text)
        Assert.Equal(Color.Red.ToArgb(), Center(form.ImageView.Image))

        ' A folder with no pictures raises the message, and the red folder stays chosen.
        Drop(form, Directory.CreateDirectory(Path.Combine(Root, "empty")).FullName)
        Assert.Equal({NoImageMessage}, Messages)
        Assert.Equal(red, form.FolderPathLabel.Text)
    End Sub

    <Fact>
    Public Sub NextButton_ShowsTheNextPictureAndRestartsTheCountdown()
        WriteSettings(Folder("rgb", Color.Red, Color.Lime, Color.Blue))
        Dim form = Start()
        Dim files = FileList(form, "myFiles0")
        Assert.Equal(1, AppGlobals._imageIndex)
        ' Zeroed so the check below can show that NextButton set it anew to _intervalStart plus
        ' the 5 s of "５秒".
        AppGlobals._nextChangeTime = 0
        form.NextButton.PerformClick()
        ' Load shows index 1, and Next moves to index 2.
        Assert.Equal(2, AppGlobals._imageIndex)
        Assert.EndsWith(" " & Path.GetFileName(CStr(files(2))), form.StatusLabel.Text)
        Using shown As New Bitmap(CStr(files(2)))
            ' The centre is compared with pixel (0,0) of the file, which works because the file is
            ' a single colour.
            Assert.Equal(shown.GetPixel(0, 0).ToArgb(), Center(form.ImageView.Image))
        End Using
        Assert.Equal(AppGlobals._intervalStart + 5, AppGlobals._nextChangeTime)
    End Sub

    <Fact>
    Public Sub TimedChange_ChangesThePictureWhenTheCountdownRunsOutOnlyWhileChecked()
        WriteSettings(Folder("five", Color.Red, Color.Lime, Color.Blue, Color.Yellow, Color.Cyan), timed:=True)
        Dim form = Start()
        Assert.True(form.TimedChangeCheckBox.Checked)
        Assert.True(form.IntervalComboBox.Enabled)
        form.IntervalComboBox.SelectedItem = "１秒"
        ' The sleep passes the new 1 s interval, so the next tick finds the countdown has run out.
        Threading.Thread.Sleep(1100)
        Raise(form.SlideTimer, "OnTick", EventArgs.Empty)
        Assert.Equal(2, AppGlobals._imageIndex)
        ' The remaining time may show as negative, hence the optional minus sign.
        Assert.Matches("あと-?\d+秒$", form.InfoLabel.Text)

        form.TimedChangeCheckBox.Checked = False
        Assert.False(form.IntervalComboBox.Enabled)
        ' With the check box cleared, the same wait and tick leave the index at 2.
        Threading.Thread.Sleep(1100)
        Raise(form.SlideTimer, "OnTick", EventArgs.Empty)
        Assert.Equal(2, AppGlobals._imageIndex)
    End Sub

    <Fact>
    Public Sub RandomOrder_ShowsThePicturesInTheShuffledOrder()
        Dim colors = {Color.Red, Color.Lime, Color.Blue, Color.Yellow, Color.Cyan, Color.Magenta, Color.White, Color.Black}
        WriteSettings(Folder("eight", colors), random:=True)
        ' The same random table at every run of this test.
        Rnd(-1)
        Randomize(10)
        Dim form = Start()
        Assert.True(form.RandomOrderCheckBox.Checked)
        Dim shown As New List(Of Integer) From {ShownIndex(form)}
        ' The first picture plus six clicks gives seven indexes to compare.
        For i = 2 To colors.Length - 1
            form.NextButton.PerformClick()
            shown.Add(ShownIndex(form))
        Next
        ' The shown order must match myFilesRandom from its second entry on, contain no repeat,
        ' and differ from 1, 2, … 7, so the order really was shuffled.
        Assert.Equal(FileList(form, "myFilesRandom").Cast(Of Integer).Skip(1).Take(shown.Count), shown)
        Assert.Equal(shown.Count, shown.Distinct().Count())
        Assert.NotEqual(Enumerable.Range(1, shown.Count), shown)
    End Sub

    <Fact>
    Public Sub RefreshOnStart_ExcludesTheTimerAndShowsTheNextPictureAtTheNextStart()
        WriteSettings(Folder("five", Color.Red, Color.Lime, Color.Blue, Color.Yellow, Color.Cyan), timed:=True)
        Dim form = Start()
        ' Checking refresh-on-start clears the timed change, so the two are never on together.
        form.RefreshOnStartCheckBox.Checked = True
        Assert.False(form.TimedChangeCheckBox.Checked)
        form.Close()
        Assert.Equal(1, AppGlobals._imageIndex)

        Dim again = Start()
        Assert.True(again.RefreshOnStartCheckBox.Checked)
        Assert.False(again.TimedChangeCheckBox.Checked)
        ' Closing left the index at 1, and the next start shows index 3.
        Assert.Equal(3, AppGlobals._imageIndex)
    End Sub

    <Fact>
    Public Sub FitModes_DrawThePictureAsTheirNamesSay()
        Dim wide = Path.Combine(Root, "wide")
        For i = 0 To 2
            ' The three red pictures are four times as wide as they are tall, so the fit modes
            ' differ in which margins stay transparent.
            MakeImage(Path.Combine(wide, i & ".png"), Color.Red, 400, 100)
        Next
        WriteSettings(wide)
        Dim form = Start()
        Dim w = AppGlobals._overlayImage.Width, h = AppGlobals._overlayImage.Height
        ' This reads the alpha of an overlay pixel: 0 where no picture is drawn and 255 where one
        ' covers it.
        Dim alpha = Function(x As Integer, y As Integer) CInt(AppGlobals._overlayImage.GetPixel(x, y).A)
        form.FitWidthRadio.Checked = True
        Assert.Equal(1, AppGlobals._fitMode)
        ' Fitting to width leaves the area above the picture empty. A point 20 px from the top in
        ' the middle column is transparent, while one 20 px from the left at mid height is
        ' covered.
        Assert.Equal({0, 255}, {alpha(w \ 2, 20), alpha(20, h \ 2)})
        form.FitHeightRadio.Checked = True
        Assert.Equal(2, AppGlobals._fitMode)
        ' Fitting to height covers both probe points.
        Assert.Equal({255, 255}, {alpha(w \ 2, 20), alpha(20, h \ 2)})
        form.CenterRadio.Checked = True
        ' Centred, the picture covers the middle of the overlay but not the left margin at mid
        ' height.
        Assert.Equal({0, 255}, {alpha(20, h \ 2), alpha(w \ 2, h \ 2)})
        form.StretchFitRadio.Checked = True
        ' Stretch and tile both cover points near opposite corners.
        Assert.Equal({255, 255}, {alpha(20, 20), alpha(w - 20, h - 20)})
        form.TileRadio.Checked = True
        Assert.Equal({255, 255}, {alpha(20, 20), alpha(w - 20, h - 20)})
        form.FullFillRadio.Checked = True
        Assert.Equal({0, 255}, {alpha(w \ 2, 20), alpha(20, h \ 2)})
        ' Full fill gives the same probes as fitting to width and is mode 6, the default that
        ' WriteSettings writes.
        Assert.Equal(6, AppGlobals._fitMode)
    End Sub

    <Fact>
    Public Sub OpacityBar_SetsTheOverlayStrengthUpToItsCap()
        WriteSettings(Folder("red", Color.Red, Color.Red, Color.Red))
        Dim form = Start()
        form.OpacityScrollBar.Value = 30
        ' Setting Value does not raise Scroll, so the handler is run through OnScroll with the
        ' same value.
        Raise(form.OpacityScrollBar, "OnScroll", New ScrollEventArgs(ScrollEventType.ThumbPosition, 30))
        Assert.Equal(30, AppGlobals._opacityBarValue)
        ' A bar value of 30 gives an opacity of 76, while 80 stops at the cap of 100.
        Assert.Equal(76, AppGlobals._overlayOpacity)
        form.OpacityScrollBar.Value = 80
        Raise(form.OpacityScrollBar, "OnScroll", New ScrollEventArgs(ScrollEventType.ThumbPosition, 80))
        Assert.Equal(100, AppGlobals._overlayOpacity)
    End Sub

    <Fact>
    Public Sub SoundCheckBox_TurnsTheSoundOnAndIsSaved()
        WriteSettings(Folder("red", Color.Red, Color.Red, Color.Red))
        Dim form = Start()
        Assert.False(form.SoundCheckBox.Checked)
        form.SoundCheckBox.Checked = True
        Assert.True(AppGlobals._playSound)
        form.Close()
        ' Closing writes the settings file, with the sound at index 8.
        Assert.Equal("True", SettingsLines()(8))
    End Sub

    <Fact>
    Public Sub StartupCheckBox_MakesTheStartupShortcutWhichTheNextStartSeesAndRemovesIt()
        File.Delete(StartupLink)
        WriteSettings(Folder("red", Color.Red, Color.Red, Color.Red))
        Dim form = Start()
        Assert.False(form.StartupCheckBox.Checked)
        form.StartupCheckBox.Checked = True
        Assert.Contains("TargetPath=" & Application.ExecutablePath, File.ReadAllText(StartupLink))

        ' A second Start finds the shortcut and checks the box, and clearing the box deletes the
        ' file.
        Dim again = Start()
        Assert.True(again.StartupCheckBox.Checked)
        again.StartupCheckBox.Checked = False
        Assert.False(File.Exists(StartupLink))
    End Sub

    ''' <summary>Reset ends the process: ResetRun does it in a runner process of its own.</summary>
    <Fact>
    Public Sub Reset_DeletesTheSettingsAndTheStartupShortcutAndStartsItselfAgain()
        Dim home = Directory.CreateDirectory(Path.Combine(Root, "home")).FullName
        ' Runs only ResetRun, in a fresh xunit console under mono from the test binaries folder,
        ' one test at a time and without shadow copies.
        Dim args = String.Format("""{0}xunit.console.exe"" ""{0}TracingPaperChanger.Tests.dll"" -method TracingPaperChanger.Tests.ChangerTests.ResetRun -parallel none -noshadow", Bin)
        ' HOME points at a new folder, so the reset deletes that folder's settings, and
        ' CHANGER_RESET lets ResetRun go on past its first line.
        Using p = StartProcess(home, args, "CHANGER_RESET")
            ' Output is read to the end before waiting, so a full pipe cannot block the child.
            Dim output = p.StandardOutput.ReadToEnd()
            Assert.True(p.WaitForExit(60000))
            Assert.Equal(0, p.ExitCode)
            ' The program starts its own exe again: here that is the runner, which, without
            ' arguments, prints its usage.
            Assert.Contains("usage:", output)
        End Using
        ' The child's settings folder is left empty.
        Assert.Empty(Directory.GetFiles(home & "/.config/Galrero/透け紙Changer"))
        Assert.False(File.Exists(StartupLink))
    End Sub

    <Fact>
    Public Sub ResetRun()
        ' Without the variable this test returns at once, so in a normal run it passes doing
        ' nothing.
        If Environment.GetEnvironmentVariable("CHANGER_RESET") Is Nothing Then Return
        WriteSettings(Folder("red", Color.Red, Color.Red, Color.Red))
        Dim form = Start()
        ' Checked first, so the reset has a startup shortcut to remove.
        form.StartupCheckBox.Checked = True
        Assert.True(File.Exists(AppData & "/透け紙Changer.dat"))
        form.ResetButton.PerformClick()
    End Sub

    <Fact>
    Public Sub CommandLineImage_IsShownWithItsFolderAndShownFirstAtTheNextStart()
        Dim two = Folder("two", Color.Yellow, Color.Cyan)
        WriteSettings(Folder("red", Color.Red, Color.Red, Color.Red))
        ' The image path becomes the runtime's argument, as if App.exe had been started with it.
        SetArgs(Path.Combine(two, "1Cyan.png"))
        Dim form = Start()
        Assert.Equal(two, form.FolderPathLabel.Text)
        Assert.Equal(Color.Cyan.ToArgb(), Center(form.ImageView.Image))
        ' Load saves the shown picture as SaveCG.png in the settings folder.
        Using saved As New Bitmap(AppData & "/SaveCG.png")
            Assert.Equal(Color.Cyan.ToArgb(), Center(saved))
        End Using
        form.Close()

        ' The next start has no argument and still shows cyan from the "two" folder.
        SetArgs()
        Dim again = Start()
        Assert.Equal(Color.Cyan.ToArgb(), Center(again.ImageView.Image))
        Assert.Equal(two, again.FolderPathLabel.Text)
    End Sub

    <Fact>
    Public Sub CommandLineNonImage_ShowsAMessageAndEndsWithoutSaving()
        Dim home = Directory.CreateDirectory(Path.Combine(Root, "home")).FullName
        File.WriteAllText(Path.Combine(home, "notes.txt"), "not a picture")
        ' The program ends on its own after the message, so it runs as a child process with its
        ' own HOME.
        Using p = StartProcess(home, String.Format("""{0}App.exe"" ""{1}/notes.txt""", Bin, home))
            Assert.True(p.WaitForExit(60000), "the exit timer ends the program 3 s after the message")
            Assert.Equal(0, p.ExitCode)
        End Using
        ' The settings are written, but no picture is saved.
        Assert.True(File.Exists(home & "/.config/Galrero/透け紙Changer/透け紙Changer.dat"))
        Assert.False(File.Exists(home & "/.config/Galrero/透け紙Changer/SaveCG.png"))
    End Sub

    <Fact>
    Public Sub Close_AsksThenSavesTheSettingsWhichTheNextStartReads()
        Dim rgb = Folder("rgb", Color.Red, Color.Lime, Color.Blue)
        ' A flag file under ApplicationData that exists while a form is running.
        Dim flag = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "/Galrero/DragDrop/透け紙ChangerF.dat"
        WriteSettings(rgb)
        Dim form = Start()
        Assert.True(File.Exists(flag))
        form.CenterRadio.Checked = True
        ' The first close is declined: the form stays open and asks to be minimised instead.
        Answer = DialogResult.No
        form.Close()
        Assert.False(form.IsDisposed)
        Assert.Equal(FormWindowState.Minimized, AskedState(form))

        Answer = DialogResult.Yes
        ' The window is set back to Normal and closed with Yes, and the second captured text is
        ' the exit question.
        form.WindowState = FormWindowState.Normal
        form.Close()
        Assert.Equal(2, Messages.Count)
        Assert.StartsWith("透け紙チェンジャーを終了しますか", Messages(1))
        Assert.False(File.Exists(flag))
        ' After the close, items 1 to 4 are the folder, the "５秒" interval, fit mode 5 for the
        ' centre radio, and index 1.
        Assert.Equal({rgb, "５秒", "5", "1"}, SettingsLines().Skip(1).Take(4))

        Dim again = Start()
        Assert.True(again.CenterRadio.Checked)
        Assert.Equal(rgb, again.FolderPathLabel.Text)
        ' The next start restores the centre mode and the folder, and shows index 2.
        Assert.Equal(2, AppGlobals._imageIndex)
    End Sub

    <Fact>
    Public Sub Close_SavesAChosenFolderWithACommaInItsNameWhichTheNextStartShows()
        WriteSettings(Folder("red", Color.Red, Color.Red, Color.Red))
        Dim form = Start()
        ' A comma in the folder name must survive a save and reload of the settings file.
        Dim chosen = Folder("yellow,green", Color.Yellow, Color.Yellow, Color.Yellow)
        FolderChoices.Enqueue(chosen)
        form.ChangeFolderButton.PerformClick()
        form.CenterRadio.Checked = True
        form.Close()

        Dim again = Start()
        Assert.Equal(chosen, again.FolderPathLabel.Text)
        Assert.Equal(Color.Yellow.ToArgb(), Center(again.ImageView.Image))
        Assert.True(again.CenterRadio.Checked)
    End Sub

    <Fact>
    Public Sub IdleForAMinute_MinimizesTheFormWhileTheOverlayIsShown()
        WriteSettings(Folder("red", Color.Red, Color.Red, Color.Red))
        Dim form = Start()
        ' Moving the start 61 s back means the first tick sees over a minute of idleness while the
        ' overlay is shown.
        AppGlobals._startTime = Now.AddSeconds(-61)
        Raise(form.SlideTimer, "OnTick", EventArgs.Empty)
        Assert.Equal(FormWindowState.Minimized, AskedState(form))
    End Sub

    <Fact>
    Public Sub WorkAreaChange_RebuildsTheOverlayAtTheNewSize()
        WriteSettings(Folder("red", Color.Red, Color.Red, Color.Red))
        Dim form = Start()
        Dim old = AppGlobals._overlayImage
        ' A width that differs from the working area makes the tick treat the work area as
        ' changed, so it rebuilds the overlay and the viewer at full width.
        AppGlobals._overlayWidth = 100
        Raise(form.SlideTimer, "OnTick", EventArgs.Empty)
        Assert.NotSame(old, AppGlobals._overlayImage)
        Assert.Equal(Screen.PrimaryScreen.WorkingArea.Width, AppGlobals._overlayImage.Width)
        Assert.Equal(Screen.PrimaryScreen.WorkingArea.Width, AppGlobals.ViewerForm.Width)
        Assert.Equal(Color.Red.ToArgb(), Center(AppGlobals._overlayImage))
    End Sub

    <Fact>
    Public Sub AfterASleep_TheOverlayIsHiddenThenRedrawn()
        WriteSettings(Folder("red", Color.Red, Color.Red, Color.Red))
        Dim form = Start()
        ' A first tick gives the timer a previous tick to compare with.
        Raise(form.RestTimer, "OnTick", EventArgs.Empty)
        ' The tick before was 10 s ago, as after a sleep.
        GetType(MainForm).GetFields(BindingFlags.NonPublic Or BindingFlags.Instance).First(Function(f) f.Name.EndsWith("$BeforeTime")).SetValue(form, Now.AddSeconds(-10))
        For i = 1 To 15
            Raise(form.RestTimer, "OnTick", EventArgs.Empty)
        Next
        ' After 15 more ticks the overlay is hidden, and 5 ticks after that bring it back.
        Assert.False(AppGlobals.ViewerForm.Visible)
        For i = 1 To 5
            Raise(form.RestTimer, "OnTick", EventArgs.Empty)
        Next
        Assert.True(AppGlobals.ViewerForm.Visible)
    End Sub

    <Fact>
    Public Sub SettingsFileWithAnotherItemCount_IsRewrittenWithTheDefaults()
        WriteSettings(Folder("rgb", Color.Red, Color.Lime, Color.Blue), fit:=3)
        File.WriteAllLines(AppData & "/透け紙Changer.dat", SettingsLines().Where(Function(line, i) i <> 10))
        Dim form = Start()
        Assert.True(form.FullFillRadio.Checked)
        Assert.Equal(Environment.GetFolderPath(Environment.SpecialFolder.MyPictures), form.FolderPathLabel.Text)
        Assert.Equal("10", SettingsLines()(12).Trim())
    End Sub

    <Fact>
    Public Sub SettingsFileWithATextFitMode_StartsWithTheDefaultFitMode()
        WriteSettings(Folder("red", Color.Red, Color.Red, Color.Red))
        ' Index 3, the fit mode, is replaced by text.
        File.WriteAllLines(AppData & "/透け紙Changer.dat", SettingsLines().Select(Function(line, i) If(i = 3, "abc", line)))
        Dim form = Start()
        Assert.True(form.FullFillRadio.Checked)
    End Sub

    <Fact>
    Public Sub IntervalComboBox_ReadsTheFullWidthNumberAndTheUnit()
        WriteSettings(Folder("red", Color.Red, Color.Red, Color.Red), timed:=True)
        Dim form = Start()
        ' The intervals are full-width digits with a unit: 30秒 is 30 s, 3分 is 3 × 60 = 180, and
        ' 12時間 is 12 × 3600 = 43200.
        For Each pair In {Tuple.Create("３０秒", 30), Tuple.Create("３分", 180), Tuple.Create("１２時間", 43200)}
            form.IntervalComboBox.SelectedItem = pair.Item1
            Assert.Equal(pair.Item2, AppGlobals._intervalSeconds)
        Next
        ' The last chosen text is kept exactly as written, full-width digits included.
        Assert.Equal("１２時間", AppGlobals._intervalText)
    End Sub
End Class
