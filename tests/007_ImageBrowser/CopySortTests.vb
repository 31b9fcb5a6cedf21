Imports ImageBrowser

''' <summary>
''' Copies to the Desktop, the list handed to the translucent viewer, sorting, the thumbnail
''' overlays and the tray drop window.
''' </summary>
Public Class CopySortTests

    Private ReadOnly Folder As String = NewFolder("copy")
    Private Shared ReadOnly Desktop As String = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)

    Public Sub New()
        Picture(Folder, "a.jpg", 200, 100, Color.Red)
        Picture(Folder, "b.jpg", 60, 60, Color.Green)
        RatedPicture(Folder, "c.jpg", 2)
        File.SetLastWriteTime(Path.Combine(Folder, "a.jpg"), New Date(2020, 1, 2, 3, 4, 5))
        LoadFolder(Folder)
        Directory.CreateDirectory(Desktop)
    End Sub

    <Fact>
    Public Sub CopyThisImageToTheDesktopOnce()
        Dim copy = Path.Combine(Desktop, "a.jpg")
        File.Delete(copy)
        Answer(DialogResult.Yes, DialogResult.OK)
        Main.CopyImageToDesktopMenuItem.PerformClick()
        Assert.EndsWith("この画像をデスクトップにコピーしますか", Done()(0))
        Assert.Equal(File.ReadAllBytes(Path.Combine(Folder, "a.jpg")), File.ReadAllBytes(copy))
        Assert.Equal(New Date(2020, 1, 2, 3, 4, 5), File.GetLastWriteTime(copy))
        ' The same content is not copied twice.
        Answer(DialogResult.OK)
        Main.CopyImageToDesktopMenuItem.PerformClick()
        Assert.EndsWith("ファイル内容の同じファイルがすでに存在します", Done().Single())
    End Sub

    <Fact>
    Public Sub CopyCheckedImagesToTheCollectFolderSkipsSameContent()
        Dim target = Path.Combine(Desktop, "集めコピー")
        If Directory.Exists(target) Then Directory.Delete(target, True)
        Directory.CreateDirectory(target)
        File.Copy(Path.Combine(Folder, "a.jpg"), Path.Combine(target, "a.jpg"))
        File.WriteAllText(Path.Combine(target, "b.jpg"), "other content")
        Answer(DialogResult.Yes, DialogResult.OK)
        ' Explorer then shows the copies, and the click returns: the program goes on.
        Main.CopySelectedToDesktopMenuItem.PerformClick()
        Assert.Equal("3個の該当ファイルの内、" & vbCrLf & "2個のファイルをコピーしました", Done()(1))
        Assert.Equal({"a.jpg", "b(2).jpg", "b.jpg", "c.jpg"}, Directory.GetFiles(target).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(f) f))
    End Sub

    <Fact>
    Public Sub SendListWritesPicList1ForTheViewer()
        ' The button is shown and enabled where a viewer stands beside the exe.
        Main.btn_PicList.Visible = True
        Main.btn_PicList.Enabled = True
        ' No viewer at this path: the start fails after the list is written, before the program ends.
        AppState.ViewerExePath = Path.Combine(Folder, "半透明Viewer.exe")
        Assert.ThrowsAny(Of Exception)(Sub() Main.btn_PicList.PerformClick())
        Dim list = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyPictures), "PicList", "PicList1.PicList")
        Assert.Equal(list, Main.CurrentPath.Replace("\", "/"))
        Assert.Equal(AppState.Entries.Skip(1).Select(Function(e) e.FileName), File.ReadAllLines(list, Text.Encoding.Unicode).Skip(4).Take(3))
    End Sub

    <Fact>
    Public Sub SortOrdersByNameThenSize()
        Dim list = Path.Combine(Folder, "x.PicList")
        Dim other = Picture(NewFolder("sort"), "a.jpg", 300, 300, Color.Blue)
        File.WriteAllLines(list, {"Viewer用画像一覧リスト", "", "4", "4", Path.Combine(Folder, "c.jpg"), other, Path.Combine(Folder, "b.jpg"), Path.Combine(Folder, "a.jpg"), "END"}, Text.Encoding.Unicode)
        ClearList()
        Main.HasDroppedPath = True
        Main.DroppedPath = list
        Main.LoadListButton.PerformClick()
        Assert.Equal("c.jpg,a.jpg,b.jpg,a.jpg", Names())
        ' The sort button is hidden in the Designer; its click sorts.
        Raise(Main.SortButton, "Click", EventArgs.Empty)
        Assert.Equal("a.jpg,a.jpg,b.jpg,c.jpg", Names())
        Assert.Equal(Path.Combine(Folder, "a.jpg"), AppState.Entries(1).FileName)
    End Sub

    <Fact>
    Public Sub OverlaysDrawSizeAndRatingOnTheThumbnails()
        Main.ShowFileSizeCheckBox.Checked = False
        Main.ShowImageSizeCheckBox.Checked = False
        Main.ShowRatingCheckBox.Checked = False
        Dim plain = Grid()
        For Each box In {Main.ShowFileSizeCheckBox, Main.ShowImageSizeCheckBox, Main.ShowRatingCheckBox}
            box.Checked = True
            Dim drawn = Grid()
            ' Each overlay changes the first and the third (rated) thumbnail.
            Assert.True(Differs(plain, drawn, 0) OrElse box Is Main.ShowRatingCheckBox)
            Assert.True(Differs(plain, drawn, 2))
            box.Checked = False
        Next
        Main.ShowRatingCheckBox.Checked = True
    End Sub

    <Fact>
    Public Sub TrayWindowAddsTheDroppedPicture()
        Dim dropped = Picture(NewFolder("tray"), "t.png", 40, 30, Color.Yellow)
        Dim tray As TrayForm = Nothing
        Answer(Sub(f)
                   tray = CType(f, TrayForm)
                   tray.LoadDroppedFile(tray, Drop(dropped))
                   tray.CloseButton.PerformClick()
               End Sub)
        Main.TrayOpenButton.PerformClick()
        Assert.Equal({"トレイ"}, Done())
        Assert.Equal("a.jpg,b.jpg,c.jpg,t.png", Names())
        Assert.Equal(New Size(40, 30), tray.Thumbnail.Image.Size)
        Assert.True(Main.Visible)
    End Sub

    Private Shared Function Grid() As Bitmap
        Dim b As New Bitmap(Main.AllPictureBox.Width, 130)
        Main.AllPictureBox.DrawToBitmap(b, New Rectangle(0, 0, b.Width, b.Height))
        Return b
    End Function

    ' Whether two drawings of the grid differ inside the thumbnail of a cell (0-based).
    Private Shared Function Differs(a As Bitmap, b As Bitmap, cell As Integer) As Boolean
        For x As Integer = cell * 120 + 10 To cell * 120 + 105
            For y As Integer = 10 To 105
                If a.GetPixel(x, y) <> b.GetPixel(x, y) Then Return True
            Next
        Next
        Return False
    End Function

End Class
