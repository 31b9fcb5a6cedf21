' Drives MainForm of びゅう改スクリーンセーバー through xUnit facts: each test instance makes its own temp
' folder and deletes the settings file, and StartForm shows the form so its Load runs. User
' actions are imitated by setting box text, clicking buttons, and raising the protected OnDragDrop
' and OnMouseLeave through reflection. Message boxes and file dialogs, which would block a click,
' are answered by AnswerNextDialog's timer, started before the click that opens them. Results are
' read from the boxes, their colours and pictures, the UTF-16 settings file, and files made by
' started processes.
Imports System.Reflection
Imports System.Text
Imports ScreenSaverSetup

''' <summary>
''' The jobs of びゅう改スクリーンセーバー, through MainForm as its Main starts it (Show runs Load), on
''' files made in a temp folder and the settings file under the test run's HOME.
''' </summary>
Public Class MainFormTests
    ''' <summary>
    ''' The file MainForm saves to and loads from; since xUnit builds a new instance per fact, every
    ''' test starts with it deleted.
    ''' </summary>
    Private ReadOnly SettingsFile As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Galrero\DragDrop\ScreenSaverCommand.dat"
    ''' <summary>
    ''' A fresh folder per test, named by a GUID in "N" form, so tests never see each other's files.
    ''' </summary>
    Private ReadOnly Work As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))

    Public Sub New()
        Directory.CreateDirectory(Work)
        File.Delete(SettingsFile)
    End Sub

    Private Function StartForm() As MainForm
        Dim form As New MainForm()
        form.Show()
        ' Lets messages queued by Show run before a test touches the controls.
        Application.DoEvents()
        Return form
    End Function

    Private Function MakeFile(name As String) As String
        Dim p = Path.Combine(Work, name)
        File.WriteAllText(p, "x")
        Return p
    End Function

    ''' <summary>Raises a control's event as the user's action would (OnDragDrop, OnMouseLeave).</summary>
    Private Shared Sub Raise(control As Control, method As String, e As EventArgs)
        ' OnDragDrop and OnMouseLeave are protected on Control, so only reflection with NonPublic
        ' and Instance reaches them; Invoke still runs the form's handlers for the event.
        GetType(Control).GetMethod(method, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(control, {e})
    End Sub

    Private Shared Sub Drop(box As TextBox, path As String)
        ' A FileDrop holding a one-element path array, with Copy as both allowed and chosen
        ' effect, as a drag from a file manager gives.
        Raise(box, "OnDragDrop", New DragEventArgs(New DataObject(DataFormats.FileDrop, {path}), 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy))
    End Sub

    ''' <summary>Answers the next dialog with its accept button (OK, Yes); stop the timer it gives where none came.</summary>
    Private Shared Function AnswerNextDialog() As Timer
        ' A dialog's modal loop blocks PerformClick, but this Windows Forms timer still ticks
        ' inside that loop, about 500 ms later.
        Dim timer As New Timer With {.Interval = 500}
        AddHandler timer.Tick, Sub()
                                   ' Stopped first so one timer answers exactly one dialog.
                                   timer.Stop()
                                   ' The newest open form is taken to be the dialog.
                                   Dim dialog = Application.OpenForms(Application.OpenForms.Count - 1)
                                   If dialog.AcceptButton IsNot Nothing Then AnswerWithThumbnailsHeld(dialog, Sub() dialog.AcceptButton.PerformClick())
                               End Sub
        timer.Start()
        Return timer
    End Function

    Private Sub WriteSettings(ParamArray lines As String())
        Directory.CreateDirectory(Path.GetDirectoryName(SettingsFile))
        File.WriteAllText(SettingsFile, String.Join(vbCrLf, lines) & vbCrLf, Encoding.Unicode)
    End Sub

    Private Function MakeShortcut(name As String, target As String, arguments As String) As String
        Dim p = Path.Combine(Work, name)
        ' The name must end in .lnk or .url, since CreateShortcut refuses any other extension.
        Dim link = New WScript.Shell().CreateShortcut(p)
        link.TargetPath = target
        link.Arguments = arguments
        link.Save()
        Return p
    End Function

    <Fact>
    Public Sub ShortcutLoadSplitsTheShortcutIntoTheFourBoxes()
        Dim exe = MakeFile("viewer.exe")
        Dim picture = MakeFile("a b.png")
        ' Options before with a quoted phrase inside, the quoted file path whose name has a space,
        ' two spaces, then the options after.
        Dim lnk = MakeShortcut("球状.lnk", exe, "/軌跡1/MSG""@2 デモ"" """ & picture & """  /LLP/大きさ50")
        Using form = StartForm()
            form.ShortcutDialog.FileName = lnk
            ' Started before the click so it accepts the shortcut dialog with the preset FileName.
            AnswerNextDialog()
            form.ShortcutLoadButton.PerformClick()
            Assert.Equal(lnk, form.LinkLabel.Text)
            ' The split keeps the quoted phrase inside the options, strips the quotes from the
            ' file path and drops the extra spaces.
            Assert.Equal({exe, "/軌跡1/MSG""@2 デモ""", picture, "/LLP/大きさ50"},
                         {form.ExeTextBox.Text, form.OptionBeforeTextBox.Text, form.FileNameTextBox.Text, form.OptionAfterTextBox.Text})
        End Using
    End Sub

    <Fact>
    Public Sub ShortcutToAFolderOrWithOnlyOptionsFillsOneBox()
        Using form = StartForm()
            ' A folder target with no arguments leaves the program box empty and puts the folder
            ' in the file box.
            Drop(form.ExeTextBox, MakeShortcut("folder.lnk", Work, ""))
            Assert.Equal({"", Work}, {form.ExeTextBox.Text, form.FileNameTextBox.Text})

            Dim exe = MakeFile("viewer.exe")
            ' Arguments that are only options, padded with spaces, end up trimmed in the
            ' options-after box.
            Drop(form.ExeTextBox, MakeShortcut("options.lnk", exe, " /軌跡1/大きさ50 "))
            Assert.Equal({exe, "", "", "/軌跡1/大きさ50"},
                         {form.ExeTextBox.Text, form.OptionBeforeTextBox.Text, form.FileNameTextBox.Text, form.OptionAfterTextBox.Text})
        End Using
    End Sub

    <Fact>
    Public Sub DropSendsExeToProgramBoxAndFileOrFolderToFileBox()
        Using form = StartForm()
            Dim exe = MakeFile("viewer.exe")
            ' Drops are routed by what was dropped, not by the box it landed on: an .exe goes to
            ' the program box even from the file box.
            Drop(form.FileNameTextBox, exe)
            Assert.Equal(exe, form.ExeTextBox.Text)
            Assert.Equal("", form.FileNameTextBox.Text)

            Dim picture = MakeFile("a.txt")
            Drop(form.ExeTextBox, picture)
            Assert.Equal(picture, form.FileNameTextBox.Text)
            ' A folder goes to the file box even when dropped on an options box.
            Drop(form.OptionAfterTextBox, Work)
            Assert.Equal(Work, form.FileNameTextBox.Text)

            ' A missing file is not taken.
            Drop(form.FileNameTextBox, Path.Combine(Work, "none.txt"))
            ' The earlier value stays.
            Assert.Equal(Work, form.FileNameTextBox.Text)
        End Using
    End Sub

    <Fact>
    Public Sub BoxesShowIconsAndRedForMissingFiles()
        Using form = StartForm()
            Dim png = Path.Combine(Work, "p.png")
            Using bmp As New Bitmap(20, 10)
                bmp.Save(png, Imaging.ImageFormat.Png)
            End Using
            Drop(form.FileNameTextBox, png)
            ' An image file shows itself at its own size, 20 x 10.
            Assert.Equal(New Size(20, 10), form.FilePictureBox.Image.Size)
            Assert.Equal(Color.Black, form.FileNameTextBox.ForeColor)

            Drop(form.FileNameTextBox, MakeFile("a.piclist"))
            ' A non-image file shows a 16 x 16 icon instead.
            Assert.Equal(New Size(16, 16), form.FilePictureBox.Image.Size)
            Drop(form.FileNameTextBox, Work)
            Assert.Equal(Color.Green, form.FileNameTextBox.ForeColor)
            ' Setting Text directly, with no drop, still recolours the box, red for a path that
            ' does not exist.
            form.FileNameTextBox.Text = Path.Combine(Work, "gone.png")
            Assert.Equal(Color.Red, form.FileNameTextBox.ForeColor)

            form.ExeTextBox.Text = Path.Combine(Work, "gone.exe")
            Assert.Equal(Color.Red, form.ExeTextBox.ForeColor)
            form.ExeTextBox.Text = MakeFile("app.exe")
            Assert.Equal(Color.Black, form.ExeTextBox.ForeColor)
            Assert.NotNull(form.ExePictureBox.Image)
        End Using
    End Sub

    <Fact>
    Public Sub LoadFillsTheBoxesFromTheSavedCommand()
        Dim exe = MakeFile("viewer.exe")
        Dim picture = MakeFile("a.txt")
        ' Written before the form starts so Load finds a saved command.
        WriteSettings(exe, "/before", picture, "/軌跡1/大きさ50")
        Using form = StartForm()
            ' Yellow marks that a saved command exists; the boxes fill only when the button is
            ' clicked.
            Assert.Equal(Color.Yellow, form.LoadButton.BackColor)
            form.LoadButton.PerformClick()
            Assert.Equal({exe, "/before", picture, "/軌跡1/大きさ50"},
                         {form.ExeTextBox.Text, form.OptionBeforeTextBox.Text, form.FileNameTextBox.Text, form.OptionAfterTextBox.Text})
        End Using
    End Sub

    <Fact>
    Public Sub SaveWritesTheFourLinesAndRefusesAMissingProgram()
        Using form = StartForm()
            Dim exe = MakeFile("viewer.exe")
            Dim picture = MakeFile("a.txt")
            form.ExeTextBox.Text = exe
            form.FileNameTextBox.Text = picture
            form.OptionAfterTextBox.Text = "/LLP"
            ' Options are taken on MouseLeave, so this commits "/LLP"; the untouched before box
            ' saves as an empty line.
            Raise(form.OptionAfterTextBox, "OnMouseLeave", EventArgs.Empty)
            form.SaveButton.PerformClick()
            Assert.Equal({exe, "", picture, "/LLP"}, File.ReadAllLines(SettingsFile, Encoding.Unicode))

            ' A missing program: the box says it can't save, and the file stays as it was.
            form.ExeTextBox.Text = Path.Combine(Work, "gone.exe")
            ' The save refusal shows a message box, which this timer closes.
            AnswerNextDialog()
            form.SaveButton.PerformClick()
            ' The first line still holds the earlier program, so nothing was written.
            Assert.Equal(exe, File.ReadAllLines(SettingsFile, Encoding.Unicode)(0))
        End Using
    End Sub

    <Fact>
    Public Sub RunStartsTheProgramWithOptionsAndFile()
        Using form = StartForm()
            ' Types the options, the file and the options after as the user does (the options are taken
            ' on MouseLeave), presses 実行 and reads the file that the started program makes.
            Dim run = Function(before As String, file As String, after As String, made As String) As String
                          form.OptionBeforeTextBox.Text = before
                          Raise(form.OptionBeforeTextBox, "OnMouseLeave", EventArgs.Empty)
                          form.FileNameTextBox.Text = file
                          form.OptionAfterTextBox.Text = after
                          Raise(form.OptionAfterTextBox, "OnMouseLeave", EventArgs.Empty)
                          form.RunButton.PerformClick()
                          ' The program runs on its own, so its output is polled for up to 50 x
                          ' 100 ms, 5 s.
                          For i = 1 To 50
                              If IO.File.Exists(made) Then Exit For
                              Threading.Thread.Sleep(100)
                          Next
                          Return IO.File.ReadAllText(made)
                      End Function
            ' With cp as the program, a run leaves a copy to read back.
            form.ExeTextBox.Text = "/bin/cp"
            ' cp -p "source" target: the options before, the quoted file and the options after.
            Dim target = Path.Combine(Work, "copied.txt")
            ' Runs cp -p "a.txt" target; the copy holds MakeFile's "x".
            Assert.Equal("x", run("-p", MakeFile("a.txt"), target, target))
            ' A folder in the file box, which 保存 accepts, is run too: cp -r "folder" target.
            Dim folder = Path.Combine(Work, "folder")
            Directory.CreateDirectory(folder)
            File.WriteAllText(Path.Combine(folder, "b.txt"), "y")
            Dim folderTarget = Path.Combine(Work, "copied")
            ' Runs cp -r "folder" copied, which makes copied/b.txt holding "y".
            Assert.Equal("y", run("-r", folder, folderTarget, Path.Combine(folderTarget, "b.txt")))
        End Using
    End Sub

    <Fact>
    Public Sub ClosingWithUnsavedValidChangesAsksAndSaves()
        Dim exe = MakeFile("viewer.exe")
        Using form = StartForm()
            form.ExeTextBox.Text = exe
            ' Closing with unsaved changes asks first; the timer answers Yes, which saves the
            ' program and three empty lines.
            AnswerNextDialog()
            form.Close()
            Assert.Equal({exe, "", "", ""}, File.ReadAllLines(SettingsFile, Encoding.Unicode))
        End Using
        ' Loaded and unchanged: it closes without asking.
        WriteSettings(exe, "", "", "")
        Using form = StartForm()
            form.LoadButton.PerformClick()
            ' With the file gone, any save on close would make it reappear.
            File.Delete(SettingsFile)
            ' No dialog is expected here, so the timer is kept to be stopped once Close returns.
            Dim unasked = AnswerNextDialog()
            form.Close()
            unasked.Stop()
            Assert.False(File.Exists(SettingsFile))
        End Using
    End Sub

    <Fact>
    Public Sub StartCheckWritesItsNameIntoTheFlagAndEnds()
        ' The built exe in its own HOME, where %APPDATA%\TestFile.Flag asks for the fast check.
        Dim home = Path.Combine(Work, "home")
        ' Under Mono the child's ApplicationData resolves beneath HOME, in .config.
        Directory.CreateDirectory(home & "/.config")
        Dim flag = home & "/.config/TestFile.Flag"
        File.WriteAllText(flag, "速い")
        ' UseShellExecute must be False for EnvironmentVariables to apply to the child.
        Dim info As New ProcessStartInfo("mono", """" & Path.Combine(Application.StartupPath, "びゅう改スクリーンセーバー.exe") & """") With {.UseShellExecute = False}
        info.EnvironmentVariables("HOME") = home
        Using p = Process.Start(info)
            ' Fails unless the program ends by itself within 30 s.
            Assert.True(p.WaitForExit(30000))
        End Using
        ' The program replaced the flag's text with its own exe name.
        Assert.Equal("びゅう改スクリーンセーバー.exe", File.ReadAllText(flag))
    End Sub
End Class
