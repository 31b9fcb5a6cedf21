' Builds the in-memory image list and saves or reopens it as list files. TryAddImageEntry loads
' one image, falls back to placeholders for anything it cannot read, and writes the result into
' AppState.Entries at the index it is given. The check buttons and the save routine then work on
' those 1-based entries. Saving picks a folder and an unused file name, then hands the path to
' ImageListWindow.SaveListFile. Loading starts either from a drop, which sets HasDroppedPath and
' DroppedPath before calling LoadSelectedList, or from the drive picker and OpenListDialog;
' ImageListWindow.AppendListFile then reads the file, and the property labels are refilled from
' the entry at _currentIndex.
Partial Public Class MainForm
    Inherits Form

    ''' <summary>
    ''' Returns False without touching Entries when the lowercased extension is not accepted, or
    ''' when it is .webp and AppState.WebpInstalled is False. In every other case it fills
    ''' Entries(index) and returns True, even when the image, size, dates or rating cannot be read,
    ''' because each failure is replaced by a placeholder. It also moves _currentIndex to index.
    ''' </summary>
    Public Function TryAddImageEntry(ByVal index As Int32, ByVal filePath As String, ByVal method As String) As Boolean
        Dim fileSize As Int32
        Dim thumbnail As Bitmap
        Dim source As Bitmap
        Dim fileName As String
        Dim length As Int32
        Dim imageWidth As Int32
        Dim imageHeight As Int32

        Dim lastWriteTime As Date, creationTime As Date
        Dim displayName As String
        Dim extension As String
        Dim sortAfter As Boolean
        Dim sizeText As String

        sortAfter = False
        ' Only this exact method string asks for re-sorting; any other value leaves the entry at
        ' the index it was written to.
        If method = "ソート" Then sortAfter = True

        extension = System.IO.Path.GetExtension(filePath).ToLower

        ' The empty Case bodies mean "accepted" and fall through to loading; the extension is
        ' already lowercased, so ".JPG" matches ".jpg".
        Select Case extension
            Case ".jpg", ".jpeg", ".jpe", ".jfif", ".png", ".bmp", ".dib", ".tiff", ".tif", ".gif"
            Case ".webp"
                If AppState.WebpInstalled = False Then
                    Return False
                End If
            Case ".exif"
            Case Else

                Return False
        End Select
        thumbnail = New Bitmap(32, 32)

        Try
            ' Any exception from GetFileName leaves the placeholder name.
            fileName = System.IO.Path.GetFileName(filePath)
        Catch ex As Exception
            fileName = "###"
        End Try

        Try

            ' Cleared before loading so the value copied into the entry's IsAnimated at the end does
            ' not carry over from an earlier file.
            AppState.IsAnimated = False

            If extension = "" Then
                source = System.Drawing.Image.FromFile(filePath)

            Else

                If extension.ToLower = ".webp" Then
                    source = AppState.LoadImage(filePath)
                Else
                    source = System.Drawing.Image.FromFile(filePath)
                End If
            End If

            ' For an 800 by 600 image this gives "800 × 600 Pixel ". Width and Height are read
            ' before Dispose, which releases the file that Image.FromFile keeps open.
            sizeText = source.Width & " × " & source.Height & " Pixel "
            thumbnail = AppState.ImageCache.CreateThumbnail(source, filePath)
            imageWidth = source.Width
            imageHeight = source.Height
            source.Dispose()

        Catch ex As Exception
            ' Reached when loading or thumbnail creation throws. The shared UnreadableBitmap is
            ' cloned so the entry holds its own bitmap, and the zero width and height mark the
            ' image as unreadable.
            thumbnail = AppState.UnreadableBitmap.Clone
            sizeText = "## × ##"
            imageWidth = 0
            imageHeight = 0

        End Try

        Try
            ' FileLen returns a Long, so a file too large for Int32 ends up in the catch. In that
            ' case fileSize stays 0 and the text shows "### Bytes".
            length = FileLen(filePath)
            ' With 1234567 bytes the text becomes "800 × 600 Pixel   1,234,567 Bytes".
            sizeText = sizeText & "  " & Format(length, "#,#") & " Bytes"
            fileSize = length
        Catch ex As Exception
            sizeText = sizeText & "  ### Bytes"
        End Try
        Try
            displayName = AppState.ImageCache.GetFittedFileName(filePath)
        Catch ex As Exception

            displayName = "###"
        End Try

        Try
            lastWriteTime = System.IO.File.GetLastWriteTime(filePath)
            creationTime = System.IO.File.GetCreationTime(filePath)
        Catch ex As Exception
            ' A fixed fallback date keeps the year, month and day arithmetic below working when
            ' the file times cannot be read.
            lastWriteTime = "2010/01/01"
            creationTime = "2010/01/01"
        End Try
        Dim rating As Int32
        Try
            ' The rating is later used as an index into AppState.RatingLabels in LoadSelectedList,
            ' so 0 is the fallback when the details cannot be read.
            rating = AppState.Metadata.LoadFileDetails(filePath)
        Catch ex As Exception
            rating = 0
        End Try
        AppState.Entries(index).FilePath = filePath
        AppState.Entries(index).Name = fileName
        AppState.Entries(index).Thumbnail = thumbnail.Clone
        AppState.Entries(index).DisplayName = displayName
        AppState.Entries(index).SizeText = sizeText
        ' Every entry added here starts out checked.
        AppState.Entries(index).IsChecked = True
        ' LoadSelectedList later shows the entry at _currentIndex, so after a run of additions the
        ' property view starts on the last one written.
        _currentIndex = index
        AppState.Entries(_currentIndex).Width = imageWidth
        AppState.Entries(_currentIndex).Height = imageHeight
        AppState.Entries(_currentIndex).ModifiedAt = lastWriteTime
        AppState.Entries(_currentIndex).CreatedAt = creationTime
        AppState.Entries(_currentIndex).FileSize = fileSize

        AppState.Entries(_currentIndex).Rating = rating '星の数
        ' Derived from the FileSize just stored, which is 0 when the size could not be read.
        AppState.Entries(_currentIndex).FileSizeText = AppState.ImageCache.FormatFileSize(AppState.Entries(_currentIndex).FileSize)
        AppState.Entries(_currentIndex).IsAnimated = AppState.IsAnimated

        Dim lastWriteLimit As Date
        lastWriteLimit = lastWriteTime
        ' Rebuilding the date from year, month and day drops the time of day, so 14:30 becomes
        ' midnight of the same day. The next line then moves it forward by AppState.YearOffset
        ' whole years.
        lastWriteLimit = lastWriteLimit.Year & "/" & lastWriteLimit.Month & "/" & lastWriteLimit.Day & " 00:00:00"
        lastWriteLimit = DateAdd(DateInterval.Year, AppState.YearOffset, lastWriteLimit)
        AppState.Entries(_currentIndex).LastWriteLimit = lastWriteLimit

        Dim creationLimit As Date
        creationLimit = creationTime
        ' Same truncation to midnight and year shift as the last-write limit above.
        creationLimit = creationLimit.Year & "/" & creationLimit.Month & "/" & creationLimit.Day & " 00:00:00"
        creationLimit = DateAdd(DateInterval.Year, AppState.YearOffset, creationLimit)
        AppState.Entries(_currentIndex).CreationLimit = creationLimit

        ' Sorting runs only after every field is filled, so InsertSortedEntry works on a complete
        ' entry.
        If sortAfter Then
            'ソート指定だとソートする
            InsertSortedEntry(index)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Checks every entry whose 表示対象 flag is True across indexes 1 to EntryCount inclusive; entries
    ''' with the flag False keep their current state. Answering No leaves everything unchanged.
    ''' </summary>
    Private Sub OnCheckAllClick(ByVal sender As Object, ByVal e As EventArgs) Handles SelectOnlyButton.Click
        Dim answer As Int32

        answer = MsgBox("この条件の画像のみのチェックを(on)選択しますか", vbYesNo)
        If answer = vbNo Then
            Exit Sub
        End If

        For i = 1 To AppState.EntryCount
            With AppState.Entries(i)
                If .表示対象 = True Then
                    .IsChecked = True
                End If
            End With
        Next
        ' Redraws the thumbnails first, then recounts the selection so the counter matches the new
        ' IsChecked values.
        AllPictureBox.Refresh()
        UpdateSelectionCount()
    End Sub

    ''' <summary>
    ''' Mirror of OnCheckAllClick that sets IsChecked False, again touching only entries whose 表示対象
    ''' flag is True.
    ''' </summary>
    Private Sub OnUncheckAllClick(ByVal sender As Object, ByVal e As EventArgs) Handles ExcludeButton.Click
        Dim answer As Int32

        answer = MsgBox("この条件の画像のみのチェックを(off)外しますか", vbYesNo)
        If answer = vbNo Then
            Exit Sub
        End If

        For i = 1 To AppState.EntryCount
            With AppState.Entries(i)
                If .表示対象 = True Then
                    .IsChecked = False
                End If
            End With
        Next
        AllPictureBox.Refresh()
        UpdateSelectionCount()
    End Sub

    Private Sub OnViewToggleClick(ByVal sender As Object, ByVal e As EventArgs) Handles EnlargeCheckBox.CheckedChanged
        ' When the checkbox is disabled, changing Checked from code does not trigger the layout
        ' switch.
        If EnlargeCheckBox.Enabled = False Then Exit Sub
        ' AnimatePanelSlide runs once before and once after the layout change, which brackets
        ' ApplyLayout or InitializeControls.
        Call AnimatePanelSlide(sender, e)
        If EnlargeCheckBox.Checked = True Then
            Call ApplyLayout()
        Else
            Call InitializeControls()
        End If
        Call AnimatePanelSlide(sender, e)
    End Sub

    ''' <summary>
    ''' Picks a folder and a free file name for the checked entries, then lets ImageListWindow write
    ''' the list file. The Glist format is offered only when every checked entry is animated.
    ''' </summary>
    Private Sub OnSaveListClick(ByVal sender As Object, ByVal e As EventArgs) Handles SaveListButton.Click
        Dim i As Int32
        Dim answer As Int32
        Dim driveLetter As String
        Dim headChars As String
        Dim mixedDrives As Boolean
        Dim busyCount As Int32
        Dim allBusy As Boolean
        Dim checkedCount As Int32 = 0
        Dim firstChar As String

        AppState.BigImageWindow.FadeOut()
        AppState.BigImageWindow.Hide()

        headChars = ""
        driveLetter = ""
        mixedDrives = False
        busyCount = 0
        allBusy = False

        ' Entries is 1-based and EntryCount is its count, so a list of one entry or none is not
        ' saved.
        If AppState.EntryCount <= 1 Then Exit Sub

        ' Both the drive letter and the first two characters come from entry 1, whether or not it
        ' is checked. Every folder decision below is based on that entry's path.
        driveLetter = Mid(AppState.Entries(1).FilePath, 1, 1)
        headChars = Mid(AppState.Entries(1).FilePath, 1, 2)

        ' Counts checked entries and animated checked entries. It flags mixed drives when any
        ' checked path starts with a different character from entry 1; the comparison is
        ' case-sensitive, so "c" and "C" count as different.
        For i = 1 To AppState.EntryCount
            If AppState.Entries(i).IsChecked = True Then
                firstChar = Mid(AppState.Entries(i).FilePath, 1, 1)
                If firstChar <> driveLetter Then
                    mixedDrives = True
                End If
                If AppState.Entries(i).IsAnimated = True Then
                    busyCount += 1
                End If
                checkedCount += 1
            End If

        Next

        ' At least two entries must be checked before anything can be saved.
        If checkedCount <= 1 Then
            MsgBox("該当ファイルが少なすぎて保存できません")
            Exit Sub
        End If

        ' The Glist format is offered only when every checked entry has IsAnimated set. A single
        ' checked entry without it limits the dialog to Plist.
        If checkedCount = busyCount Then allBusy = True

        Dim listExt As String = ""

        If allBusy Then
            ' Glist is listed first, so it becomes the default filter, and listExt matches it for
            ' the free-name search below.
            SaveListDialog.Filter = "Glist形式|*" & GlistExtension & ";|Plist形式|*" & PlistExtension & ";"
            listExt = GlistExtension
        Else
            SaveListDialog.Filter = "Plist形式|*" & PlistExtension
            listExt = PlistExtension
        End If

        If AppState.EntryCount <= 1 Then Exit Sub

        Dim baseDir As String
        Dim listDir As String
        Dim fileTxt As String = ""

        ' For drive letter D this gives "D:\PicList".
        baseDir = driveLetter & ":\"
        listDir = baseDir & "PicList"

        ' Mixed drives, UNC paths starting with "\\", and drive C all skip the PicList folder and
        ' start in DataFolder.
        If mixedDrives Then
            SaveListDialog.InitialDirectory = DataFolder
            GoTo ShowSaveDialog
        End If

        If headChars = "\\" Then
            SaveListDialog.InitialDirectory = DataFolder
            GoTo ShowSaveDialog
        End If

        If driveLetter = "C" Then
            SaveListDialog.InitialDirectory = DataFolder
            GoTo ShowSaveDialog
        End If


        If IO.Directory.Exists(listDir) = False Then
            ' When the PicList folder is missing, the user is asked to create it; answering No
            ' cancels the whole save.
            answer = MsgBox(driveLetter & "ドライブにフォルダを作りますか", vbYesNo)
            If answer = vbYes Then
                IO.Directory.CreateDirectory(listDir)
                baseDir = listDir
            Else
                Exit Sub
            End If

        Else
            baseDir = listDir


        End If

        SaveListDialog.InitialDirectory = baseDir

