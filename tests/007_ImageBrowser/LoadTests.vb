Imports ImageBrowser

''' <summary>
''' Reading pictures into the list: a folder (with or without its subfolders), one file, a list
''' file; saving a list; dropping onto the grid, the form and the tray button.
''' </summary>
Public Class LoadTests

    ' The folder dialog opens on My Pictures: two pictures there, one in a subfolder.
    Private Shared ReadOnly Pictures As String = Environment.GetFolderPath(Environment.SpecialFolder.MyPictures)

    Public Sub New()
        If Not File.Exists(Path.Combine(Pictures, "sub", "c.jpg")) Then
            Picture(Pictures, "a.jpg", 200, 100, Color.Red)
            Picture(Pictures, "b.png", 100, 200, Color.Blue)
            Picture(Path.Combine(Pictures, "sub"), "c.jpg", 300, 300, Color.Green)
        End If
        ClearList()
    End Sub

    <Fact>
    Public Sub FolderWithSubfoldersReadsEveryFolder()
        Main.SaveListButton.Enabled = False
        Answer(DialogResult.OK, DialogResult.Yes)
        Main.LoadFolderButton.PerformClick()
        Assert.Equal({"Browse For Folder", "サブフォルダも読み込みますか"}, Done())
        Assert.Equal("a.jpg,b.png,c.jpg", Names())
        Assert.Equal(Path.Combine(Pictures, "sub", "c.jpg"), AppState.Entries(3).FileName)
        Assert.Equal("選択 3/3", Main.SelectedCountLabel.Text)
        Assert.True(Main.SaveListButton.Enabled)
    End Sub

    <Fact>
    Public Sub FolderWithoutSubfoldersReadsItsOwnPictures()
        Main.SaveListButton.Enabled = False
        Answer(DialogResult.OK, DialogResult.No)
        Main.LoadFolderButton.PerformClick()
        Done()
        Assert.Equal("a.jpg,b.png", Names())
        Assert.Equal(Pictures, Main.FolderLabel.Text)
        Assert.Equal("200 × 100 Pixel   " & FileLen(Path.Combine(Pictures, "a.jpg")) & " Bytes", AppState.Entries(1).SizeText)
        Assert.True(Main.SaveListButton.Enabled)
    End Sub

    <Fact>
    Public Sub OneFileIsAddedOnceAndOtherFilesAreRefused()
        Dim folder = NewFolder("one")
        Dim file = Picture(folder, "x.png", 120, 90, Color.Yellow)
        Main.HasDroppedPath = True
        Main.DroppedPath = file
        Main.LoadFileButton.PerformClick()
        Main.LoadFileButton.PerformClick()
        Main.DroppedPath = Path.Combine(folder, "note.txt")
        IO.File.WriteAllText(Main.DroppedPath, "x")
        Main.LoadFileButton.PerformClick()
        Assert.Equal("x.png", Names())
        Assert.Equal("x.png", Main.FileNameLabel.Text)
        Assert.Equal("120 × 90 Pixel   " & FileLen(file) & " Bytes", Main.SizeLabel.Text)
    End Sub

    <Fact>
    Public Sub ListFileReadsItsPathsAndSkipsMissingOnes()
        Dim folder = NewFolder("list")
        Dim a = Picture(folder, "a.jpg", 50, 50, Color.Red)
        Dim b = Picture(folder, "b.jpg", 60, 60, Color.Blue)
        Dim list = Path.Combine(folder, "x.PicList")
        IO.File.WriteAllLines(list, {"Viewer用画像一覧リスト", "注意", "3", "3", a, Path.Combine(folder, "gone.jpg"), b, "END"}, Text.Encoding.Unicode)
        Main.HasDroppedPath = True
        Main.DroppedPath = list
        Main.SaveListButton.Enabled = False
        Main.LoadListButton.PerformClick()
        Assert.Equal("a.jpg,b.jpg", Names())
        Assert.True(Main.SaveListButton.Enabled)
        Assert.Equal(Path.Combine(folder, "b.jpg"), AppState.Entries(2).FileName)

        ' Any other first line is not a list of this program: nothing is read.
        ClearList()
        IO.File.WriteAllLines(list, {"list", "", "2", "2", a, b, "END"}, Text.Encoding.Unicode)
        Main.HasDroppedPath = True
        Main.LoadListButton.PerformClick()
        Assert.Equal(0, AppState.EntryCount)
    End Sub

    <Fact>
    Public Sub SaveListWritesTheCheckedPathsToTheChosenFile()
        ' A network path (\\...) makes the save dialog open in the list folder under My Pictures.
        Dim folder = NewFolder("save")
        Picture(folder, "a.jpg", 50, 50, Color.Red)
        Picture(folder, "b.jpg", 50, 50, Color.Green)
        Picture(folder, "c.jpg", 50, 50, Color.Blue)
        LoadFolder("\\" & folder.Replace("/", "\").TrimStart("\"c))
        AppState.Entries(2).IsChecked = False
        Answer(DialogResult.OK)
        Main.SaveListButton.PerformClick()
        Done()
        Dim saved = Path.Combine(Pictures, "PicList", "画像List.PicList")
        Assert.Equal(saved, Main.CurrentPath.Replace("\", "/"))
        Assert.Equal({"Viewer用画像一覧リスト", "注意 : (テキストを開いて変更した場合の動作は保証しません)", "3", "2",
                      AppState.Entries(1).FileName, AppState.Entries(3).FileName, "END"}, IO.File.ReadAllLines(saved, Text.Encoding.Unicode))
        IO.File.Delete(saved)
    End Sub

    <Fact>
    Public Sub DropsOnTheGridTheFormAndTheTrayButton()
        Dim folder = NewFolder("drop")
        Dim a = Picture(folder, "a.jpg", 50, 50, Color.Red)
        Dim list = Path.Combine(folder, "x.PicList")
        IO.File.WriteAllLines(list, {"Viewer用画像一覧リスト", "", "2", "2", a, Picture(NewFolder("other"), "b.jpg", 40, 40, Color.Blue), "END"}, Text.Encoding.Unicode)

        ' The grid reads a dropped folder and refuses a list file.
        Raise(Main.AllPictureBox, "DragDrop", Drop(folder))
        Raise(Main.AllPictureBox, "DragDrop", Drop(list))
        Assert.Equal("a.jpg", Names())
        ' The form reads a dropped list file.
        Raise(Main, "DragDrop", Drop(list))
        Assert.Equal("a.jpg,b.jpg", Names())
        ' The tray button hands a dropped picture to the tray window, which adds it.
        Raise(Main.TrayOpenButton, "DragDrop", Drop(Picture(folder, "c.png", 30, 30, Color.Green)))
        Assert.Equal("a.jpg,b.jpg,c.png", Names())
        Assert.True(Main.Visible)
        ' Text (no file) dropped on any of them changes nothing.
        For Each target In New Control() {Main.AllPictureBox, Main, Main.TrayOpenButton}
            Raise(target, "DragDrop", New DragEventArgs(New DataObject(DataFormats.Text, "a.jpg"), 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy))
        Next
        Assert.Equal("a.jpg,b.jpg,c.png", Names())
        Assert.True(Main.Visible)
        Main.HasDroppedPath = False
    End Sub

End Class
