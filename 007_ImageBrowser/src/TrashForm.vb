' Diverts a file into a holding place instead of deleting it outright. A file named on the command
' line goes to the Recycle Bin, unless it is on a removable drive that is not a CD-ROM. In that
' case it is moved into a "ゴミ箱もどき" folder at that drive's root, under a name that encodes its full
' original path, and RestoreFromTrash reverses that encoding. The folder button walks a chosen
' folder breadth-first into folderList, collects the files of those folders into fileList, and
' moves each one into its drive's trash folder. Long scans call CheckAbort at each step, which
' throttles the scan by DelayMs and ends the process when the exit flag file appears.
Option Explicit On

Imports System.IO


Public Class TrashForm


    ''' <summary>
    ''' Both lists are 1-based and element 0 is never filled. After a scan that finds entries, ReDim
    ''' Preserve has left each upper bound equal to its entry count.
    ''' </summary>
    Dim folderList(1) As String
    Dim fileList(1) As String

    ''' <summary>
    ''' folderCount also marks the end of the breadth-first queue in SearchFolders.
    ''' </summary>
    Dim folderCount As Integer = 0
    Dim fileCount As Integer = 0
    ''' <summary>
    ''' While isPaused is true, WaitWhilePaused keeps the scans sleeping in one-second steps, and
    ''' quitRequested ends the process from inside that loop.
    ''' </summary>
    Dim isPaused As Boolean = False
    Dim quitRequested As Boolean = False
    Dim workFolder As String
    Dim workFile As String
    Dim logWriter As System.IO.StreamWriter
    Dim isBusy As Boolean = False

    Public StatusText As String = "待機"
    Public ProgressText As String = ""
    Public LastMessage As String = ""
    Public Detail As String
    ''' <summary>
    ''' CheckAbort sleeps this many milliseconds for each folder visited and each entry found, so at
    ''' 100 a scan of 1,000 entries gains about 100 seconds.
    ''' </summary>
    Public DelayMs As Integer = 100
    Public Counter As String = ""
    Public Progress As String = ""

    Public ForceQuit As Boolean = False

    Public AppDataFolder As String = System.Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
    Public AppFolder As String = AppDataFolder & "\Galrero\DragDrop"
    ''' <summary>
    ''' If this file exists while a scan is running, CheckAbort shows a message and ends the
    ''' process.
    ''' </summary>
    Public ExitFlagPath As String = AppFolder & "\終了.txt"
    Dim selectedFolder As String = ""
    ''' <summary>
    ''' Starts with one empty entry, which DeleteOrTrash takes to mean the drives have not been
    ''' loaded yet.
    ''' </summary>
    Dim drives(0) As DriveEntry

    Public Sub New()

        '注意！！
        'このソースのサンプルは１つのフォーム内へ
        '直接コードを書いていますが、実際のアプリケーションの
        '開発ではいろいろなオブジェクトに分割してください。

        InitializeComponent()

    End Sub

    ''' <summary>
    ''' DeleteOrTrash sends files to the drive's own trash folder only when IsRemovable is true and
    ''' IsCdRom is false.
    ''' </summary>
    Public Structure DriveEntry
        Dim DriveName As String
        Dim IsCdRom As Boolean
        Dim IsRemovable As Boolean
    End Structure

    ''' <summary>
    ''' With a file path argument, the file goes through DeleteOrTrash and the process ends before
    ''' the form is used. With no argument, the form stays open for the folder button.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        LoadDrives()

        Dim i As String

        ' Command() returns the whole argument string, so a path with spaces arrives wrapped in
        ' double quotes and needs StripQuotes.
        i = Command()
        i = StripQuotes(i)


        ' QuitApp uses End, so execution stops here and a folder never reaches DeleteOrTrash.
        If Directory.Exists(i) Then
            MsgBox("フォルダは指定できません")
            QuitApp()
        End If

        If i <> "" Then
            DeleteOrTrash(i)
            QuitApp()
        End If

    End Sub

    ''' <summary>
    ''' End stops the process at once, without closing the forms through their normal events.
    ''' </summary>
    Private Sub QuitApp()
        End
    End Sub

    ''' <summary>
    ''' Uses folderList itself as the queue. index points at the folder being expanded, and its
    ''' subfolders are appended after folderCount, so the loop ends once index passes the last
    ''' appended entry. Example: root C:\r with subfolders a and b gives 1=C:\r, 2=C:\r\a, 3=C:\r\b,
    ''' and the children of a follow from slot 4.
    ''' </summary>
    Private Sub SearchFolders(ByVal rootFolder As String)
        StatusText = "フォルダ検索中"
        ProgressText = ""
        ' The root always takes slot 1 and folderCount restarts at 1, so entries from an earlier
        ' scan are overwritten from slot 2 on.
        folderList(1) = rootFolder

        Dim foundCount As Integer
        Dim baseIndex As Integer
        Dim depth As Integer
        Dim currentFolder As String
        Dim skipFolder As String
        Dim index As Integer
        Dim rootDepth As Integer

        rootDepth = CountSeparators(rootFolder)

        folderCount = 1
        index = 1
        currentFolder = rootFolder
        foundCount = 0

        Do
            CheckAbort()

            If index = 18 Then
                index = index
            End If

            ' These three folders under Personal stay in the list, but their subfolders are not
            ' expanded. The match is an exact string comparison.
            skipFolder = System.Environment.GetFolderPath(System.Environment.SpecialFolder.Personal) & "\My Music"
            If currentFolder = skipFolder Then
                GoTo NextFolder
            End If

            skipFolder = System.Environment.GetFolderPath(System.Environment.SpecialFolder.Personal) & "\My Pictures"
            If currentFolder = skipFolder Then
                GoTo NextFolder
            End If

            skipFolder = System.Environment.GetFolderPath(System.Environment.SpecialFolder.Personal) & "\My Videos"
            If currentFolder = skipFolder Then
                GoTo NextFolder
            End If


            depth = CountSeparators(currentFolder)

            baseIndex = folderCount

            ' A folder that cannot be read counts as having no subfolders, so the walk goes on.
            ' Other exceptions are not caught.
            Dim subFolders() As String
            Try
                subFolders = Directory.GetDirectories(currentFolder)
            Catch ex As UnauthorizedAccessException
                subFolders = New String() {}
            End Try

            foundCount = subFolders.Length

            folderCount = folderCount + foundCount

            ' Grows the array so that its upper bound equals the new count, and the slots from
            ' baseIndex+1 to folderCount are filled below.
            ReDim Preserve folderList(folderCount)

            Dim subIndex As Integer
            For subIndex = 0 To foundCount - 1

                ' baseIndex holds the count before this folder's children, so with 4 entries and 2
                ' children they land in slots 5 and 6.
                folderList(baseIndex + subIndex + 1) = subFolders(subIndex)

                ProgressText = "+" & folderCount & "  " & subFolders(subIndex)

                Progress = "+" & folderCount
                Counter = "+" & folderCount

                CheckAbort()

                If isPaused Then
                    WaitWhilePaused()
                End If

            Next

            baseIndex = baseIndex + foundCount

NextFolder:


            ' Every folder reaches this point, whether skipped or not, so the queue always
            ' advances by one.
            index = index + 1

            If index > folderCount Then
                Exit Do
            End If

            currentFolder = folderList(index)
        Loop

    End Sub


    ''' <summary>
    ''' Appends the full paths of the files directly inside each folder of folderList to fileList,
    ''' from slot 1 on, and skips the same three Personal folders. It needs SearchFolders to have
    ''' run first.
    ''' </summary>
    Private Sub SearchFiles()
        StatusText = "ファイル検索中"
        ProgressText = ""

        fileCount = 0

        Dim doneCount As Integer = 0

        Dim index As Integer
        Dim currentFolder As String
        Dim skipFolder As String
        Dim foundFiles() As String
        Dim extension As String
        Dim currentFile As String

        ' Runs to the array's upper bound rather than to folderCount, so it relies on folderList
        ' having been resized to the scanned entries.
        For index = 1 To folderList.Length - 1
            currentFolder = folderList(index)

            skipFolder = System.Environment.GetFolderPath(System.Environment.SpecialFolder.Personal) & "\My Music"
            If currentFolder = skipFolder Then
                GoTo NextDir
            End If
            skipFolder = System.Environment.GetFolderPath(System.Environment.SpecialFolder.Personal) & "\My Pictures"
            If currentFolder = skipFolder Then
                GoTo NextDir
            End If
            skipFolder = System.Environment.GetFolderPath(System.Environment.SpecialFolder.Personal) & "\My Videos"
            If currentFolder = skipFolder Then
                GoTo NextDir
            End If

            Try
                foundFiles = System.IO.Directory.GetFiles(currentFolder)
            Catch ex As UnauthorizedAccessException
                foundFiles = New String() {}
            End Try

            If foundFiles.Length = 0 Then GoTo NextDir

            ' doneCount equals fileCount before this folder, so the new upper bound is the count
            ' after these files are appended.
            ReDim Preserve fileList(doneCount + foundFiles.Length)
            Dim fileIndex As Integer
            For fileIndex = 0 To foundFiles.Length - 1
                currentFile = foundFiles(fileIndex)
                extension = System.IO.Path.GetExtension(currentFile).ToLower
                fileCount = fileCount + 1
                fileList(fileCount) = currentFile
                ' Shows folders and files together, continuing from the count that SearchFolders
                ' reached.
                ProgressText = "+" & (fileCount + folderCount) & "  " & currentFile

                Counter = "+" & (fileCount + folderCount)
                Progress = "+" & (fileCount + folderCount)

                CheckAbort()

                If isPaused Then
                    WaitWhilePaused()
                End If

            Next

            doneCount = fileCount

