' Drives ExternalOperationForm inside the test process. Each test gets a form from StartForm,
' which empties a private command-line field by reflection and then shows the form so that Load
' runs. The test then works the form's controls and checks the scripts folder under MyPictures and
' the command file under ApplicationData. The constructor runs before every test and deletes the
' shared command file, so each test starts with no command waiting. Jobs that open a file dialog
' need AcceptNextDialog to be armed before the click. Raise reaches the protected On* methods. The
' last test instead starts the built exe under mono with a script argument.
Imports ExternalControl

''' <summary>
''' The jobs of 手動外部操作, each through ExternalOperationForm as the program starts it (Show runs
''' its Load), on the scripts folder and command file under the test run's HOME.
''' </summary>
Public Class ExternalOperationFormTests
    Private ReadOnly ScriptFolder As String = Environment.GetFolderPath(Environment.SpecialFolder.MyPictures) & "\Viewer保存\外部操作設定"
    ''' <summary>
    ''' Every test shares this one file, which the run, send and instant-pick paths read or write.
    ''' </summary>
    Private ReadOnly CommandFile As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Galrero\DragDrop\Viewer外部操作.outope"

    ''' <summary>
    ''' xUnit builds a new instance of the class for each test, so this cleanup runs before every
    ''' test.
    ''' </summary>
    Public Sub New()
        ' The viewer makes the work folder and takes (deletes) each command file it reads.
        Directory.CreateDirectory(Path.GetDirectoryName(CommandFile))
        ' File.Delete does nothing when the file is missing, so a first run with no leftover file
        ' passes here.
        File.Delete(CommandFile)
    End Sub

    Private Function StartForm() As ExternalOperationForm
        ' The field is set before Show because Show is what runs Load, and Load must find the
        ' empty string rather than the runner's arguments.
        Dim form As New ExternalOperationForm()
        ' Started without an argument: Command() here is the test runner's own command line.
        GetType(ExternalOperationForm).GetField("コマンドラインの文字列", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(form, "")
        form.Show()
        ' DoEvents handles the messages that Show queued, so Load's results are in place before
        ' any assertion reads them.
        Application.DoEvents()
        Return form
    End Function

    <Fact>
    Public Sub StartWritesTheSampleScriptsAndListsThem()
        Using form = StartForm()
            ' This takes every file in the folder, not only the samples, so the count check below
            ' compares the combo against the whole folder.
            Dim names = Directory.GetFiles(ScriptFolder).Select(Function(p) Path.GetFileName(p)).ToList()
            For Each sample In {"0初期設定", "1強制終了", "2透過", "3斜め", "4時計", "5色変化", "6最大化"}
                Assert.Contains(sample & ".outope", names)
            Next
            Assert.Equal("外部操作ファイル一覧", form.FileComboBox.Items(0))
            ' Item 0 is the header entry, so the combo holds one more item than there are files,
            ' e.g. 7 files give 8 items.
            Assert.Equal(names.Count + 1, form.FileComboBox.Items.Count)
            Assert.True(form.FileComboBox.Enabled)
            Assert.EndsWith("END", File.ReadAllText(ScriptFolder & "\2透過.outope"))
        End Using
    End Sub

    <Fact>
    Public Sub AnotherStartKeepsTheUsersEditOfASampleScript()
        ' The first start writes the samples. Dispose ends that form, so the next StartForm runs
        ' Load a second time.
        StartForm().Dispose()
        File.WriteAllText(ScriptFolder & "\2透過.outope", "Touka=30" & vbCrLf & "END")
        Using form = StartForm()
            Assert.Equal("Touka=30" & vbCrLf & "END", File.ReadAllText(ScriptFolder & "\2透過.outope"))
        End Using
    End Sub

    <Fact>
    Public Sub RunReadsACommandFileWithABlankLine()
        Using form = StartForm()
            ' The set button starts an empty box with a blank line.
            Dim script = vbCrLf & "file=AllFile" & vbCrLf & "CGsize=100" & vbCrLf & "END"
            File.WriteAllText(CommandFile, script)
            form.ParseLoadButton.PerformClick()
            ' The whole text must come back unchanged, including the leading CrLf.
            Assert.Equal(script, form.TextBoxEdit.Text)
        End Using
    End Sub

    <Fact>
    Public Sub PickingAScriptLoadsItAndWithInstantSendsIt()
        Using form = StartForm()
            ' Setting SelectedItem fires the pick handler. With InstantCheckBox off, the pick only
            ' fills the editor and writes no command file.
            form.FileComboBox.SelectedItem = "4時計.outope"
            Dim script = File.ReadAllText(ScriptFolder & "\4時計.outope")
            Assert.Equal(script, form.TextBoxEdit.Text)
            Assert.False(File.Exists(CommandFile))

            form.InstantCheckBox.Checked = True
            form.FileComboBox.SelectedItem = "2透過.outope"
            ' With instant on, the same pick also writes the script's exact text as the command
            ' file.
            Assert.Equal(File.ReadAllText(ScriptFolder & "\2透過.outope"), File.ReadAllText(CommandFile))
        End Using
    End Sub

    <Fact>
    Public Sub SendWritesTheCommandFileAndFailsWhileTheLastOneIsNotTaken()
        Using form = StartForm()
            form.TextBoxEdit.Text = "X=10" & vbCrLf & "END"
            ' The first send succeeds because the constructor left no command file behind.
            form.SendButton.PerformClick()
            Assert.Equal("X=10" & vbCrLf & "END", File.ReadAllText(CommandFile))

            ' Nobody takes the first command: after its wait the second one is not written.
            form.TextBoxEdit.Text = "Close" & vbCrLf & "END"
            form.SendButton.PerformClick()
            Assert.Equal("X=10" & vbCrLf & "END", File.ReadAllText(CommandFile))
            ' Once the failed wait is over, the sending label is hidden again.
            Assert.False(form.SendingLabel.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub SetAppendsTheChosenCommandKeyword()
        Using form = StartForm()
            form.TextBoxEdit.Text = "X=50"
            form.CommandComboBox.SelectedIndex = 8
            form.SetButton.PerformClick()
            ' Set appends a CrLf and then the keyword for the chosen index (index 8 here gives
            ' "Opacity=").
            Assert.Equal("X=50" & vbCrLf & "Opacity=", form.TextBoxEdit.Text)
            form.CommandComboBox.SelectedIndex = 0
            ' Index 0 is not a keyword, so Set is disabled.
            Assert.False(form.SetButton.Enabled)
        End Using
    End Sub

    ''' <summary>Answers the next file dialog (Mono's own dialog form), typing a name into it if one is given.</summary>
    Private Sub AcceptNextDialog(Optional typedName As String = Nothing)
        ' A Forms timer ticks on the UI thread, and it keeps ticking while the modal dialog runs
        ' its own message loop. That lets it reach a dialog opened by a click that is still
        ' blocking.
        Dim timer As New Timer With {.Interval = 300}
        AddHandler timer.Tick, Sub()
                                   For Each f As Form In Application.OpenForms
                                       If f.GetType().Name = "DialogForm" Then
                                           ' The timer stops before acting, so it answers only one
                                           ' dialog.
                                           timer.Stop()
                                           If typedName IsNot Nothing Then
                                               ' The name box is found by its suggested text ending
                                               ' in .outope, and that text is replaced.
                                               f.Controls.OfType(Of ComboBox)().First(Function(c) c.Text.EndsWith(".outope")).Text = typedName
                                           End If
                                           ' Clicking AcceptButton closes the dialog as a
                                           ' confirmation.
                                           CType(f.AcceptButton, Button).PerformClick()
                                           Exit For
                                       End If
                                   Next
                               End Sub
        timer.Start()
    End Sub

    <Fact>
    Public Sub SaveWritesTheScriptUnderTheNextFreeNameAndLoadReadsItBack()
        Using form = StartForm()
            Dim expected = ScriptFolder & "\外部操作1.outope"
            ' Deleting the file frees 外部操作1, so Save's suggested name lands on it.
            File.Delete(expected)
            form.TextBoxEdit.Text = "Kakudo=30" & vbCrLf & "END"
            ' This must be armed before PerformClick, because the click blocks inside the dialog.
            AcceptNextDialog()
            form.SaveButton.PerformClick()
            Assert.Equal("Kakudo=30" & vbCrLf & "END", File.ReadAllText(expected))
            Assert.Equal("外部操作1.outope", form.FileComboBox.SelectedItem)

            ' Load suggests the next free name, so the saved one is typed in as a user would.
            form.TextBoxEdit.Text = ""
            AcceptNextDialog("外部操作1.outope")
            form.LoadButton.PerformClick()
            Assert.Equal("Kakudo=30" & vbCrLf & "END", form.TextBoxEdit.Text)
        End Using
    End Sub
    ''' <summary>Raises a control's event as a user's click or move does (OnClick, OnMouseMove …).</summary>
    Private Shared Sub Raise(control As Control, onEvent As String, e As EventArgs)
        ' The On* methods are protected, so they are found on Control by reflection. Invoke
        ' dispatches virtually to any override the control has.
        GetType(Control).GetMethod(onEvent, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(control, {e})
    End Sub

    <Fact>
    Public Sub ArrowShowsAndHidesTheHelpPanelAndTheTextButtonScalesItsText()
        Using form = StartForm()
            ' The width is saved so the second arrow click can be checked to return to exactly
            ' this size.
            Dim narrow = form.Width
            Raise(form.ArrowLabel, "OnClick", EventArgs.Empty)
            Assert.Equal("←", form.ArrowLabel.Text)
            Assert.True(form.ClientSize.Width >= form.OutputTextBox.Right)
            Raise(form.ArrowLabel, "OnClick", EventArgs.Empty)
            Assert.Equal(narrow, form.Width)

            ' The pointer on the right quarter of the button gives +0.2 a click; the left quarter -0.2.
            Dim size = form.OutputTextBox.Font.Size
            ' X = Width - 1 puts the pointer in the button's right quarter, and X = 1 in its left
            ' quarter.
            Raise(form.ResizeButton, "OnMouseMove", New MouseEventArgs(MouseButtons.None, 0, form.ResizeButton.Width - 1, 1, 0))
            form.ResizeButton.PerformClick()
            Assert.True(form.OutputTextBox.Font.Size > size)
            Raise(form.ResizeButton, "OnMouseMove", New MouseEventArgs(MouseButtons.None, 0, 1, 1, 0))
            form.ResizeButton.PerformClick()
            form.ResizeButton.PerformClick()
            Assert.Equal(size, form.OutputTextBox.Font.Size)
        End Using
    End Sub

    <Fact>
    Public Sub StartedWithAScriptItSendsItAndEnds()
        Dim script = Path.Combine(Path.GetTempPath(), "送信試験.outope")
        File.WriteAllText(script, "Opacity=40" & vbCrLf & "END")
        ' Both paths are quoted so spaces or non-ASCII characters stay single arguments. With
        ' UseShellExecute off, the child inherits this environment and resolves the same
        ' ApplicationData.
        Dim start As New ProcessStartInfo("mono", """" & Application.StartupPath & "/ExternalControl.exe"" """ & script & """") With {.UseShellExecute = False}
        Using run = Process.Start(start)
            ' WaitForExit(60000) returns False on timeout, so a hung child fails the test instead
            ' of stalling it.
            Assert.True(run.WaitForExit(60000))
            Assert.Equal(0, run.ExitCode)
        End Using
        Assert.Equal("Opacity=40" & vbCrLf & "END", File.ReadAllText(CommandFile))
    End Sub
End Class
