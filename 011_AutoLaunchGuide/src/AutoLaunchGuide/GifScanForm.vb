' Scans the folder tree under the application's startup path on a background worker for animated
' GIF files and records what it finds for a viewer. CollectFolders fills the 1-based _folders
' array breadth-first, SortFolders reorders it by lowercase path through a linked list built in
' BuildSortOrder, and CollectFiles walks the result, asking IsAnimatedGif about each file; that
' function appends each hit to _gifPaths. The worker then writes either a GIF list file or a
' none-found notice, and the existence of either file makes the form close on its next load. The
' worker only writes shared text and flag fields; RefreshTimer_Tick copies them into labels and
' closes the form once _scanFinished is set.
Option Explicit On

Namespace AutoLaunchGuide
Public Class GifScanForm

    Public _isRunning As Boolean = True
    Public _sortItems(1) As SortItem
    ''' <summary>
    ''' After sorting, _sortOrder(i) holds the original _folders index that moves to position i;
    ''' index 0 stays 0, so element 0 is never moved.
    ''' </summary>
    Public _sortOrder(1) As Integer
    Public _hasSortErrors As Boolean = False
    ''' <summary>
    ''' Singly linked list over _sortItems indices: entry 0 is the head pointer, each entry points
    ''' to the next item in ascending path order, and -1 marks the tail or an item not yet linked.
    ''' </summary>
    Public _sortLinks(1) As Integer
    ''' <summary>
    ''' Number of items linked so far; it bounds how many steps an insertion walk may take.
    ''' </summary>
    Private _linkCount As Integer = 0
    ''' <summary>
    ''' While True, the scan loops block in WaitWhilePaused after each folder or file entry they
    ''' record.
    ''' </summary>
    Private _isPaused As Boolean = False
    ''' <summary>
    ''' Checked once per second during a pause; when True the whole process ends with End.
    ''' </summary>
    Private _exitRequested As Boolean = False
    Private _spareText1 As String
    Private _spareText2 As String
    Private _logWriter As IO.StreamWriter
    Private _isLogging As Boolean = False
    Public _scanFinished As Boolean = False
    ''' <summary>
    ''' Reference time for the elapsed clock; ScanPath resets it, so the clock counts from the start
    ''' of the scan rather than from construction.
    ''' </summary>
    Private _timerStart As Date = DateAndTime.Now
    Private _gifCount As Integer = 0
    ''' <summary>
    ''' The status, detail, count and list texts are written by the worker thread; only _statusText
    ''' and _detailText are shown, copied into labels by the timer.
    ''' </summary>
    Public _statusText As String = "リンク追跡"
    Public _detailText As String = ""
    Public _summaryText As String = ""
    Public _countText As String = ""
    Public _listText As String = ""
    ''' <summary>
    ''' Root of the scan; ScanWorker_DoWork passes it to ScanPath.
    ''' </summary>
    Public _startupPath As String = Windows.Forms.Application.StartupPath
    Public _folderCount As Integer = 0
    Public _fileCount As Integer = 0
    ''' <summary>
    ''' 1-based: element 0 stays unused with an empty path, element 1 is the root, and entries are
    ''' appended in breadth-first order until SortFolders reorders them.
    ''' </summary>
    Public _folders(1) As FolderNode
    ''' <summary>
    ''' Also 1-based and grown per folder; a folder's files occupy its FirstFileIndex to
    ''' LastFileIndex range.
    ''' </summary>
    Public _files(1) As FileEntry
    Public _hasResults As Boolean = False
    ''' <summary>
    ''' Starts with one empty element at index 0, so the n-th animated GIF found lands at index n
    ''' and indices 1 to _gifCount match the counter.
    ''' </summary>
    Public _gifPaths(0) As String
    Public _scanStart As Date
    Public _scanEnd As Date
    Public _scanSeconds As Long
    Private _reservedFlag As Boolean = False

    '自動で保存します。
    Public _appDataDir As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Galrero\半透明Viewer_"

    Public _listWriter As IO.StreamWriter
    Public _listReader As IO.StreamReader

    ''' <summary>
    ''' If this list or either ignore-list file below exists, the form closes on load without
    ''' scanning.
    ''' </summary>
    Public _gifListPath As String = Environment.GetFolderPath(Environment.SpecialFolder.MyPictures) & "\PicList\Gif少し.GifList"
    Public _ignoreListPath As String = Environment.GetFolderPath(Environment.SpecialFolder.MyPictures) & "\Gif調べない.txt"
    ''' <summary>
    ''' Second copy of the same notice written to _ignoreListPath, kept in the application-data
    ''' folder.
    ''' </summary>
    Public _ignoreListAppDataPath As String = _appDataDir & "\Gif調べない.txt"

    ''' <summary>
    ''' Set by StopButton. The folder loop checks it each iteration and the file loop once per
    ''' folder, and ScanPath then returns without setting _scanFinished.
    ''' </summary>
    Public _isAborted As Boolean = False
    Private _listHeader As String = "Viewer用画像一覧リスト"
    Private _listNotice As String = "注意 : (テキストを開いて変更した場合の動作は保証しません)"
    Private _reservedCount As Integer

    ''' <summary>
    ''' One sort key per _folders entry. SortName is compared only when two lowercase paths are
    ''' equal, and SortFolders sets it to an empty string for every item, so only LowerPath decides
    ''' the order.
    ''' </summary>
    Public Structure SortItem
        Dim SortName As String
        Dim LowerPath As String
    End Structure

    ''' <summary>
    ''' Depth is the backslash count of Path. FirstFileIndex and LastFileIndex point into _files and
    ''' are set only for folders whose files were recorded.
    ''' </summary>
    Public Structure FolderNode
        Dim Path As String
        Dim Depth As Integer
        Dim FirstFileIndex As Integer
        Dim LastFileIndex As Integer
    End Structure

    ''' <summary>
    ''' FolderIndex points into _folders in the order it had when CollectFiles ran, which is after
    ''' any sort.
    ''' </summary>
    Public Structure FileEntry
        Dim Path As String
        Dim FolderIndex As Integer
        Dim Depth As Integer
        Dim Extension As String
        Dim Length As Long
        Dim Note As String
    End Structure

    ''' <summary>
    ''' Acts as a once-only gate: if a GIF list or either ignore-list file already exists, the form
    ''' closes at once; otherwise the scan starts on ScanWorker and the UI is left to the timer.
    ''' </summary>
    Private Sub GifScanForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        If IO.File.Exists(_gifListPath) = True Then
            Me.Close() : Exit Sub
        End If

        If IO.File.Exists(_ignoreListPath) = True Then
            Me.Close() : Exit Sub
        End If

        If IO.File.Exists(_ignoreListAppDataPath) = True Then
            Me.Close() : Exit Sub
        End If

        Me.ScanWorker.RunWorkerAsync()
    End Sub

    ''' <summary>
    ''' Runs on the worker thread. Folders must be collected, and sorted when there are at least two
    ''' besides index 0, before CollectFiles, because file entries copy folder indices and depths.
    ''' Zero or one animated GIF is treated as none found and produces the notice file instead of a
    ''' list.
    ''' </summary>
    Public Sub ScanPath(ByVal targetPath As Object)
        _timerStart = DateAndTime.Now

        CollectFolders(CStr(targetPath))
        If _isAborted = True Then Exit Sub

        ' Length 3 means index 0 plus two folders, the minimum BuildSortOrder needs because it
        ' reads items 1 and 2 directly.
        If _folders.Length >= 3 Then
            SortFolders()
        End If

        CollectFiles()
        If _isAborted = True Then Exit Sub

        ' A tree containing a single animated GIF still gets the notice file.
        If _gifCount <= 1 Then
            SaveNoGifNotice()
            _scanFinished = True
            Exit Sub
        End If

        SaveGifList()

        _scanFinished = True
    End Sub

    ''' <summary>
    ''' Polls once a second rather than waiting on a signal; End terminates the whole process, not
    ''' just the worker.
    ''' </summary>
    Private Sub WaitWhilePaused()
        Do
            If _exitRequested = True Then
                End
            End If

            Threading.Thread.Sleep(1000)
        Loop Until _isPaused = False
    End Sub

    ''' <summary>
    ''' Breadth-first walk that uses _folders itself as the queue: folderIndex is the read cursor
    ''' and _folderCount the write end, so each directory's children are appended and visited later.
    ''' The walk ends when the cursor passes the last stored entry. Example: a root with subfolders
    ''' A and B gives 1=root, 2=A, 3=B, and visiting A appends its children from 4 onward before B
    ''' is read.
    ''' </summary>
    Public Sub CollectFolders(ByVal rootPath As String)
        Dim storePackagesDir, roamingAppDir As String
        Dim roamingAppLength As Integer
        Dim appDataParent As String = ""

        appDataParent = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
        appDataParent = IO.Path.GetDirectoryName(appDataParent)

        ' Builds two excluded locations: a Packages subfolder prefix under local application data,
        ' and a fixed subfolder of the sibling Roaming folder.
        roamingAppDir = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData)
        storePackagesDir = roamingAppDir & "\Packages\WinStore"
        roamingAppDir = IO.Path.GetDirectoryName(roamingAppDir) & "\Roaming\Galrero"
        roamingAppLength = Len(roamingAppDir)

        _statusText = "フォルダ検索中"
        _detailText = ""

        ' The root goes at index 1; its Depth is left at the default 0 rather than computed.
        _folders(1).Path = rootPath

        Dim subCount, insertBase, depth As Integer
        Dim currentDir, personalDir As String
        Dim folderIndex, addedCount As Integer
        Dim rootDepth As Integer = CountBackslashes(rootPath)
        _folderCount = 1
        folderIndex = 1
        currentDir = rootPath
        subCount = 0
        Dim subDirs() As String
        addedCount = 0

        Do
            If _isAborted = True Then Exit Sub
            depth = CountBackslashes(currentDir)

            ' A skipped folder is not expanded, so nothing below it is collected; the root itself
            ' can be skipped this way.
            If currentDir = "C:\Windows\winsxs" Then
                GoTo NextFolder
            End If

            If currentDir = "C:\Windows\servicing\LCU" Then
                GoTo NextFolder
            End If

            If currentDir = roamingAppDir Then
                GoTo NextFolder
            End If

            ' The prefix checks exclude every folder below the excluded paths, not just those
            ' folders; the packages prefix is tested only when the path has at least 25
            ' characters.
            If Len(currentDir) >= 25 Then
                If Mid(currentDir, 1, 25) = "C:\Windows\servicing\LCU\" Then
                    GoTo NextFolder
                End If

                If Mid(currentDir, 1, Len(storePackagesDir)) = storePackagesDir Then
                    GoTo NextFolder
                End If
            End If

            If Len(currentDir) >= roamingAppLength Then
                If Mid(currentDir, 1, roamingAppLength) = roamingAppDir Then
                    GoTo NextFolder
                End If
            End If

            ' New children are written after the current end of the list, from insertBase+1
            ' onward.
            insertBase = _folderCount

            Try
                ' A folder that cannot be listed, for example because access is denied, stays a
                ' leaf instead of stopping the scan.
                subDirs = IO.Directory.GetDirectories(currentDir)
            Catch ex As Exception
                GoTo NextFolder
            End Try

            subCount = subDirs.Length
            _folderCount += subCount  'そのフォルダにある合計Fo数

            ' Grows once per directory to the new total; Preserve keeps the queue built so far.
            ReDim Preserve _folders(_folderCount)

            For subIndex As Integer = 0 To subCount - 1
                Dim subDir As String = subDirs(subIndex)

                ' A child equal to the roaming folder, or whose fourth character is $ (the first
                ' character of a top-level folder name, as in C:\$X), is stored as a fixed
                ' placeholder path instead, so the real folder is not descended into.
                If subDir = roamingAppDir Then
                    subDirs(subIndex) = "C:\aaabbbccc"
                End If

                If Mid(subDir, 4, 1) = "$" Then
                    subDirs(subIndex) = "C:\aaabbbccc"
                End If

                _folders(insertBase + subIndex + 1).Path = subDirs(subIndex)
                _folders(insertBase + subIndex + 1).Depth = CountBackslashes(subDirs(subIndex))
                addedCount = addedCount + 1

                _detailText = "+" & _folderCount & "  " & subDirs(subIndex)
                _listText = "+" & _folderCount
                _countText = "+" & _folderCount

                If _isPaused = True Then
                    WaitWhilePaused()
                End If
            Next
            insertBase = insertBase + subCount
' Skips and normal completion both land here to advance the cursor; the Exists check loops back,
' so entries that are not existing folders are passed over without being listed.
NextFolder:
            '次のフォルダを調べる
            folderIndex = folderIndex + 1
            If folderIndex > _folderCount Then Exit Sub

            currentDir = _folders(folderIndex).Path
            If IO.Directory.Exists(currentDir) = False Then GoTo NextFolder

            personalDir = Environment.GetFolderPath(Environment.SpecialFolder.Personal)
        Loop
    End Sub

    ''' <summary>
    ''' Visits every _folders entry in its current order, lists its files and records each one in
    ''' _files while checking it with IsAnimatedGif. The scan stops once 30 animated GIFs have been
    ''' counted; the file that reaches 30 is counted and kept in _gifPaths but not added to _files,
    ''' and that folder gets no LastFileIndex.
    ''' </summary>
    Public Sub CollectFiles()
        Dim previousCount As Integer
        Dim folderPath As String
        Dim addedCount As Integer = 0

        _statusText = "ファイル検索中"
        _detailText = ""

        _fileCount = 0
        previousCount = 0

        Dim fileNames() As String
        Dim filePath As String
        Dim extension As String
        Dim isGif As Boolean

        ' Starts at 1 because index 0 of _folders is unused.
        For folderIndex As Integer = 1 To _folders.Length - 1
            If _isAborted = True Then GoTo ListDone
            folderPath = _folders(folderIndex).Path

            If folderPath = "C:\Windows\winsxs" Then
                GoTo NextFolder
            End If

            ' A GetFiles failure, including on a placeholder path, only skips that folder.
            Try
                fileNames = IO.Directory.GetFiles(folderPath)
            Catch ex As Exception
                GoTo NextFolder
            End Try

            ' Empty folders keep FirstFileIndex and LastFileIndex at 0.
            If fileNames.Length = 0 Then
                GoTo NextFolder
            End If

            _folders(folderIndex).FirstFileIndex = _fileCount + 1

            ' previousCount equals _fileCount here, because it is updated only after a folder's
            ' files are recorded, so the array grows to exactly the room this folder needs.
            ' Example: 12 files stored and 5 new names give an upper bound of 17.
            ReDim Preserve _files(previousCount + fileNames.Length)

            For fileIndex As Integer = 0 To fileNames.Length - 1
                filePath = fileNames(fileIndex)

                extension = IO.Path.GetExtension(filePath).ToLower

                ' A positive answer also appends the path to _gifPaths, which keeps that array in
                ' step with _gifCount.
                isGif = IsAnimatedGif(filePath)

                If isGif = True Then
                    _gifCount += 1
                End If

                If _gifCount >= 30 Then
                    GoTo ListDone
                End If

                _fileCount = _fileCount + 1
                _files(_fileCount).Path = filePath
                'バイト単位
                _files(_fileCount).Length = FileLen(filePath)
                _files(_fileCount).Extension = extension
                _files(_fileCount).Depth = _folders(folderIndex).Depth
                _files(_fileCount).FolderIndex = folderIndex
                addedCount = addedCount + 1

                _detailText = "+" & _gifCount & "/" & _fileCount & " ファイル 　+" & folderIndex & "/" & _folderCount & " フォルダ  " & vbCrLf & filePath
                _countText = "+" & (_fileCount + _folderCount)
                _listText = "+" & (_fileCount + _folderCount)
                ' Overwrites the value set just above; the folder denominator is the array length,
                ' which is one more than the folder count.
                _listText = "+" & _fileCount & "(" & folderIndex & "/" & _folders.Length & ")"

                If _isPaused = True Then
                    WaitWhilePaused()
                End If
            Next

            ' Recorded only when this folder's loop runs to completion.
            _folders(folderIndex).LastFileIndex = _fileCount

            '次のフォルダに進む
            previousCount = _fileCount
NextFolder:
        Next
' Reached on normal completion, on abort and at the 30-GIF limit; the final detail text shows the
' folder count on both sides of the slash.
ListDone:

        _detailText = "+" & _gifCount & "/" & _fileCount & " +" & _folderCount & "/" & _folderCount
        _countText = "+" & (_fileCount + _folderCount)
        _listText = "+" & (_fileCount + _folderCount)
    End Sub

    ''' <summary>
    ''' Depth measure used for folders and files. Example: C:\Users\Pics gives 2, and a trailing
    ''' backslash would add one more.
    ''' </summary>
    Public Function CountBackslashes(ByVal folderPath As String) As Integer
        Dim charIndex As Integer
        Dim count As Integer = 0

        For charIndex = 1 To Len(folderPath)
            If Mid(folderPath, charIndex, 1) = "\" Then
                count = count + 1
            End If
        Next

        Return count
    End Function

    ''' <summary>
    ''' Sorts _folders in place by lowercase path. It fills the sort keys, lets BuildSortOrder link
    ''' the indices in ascending order, then walks that list from its head to write the position
    ''' order into _sortOrder. Finally it copies entries from a clone. It needs at least three array
    ''' elements.
    ''' </summary>
    Public Sub SortFolders()
        ReDim _sortItems(_folders.Length - 1)
        ReDim _sortOrder(_folders.Length - 1)

        _sortItems(0).SortName = ""
        _sortItems(0).LowerPath = ""

        Dim itemIndex As Integer
        Dim linkIndex As Integer
        Dim originalFolders As Object

        For itemIndex = 1 To _sortItems.Length - 1
            _sortItems(itemIndex).SortName = ""
            _sortItems(itemIndex).LowerPath = _folders(itemIndex).Path.ToLower

            _sortOrder(itemIndex) = itemIndex
        Next

        BuildSortOrder()

        ' The clone keeps the unsorted entries readable while _folders is overwritten; element 0
        ' maps to _sortOrder(0), which stays 0.
        originalFolders = _folders.Clone()

        linkIndex = 0
        For itemIndex = 1 To _sortOrder.Length - 1
            linkIndex = _sortLinks(linkIndex)
            _sortOrder(itemIndex) = linkIndex

            If linkIndex = -1 Then
                _sortOrder(itemIndex) = _sortOrder(itemIndex - 1) + 1
            End If
        Next

        For itemIndex = 0 To _folders.Length - 1
            _folders(itemIndex) = originalFolders(_sortOrder(itemIndex))
        Next
    End Sub

    ''' <summary>
    ''' Linked-list insertion sort. Items 1 and 2 are linked first, then each later item is inserted
    ''' by walking from the head (entry 0, whose empty path sorts before any path) until it fits
    ''' between two neighbours, or is appended when the walk reaches -1. From item 10 on, a walk may
    ''' start at a mark recorded during an earlier walk when the new path is greater than the mark's
    ''' path, which shortens the search.
    ''' </summary>
    Public Sub BuildSortOrder()
        ReDim _sortLinks(_sortItems.Length - 1)

        Dim itemCount, markPosition, markIndex As Integer
        Dim markName, markPath As String
        Dim startPosition As Integer
        Dim swapFirst As Boolean
        Dim firstName, secondName, firstPath, secondPath As String
        Dim midPosition, item, current, previous As Integer
        Dim itemPath, markItemPath As String
        Dim nextPath, previousPath, itemName, previousName, nextName As String

        For linkIndex As Integer = 0 To _sortLinks.Length - 1
            _sortLinks(linkIndex) = -1
        Next
        ' Entry 0 is the head pointer; it is set again below once the first two items are
        ' compared.
        _sortLinks(0) = 1

        firstPath = _sortItems(1).LowerPath
        secondPath = _sortItems(2).LowerPath
        firstName = _sortItems(1).SortName
        secondName = _sortItems(2).SortName

        swapFirst = False
        ' Equal paths fall back to SortName; otherwise the smaller lowercase path goes first, and
        ' the one left last keeps its -1 link.
        If firstPath = secondPath Then
            If firstName > secondName Then
                swapFirst = True
            End If
        ElseIf firstPath > secondPath Then
            swapFirst = True
        End If

        If Not swapFirst Then
            _sortLinks(0) = 1
            _sortLinks(1) = 2
        Else
            _sortLinks(0) = 2
            _sortLinks(2) = 1
        End If

        _linkCount = 2
        markPosition = 1
        markIndex = 1
        markPath = ""
        markName = ""
        startPosition = 0
        itemCount = _sortItems.Length

        For item = 3 To itemCount - 1
            current = 0
            previous = 0
            itemPath = _sortItems(item).LowerPath
            markItemPath = _sortItems(markIndex).LowerPath

            ' Example: with the mark at position 5 holding item 7, a new item whose path is
            ' greater than item 7's begins its walk at item 7 instead of at the head.
            If item < 10 Then
                startPosition = 0
            ElseIf itemPath > markItemPath Then
                startPosition = markPosition
                current = markIndex
            Else
                startPosition = 0
            End If

            ' The mark is taken at position 1 up to item 20 and near half the item number
            ' afterwards; for example, item 41 gives Int(20.5) - 2 = 18.
            midPosition = 1
            If item > 20 Then
                midPosition = CInt(Int(item / 2) - 2)
            End If

            ' Each step moves previous to current and current to its successor. The bound is the
            ' list length, and setting position to 1000000 after an insert ends the walk.
            For position As Integer = startPosition To _linkCount
                previous = current
                previousPath = _sortItems(current).LowerPath
                current = _sortLinks(previous)

                ' A current of -1 means the tail was reached, so control drops straight to
                ' InsertItem and the item is appended.
                If current <> -1 Then
                    nextPath = _sortItems(current).LowerPath

                    If position = midPosition Then
                        markPath = nextPath
                        markName = _sortItems(current).SortName
                        markIndex = current
                        markPosition = position
                    End If

                    ' Example: list a -> c and new path b. At the head step, the empty head path
                    ' and a do not bracket b; at the next step a < b < c, so b is linked between
                    ' them.
                    If current = item OrElse Not (previousPath <= itemPath And itemPath <= nextPath) Then
                        Continue For
                    End If

                    ' A path strictly between the neighbours means insert; on an equal path
                    ' SortName decides, and otherwise the walk moves on.
                    If Not (previousPath < itemPath And itemPath < nextPath) Then
                        If previousPath = itemPath Or itemPath = nextPath Then
                            itemName = _sortItems(item).SortName
                            nextName = _sortItems(current).SortName
                            previousName = _sortItems(previous).SortName

                            If previousPath = itemPath And itemPath = nextPath Then
                                If previousName < itemName And itemName < nextName Then
                                    GoTo InsertItem
                                End If
                            ElseIf previousPath = itemPath Then
                                If previousName < itemName And itemPath < nextPath Then
                                    GoTo InsertItem
                                End If
                            ElseIf itemPath = nextPath Then
                                If previousPath < itemPath And itemName < nextName Then
                                    GoTo InsertItem
                                End If
                            End If
                        End If

                        Continue For
                    End If
                End If
