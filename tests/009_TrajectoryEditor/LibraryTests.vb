' Drives the trajectory library dialog the way a user would: it sets the dialog's text boxes,
' performs its button clicks and raises mouse events on its list boxes, then checks the files left
' in the library and transfer folders. Open shows a fresh form. Pick finds an entry's line by name
' and ClickLine turns a line number into a pointer position. Each test's state lives in those
' folders and in the path loaded before the form opens. Dialogs the form raises are answered by
' arming Modal before the click that opens them.
Imports TrajectoryEditor.MotionData

''' <summary>The trajectory library (LoadSaveForm): files, order list, transfer, initialise, USB tab.</summary>
<Collection("Editor")>
Public Class LibraryTests
    ''' <summary>
    ''' Backslashes become forward slashes so the folder joins cleanly with the "/" used in every
    ''' path below.
    ''' </summary>
    Private ReadOnly Library As String = AppState.TrailDataPath.Replace("\", "/")
    Private ReadOnly Transfer As String = AppState.TrailLogPath.Replace("\", "/")

    Private Function Open() As LoadSaveForm
        Dim list As New LoadSaveForm
        list.Show()
        Return list
    End Function

    ''' <summary>Clicks a line of one of the form's lists.</summary>
    Private Sub ClickLine(box As TextBox, line As Integer, button As MouseButtons)
        ' This is the pixel position of the line's first character. Both mouse events land 2
        ' pixels right of it and 2 below it, so they fall inside that line rather than on its edge
        ' with the line above.
        Dim at As Point = box.GetPositionFromCharIndex(box.GetFirstCharIndexFromLine(line))
        Mouse(box, "MouseDown", button, New Point(at.X + 2, at.Y + 2))
        Mouse(box, "MouseUp", button, New Point(at.X + 2, at.Y + 2))
    End Sub

    ''' <summary>Selects the library entry of that name by clicking its line.</summary>
    Private Sub Pick(list As LoadSaveForm, name As String)
        ' The name is matched with a space on each side, so it is found only as a whole word of
        ' its line, and the first matching line is clicked.
        ClickLine(list.ListTextBox, Array.FindIndex(list.ListTextBox.Lines, Function(l) l.Contains(" " & name & " ")), MouseButtons.Left)
    End Sub

    Private Sub SaveNew(list As LoadSaveForm, name As String)
        list.NewFileNameTextBox.Text = name
        list.NewSaveButton.PerformClick()
    End Sub

    <Fact>
    Public Sub Library_SavesNewChecksTheNameLoadsOverwritesAndDeletes()
        PathOf(10, 10, 90, 90)
        Dim list As LoadSaveForm = Open()
        ' Each of these names holds a character the form refuses in a file name. Setting "trip"
        ' first makes every wrong name a real text change, so the button's state is judged anew on
        ' each round.
        For Each wrong In {"a,b", "#x", "x.y"}
            list.NewFileNameTextBox.Text = "trip"
            list.NewFileNameTextBox.Text = wrong
            Assert.False(list.NewSaveButton.Enabled, wrong)
            ' The list's context menu saves too, and follows the name like the button.
            list.NewSaveMenuItem.PerformClick()
            Assert.False(File.Exists(Library & "/" & wrong & ".dat"), wrong)
        Next
        SaveNew(list, "trip")
        Assert.True(File.Exists(Library & "/trip.dat"))
        ' Once the name is taken by a saved file, the button stays off until another name is
        ' typed.
        Assert.False(list.NewSaveButton.Enabled)
        Pick(list, "trip")
        Assert.Contains("1000ms", list.ListTextBox.Lines(AppState.CurrentPosition))

        ' The path is changed and key 1 is given 2000 ms before overwriting, so the reload can
        ' tell the overwritten file from the first save.
        PathOf(30, 30, 70, 70)
        PositionKeys(1).PositionX = 2000
        Tracker.RecalculateTimings()
        list.OverwriteButton.PerformClick()
        ' A different path is loaded so that the values checked after reading can only have come
        ' from the file.
        PathOf(1, 2, 3, 4)
        ' Modal is armed before the menu click because the library dialog that MenuItem33 opens is
        ' modal. The callback picks and reads the entry while that dialog is shown.
        Modal(Loaded(Sub(dialog)
                         Pick(dialog, "trip")
                         dialog.ReadButton.PerformClick()
                     End Sub))
        F.MenuItem33.PerformClick()
        Assert.Equal("30,30 70,70", Pos())
        Assert.Equal(2000, PositionKeys(1).Time)

        Modal(Yes)
        list.DeleteFileButton.PerformClick()
        Assert.False(File.Exists(Library & "/trip.dat"))
        list.Close()
    End Sub

    <Fact>
    Public Sub OrderList_IsEditedAndTransferredAsNumberedFilesOnlyWithoutEmptyRows()
        ' The order list's own file is removed first, so the list starts empty and the saved lines
        ' at the end hold only what this test adds.
        PathOf(10, 10, 90, 90)
        File.Delete(Library & "/順番情報.dat2")
        Dim list As LoadSaveForm = Open()
        SaveNew(list, "o1")
        SaveNew(list, "o2")
        list.MainTabControl.SelectedTab = list.FileEditTab
        Dim rows As TextBox = list.OrderTextBox
        For Each name In {"o1", "o2"}
            Pick(list, name)
            Modal(Yes)
            ' After the confirmation, clicking the last row of the order list adds the picked
            ' entry there, so o1 and then o2 are added in that order.
            ClickLine(rows, rows.Lines.Length - 1, MouseButtons.Left)
        Next
        ' Right-clicking row 0 chooses it, and Insert then puts the last picked entry, o2, above
        ' it, giving o2, o1, o2.
        ClickLine(rows, 0, MouseButtons.Right)
        Modal(Yes)
        list.InsertButton.PerformClick()
        Assert.Equal({"o2", "o1", "o2"}, rows.Lines.Take(3).Select(Function(l) l.Split(" "c).First(Function(w) w.StartsWith("o"))).ToArray())
        ClickLine(rows, 0, MouseButtons.Right)
        Modal(Yes)
        list.ClearButton.PerformClick()
        Assert.Contains("なし*", rows.Lines(0))
        ' An emptied row blocks the transfer until it is filled or removed.
        Modal(Ok)
        list.TransferButton.PerformClick()
        Assert.True(Answered())
        Assert.False(File.Exists(Transfer & "/軌跡2.dat"))
        ClickLine(rows, 0, MouseButtons.Right)
        Modal(Yes)
        list.DeleteRowButton.PerformClick()
        Modal(Yes, Ok)
        list.TransferButton.PerformClick()
        Assert.True(Answered())
        ' Transfer writes the rows as numbered files 軌跡1.dat and 軌跡2.dat, each holding the same
        ' text as its library file.
        Assert.Equal(File.ReadAllText(Library & "/o1.dat"), File.ReadAllText(Transfer & "/軌跡1.dat"))
        Assert.Equal(File.ReadAllText(Library & "/o2.dat"), File.ReadAllText(Transfer & "/軌跡2.dat"))
        list.Close()
        ' The first three lines of the order file are skipped. Each row then follows as its index
        ' and name, and END,END closes the list.
        Assert.Equal({"0 ,o1", "1 ,o2", "END,END"}, File.ReadAllLines(Library & "/順番情報.dat2").Skip(3).ToArray())
        File.Delete(Library & "/順番情報.dat2")
    End Sub

    <Fact>
    Public Sub OrderList_TheOnlyRowRemovedCanBeAddedAgain()
        PathOf(10, 10, 90, 90)
        File.Delete(Library & "/順番情報.dat2")
        Dim list As LoadSaveForm = Open()
        SaveNew(list, "p1")
        list.MainTabControl.SelectedTab = list.FileEditTab
        Dim rows As TextBox = list.OrderTextBox
        Pick(list, "p1")
        Modal(Yes)
        ClickLine(rows, rows.Lines.Length - 1, MouseButtons.Left)
        ' Declining to overwrite the row leaves it chosen, and it is then removed.
        Modal(No)
        ClickLine(rows, 0, MouseButtons.Left)
        Modal(Yes)
        list.DeleteRowButton.PerformClick()
        Pick(list, "p1")
        Modal(Yes)
        ' With the list empty again, the same pick and click add p1 back as row 0.
        ClickLine(rows, rows.Lines.Length - 1, MouseButtons.Left)
        Assert.True(Answered())
        Assert.Contains("p1", rows.Lines(0))
        list.Close()
        Assert.Equal({"0 ,p1", "END,END"}, File.ReadAllLines(Library & "/順番情報.dat2").Skip(3).ToArray())
        File.Delete(Library & "/順番情報.dat2")
    End Sub

    <Fact>
    Public Sub Initialise_EmptiesLibraryAndTransferFolderAndBringsBackTheDefaults()
        ' A file placed in the transfer folder before the reset shows that initialising empties
        ' that folder too, not only the library.
        File.WriteAllText(Transfer & "/軌跡1.dat", "x")
        Dim list As LoadSaveForm = Open()
        SaveNew(list, "extra")
        Modal(Yes, Ok)
        list.ResetButton.PerformClick()
        Assert.True(Answered())
        Assert.Empty(Directory.GetFiles(Transfer))
        Dim names As String() = Directory.GetFiles(Library).Select(Function(f) Path.GetFileName(f)).ToArray()
        Assert.Contains("#1中心回転.dat", names)
        Assert.Contains("#3三角.dat", names)
        Assert.DoesNotContain("extra.dat", names)
        Assert.Contains(list.ListTextBox.Lines, Function(l) l.Contains(" #3三角 "))
        list.Close()
    End Sub

    <Fact>
    Public Sub UsbTab_ListsTheDrivesThisHostGives()
        ' Starting at -1 makes the check fail if the form opened on another tab and the count was
        ' never read.
        Dim drives As Integer = -1
        Modal(Loaded(Sub(list)
                         If list.MainTabControl.SelectedTab Is list.UsbTab Then drives = list.UsbDriveComboBox.Items.Count
                         list.Close()
                     End Sub))
        F.UsbCopyMenuItem.PerformClick()
        Assert.True(drives >= 1)
    End Sub
End Class