NextDir:
        Next

    End Sub


    ''' <summary>
    ''' Blocks the calling thread in one-second sleeps until isPaused turns false, and ends the
    ''' process if quitRequested is set during the wait.
    ''' </summary>
    Private Sub WaitWhilePaused()

WaitLoop:

        If quitRequested Then End
        Threading.Thread.Sleep(1000)
        If isPaused Then GoTo WaitLoop

    End Sub

    ''' <summary>
    ''' Runs once for each folder and each found entry. The sleep slows the scan, and the flag file
    ''' lets something outside the program stop it.
    ''' </summary>
    Private Sub CheckAbort()

        If DelayMs > 0 Then
            Threading.Thread.Sleep(DelayMs)
        End If


        If File.Exists(ExitFlagPath) Then
            ForceQuit = True
            MsgBox("強制終了します")
            End
        End If


    End Sub


    ''' <summary>
    ''' Counts the backslashes in a path, so "C:\a\b" gives 2.
    ''' </summary>
    Private Function CountSeparators(ByVal path As String) As Integer

        CountSeparators = 0

        Dim i As Integer

        For i = 1 To Len(path)

            If Mid(path, i, 1) = "\" Then
                CountSeparators = CountSeparators + 1

            End If


        Next


    End Function

    ''' <summary>
    ''' Shows the copy cursor, which allows a drop onto the folder button.
    ''' </summary>
    Private Sub OnFolderButtonDragEnter(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles FolderButton.DragEnter
        e.Effect = DragDropEffects.Copy
    End Sub

    ''' <summary>
    ''' Removes at most one leading and one trailing double quote (Chr(&amp;H22)), and a string that
    ''' is only one quote becomes empty.
    ''' </summary>
    Private Function StripQuotes(ByVal value As String) As String

        Dim chs As String

        chs = Chr(&H22)

        If Mid(value, 1, 1) = chs Then
            value = Mid(value, 2, Len(value) - 1)
        End If

        ' The length check keeps Mid from running on the empty string the first step can leave.
        If Len(value) > 0 AndAlso Mid(value, Len(value), 1) = chs Then
            value = Mid(value, 1, Len(value) - 1)
        End If

        Return value

    End Function

    ''' <summary>
    ''' Fills drives with one entry per logical drive name, such as "C:\", and marks CD-ROM and
    ''' removable drives by comparing the name of their DriveType.
    ''' </summary>
    Private Sub LoadDrives()


        Dim driveNames() As String

        driveNames = System.Environment.GetLogicalDrives()

        ReDim drives(driveNames.Length - 1)

        Dim index As Integer

        Dim driveName As String

        For index = 0 To driveNames.Length - 1
            driveName = driveNames(index)

            Dim DType As System.IO.DriveType = My.Computer.FileSystem.GetDriveInfo(driveName).DriveType

            drives(index).DriveName = driveName
            drives(index).IsCdRom = False
            drives(index).IsRemovable = False


            Dim s As String

            s = DType.ToString


            If s = "CDRom" Then
                drives(index).IsCdRom = True

            ElseIf s = "Removable" Then

                drives(index).IsRemovable = True

            End If

        Next

    End Sub

    ''' <summary>
    ''' The user picks any file, but only that file's folder is used, and every file under it is
    ''' moved.
    ''' </summary>
    Private Sub ClickChild(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FolderButton.Click
        FileDialog.InitialDirectory = System.Environment.GetFolderPath(Environment.SpecialFolder.Desktop)

        If FileDialog.ShowDialog() = DialogResult.Cancel Then
            Exit Sub
        End If

        selectedFolder = FileDialog.FileName
        selectedFolder = System.IO.Path.GetDirectoryName(selectedFolder)

        ProcessFolder(selectedFolder)
    End Sub

    ''' <summary>
    ''' Calls MoveToTrashFolder directly rather than DeleteOrTrash, so every file found goes to its
    ''' own drive's trash folder whatever the drive type.
    ''' </summary>
    Public Sub ProcessFolder(ByVal folder As Object)
        SearchFolders(CStr(folder))
        SearchFiles()
        Dim index As Integer
        ' Files are moved in breadth-first folder order, and the folders themselves stay where
        ' they are.
        For index = 1 To fileList.Length - 1
            MoveToTrashFolder(fileList(index))
        Next
    End Sub


    ''' <summary>
    ''' Uses the same name encoding as MoveToTrashFolder but targets AppGlobals.TrashBinPath. It
    ''' neither creates that folder nor removes an existing file with the same name.
    ''' </summary>
    Public Sub MoveToStaging(ByVal filePath As String)

        Dim chs As String

        chs = ""

        Dim chr As String
        chr = ""

        Dim i As Integer

        For i = 1 To Len(filePath)
            chr = Mid(filePath, i, 1)

            If chr = "\" Then
                chr = "￥"
                If Mid(filePath, i + 1, 1) = "\" Or Mid(filePath, i + 1, 1) = "￥" Then chr = "￥："
            ElseIf chr = ":" Then

                chr = "："

            ElseIf chr = "￥" Then
                chr = "￥￥"
            ElseIf chr = "：" Then
                chr = "：："


            End If
            chs = chs & chr

        Next

        chs = AppGlobals.TrashBinPath & "\" & chs & "_"
        File.Move(filePath, chs)


    End Sub


    ''' <summary>
    ''' Moves the file to a folder at its drive root and names it after its whole original path plus
    ''' "_", so that RestoreFromTrash can rebuild the path from the name alone.
    ''' </summary>
    Public Sub MoveToTrashFolder(ByVal filePath As String)

        '送付先フォルダ設定
        'ゴミ箱もどき

        Dim sh As String
        ' Treats the first three characters as the drive root, so "E:\x.txt" gives "E:\ゴミ箱もどき".
        sh = Mid(filePath, 1, 3) & "ゴミ箱もどき"


        Dim encodedPath As String
        encodedPath = ""

        Dim chr As String
        chr = ""

        Dim i As Integer
        For i = 1 To Len(filePath)

            chr = Mid(filePath, i, 1)

            ' Encodes the full source path into one file name: "\" becomes "￥", ":" becomes "：",
            ' and an existing "￥" or "：" is doubled. For example, "E:\a\b.txt" becomes
            ' "E：￥a￥b.txt_". A "\" followed by "\" or "￥" also gets a lone "：", so "\￥"
            ' ("￥：￥￥") and "￥\" ("￥￥￥") differ.
            If chr = "\" Then
                chr = "￥"
                If Mid(filePath, i + 1, 1) = "\" Or Mid(filePath, i + 1, 1) = "￥" Then chr = "￥："

            ElseIf chr = ":" Then

                chr = "："

            ElseIf chr = "￥" Then

                chr = "￥￥"

            ElseIf chr = "：" Then

                chr = "：："

            End If

            encodedPath = encodedPath & chr

        Next


        If Directory.Exists(sh) = False Then
            System.IO.Directory.CreateDirectory(sh)
        End If

        encodedPath = sh & "\" & encodedPath & "_"
        ' A file already stored for the same original path is replaced, because File.Move fails
        ' when the destination exists.
        If File.Exists(encodedPath) Then File.Delete(encodedPath)
        System.IO.File.Move(filePath, encodedPath)

    End Sub

    ''' <summary>
    ''' Decodes a stored name back into its original full path and moves the file there, wherever
    ''' the stored file sits. Example: "E：￥a￥b.txt_" loses its "_", "：" becomes ":" and each lone
    ''' "￥" becomes "\", which gives "E:\a\b.txt".
    ''' </summary>
    Public Sub RestoreFromTrash(ByVal filePath As String)
        Dim restoredPath As String

        Dim storedName As String : storedName = System.IO.Path.GetFileName(filePath)

        If Strings.Right(storedName, 1) = "_" Then
            storedName = Mid(storedName, 1, Len(storedName) - 1)
        End If

        restoredPath = ""

        Dim chr As String : chr = ""

        Dim pair As String : pair = ""

        Dim i As Integer

        For i = 1 To Len(storedName)

            chr = Mid(storedName, i, 1)

            If chr = "￥" Then

                ' The space padding lets Mid read two characters at the last position, so a
                ' trailing "￥" still decodes as "\".
                pair = Mid(storedName + " ", i, 2)

                ' A doubled mark stands for one literal mark, and i skips the second copy so it is
                ' not decoded again.
                If pair = "￥￥" Then
                    chr = "￥"
                    i = i + 1
                Else
                    chr = "\"
                End If

            ElseIf chr = "：" Then

                pair = Mid(storedName + " ", i, 2)

                If pair = "：：" Then
                    chr = "："
                    i = i + 1
                ElseIf Mid(" " & storedName, i, 3) = "￥：￥" Then
                    chr = ""   ' the mark the trash puts after a "\" that a "\" or "￥" follows
                Else
                    chr = ":"
                End If

            End If

            restoredPath = restoredPath & chr
        Next
        ' File.Move throws if the original folder no longer exists or if a file already exists at
        ' the restored path.
        System.IO.File.Move(filePath, restoredPath)
    End Sub

    ''' <summary>
    ''' Does nothing for an empty path, a folder or a missing file. Files on removable drives that
    ''' are not CD-ROMs go to that drive's trash folder, and all other files go to the Recycle Bin.
    ''' </summary>
    Public Sub DeleteOrTrash(ByVal filePath As String)

        'もし、フォルダだったたら終了
        If filePath = "" Then
            Exit Sub

        End If

        If Directory.Exists(filePath) Then
            Exit Sub

        End If

        If File.Exists(filePath) = False Then Exit Sub

        ' An unset String compares equal to "" in VB, so this also catches the initial entry.
        If drives(0).DriveName = "" Then
            LoadDrives()
        End If


        'もし、フォーカスが調査ドライブなら…
        Dim onRemovableDrive As Boolean : onRemovableDrive = False

        Dim hif As String = Mid(filePath, 1, 3)

        Dim ik As Integer

        For ik = 0 To drives.Length - 1

            ' Compares the "X:\" prefix, ignoring case, against the names from GetLogicalDrives. A
            ' UNC path matches no drive and so goes to the Recycle Bin.
            If Mid(filePath, 1, 3).ToLower = drives(ik).DriveName.ToLower Then
                If drives(ik).IsCdRom = False Then
                    If drives(ik).IsRemovable = True Then

                        onRemovableDrive = True
                        ' Pushing the counter past the upper bound ends the loop after the first
                        ' match.
                        ik = 10000

                    End If
                End If


            End If

        Next

        'リムーバブルディスク以外なら、
        'ファイルが残らないようにする。
        If onRemovableDrive = False Then
            ' Passes SendToRecycleBin and OnlyErrorDialogs, so no confirmation dialog is requested
            ' and the file is not removed permanently.
            RecycleBin.DeleteFile(filePath, FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.SendToRecycleBin)
            Exit Sub
        End If


        'リムーバルディスク用の動き
        MoveToTrashFolder(filePath)

    End Sub

End Class