InsertItem:
                ' Splice: previous now points at the item and the item at the old successor, which
                ' is -1 when appending.
                _sortLinks(previous) = item
                _sortLinks(item) = current
                _linkCount = _linkCount + 1
                position = 1000000
            Next

            ' Progress text is refreshed only on every 177th item.
            If item Mod 177 = 0 Then
                _statusText = "Foldaソート中"
                _detailText = "+" & item & " / " & _folderCount
                _listText = "+" & _folderCount
                _countText = "+" & _folderCount
            End If
        Next
    End Sub

    ''' <summary>
    ''' Reads the whole file and builds head from the first 8 bytes in hex, two characters per byte,
    ''' 16 in all; head is returned through ByRef in every case.
    ''' </summary>
    Public Function ComputeFileHash(ByVal filePath As String, ByVal expectedHead As String, ByRef head As String) As String
        Dim bytes() As Byte
        bytes = System.IO.File.ReadAllBytes(filePath)
        head = ""

        ' Files of 7 bytes or fewer are padded with zero bytes to 9 elements, and this padded
        ' array is what gets hashed.
        If bytes.Length <= 7 Then
            ReDim Preserve bytes(8)
        End If

        Dim hashText As String
        Dim hashBytes As Byte()
        Dim sha1 As System.Security.Cryptography.SHA1CryptoServiceProvider

        For byteIndex As Integer = 0 To 7
            head &= Strings.Right("00" & Hex(bytes(byteIndex)), 2)
        Next

        ' An empty expectedHead skips the comparison; a non-empty one that differs returns #
        ' without hashing.
        If expectedHead = "" Then
        Else
            If expectedHead <> head Then
                Return "#"
            End If
        End If

        sha1 = New System.Security.Cryptography.SHA1CryptoServiceProvider
        hashBytes = sha1.ComputeHash(bytes)

        hashText = ""
        ' Two characters per digest byte, so the 20-byte SHA-1 digest gives 40 characters.
        For i As Integer = 0 To hashBytes.Length - 1
            hashText &= Strings.Right("00" & hashBytes(i), 2)
        Next i

        Return hashText
    End Function

    ''' <summary>
    ''' Runs on the background thread; _scanEnd and _scanSeconds are set even when the scan was
    ''' aborted.
    ''' </summary>
    Private Sub ScanWorker_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles ScanWorker.DoWork
        _scanStart = DateAndTime.Now
        ScanPath(_startupPath)
        _scanEnd = DateAndTime.Now
        _scanSeconds = DateAndTime.DateDiff(DateInterval.Second, _scanStart, _scanEnd)
    End Sub

    ''' <summary>
    ''' Runs on the UI thread and is the only place the worker's shared fields reach the screen.
    ''' </summary>
    Private Sub RefreshTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RefreshTimer.Tick
        ' Reentry guard, since DoEvents below can run another Tick before this one finishes.
        Static isBusy As Boolean = False
        If isBusy = True Then Exit Sub

        isBusy = True
        Static lastSeconds As Long = -1

        Dim tickTime As Date = DateAndTime.Now
        Dim seconds As Long = DateAndTime.DateDiff(DateInterval.Second, _timerStart, tickTime)
        Dim minutes As Integer = CInt(Int(seconds / 60))
        ' Example: 125 seconds gives minutes 2 and restSeconds 5, shown as 2 and 05 joined by the
        ' separator.
        Dim restSeconds As Integer = CInt(seconds - minutes * 60)

        Dim elapsedText As String = minutes & "：" & Strings.Right("00" & restSeconds, 2)

        ' The elapsed label is redrawn only when the whole-second value changes.
        If lastSeconds <> seconds Then
            lastSeconds = seconds
            ElapsedLabel.Text = elapsedText
            ElapsedLabel.Refresh()
        End If

        ' Pumps messages only on ticks whose wall-clock second is a multiple of 15.
        If tickTime.Second Mod 15 = 0 Then
            Windows.Forms.Application.DoEvents()
        End If

        ' Once at least 10 files have been recorded, the form is made fully opaque.
        If _fileCount >= 10 Then
            If Opacity < 0.9 Then
                Opacity = 1
            End If
        End If

        '-------------表示要素を反映する------------------------------
        StatusLabel.Text = _statusText
        DetailLabel.Text = _detailText

        isBusy = False

        ' Closing is driven from the timer because the worker does not touch the form; an aborted
        ' scan never sets this flag, but StopButton closes the form itself.
        If _scanFinished = True Then
            RefreshTimer.Enabled = False
            Me.Hide()
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' The worker sees the flag only at its next check, so the current folder's step finishes
    ''' first.
    ''' </summary>
    Private Sub StopButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StopButton.Click
        _isAborted = True
        Me.Close()
    End Sub

    Private Sub ExitApplication()
        My.Forms.MainForm.Close()

        End
    End Sub

    ''' <summary>
    ''' Opens the shortcut through the late-bound WScript.Shell COM object and returns its target,
    ''' whether that target exists as a file or folder, and the icon file with its trailing comma
    ''' and index removed.
    ''' </summary>
    Public Sub ResolveShortcutTarget(ByVal linkPath As String, ByRef targetPath As String, ByRef iconPath As String, ByRef targetExists As Boolean)
        Dim iconLocation As String
        Dim iconEnd As Integer

        Dim shell As Object = CreateObject("WScript.Shell")
        Dim shortcut As Object = shell.createshortcut(linkPath)
        targetPath = shortcut.targetpath

        targetExists = False
        If System.IO.File.Exists(targetPath) = True Then
            targetExists = True
        ElseIf System.IO.Directory.Exists(targetPath) = True Then
            targetExists = True
        End If

        iconPath = shortcut.Iconlocation.ToString

        iconLocation = shortcut.Iconlocation.ToString
        iconEnd = Len(iconLocation)

        ' Scans from the end for the last comma; setting charIndex to 1 ends the loop after this
        ' pass. Example: C:\App\tool.exe,0 gives C:\App\tool.exe, and a string with no comma is
        ' kept whole.
        For charIndex As Integer = Len(iconLocation) To 1 Step -1
            If Mid(iconLocation, charIndex, 1) = "," Then
                iconEnd = charIndex - 1
                charIndex = 1
            End If
        Next charIndex

        iconLocation = Mid(iconLocation, 1, iconEnd)
        iconPath = iconLocation
    End Sub

    ''' <summary>
    ''' Returns True only for .gif files (any case) that load as a bitmap and report more than one
    ''' frame in their first frame dimension; each True also appends the path to _gifPaths.
    ''' </summary>
    Private Function IsAnimatedGif(ByVal filePath As String) As Boolean
        If filePath = "" Then
            Return False
        End If

        Dim extension As String

        extension = IO.Path.GetExtension(filePath).ToLower

        '拡張子 gif 以外を排除する
        If extension <> ".gif" Then
            Return False
        End If

        Dim gifImage As System.Drawing.Bitmap
        Dim frameDimension As System.Drawing.Imaging.FrameDimension
        Dim frameCount As Integer
        ' Placeholder bitmap, so there is always an image to dispose whether loading succeeds or
        ' fails.
        gifImage = New System.Drawing.Bitmap(1, 1)

        Try
            Dim loadedImage As System.Drawing.Bitmap = CType(System.Drawing.Image.FromFile(filePath), System.Drawing.Bitmap)
            gifImage.Dispose()
            gifImage = loadedImage
        Catch ex As Exception
            gifImage.Dispose()
            Return False
        End Try

        frameDimension = New System.Drawing.Imaging.FrameDimension(gifImage.FrameDimensionsList(0))
        frameCount = gifImage.GetFrameCount(frameDimension)

        ' Disposed before returning, so the image loaded by FromFile does not keep the file
        ' locked.
        gifImage.Dispose()

        'フレーム数が1つ以下であればアニメーションGIFではない
        If frameCount <= 1 Then
            Return False
        End If

        Dim newIndex As Integer

        ' Appends at index Length, one past the current end.
        newIndex = _gifPaths.Length - 1 + 1
        ReDim Preserve _gifPaths(newIndex)

        _gifPaths(newIndex) = filePath

        Return True
    End Function

    ''' <summary>
    ''' Writes the list only when the file does not exist yet, so an existing list is never
    ''' overwritten. Format, as UTF-16 text: header line, notice line, the GIF count twice, one path
    ''' per line for entries 1 to _gifCount that still exist, then END. The count lines can exceed
    ''' the number of paths when files have vanished.
    ''' </summary>
    Public Sub SaveGifList()
        Dim gifTotal As Integer
        Dim writtenCount As Integer
        Dim listCount As Integer
        Dim saveStart As Date

        Dim listDir As String
        listDir = IO.Path.GetDirectoryName(_gifListPath)

        ' CreateDirectory also creates missing parents; the second check gives up quietly if the
        ' folder is still absent.
        If IO.Directory.Exists(listDir) = False Then
            IO.Directory.CreateDirectory(listDir)
        End If
        If IO.Directory.Exists(listDir) = False Then
            Exit Sub
        End If

        If IO.File.Exists(_gifListPath) = True Then
            Exit Sub
        End If

        gifTotal = _gifCount

        If gifTotal <= 1 Then
            SaveNoGifNotice()
            Exit Sub
        End If

        If IO.File.Exists(_gifListPath) = True Then
            IO.File.Delete(_gifListPath)
        End If

        saveStart = DateAndTime.Now

        _statusText = "一覧保存"

        listCount = _gifCount

        ' Opened in append mode, even though the file was just confirmed absent.
        _listWriter = My.Computer.FileSystem.OpenTextFileWriter(_gifListPath, True, System.Text.Encoding.Unicode)
        _listWriter.WriteLine(_listHeader)
        _listWriter.WriteLine(_listNotice)

        _listWriter.WriteLine(listCount)
        _listWriter.WriteLine(gifTotal)
        writtenCount = 0
        For gifIndex As Integer = 1 To listCount
            Dim gifPath As String = _gifPaths(gifIndex)
            If IO.File.Exists(gifPath) = True Then
                Try
                    _listWriter.WriteLine(gifPath)
                    writtenCount = writtenCount + 1
                Catch ex As Exception
                    Exit For
                End Try
                _listText = "+" & writtenCount & "/" & listCount & vbCrLf & gifPath
            End If
        Next
        'ラインエンド
        _listWriter.WriteLine("END")

        _listWriter.Close()
    End Sub

    ''' <summary>
    ''' Records that no animated GIFs were found by writing the same timestamped message to both
    ''' ignore-list paths and beeping. Because Load closes the form when either file exists, this
    ''' stops later scans. Nothing is done if a list or notice already exists.
    ''' </summary>
    Private Sub SaveNoGifNotice()
        If IO.File.Exists(_gifListPath) = True Then
            Exit Sub
        End If

        If IO.File.Exists(_ignoreListPath) = True Then
            Exit Sub
        End If
        If IO.File.Exists(_ignoreListAppDataPath) = True Then
            Exit Sub
        End If

        ' Only the application-data folder is created here; the pictures-folder path is written
        ' without creating its folder.
        If IO.Directory.Exists(_appDataDir) = False Then
            IO.Directory.CreateDirectory(_appDataDir)
        End If

        Dim checkedAt As Date = DateAndTime.Now
        Dim message As String
        message = checkedAt.ToString & "にMyPictureフォルダを調べてみましたが、Gif動画ファイルが見つかりませんでした"

        IO.File.WriteAllText(_ignoreListPath, message)

        IO.File.WriteAllText(_ignoreListAppDataPath, message)
        My.Computer.Audio.PlaySystemSound(System.Media.SystemSounds.Beep)
    End Sub

End Class
End Namespace
