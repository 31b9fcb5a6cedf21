' Tests delete files, take entries out of the list and check entries by folder, name or content,
' each time through the main form's buttons and menus. The constructor loads three pictures and
' then adds a byte-for-byte copy of a.jpg from a second folder, giving four entries, two of them
' with the same content. It also locks deletion and makes entry 1 current. Each action that asks
' questions is preceded by Answer, which queues the user's replies in order. Done then returns the
' question texts and fails if any answer went unused.
Imports ImageBrowser

''' <summary>
''' Deleting pictures (to the trash), taking entries out of the list, duplicates, and checking the
''' entries of a folder, of a file name or of a content.
''' </summary>
Public Class DeleteTests

    Private ReadOnly Folder As String = NewFolder("delete")
    Private ReadOnly Other As String = NewFolder("other")
    ''' <summary>
    ''' Files sent to the trash are looked for in this folder under the local application data path.
    ''' </summary>
    Private Shared ReadOnly Trash As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "Trash", "files")

    Public Sub New()
        Picture(Folder, "a.jpg", 50, 50, Color.Red)
        Picture(Folder, "b.jpg", 60, 60, Color.Green)
        Picture(Folder, "c.png", 70, 70, Color.Blue)
        ' The copy in Other has the same bytes as a.jpg in Folder, which the duplicate and
        ' same-content tests rely on.
        File.Copy(Path.Combine(Folder, "a.jpg"), Path.Combine(Other, "a.jpg"))
        LoadFolder(Folder)
        Main.OpenPath(Path.Combine(Other, "a.jpg"))
        Main.DeleteLockCheckBox.Checked = True
        Field("_currentIndex") = 1
    End Sub

    <Fact>
    Public Sub DeleteCheckedAsksTwiceAndSendsTheFilesToTheTrash()
        ' Locked (the start), nothing is deleted.
        Answer(DialogResult.OK)
        ' While the lock is on, a single OK answers the warning and the button turns the lock box
        ' red; no question about deleting is asked.
        Main.DeleteButton.PerformClick()
        Assert.StartsWith("安全のため", Done().Single())
        Assert.Equal(Color.Red, Main.DeleteLockCheckBox.ForeColor)
        Main.DeleteLockCheckBox.Checked = False
        AppState.Entries(1).IsChecked = False
        AppState.Entries(2).IsChecked = False
        ' Two Yes answers get past both confirmation questions. A third answer, No, is queued for
        ' one more window after those, and only the first two texts are checked.
        Answer(DialogResult.Yes, DialogResult.Yes, DialogResult.No)
        Main.DeleteButton.PerformClick()
        Assert.Equal({"チェックした　✔該当画像 2個を全て削除しますか", "本当に削除してもいいですか"}, Done().Take(2))
        Assert.Equal("a.jpg,a.jpg", Names())
        Assert.False(File.Exists(Path.Combine(Folder, "b.jpg")))
        Assert.True(File.Exists(Path.Combine(Trash, "c.png")))
    End Sub

    <Fact>
    Public Sub ThisImageGoesToTheTrashOrOutOfTheList()
        ' Excluding drops the current entry from the list but leaves its file on disk. Sending to
        ' the trash does remove the file, and it is allowed only once the lock is off.
        Main.ExcludeImageMenuItem.PerformClick()
        Assert.Equal("a.jpg,b.jpg,c.png", Names())
        Assert.True(File.Exists(Path.Combine(Folder, "a.jpg")))
        Main.DeleteLockCheckBox.Checked = False
        Main.SendImageToTrashMenuItem.PerformClick()
        Assert.Equal("b.jpg,c.png", Names())
        Assert.False(File.Exists(Path.Combine(Other, "a.jpg")))
    End Sub

    <Fact>
    Public Sub ExcludeCheckedKeepsTheFiles()
        AppState.Entries(3).IsChecked = False
        Answer(DialogResult.Yes, DialogResult.No)
        Main.ExcludeAllSelectedMenuItem.PerformClick()
        ' The question counts the three entries still checked out of four.
        Assert.Equal("チェックした　✔該当画像 3個を全て除外しますか", Done()(0))
        Assert.Equal("b.jpg", Names())
        Assert.True(File.Exists(Path.Combine(Folder, "a.jpg")))
    End Sub

    <Fact>
    Public Sub ExcludeUncheckedAndRefuseToEmptyTheList()
        Main.DeselectAllCheckBox.Checked = True
        Answer(DialogResult.OK)
        ' With every check cleared, excluding the unchecked entries would empty the list, so the
        ' program refuses with one message and changes nothing.
        Main.ExcludeNonSelectedMenuItem.PerformClick()
        Assert.Equal({"画像全部を除外しようとしているので除外できません"}, Done())
        AppState.Entries(4).IsChecked = True
        Answer(DialogResult.Yes, DialogResult.Yes)
        Main.ExcludeNonSelectedMenuItem.PerformClick()
        Done()
        Assert.Equal("c.png", Names())
        Assert.Equal("1", Checks())
    End Sub

    <Fact>
    Public Sub ExcludeAllButAnimatedGifs()
        Main.OpenPath(AnimatedGif(Folder, "e.gif"))
        Answer(DialogResult.Yes, DialogResult.No)
        Main.ExcludeNonGifMenuItem.PerformClick()
        ' After e.gif is added there are five entries, and the four that are not GIF animations
        ' are the ones the question counts.
        Assert.Equal("GIF動画を残して 4個を全て除外しますか", Done()(0))
        Assert.Equal("e.gif", Names())
    End Sub

    <Fact>
    Public Sub ExcludeUnreadableAndMissingFiles()
        ' The text file saved as .jpg cannot be read, and b.jpg is deleted after loading, so two
        ' entries count as unreadable.
        File.WriteAllText(Path.Combine(Folder, "broken.jpg"), "not a picture")
        Main.OpenPath(Path.Combine(Folder, "broken.jpg"))
        File.Delete(Path.Combine(Folder, "b.jpg"))
        Answer(DialogResult.Yes, DialogResult.No)
        Main.ExcludeUnreadableMenuItem.PerformClick()
        Assert.Equal("読み込み不能ファイル 2個を全て除外しますか", Done()(0))
        Assert.Equal("a.jpg,a.jpg,c.png", Names())
    End Sub

    <Fact>
    Public Sub DuplicatesOutOrOnlyDuplicatesKept()
        ' Checking the box takes out the second copy of a.jpg and then clears itself.
        Main.ExcludeDuplicatesCheckBox.Checked = True
        Assert.Equal("a.jpg,b.jpg,c.png", Names())
        Assert.False(Main.ExcludeDuplicatesCheckBox.Checked)
        Main.OpenPath(Path.Combine(Other, "a.jpg"))
        ' The copy is added back first, so two entries with the same content are there for the
        ' command to keep.
        Main.KeepDuplicatesMenuItem.PerformClick()
        Assert.Equal("a.jpg,a.jpg", Names())
    End Sub

    <Fact>
    Public Sub SelectTheFolderOfTheImage()
        Main.DeselectAllCheckBox.Checked = True
        Answer(DialogResult.OK)
        Main.SelectImageFolderMenuItem.PerformClick()
        Assert.EndsWith("3個の画像を選択状態にしました", Done().Single())
        Assert.Equal("1011", Checks())
        Answer(DialogResult.OK)
        Main.CompareImageFolderMenuItem.PerformClick()
        Done()
        Assert.Equal("0000", Checks())
    End Sub

    <Fact>
    Public Sub SelectTheSameNameOrTheSameContent()
        ' The new b.jpg in Other shares its name with Folder's b.jpg but is 10×10 white, so it
        ' matches by name but not by content.
        Picture(Other, "b.jpg", 10, 10, Color.White)
        Main.OpenPath(Path.Combine(Other, "b.jpg"))
        Main.DeselectAllCheckBox.Checked = True
        Field("_currentIndex") = 3
        Answer(DialogResult.OK)
        Main.SelectSameFileNameMenuItem.PerformClick()
        Assert.StartsWith("ファイル名 b.jpg の画像 " & vbCrLf & "2個を新たに選択し", Done().Single())
        Assert.Equal("00110", Checks())
        Main.DeselectAllCheckBox.Checked = True
        Field("_currentIndex") = 1
        Answer(DialogResult.OK)
        Main.SelectSameContentMenuItem.PerformClick()
        Done()
        Assert.Equal("11000", Checks())
    End Sub

End Class