ShowSaveDialog:

        Dim folder As String = SaveListDialog.InitialDirectory
        Dim suffix As String
        Dim counter As Int32 = 1
        Dim candidate As String
        Dim firstLetter As String

        suffix = ""
        ' Finds the first unused name in the starting folder. If "P.ext" and "P(2).ext" exist,
        ' where P is FilePrefix and ext is listExt, the dialog proposes "P(3).ext". The counter
        ' starts at 1, so the first numbered suffix is (2). Only listExt is checked, not the other
        ' list extension.
        Do
            candidate = FilePrefix & suffix & listExt
            fileTxt = folder & "\" & candidate

            If IO.File.Exists(fileTxt) Then

                counter += 1
                suffix = "(" & counter.ToString & ")"
            Else
                SaveListDialog.FileName = candidate
                Exit Do
            End If
        Loop

        ' Cancelling the dialog leaves CurrentPath and ImageListWindow untouched.
        If SaveListDialog.ShowDialog() = Windows.Forms.DialogResult.Cancel Then
            Exit Sub
        End If

        CurrentPath = SaveListDialog.FileName
        firstLetter = Mid(CurrentPath, 1, 1)
        Dim sameDrive As Boolean = False


        ' sameDrive is True only when the chosen file lies on the first entry's drive and that
        ' drive is not C. It is handed to ImageListWindow before SaveList runs.
        If firstLetter = driveLetter Then
            If driveLetter <> "C" Then
                sameDrive = True
            End If
        End If

        ' The form stays hidden while ImageListWindow saves and is shown again afterwards.
        Me.Hide()
        AppState.ImageListWindow.Show()
        AppState.ImageListWindow._replacePrefix = sameDrive
        AppState.ImageListWindow._listFilePath = CurrentPath
        AppState.ImageListWindow.SaveListFile()
        AppState.ImageListWindow.Hide()
        IsRunning = True

        Me.Show()


    End Sub
    ''' <summary>
    ''' Creates a .lnk file through the late-bound WScript.Shell object. The icon, description,
    ''' hotkey, window style and working directory come from the form fields FirstFilePath,
    ''' SecondFilePath, GroupCount and FirstText. Each property is set in its own Try, so one
    ''' failure does not stop the rest. Nothing is written to disk until .save() succeeds.
    ''' </summary>
    Public Sub CreateShortcut(ByVal folder As Object, ByVal target As Object, ByVal iconPath As Object)
        Dim targetName As String
        '例）dir = "C:\Windows", fn = "notepad.exe"
        Dim wshShell As Object = CreateObject("WScript.Shell")

        targetName = IO.Path.GetFileName(target)
        Dim shortcut As Object
        Dim baseName As String
        baseName = IO.Path.GetFileNameWithoutExtension(target)

        'フルパス
        Dim lnkPath As String
        lnkPath = folder

        ' When folder names an existing file, its containing directory is used. A directory that
        ' does not exist ends the call silently.
        If System.IO.File.Exists(folder) = True Then
            '# ファイル選択時はフォルダのみ取り出す
            folder = System.IO.Path.GetDirectoryName(folder)
        End If

        If System.IO.Directory.Exists(folder) = False Then
            '# ディレクトリチェック
            Exit Sub
        End If

        Dim counter As Int32 = 1
        Dim suffix As String = ""
        Dim candidate As String

        Do
            ' For folder "D:\Tools" and target "D:\Tools\app.exe" the first candidate is
            ' "D:\Tools\app" & ShortcutName & ".lnk". If that exists, the next tries are suffixed
            ' "_2", "_3" and so on.
            candidate = folder & "\" & baseName & ShortcutName & suffix & ".lnk"

            If System.IO.File.Exists(candidate) Then
                counter += 1
                suffix = "_" & counter

            Else

                Exit Do
            End If

        Loop

        folder = candidate

        lnkPath = folder

        Try
            'ショートカット作成
            shortcut = wshShell.createshortcut(lnkPath)
        Catch ex As Exception
            ' If CreateShortcut throws, nothing further is attempted.
            Exit Sub

        End Try

        Try
            'ショートカットのアイコンファイルを指定
            shortcut.iconlocation = iconPath
        Catch ex As Exception
        End Try

        Try
            'コメントを記録
            shortcut.Description = FirstFilePath
        Catch ex As Exception
        End Try

        Try
            'ショートカットキーを記録
            shortcut.Hotkey = SecondFilePath
        Catch ex As Exception
        End Try
        Try
            'アクティブウィンドウのスタイルを記録
            shortcut.windowstyle = GroupCount
        Catch ex As Exception
        End Try
        Try
            '開始ディレクトリを記録
            shortcut.WorkingDirectory = FirstText
        Catch ex As Exception
        End Try

        With shortcut
            Try
                'パス
                .targetpath = target
                'オプション
                If Not SecondText = "" Then
                    ' Arguments are set only when SecondText is not empty. An exception while
                    ' setting the target or arguments skips the save, so no file is written.
                    .arguments = SecondText
                End If
                'セーブ
                .save()

            Catch ex As Exception
            End Try

        End With

    End Sub

    ''' <summary>
    ''' Scans the drives from last to first, so the highest-indexed drive other than C:\ that has a
    ''' PicList folder wins; C:\ is kept when none has one. Setting i to -1 ends the loop after the
    ''' first hit. The final Mid removes ":\", so "E:\" becomes "E".
    ''' </summary>
    Public Sub FindPicListDrive(ByRef drive As Object)
        Dim drives As System.IO.DriveInfo()
        drives = System.IO.DriveInfo.GetDrives()


        drive = "C:\"

        Dim i As Int32


        For i = drives.Length - 1 To 0 Step -1
            Dim root As String = drives(i).ToString
            If root <> "C:\" Then
                Dim listDir As String
                listDir = root & "PicList"
                If System.IO.Directory.Exists(listDir) Then
                    drive = root
                    i = -1
                End If
            End If
        Next
        'ディレクトリ ドライブ名だけにする
        drive = Mid(drive, 1, Len(drive) - 2)
    End Sub

    ''' <summary>
    ''' Fills DriveSelectForm with one caption per drive root that Directory.Exists accepts. For C
    ''' the list folder is My Pictures\PicList instead of C:\PicList. Both open and save dialogs are
    ''' then pointed at the chosen drive's folder. LoadSelectedList stops before OpenListDialog
    ''' whenever this returns True.
    ''' </summary>
    Private Function SelectFolderFromDrives() As Boolean
        Dim driveForm As New DriveSelectForm
        driveForm.DriveList.Items.Clear()

        Dim root As String
        Dim drives() As System.IO.DriveInfo
        drives = System.IO.DriveInfo.GetDrives()

        Dim i As Int32
        For i = 0 To drives.Length - 1
            root = drives(i).ToString
            Dim listDir As String = root & "PicList"
            Dim caption As String = root & "PicList"
            If System.IO.Directory.Exists(root) Then
                If root = "C:\" Then
                    listDir = Environment.GetFolderPath(Environment.SpecialFolder.MyPictures) & "\PicList"
                    caption = root & "... ～マイピクチャ\PicList"

                End If

                Dim glistCount As Int32 '登録されているPicListを数える
                Dim plistCount As Int32
                Dim files() As String
                Dim fileExt As String
                glistCount = 0
                plistCount = 0
                ' Only files directly in the folder are counted, and the extension comparison
                ' ignores case. Without a list folder the caption falls back to the bare root.
                If System.IO.Directory.Exists(listDir) Then
                    files = System.IO.Directory.GetFiles(listDir)
                    For j = 0 To files.Length - 1
                        fileExt = files(j)

                        fileExt = System.IO.Path.GetExtension(fileExt).ToLower
                        If PlistExtension.ToLower = fileExt Then
                            plistCount += 1
                        ElseIf GlistExtension.ToLower = fileExt Then
                            glistCount += 1
                        End If

                    Next
                    ' With 2 Plist and 3 Glist files the caption shows a single combined count of
                    ' 5 instead of two separate counts.
                    If plistCount >= 1 And glistCount >= 1 Then
                        caption = caption & "   ( *P/G List" & "形式 " & plistCount + glistCount & "個 )"
                    ElseIf plistCount >= 1 Then
                        caption = caption & "   ( *" & PlistExtension & "形式 " & plistCount & "個 )"
                    ElseIf glistCount >= 1 Then
                        caption = caption & "   ( *" & GlistExtension & "形式 " & glistCount & "個 )"
                    End If

                Else
                    caption = root

                End If
                driveForm.DriveList.Items.Add(caption)
            End If
        Next
        driveForm.ShowDialog()

        Dim selected As String = driveForm.SelectedDrive
        Dim folder As String = ""
        'C以外の場合は、:\に入れ替える
        Dim letter As String
        ' Only the first character of the chosen caption decides the folder. For a drive other
        ' than C, the PicList subfolder is used when it exists, and the root otherwise.
        letter = Mid(selected, 1, 1)
        If letter = "C" Then
            folder = Environment.GetFolderPath(Environment.SpecialFolder.MyPictures) & "\PicList"
        Else
            folder = letter & ":\"
            Dim picListDir As String
            picListDir = folder & "PicList"
            If System.IO.Directory.Exists(picListDir) Then
                folder = picListDir
            End If
        End If
        OpenListDialog.InitialDirectory = folder
        SaveListDialog.InitialDirectory = folder

        If System.IO.Directory.Exists(folder) Then
            Dim listFiles() As String
            listFiles = System.IO.Directory.GetFiles(folder)

            Dim listFile As String
            Dim listExt As String
            For n = 0 To listFiles.Length - 1
                listFile = listFiles(n)

                listExt = System.IO.Path.GetExtension(listFile).ToLower

                If listExt = PlistExtension.ToLower Or listExt = GlistExtension.ToLower Then


                    listFile = System.IO.Path.GetFileName(listFile)

                    ' Preselects the first list file in the order GetFiles returns it; setting n
                    ' to 1000 ends the loop after that match.
                    OpenListDialog.FileName = listFile

                    n = 1000
                End If

            Next
        End If

        Return driveForm.Confirmed

    End Function


    ''' <summary>
    ''' Hides the big-image view and clears the viewer state before anything else. Only the first
    ''' dropped file is considered.
    ''' </summary>
    Private Sub OnFormDragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Me.DragDrop, LoadListButton.DragDrop
        'ドラッグドロップするファイルを獲得
        Dim files() As String

        If AppState.BigImageWindow.Shown Then
            AppState.BigImageWindow.Shown = False
            AppState.BigImageWindow.Hide()
            IsBusy = False

            LaunchViewerCheckBox.Checked = False
        End If

        Dim extension As String
        Dim line As String
        files = e.Data.GetData(DataFormats.FileDrop)
        If files Is Nothing Then Exit Sub

        line = files(0) & vbCrLf
        ' Appending vbCrLf and then cutting two characters gives back files(0) unchanged.
        Dim dropped As String = Mid(line, 1, Len(line) - 2)


        extension = System.IO.Path.GetExtension(dropped).ToLower
        ' Only ".piclist" and ".giflist" pass here. LoadSelectedList checks again against
        ' GlistExtension and PlistExtension, so a dropped file has to pass both checks.
        Select Case extension

            Case ".piclist"
            Case ".giflist"

            Case Else

                AppState.PlayThrottledBeep(1)

                Exit Sub
        End Select

        ' HasDroppedPath makes LoadSelectedList use DroppedPath and skip the drive picker and
        ' OpenListDialog.
        HasDroppedPath = True
        DroppedPath = dropped
        Call LoadSelectedList()
        Call UpdateView()
    End Sub

    Private Sub OnFormDragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Me.DragEnter, LoadListButton.DragEnter
        ' Every drag is accepted as a copy; the file type is filtered only on drop.
        e.Effect = DragDropEffects.Copy
    End Sub

    Private Sub OnOpenClick(sender As Object, e As EventArgs) Handles LoadListButton.Click
        AppState.BigImageWindow.FadeOut()
        Call LoadSelectedList()
    End Sub

    ''' <summary>
    ''' Gets a list path, either the dropped one or one chosen through the drive picker and
    ''' OpenListDialog. It has ImageListWindow read the file, then refreshes the scroll range, the
    ''' property labels and the viewer.
    ''' </summary>
    Public Sub LoadSelectedList()

        AppState.BigImageWindow.Hide()
        If HasDroppedPath Then
            CurrentPath = DroppedPath
        Else
            If SelectFolderFromDrives() Then
                Exit Sub
            End If

            If OpenListDialog.ShowDialog() = Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            End If

            CurrentPath = OpenListDialog.FileName

        End If

        Dim extension As String
        extension = System.IO.Path.GetExtension(CurrentPath).ToLower

        ' Compared in lowercase on both sides, so the case of the extension does not matter.
        If extension <> GlistExtension.ToLower And extension <> PlistExtension.ToLower Then
            AppState.PlayThrottledBeep(1)

            Exit Sub
        End If



        ' The form is hidden while ImageListWindow reads the file at _listFilePath through
        ' AppendListFile, and shown again afterwards.
        Me.Hide()
        AppState.ImageListWindow.Show()
        AppState.ImageListWindow._listFilePath = CurrentPath
        AppState.ImageListWindow.AppendListFile()
        AppState.ImageListWindow.Hide()
        Me.Show()
        ' An empty list returns here, before the labels, context menu and HasDroppedPath are
        ' updated.
        If AppState.EntryCount = 0 Then Exit Sub
        SecondTimer.Enabled = True

        Dim columns As Int32
        ' The -3 + 1 + 2 cancel out, so this is Int(EntryCount / ThumbnailsPerRow) * 120. With 250
        ' entries and ThumbnailsPerRow 100 it gives 2 * 120 = 240. Fewer entries than ThumbnailsPerRow give 0,
        ' which the next line raises to 1.
        columns = (Int(AppState.EntryCount / AppState.ThumbnailsPerRow) - 3 + 1 + 2) * 120
        If columns <= 0 Then columns = 1
        AppState.ScrollRange = columns

        'プロパティービューの更新が必要
        If _currentIndex <= 0 Then _currentIndex = 1
        FolderLabel.Text = System.IO.Path.GetDirectoryName(AppState.Entries(_currentIndex).FilePath)
        FileNameLabel.Text = AppState.Entries(_currentIndex).Name
        SizeLabel.Text = AppState.Entries(_currentIndex).SizeText

        UpdatedTimeLabel.Text = "更新日時 " & AppState.Entries(_currentIndex).ModifiedAt
        CreatedLabel.Text = "作成日時 " & AppState.Entries(_currentIndex).CreatedAt
        ' The rating is an index into RatingLabels, which is why TryAddImageEntry falls back to 0.
        RatingLabel.Text = "評価 " & AppState.RatingLabels(AppState.Entries(_currentIndex).Rating)

        ShowDummySelectedCheckBox.Checked = AppState.Entries(_currentIndex).IsChecked
        '評価0の場合は、色を戻す
        Dim ratingColor As Color = Color.Orange
        ' Non-zero ratings are shown in orange; a rating of 0 goes back to the default text color.
        If AppState.Entries(_currentIndex).Rating = 0 Then ratingColor = DefaultForeColor
        RatingLabel.ForeColor = ratingColor
        CgPictureBox.Image = AppState.Entries(_currentIndex).Thumbnail
        UpdateSelectionCount()
        MainContextMenu.Enabled = True
        IsLoading = True

        ' Cleared so the next Open click goes through the drive picker again instead of reusing
        ' the last drop.
        HasDroppedPath = False


        If AppState.EntryCount >= 1 Then
            AllPictureBox.ContextMenuStrip = MainContextMenu
            SaveListButton.Enabled = True

        End If

        PlayAlertSound()

        ' The Static flag is kept for the life of the form. On the first successful load the
        ' screen layout is always applied and the first image is opened. On later loads the first
        ' image is opened only when AutoSelectItem is both visible and checked; otherwise the code
        ' jumps straight to BringFront.
        Static firstLoad As Boolean = True
        If firstLoad Then
            firstLoad = False
            ApplyScreenLayout()

        Else
            If AutoSelectItem.Visible = False Then GoTo BringFront
            If AutoSelectItem.Checked = False Then GoTo BringFront

        End If
        LaunchViewerCheckBox.Checked = True
        If AppState.EntryCount >= 1 Then
            ' Moves the selection back to the first entry before asking for the image refresh.
            _currentIndex = 1
            Call RequestImageRefresh()
        End If

BringFront:
        ' The form comes to the front first, then VerticalBarPictureBox is raised above the form's
        ' other controls, and UpdateView runs last.
        Me.BringToFront()

        VerticalBarPictureBox.BringToFront()

        Call UpdateView()
    End Sub
End Class
