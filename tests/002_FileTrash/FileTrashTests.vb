' Runs FileTrash's forms inside the test process, and its exe or the test runner as mono child
' processes, against a temp folder used as a drive. In-process tests build bin files with
' MakeTrash and open the list with OpenList. OpenList resets the shared DisplayState, installs a
' new session form, then picks the drive and returns that form. The Answerer timer answers message
' boxes with the current Answer, so a test sets Answer before the action that asks. StartExe
' starts a child with HOME at Drive and gathers both output streams into Output.
Imports System.Reflection
Imports FileTrash

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The jobs of FileTrash, run through its forms as the program joins them. A temp folder stands
''' for a drive: the test picks it in DriveSelectForm's drive list, as a user picks a drive.
''' </summary>
Public Class FileTrashTests
    Implements IDisposable

    ''' <summary>
    ''' This is a WinForms timer, because Tick is raised through the message loop. A modal message
    ''' box keeps that loop running while the test thread is blocked in the call that opened it, and
    ''' Tick is what answers the box.
    ''' </summary>
    Private WithEvents Answerer As New Timer With {.Interval = 100}
    ''' <summary>
    ''' OpenList resets this to No. A confirmation goes through only when a test sets Yes after
    ''' OpenList and before the action.
    ''' </summary>
    Private Answer As DialogResult = DialogResult.No
    ''' <summary>
    ''' Gathers every line that StartExe's children write, from both streams. It is never cleared
    ''' within a test instance.
    ''' </summary>
    Private Output As String = ""
    ''' <summary>
    ''' The test assembly's folder. The exe, xunit.console.exe and the test dll are looked up here,
    ''' and child processes run here.
    ''' </summary>
    Private Bin As String = AppDomain.CurrentDomain.BaseDirectory
    ''' <summary>
    ''' A new folder for each test instance: "ft" plus the first 8 hex digits of a new Guid, under
    ''' the temp path.
    ''' </summary>
    Private Drive As String = Path.Combine(Path.GetTempPath(), "ft" & Guid.NewGuid().ToString("N").Substring(0, 8))

    ''' <summary>Answers each message box the program opens with the current Answer.</summary>
    Private Sub Answerer_Tick(sender As Object, e As EventArgs) Handles Answerer.Tick
        ' ToList copies the open forms first, because setting DialogResult closes a modal box and
        ' changes OpenForms during the loop.
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            If f.GetType().Name = "MessageBoxForm" Then f.DialogResult = Answer
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Stops answering before the shared session form is disposed.
        Answerer.Stop()
        SharedState.Session.Dispose()
        ' In VB an unset variable (Nothing) equals "", so the folder is deleted in normal runs. It
        ' is kept in the delete-all child run, whose FT_DRIVE names the parent's folder; the
        ' parent run deletes it instead.
        If Directory.Exists(Drive) AndAlso Environment.GetEnvironmentVariable("FT_DRIVE") = "" Then Directory.Delete(Drive, True)
    End Sub

    ''' <summary>
    ''' The bin name of a file of the temp drive. The program keeps the first three characters of
    ''' the bin folder as the drive root ("E:\" on Windows), so the name's own first three
    ''' ("X:\") stand for the drive.
    ''' </summary>
    Private Function BinName(file As String) As String
        ' Mid from position 4 drops the path's first three characters. Example: with temp path
        ' /tmp/ and Drive /tmp/ft1234abcd, file a.txt gives "X：￥p￥ft1234abcd￥a.txt_". The program
        ' swaps "X：￥" for "/tm" and reads back /tmp/ft1234abcd/a.txt.
        Return "X：￥" & Mid(Drive & "/" & file, 4).Replace("/", "￥") & "_"
    End Function

    Private Function BinPath(file As String) As String
        Return Path.Combine(Drive, "ゴミ箱もどき", BinName(file))
    End Function

    ''' <summary>Puts the files (content = name) into the temp drive's bin.</summary>
    Private Sub MakeTrash(ParamArray files() As String)
        ' This also creates Drive itself. CreateDirectory does nothing for folders that already
        ' exist.
        Directory.CreateDirectory(Path.Combine(Drive, "ゴミ箱もどき"))
        For Each f In files
            ' The content is the relative name. Restored files can then be checked by their text,
            ' and file sizes follow the name lengths.
            File.WriteAllText(BinPath(f), f)
        Next
    End Sub

    ''' <summary>Picks the temp drive in the drive list; the file list opens (preset: No).</summary>
    Private Function OpenList() As FileListForm
        ' DisplayState is shared across tests. Shrinking Items to one element and zeroing the view
        ' settings clears the previous test's list before the new scan.
        ReDim DisplayState.Items(0)
        DisplayState.ScaleY = 1
        DisplayState.SortOrder = 0
        DisplayState.SelectedRow = 0
        DisplayState.ScrollPosition = 0
        ' The session is replaced before the drive pick, so the list the pick fills is the one
        ' returned.
        SharedState.Session = New FileListForm
        Dim chooser As New DriveSelectForm
        chooser.DriveCombo.Items.Add(Drive)
        ' No is set and the timer started before the pick, because the pick itself may open
        ' message boxes.
        Answer = DialogResult.No
        Answerer.Start()
        ' Tests read DisplayState straight after this returns, so the scan runs to completion
        ' within this assignment.
        chooser.DriveCombo.SelectedIndex = 0
        Return SharedState.Session
    End Function

    Private Function IndexOf(file As String) As Integer
        ' Returns -1 when no entry matches. フルパス may hold "\", so it is compared after turning "\"
        ' into "/".
        Return Array.FindIndex(DisplayState.Items, Function(i) i.フルパス.Replace("\", "/") = Drive & "/" & file)
    End Function

    ''' <summary>Presses and releases the left button on the check box of a file's row.</summary>
    Private Sub ClickCheckBox(list As FileListForm, file As String)
        ' GetSortValue maps a shown row to an item index, so this finds the row that shows the
        ' file in the current sort order. First throws if the file isn't listed.
        Dim row As Integer = Enumerable.Range(0, DisplayState.Items.Length).First(Function(r) CInt(list.GetSortValue(r)) = IndexOf(file))
        ' x is 48 and y is the row's vertical middle. For example, an IconSize of 32, row 2 and no
        ' scroll give y = 64 + 16 = 80.
        Dim e As New MouseEventArgs(MouseButtons.Left, 1, 48, row * DisplayState.IconSize - DisplayState.ScrollPosition + DisplayState.IconSize \ 2, 0)
        For Each handler In {"FilePictureBox_MouseDown", "FilePictureBox_MouseUp"}
            ' The handlers are private, so they are found by name through reflection and called
            ' with the picture box as sender, first down, then up.
            GetType(FileListForm).GetMethod(handler, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(list, {list.FilePictureBox, e})
        Next
    End Sub

    Private Function StartExe(home As String, args As String, env As String, envValue As String) As Process
        ' UseShellExecute must be False to set environment variables and to redirect the streams.
        Dim psi As New ProcessStartInfo("mono", args) With {.UseShellExecute = False, .WorkingDirectory = Bin}
        ' With HOME at Drive, per-user folders such as .config land inside the temp folder.
        psi.EnvironmentVariables("HOME") = home
        ' Without XDG_CONFIG_HOME, mono places the config folder under HOME, where the flag test
        ' writes .config.
        psi.EnvironmentVariables.Remove("XDG_CONFIG_HOME")
        If env <> "" Then psi.EnvironmentVariables(env) = envValue
        psi.RedirectStandardError = True
        psi.RedirectStandardOutput = True
        Dim p As Process = Process.Start(psi)
        ' Handlers run on pool threads. At the end of a stream Data is Nothing, which adds an
        ' empty line.
        AddHandler p.ErrorDataReceived, Sub(sender, e) Output &= e.Data & vbLf
        AddHandler p.OutputDataReceived, Sub(sender, e) Output &= e.Data & vbLf
        ' Reading asynchronously keeps the child from blocking on full pipes while the test waits
        ' for it to exit.
        p.BeginErrorReadLine()
        p.BeginOutputReadLine()
        Return p
    End Function

    <Fact>
    Public Sub Start_WithoutTrashOnAnyDrive_ShowsMessageAndEnds()
        Directory.CreateDirectory(Drive)
        ' HOME is an empty Drive here, so there is no bin to list.
        Using p = StartExe(Drive, """" & Path.Combine(Bin, "FileTrash.exe") & """", "", "")
            Assert.True(p.WaitForExit(30000), "the 5-second timer should end the program")
            ' The parameterless wait also waits for the redirected output events to finish, so
            ' Output is complete before it is searched.
            p.WaitForExit()
            Assert.Equal(0, p.ExitCode)
        End Using
        Assert.DoesNotContain("Exception", Output)
    End Sub

    <Fact>
    Public Sub StartCheck_FlagFile_GetsExeNameAndProgramEnds()
        Dim flag As String = Path.Combine(Drive, ".config", "TestFile.Flag")
        Directory.CreateDirectory(Path.GetDirectoryName(flag))
        ' The content is arbitrary; the run must replace it with the exe name.
        File.WriteAllText(flag, "速い")
        Using p = StartExe(Drive, """" & Path.Combine(Bin, "FileTrash.exe") & """", "", "")
            Assert.True(p.WaitForExit(30000))
        End Using
        Assert.Equal("FileTrash.exe", File.ReadAllText(flag))
    End Sub

    <Fact>
    Public Sub PickDrive_ListsDecodedFilesWithCounts()
        MakeTrash("a.txt", "sub/b.jpg", "taken.txt")
        ' A file at taken.txt's original place makes its entry invalid, which gives the ×無効 1 in
        ' the label.
        File.WriteAllText(Path.Combine(Drive, "taken.txt"), "now")
        Dim list = OpenList()
        Assert.Equal(3, DisplayState.Items.Length)
        Dim b = DisplayState.Items(IndexOf("sub/b.jpg"))
        ' ファイル名NoExt and ファイル名xext split the name at its extension dot. フォルダー込みパス is the path of
        ' the bin copy.
        Assert.Equal({"b", ".jpg", BinPath("sub/b.jpg")}, {b.ファイル名NoExt, b.ファイル名xext, b.フォルダー込みパス.Replace("\", "/")})
        Assert.True(DisplayState.Items(IndexOf("taken.txt")).フォルダー込みファイルが存在する)
        Assert.Equal("全ファイル数 3  ×無効 1", list.LabelTotalLinks.Text)
        Assert.False(list.RestoreAllCheckBox.Enabled)
        ' The progress window followed the scan and the sorts.
        Assert.StartsWith("ファイル順番設定中 12/12", SharedState.ProgressForm.Text)
    End Sub

    <Fact>
    Public Sub PickDrive_FileGoneDuringScan_ListsTheOthersWithTheirDepthAndDates()
        MakeTrash("a.txt", "b.txt", "c.txt")
        Dim second As String = Directory.GetFiles(Path.Combine(Drive, "ゴミ箱もどき"))(1)
        ' The second file goes once the first is listed, before the scan reaches it.
        Dim handler As EventHandler = Sub(s, e) If SharedState.ProgressForm.Text.StartsWith("_ファイル検索 +0 (0/") Then File.Delete(second)
        ' The handler fires on every text change while attached. File.Delete on an already deleted
        ' file does not throw, and Finally detaches the handler from the shared ProgressForm.
        AddHandler SharedState.ProgressForm.TextChanged, handler
        Try
            Dim list = OpenList()
            ' The vanished file is left out and the scan goes on with the others.
            Assert.Equal(2, DisplayState.Items.Length)
            For Each i In DisplayState.Items
                ' 階層の深さ must equal CountPathSeparators of the entry's フルパス.
                Assert.Equal(list.CountPathSeparators(i.フルパス), i.階層の深さ)
                Assert.Equal({17, 17}, {Len(i.createファイル作成日時), Len(i.last更新日時)})   ' "yy/MM/dd HH:mm:ss"
            Next
        Finally
            RemoveHandler SharedState.ProgressForm.TextChanged, handler
        End Try
    End Sub

    ''' <summary>
    ''' "a￥b.txt" is kept as "a￥￥b.txt", "d\￥x.txt" as "d￥：￥￥x.txt" (a lone "：" marks a "\"
    ''' that a "\" or "￥" follows).
    ''' </summary>
    <Fact>
    Public Sub PickDrive_ReadsYenSignsInKeptNames_AndRestoresANameThatStartsWithOne()
        MakeTrash("a￥￥b.txt", "d/：￥￥x.txt")
        Dim list = OpenList()
        Assert.True(IndexOf("a￥b.txt") >= 0)
        ' The entry is checked directly in the item, without a click.
        DisplayState.Items(IndexOf("d/￥x.txt")).チェック済 = True
        Answer = DialogResult.Yes
        list.RestoreAllCheckBox.Checked = True
        ' The bin content is the stored name, so the restored d/￥x.txt holds "d/：￥￥x.txt".
        Assert.Equal("d/：￥￥x.txt", File.ReadAllText(Path.Combine(Drive, "d", "￥x.txt")))
    End Sub

    <Fact>
    Public Sub ClickCheckBox_ChecksEntry_RefusesOneWhoseOriginalPlaceIsTaken()
        MakeTrash("a.txt", "taken.txt")
        File.WriteAllText(Path.Combine(Drive, "taken.txt"), "now")
        Dim list = OpenList()
        ' With no row selected, the first click on a row only selects it and the second toggles
        ' its check.
        DisplayState.SelectedIndex = -1
        ClickCheckBox(list, "a.txt")   ' selects the row
        ClickCheckBox(list, "a.txt")   ' checks it
        ' taken.txt's original place is occupied, so even the second click leaves it unchecked.
        ClickCheckBox(list, "taken.txt")
        ClickCheckBox(list, "taken.txt")
        Assert.True(DisplayState.Items(IndexOf("a.txt")).チェック済)
        Assert.False(DisplayState.Items(IndexOf("taken.txt")).チェック済)
        Assert.Equal("全ファイル数 2  ×無効 1  ✓選択 1", list.LabelTotalLinks.Text)
        Assert.True(list.RestoreAllCheckBox.Enabled)
    End Sub

    <Fact>
    Public Sub CheckAllInvertUncheck_TouchOnlyEntriesThatCanBeRestored()
        MakeTrash("a.txt", "b.txt", "taken.txt")
        File.WriteAllText(Path.Combine(Drive, "taken.txt"), "now")
        Dim list = OpenList()
        ' This checks only the restorable entries, then the box unchecks itself like a button.
        list.CheckAllCheckBox.Checked = True
        Assert.Equal({True, True, False}, {"a.txt", "b.txt", "taken.txt"}.Select(Function(f) DisplayState.Items(IndexOf(f)).チェック済))
        Assert.False(list.CheckAllCheckBox.Checked)
        DisplayState.Items(IndexOf("a.txt")).チェック済 = False
        ' Only restorable entries flip: a.txt goes from false to true, b.txt from true to false,
        ' and taken.txt stays false.
        list.InvertCheckBox.Checked = True
        Assert.Equal({True, False, False}, {"a.txt", "b.txt", "taken.txt"}.Select(Function(f) DisplayState.Items(IndexOf(f)).チェック済))
        ' With nothing checked, the label drops its ✓選択 part.
        list.UncheckAllCheckBox.Checked = True
        Assert.Equal("全ファイル数 3  ×無効 1", list.LabelTotalLinks.Text)
    End Sub

    <Fact>
    Public Sub SortOrders_SizeAndExtension()
        MakeTrash("mid.txt", "long_name.bmp", "s.zip")
        Dim list = OpenList()
        list.OrderComboBox.SelectedItem = "ファイルサイズ順"
        ' The content is the name, so the sizes are 5, 7 and 13 bytes, which gives s.zip, mid.txt,
        ' long_name.bmp in ascending order.
        Assert.Equal({"s.zip", "mid.txt", "long_name.bmp"}, Enumerable.Range(0, 3).Select(Function(r) DisplayState.Items(CInt(list.GetSortValue(r))).ファイル名NoExt & DisplayState.Items(CInt(list.GetSortValue(r))).ファイル名xext))
        list.OrderComboBox.SelectedItem = "拡張子順"
        Assert.Equal({".bmp", ".txt", ".zip"}, Enumerable.Range(0, 3).Select(Function(r) DisplayState.Items(CInt(list.GetSortValue(r))).ファイル名xext))
    End Sub

    <Fact>
    Public Sub Restore_MovesCheckedFilesBack_CreatingTheirFolders()
        MakeTrash("a.txt", "sub/deep/b.jpg", "stay.txt")
        Dim list = OpenList()
        DisplayState.Items(IndexOf("a.txt")).チェック済 = True
        DisplayState.Items(IndexOf("sub/deep/b.jpg")).チェック済 = True
        Answer = DialogResult.Yes
        list.RestoreAllCheckBox.Checked = True
        ' sub/deep is created on restore, and the file holds its bin content.
        Assert.Equal("sub/deep/b.jpg", File.ReadAllText(Path.Combine(Drive, "sub", "deep", "b.jpg")))
        Assert.True(File.Exists(Path.Combine(Drive, "a.txt")))
        Assert.False(File.Exists(BinPath("a.txt")))
        Assert.True(File.Exists(BinPath("stay.txt")))
        ' The list stays open after restoring.
        Assert.True(list.Visible)
    End Sub

    <Fact>
    Public Sub DeleteChecked_DeletesOnlyCheckedBinCopies()
        MakeTrash("a.txt", "b.txt")
        Dim list = OpenList()
        DisplayState.Items(IndexOf("a.txt")).チェック済 = True
        Answer = DialogResult.Yes
        list.DeleteCheckedCheckBox.Checked = True
        Assert.False(File.Exists(BinPath("a.txt")))
        Assert.False(File.Exists(Path.Combine(Drive, "a.txt")))
        Assert.True(File.Exists(BinPath("b.txt")))
        ' The deleted entry stays in the total and is now counted under ×無効.
        Assert.Equal("全ファイル数 2  ×無効 1", list.LabelTotalLinks.Text)
    End Sub

    ''' <summary>
    ''' Deleting all ends the program, so a second test run does it (FT_DRIVE names its drive).
    ''' </summary>
    <Fact>
    Public Sub DeleteAll_DeletesEveryBinFileRemovesTheBinAndEnds()
        Dim given As String = Environment.GetEnvironmentVariable("FT_DRIVE")
        ' Child run: Drive becomes the parent's folder. Deleting all must end the process before
        ' the failing assert is reached.
        If given <> "" Then
            Drive = given
            Dim list = OpenList()
            Answer = DialogResult.Yes
            list.DeleteAllCheckBox.Checked = True
            Assert.True(False, "the program should have ended")
        End If
        MakeTrash("a.txt", "b.txt")
        ' Parent run: the same test method runs in a new xunit console under mono, with FT_DRIVE
        ' naming this Drive.
        Using p = StartExe(Drive, String.Format("""{0}"" ""{1}"" -method FileTrash.Tests.FileTrashTests.DeleteAll_DeletesEveryBinFileRemovesTheBinAndEnds", Path.Combine(Bin, "xunit.console.exe"), Path.Combine(Bin, "FileTrash.Tests.dll")), "FT_DRIVE", Drive)
            Assert.True(p.WaitForExit(60000))
            Assert.Equal(0, p.ExitCode)
        End Using
        ' The bin folder is gone and nothing was restored to the drive.
        Assert.False(Directory.Exists(Path.Combine(Drive, "ゴミ箱もどき")))
        Assert.False(File.Exists(Path.Combine(Drive, "a.txt")))
    End Sub

    <Fact>
    Public Sub Resize_RescalesEveryControlFromTheBaseLayout()
        MakeTrash("a.txt")
        Dim list = OpenList()
        list.WindowState = FormWindowState.Normal
        ' A height of 324 at ScaleY 0.75 means a base client height of 432; the control positions
        ' are scaled from that base layout.
        list.ClientSize = New Size(list.ClientSize.Width, 324)
        Assert.Equal(0.75F, DisplayState.ScaleY)
        Assert.Equal(New Point(408, 30), list.TrackSize.Location)
        Assert.Equal(list.ClientSize.Width, list.FilePictureBox.Width)
    End Sub

    <Fact>
    Public Sub TrashRestoreForm_PutsFilesIntoItsBinAndRestoresThem()
        Dim form As New TrashRestoreForm
        form.Show()
        ' The form takes Windows-style paths, so Drive is given with "\" separators.
        Dim folder As String = Drive.Replace("/", "\")
        Directory.CreateDirectory(Drive)
        File.WriteAllText(Drive & "/one.txt", "1")
        File.WriteAllText(Drive & "/two.txt", "2")
        form.MoveToTrash(folder & "\one.txt")
        ' The stored name is the full source path with "\" turned into "￥", plus "_". For example,
        ' \tmp\ftX\one.txt becomes ￥tmp￥ftX￥one.txt_, kept in the bin beside the program.
        Dim kept As String = Path.Combine(Application.StartupPath, "ゴミ箱もどき", folder.Replace("\", "￥") & "￥one.txt_")
        Assert.True(File.Exists(kept))
        Assert.False(File.Exists(Drive & "/one.txt"))
        form.RestoreFromTrash(kept)
        Assert.Equal("1", File.ReadAllText(Drive & "/one.txt"))
        form.MoveToTrash(folder & "\two.txt")
        form.RestoreAllFiles()
        Assert.Equal("2", File.ReadAllText(Drive & "/two.txt"))
        ' Restoring all goes on past a file whose place is taken again; that one stays kept.
        form.MoveToTrash(folder & "\one.txt")
        form.MoveToTrash(folder & "\two.txt")
        ' one.txt's place is taken again, so restoring all skips it and its stored copy stays in
        ' the bin.
        File.WriteAllText(Drive & "/one.txt", "new")
        form.RestoreAllFiles()
        Assert.Equal("2", File.ReadAllText(Drive & "/two.txt"))
        File.Delete(kept)
        form.Close()
        ' Directory.Delete without recursion needs the bin to be empty, which is why kept was
        ' deleted first.
        Directory.Delete(Path.GetDirectoryName(kept))
    End Sub

    <Fact>
    Public Sub TrashRestoreForm_RestoresPathsWithASeparatorBeforeAYenSignOrASeparator()
        Dim form As New TrashRestoreForm
        form.Show()
        Dim folder As String = Drive.Replace("/", "\")
        Directory.CreateDirectory(Drive)
        For Each name In {"￥1.txt", "a￥.txt", "2.txt"}
            File.WriteAllText(Drive & "/" & name, name)
        Next
        form.MoveToTrash(folder & "\￥1.txt")
        form.MoveToTrash(folder & "\a￥.txt")
        ' The path carries a doubled separator before the name; the test expects 2.txt back in
        ' Drive.
        form.MoveToTrash(folder & "\\2.txt")
        form.RestoreAllFiles()
        Assert.Equal({"￥1.txt", "a￥.txt", "2.txt"}, {"￥1.txt", "a￥.txt", "2.txt"}.Select(Function(n) If(File.Exists(Drive & "/" & n), File.ReadAllText(Drive & "/" & n), "")))
        form.Close()
        ' This succeeds only if every stored file was restored, because the non-recursive delete
        ' throws on a folder that isn't empty.
        Directory.Delete(Path.Combine(Application.StartupPath, "ゴミ箱もどき"))
    End Sub

    <Fact>
    Public Sub TrashRestoreForm_SamePathTrashedAgain_KeepsTheNewerCopy()
        Dim form As New TrashRestoreForm
        form.Show()
        Directory.CreateDirectory(Drive)
        Dim source As String = Drive.Replace("/", "\") & "\one.txt"
        Dim kept As String = Path.Combine(Application.StartupPath, "ゴミ箱もどき", source.Replace("\", "￥") & "_")
        Try
            File.WriteAllText(Drive & "/one.txt", "old")
            form.MoveToTrash(source)
            File.WriteAllText(Drive & "/one.txt", "new")
            ' Moving the same path a second time overwrites the stored copy of the first move.
            form.MoveToTrash(source)
            Assert.Equal("new", File.ReadAllText(kept))
            Assert.False(File.Exists(Drive & "/one.txt"))
        Finally
            File.Delete(kept)
            form.Close()
            Directory.Delete(Path.GetDirectoryName(kept))
        End Try
    End Sub
End Class
