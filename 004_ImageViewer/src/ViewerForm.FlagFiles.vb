' Helpers for the viewer form that coordinate running instances through timestamped flag files in
' a shared subfolder of AppDataFolder, remember the last-read folder in a two-line state file, and
' build small images such as the menu thumbnail, square crops and the cursor. CreateViewerFlag
' claims a numbered flag for this instance, WriteFlagWithRetry refreshes its timestamp, and
' CleanFlagFolder and PurgeOldFlags delete flags by age. The force-exit handler signals other
' instances with an extra flag, then tries to delete all flags and shuts down. RunStartupSequence
' uses the flag count from PurgeOldFlags, the window's modes and the progress object's start mode
' to choose between loading images directly and restarting the background read. Many file
' operations retry after short sleeps and swallow the final failure, so callers get no error
' signal.
Option Strict Off
Imports System.Security.Cryptography

Partial Public Class ViewerForm
    Inherits Form

    ''' <summary>
    ''' Returns False as soon as any character of fileName matches one of the characters in
    ''' invalidChars, and True otherwise, including for an empty name. Mid is 1-based, so both loops
    ''' run from 1 to Len.
    ''' </summary>
    Public Function IsValidFileName(ByVal fileName As String) As Boolean
        Dim isInvalid As Boolean = False
        ' The set holds ASCII path and punctuation characters, their full-width forms, and one
        ' extra character built from a numeric code with Chr.
        Dim invalidChars As String = "\/:*?<>,.""￥／：＊？＜＞，．" & Chr(-32408)
        For i As Integer = 1 To Len(fileName)
            Dim ch As String = Mid(fileName, i, 1)
            For j As Integer = 1 To Len(invalidChars)
                Dim invalidChar As String = Mid(invalidChars, j, 1)
                If ch = invalidChar Then
                    isInvalid = True
                    ' Pushing both loop counters past any realistic length ends both For loops
                    ' after the first match, because each Next then finds its counter above its
                    ' limit.
                    i = 10000
                    j = 10000
                End If
            Next
        Next
        Return (isInvalid = False)
    End Function
    ''' <summary>
    ''' Hides both viewer windows before asking, so the confirmation is shown without them. On Yes
    ''' they stay hidden through the hibernate.
    ''' </summary>
    Private Sub ConfirmHibernate(ByVal sender As Object, ByVal e As EventArgs) Handles HibernateMenuItem.Click
        ViewerState.ViewerWindowInstance.Hide()
        ViewerState.SecondViewerInstance.Hide()
        If ViewerState.ShowMessage("画面を閉じて休止状態にしますか", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
            ' With this exact caption on the canvas, trailing space included, neither window is
            ' shown again after a No.
            If ViewerState.CanvasInstance.Text = "非表示 " Then
            Else
                ' IsLoopingEnabled chooses which of the two viewer windows comes back.
                If ViewerState.IsLoopingEnabled = True Then
                    ViewerState.ViewerWindowInstance.Show()
                Else
                    ViewerState.SecondViewerInstance.Show()
                End If
            End If
        Else
            ' Waits two seconds after the dialog closes before hibernating.
            Threading.Thread.Sleep(2000)
            Global.App.Settings.Core.Imaging2.PowerControl.Hibernate()
        End If
    End Sub
    ''' <summary>
    ''' Reports through the two ByRef outputs whether folderPath is the folder recorded in the state
    ''' file and what flag was recorded with it. Every exit passes through Finish, so both outputs
    ''' are always assigned, and any early exit leaves them False except the progress shortcut.
    ''' </summary>
    Private Sub ReadOwnerInfo(ByVal folderPath As String, ByRef isSameFolder As Boolean, ByRef savedFlagValue As Boolean)
        Dim stateFile As String
        Dim sameFolder As Boolean = False
        Dim flagValue As Boolean = False
        stateFile = ViewerState.AppDataFolder & "\" & ViewerState.ReadFolderFileName
        Dim savedFolder As String = ""
        Dim savedFlag As String = ""
        If IO.File.Exists(stateFile) = False Then
            sameFolder = False
            GoTo Finish
        End If
        ' A folder inside AppDataFolder itself is never matched against the state file. Instead it
        ' sets IsCropped, which makes RunStartupSequence take its restart path. The prefix test is
        ' case-sensitive.
        If Len(folderPath) >= Len(ViewerState.AppDataFolder) Then
            If Mid(folderPath, 1, Len(ViewerState.AppDataFolder)) = ViewerState.AppDataFolder Then
                ViewerState.IsCropped = True
                sameFolder = False
                GoTo Finish
            End If
        End If
        ' When the progress object already reports this folder as read and complete, both outputs
        ' are True and the state file is not opened.
        If ViewerState.ProgressInstance.IsReadFolder(folderPath) And ViewerState.ProgressInstance.IsReadComplete() Then
            sameFolder = True
            flagValue = True
            GoTo Finish
        End If
        Dim attempts As Integer = 0
        Dim stage As Integer = 0
        Dim fileNumber As Integer
' Reads the folder line and then the flag line. On any exception it waits 500 ms and retries.
' attempts reaches 6 after six failures, which stops the retries, so there are at most six tries.
' If every try fails, savedFolder stays empty and the result is not a match.
RetryRead:
        Try
            fileNumber = FreeFile()
            FileOpen(fileNumber, stateFile, OpenMode.Input)
            stage = 1
            savedFolder = LineInput(fileNumber)
            stage = 2
            savedFlag = LineInput(fileNumber)
            stage = 3
            FileClose(fileNumber)
            stage = 4
        Catch ex As Exception
            If 1 <= stage Or stage <= 3 Then
                FileClose(fileNumber)
            End If
            attempts = attempts + 1
            Threading.Thread.Sleep(500)
            If attempts <= 5 Then GoTo RetryRead
        End Try
        If savedFolder = "" Then
            sameFolder = False
            GoTo Finish
        End If
        ' A recorded folder that no longer exists never counts as a match, even when the paths are
        ' equal.
        If System.IO.Directory.Exists(savedFolder) = False Then
            sameFolder = False
            GoTo Finish
        End If
        ' The path comparison ignores case, so C:\Pics and c:\pics match.
        If folderPath.ToLower = savedFolder.ToLower Then
            sameFolder = True
        Else
            sameFolder = False
            GoTo Finish
        End If

        If savedFlag = "" Then
            flagValue = False
            GoTo Finish
        End If
        ' Only a second line equal to true, ignoring case, gives True. An empty line or any other
        ' text gives False.
        If savedFlag.ToLower = "true" Then
            flagValue = True
        Else
            flagValue = False
        End If
Finish:
        isSameFolder = sameFolder
        savedFlagValue = flagValue
    End Sub
    ''' <summary>
    ''' Overwrites the state file that ReadOwnerInfo reads: line one is the folder and line two is
    ''' the Boolean written by PrintLine. flagValue is only read here.
    ''' </summary>
    Public Sub WriteStateFile(ByVal folderPath As String, ByRef flagValue As Boolean)
        Dim stateFile As String = ViewerState.AppDataFolder & "\" & ViewerState.ReadFolderFileName
        Dim attempts As Integer = 0
        Dim stage As Integer = 0
' Retries after 200 ms on any exception. It stops once attempts exceeds 15, which gives at most
' sixteen tries, and after that the failure is silently dropped.
RetryWrite:
        Dim fileNumber As Integer
        Try
            fileNumber = FreeFile()
            FileOpen(fileNumber, stateFile, OpenMode.Output)
            stage = 1
            PrintLine(fileNumber, folderPath)
            stage = 2
            PrintLine(fileNumber, flagValue)
            stage = 3
            FileClose(fileNumber)
            stage = 4
        Catch ex As Exception
            If 1 <= stage Or stage <= 3 Then
                FileClose(fileNumber)
            End If
            attempts = attempts + 1
            Threading.Thread.Sleep(200)
            If attempts <= 15 Then GoTo RetryWrite
        End Try
    End Sub
    ''' <summary>
    ''' The first call only records a start time. Each later call measures the time since the
    ''' previous call, optionally shows it, and restarts the timer. The Static locals keep this
    ''' state across calls for the life of the form instance.
    ''' </summary>
    Public Sub ShowElapsedTime(ByVal showMessage As Boolean)
        Static _stateInitialized As Boolean = True
        Static _startTime As Date = Now
        If _stateInitialized = True Then
            _stateInitialized = False
            _startTime = Now
        Else
            Dim currentTime As Date = Now
            ' Each time component is subtracted separately, and the differences may be negative,
            ' but the weighted sum still equals the true gap. For example, from 10:59:59.900 to
            ' 11:00:00.100: -800 + (-59)*1000 + (-59)*60000 + 1*3600000 = 200 ms.
            Dim milliseconds As Long = currentTime.Millisecond - _startTime.Millisecond
            Dim seconds As Long = currentTime.Second - _startTime.Second
            Dim minutes As Long = currentTime.Minute - _startTime.Minute
            Dim hours As Long = currentTime.Hour - _startTime.Hour
            Dim days As Long = (currentTime.Date - _startTime.Date).Days
            Dim totalMilliseconds As Long = milliseconds + seconds * 1000 + minutes * 60 * 1000 + hours * 3600 * 1000 + days * 86400 * 1000
            If showMessage = True Then
                ViewerState.ShowMessage("差 = " & totalMilliseconds & " ミリ秒")
            End If
            _startTime = Now
        End If
    End Sub
    Public Sub ResetState()
    End Sub
    ''' <summary>
    ''' Draws ImageHover into a square _thumbnail whose side is the height of the file-name menu
    ''' item. The longer image side fills the square and the shorter side is centered.
    ''' PaintThumbnail later draws this bitmap.
    ''' </summary>
    Private Sub CreateThumbnail()
        Dim imageWidth As Integer = ViewerState.ImageHover.Width
        Dim drawWidth As Integer
        Dim drawHeight As Integer
        Dim size As Integer
        Dim imageHeight As Integer = ViewerState.ImageHover.Height
        size = ImageFileNameMenuItem.Height
        _thumbnail = New Bitmap(size, size)
        Dim canvas As Graphics = Graphics.FromImage(_thumbnail)
        Try
            If imageWidth >= imageHeight Then
                ' For a 200x100 image and a side of 20, drawWidth is 20, drawHeight is 10, and the
                ' offset is (20-10)/2 = 5, so the image sits 5 pixels from the top. The results of
                ' / are converted back to Integer under Option Strict Off.
                drawWidth = (size * imageWidth) / imageWidth
                drawHeight = (size * imageHeight) / imageWidth
                Dim offset As Integer = (size - drawHeight) / 2
                canvas.DrawImage(ViewerState.ImageHover, 0, offset, drawWidth, drawHeight)
            Else
                drawWidth = (size * imageWidth) / imageHeight
                drawHeight = (size * imageHeight) / imageHeight
                Dim offset As Integer = (size - drawWidth) / 2
                canvas.DrawImage(ViewerState.ImageHover, offset, 0, drawWidth, drawHeight)
            End If
            canvas.Dispose()
        Catch ex As Exception
            ' On any drawing failure, _thumbnail becomes a clone of IconNormal, so it is still a
            ' valid image for PaintThumbnail.
            canvas.Dispose()
            _thumbnail.Dispose()
            _thumbnail = ViewerState.IconNormal.Clone
        End Try
    End Sub
    Private Sub HandlePaintNoop(ByVal sender As Object, ByVal e As PaintEventArgs) Handles ImageFileNameMenuItem.Paint
    End Sub
    ''' <summary>
    ''' Paints the cached _thumbnail on a white square one pixel smaller than the item height, with
    ''' a black border at alpha 50 out of 255. CreateThumbnail must have run first, because
    ''' _thumbnail is drawn directly.
    ''' </summary>
    Private Sub PaintThumbnail(ByVal sender As Object, ByVal e As PaintEventArgs) Handles TranslucentIconMenuItem.Paint
        Dim size As Integer = TranslucentIconMenuItem.Height - 1
        e.Graphics.FillRectangle(Brushes.White, 0, 0, size, size)
        e.Graphics.DrawImage(_thumbnail, 0, 0, size, size)
        Using borderPen As New Pen(Color.FromArgb(50, 0, 0, 0))
            e.Graphics.DrawRectangle(borderPen, 0, 0, size, size)
        End Using
    End Sub
    ''' <summary>
    ''' Copies the mask folder into SaveFolder once. It looks first next to the executable and then
    ''' in the startup folder's parent. If the destination folder already exists, nothing is copied.
    ''' </summary>
    Private Sub CopyMaskFiles()
        Dim destinationFolder As String = ViewerState.SaveFolder & "\型マスク"
        Dim sourceFolder As String
        If IO.Directory.Exists(destinationFolder) = True Then
            Exit Sub
        Else
            sourceFolder = Application.StartupPath & "\型マスク"
            If IO.Directory.Exists(sourceFolder) = False Then
                sourceFolder = IO.Path.GetDirectoryName(Application.StartupPath) & "\型マスク"
                If IO.Directory.Exists(sourceFolder) = False Then
                    Exit Sub
                End If
            End If
        End If
        IO.Directory.CreateDirectory(destinationFolder)
        Dim sourceFiles As String() = IO.Directory.GetFiles(sourceFolder)
        For i As Integer = 0 To sourceFiles.Length - 1
            Dim targetPath As String = IO.Path.GetFileName(sourceFiles(i))
            targetPath = destinationFolder & "\" & targetPath
            ' Files already present in the destination are left untouched, never overwritten.
            If IO.File.Exists(targetPath) = False Then
                FileCopy(sourceFiles(i), targetPath)
            End If
        Next
    End Sub
    ''' <summary>
    ''' When IsAnimating is True, ArrowCursor becomes a 16x16 white dot with a 3-pixel blue ring.
    ''' Otherwise it becomes a 1x1 cursor that is entirely black and then made transparent, which
    ''' makes the cursor invisible.
    ''' </summary>
    Private Sub CreateCursor()
        Dim useBlankCursor As Boolean = If(ViewerState.IsAnimating = False, True, False)
        Dim cursorImage As Bitmap
        If useBlankCursor = False Then
            cursorImage = New Bitmap(16, 16)
            Dim canvas As Graphics = Graphics.FromImage(cursorImage)
            canvas.FillRectangle(Brushes.Black, canvas.VisibleClipBounds)
            canvas.FillEllipse(Brushes.White, 2, 2, 12, 12)
            canvas.DrawEllipse(New Pen(Color.Blue, 3), 2, 2, 12, 12)
            canvas.Dispose()
        Else
            cursorImage = New Bitmap(1, 1)
            Dim canvas As Graphics = Graphics.FromImage(cursorImage)
            canvas.FillRectangle(Brushes.Black, canvas.VisibleClipBounds)
            canvas.Dispose()
        End If
        ' With no argument, MakeTransparent uses the color of the lower-left pixel, which is black
        ' here, so the black fill drops out and only the dot and ring remain visible.
        cursorImage.MakeTransparent()
        Dim iconHandle As IntPtr = cursorImage.GetHicon
        Dim cursorIcon As Icon = Icon.FromHandle(iconHandle)
        ViewerState.ArrowCursor = New Cursor(cursorIcon.Handle)
    End Sub
    ''' <summary>
    ''' Empties SpriteData.Engine.TempFolder and then removes the folder. Each file gets up to five
    ''' delete tries, 100 ms apart, and a file that still fails is left in place.
    ''' </summary>
    Private Sub ClearDirectory()
        Dim folder As String = SpriteData.Engine.TempFolder
        If IO.Directory.Exists(folder) = False Then Exit Sub
        Dim files As String() = IO.Directory.GetFiles(folder)
        If files.Length >= 1 Then
            For i As Integer = 0 To files.Length - 1
                Dim filePath As String = files(i)
                Dim attempts As Integer = 0
RetryDeleteFile:
                If IO.File.Exists(filePath) = True Then
                    Try
                        IO.File.Delete(filePath)
                    Catch ex As Exception
                        Threading.Thread.Sleep(100)
                        attempts = attempts + 1
                        If attempts < 5 Then GoTo RetryDeleteFile
                    End Try
                End If
            Next
        End If
        ' The list is taken again so that the folder is only removed when no files remain.
        ' Subfolders are not counted, but the non-recursive Directory.Delete throws if any exist,
        ' and that failure is absorbed after five tries.
        files = IO.Directory.GetFiles(folder)
        If files.Length = 0 Then
            Dim folderAttempts As Integer = 0
RetryDeleteFolder:
            If IO.Directory.Exists(folder) = False Then Exit Sub
            Try
                IO.Directory.Delete(folder)
            Catch ex As Exception
                Threading.Thread.Sleep(100)
                folderAttempts = folderAttempts + 1
                If folderAttempts < 5 Then GoTo RetryDeleteFolder
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Claims a flag file for this instance at the lowest free index in ViewerFlagTemp, records its
    ''' path in _cachedPath and its index in FlagIndex, and stamps it with the current time. The
    ''' early exit means an instance claims at most one flag.
    ''' </summary>
    Private Sub CreateViewerFlag()
        If _cachedPath <> "" Then Exit Sub
        Dim index As Integer
        Dim flagFolder As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
        flagFolder = ViewerState.AppDataFolder
        flagFolder = flagFolder & "\ViewerFlagTemp"
        If System.IO.Directory.Exists(flagFolder) = False Then
            System.IO.Directory.CreateDirectory(flagFolder)
        End If
        index = 0
NextFlag:
        ' With ViewerFlag0.flag and ViewerFlag1.flag present, the loop settles on ViewerFlag2.flag
        ' and FlagIndex becomes 2.
        Dim flagPath As String = flagFolder & "\ViewerFlag" & index & ".flag"
        If IO.File.Exists(flagPath) = True Then
            index = index + 1
            GoTo NextFlag
        End If
        _cachedPath = flagPath
        FlagIndex = index

        Dim currentTime As Date = Now
        Dim timeText As String = currentTime.ToString
        Try
            IO.File.WriteAllText(_cachedPath, timeText)
        Catch ex As Exception
            Threading.Thread.Sleep(10)
            index = index + 1
            GoTo NextFlag
        End Try
        Dim folder As String = IO.Path.GetDirectoryName(_cachedPath)
        Dim flagFiles As String() = IO.Directory.GetFiles(folder)
        ' Any file besides this instance's own flag, such as another instance's flag, a stale flag
        ' or the exit flag, makes the force-exit menu item visible.
        If flagFiles.Length > 1 Then
            ForceExitMenuItem.Visible = True
        End If
    End Sub
    ''' <summary>
    ''' Deletes this instance's flag, then every flag whose last write is at least five minutes from
    ''' now in either direction, and finally tries to remove the folder. The folder delete is
    ''' non-recursive, so it only succeeds once the folder is empty.
    ''' </summary>
    Public Sub CleanFlagFolder()
        If _cachedPath = "" Then Exit Sub
        If IO.File.Exists(_cachedPath) = True Then
            Try
                IO.File.Delete(_cachedPath)
            Catch ex As Exception
            End Try
        End If
        Dim folder As String = IO.Path.GetDirectoryName(_cachedPath)
        If IO.Directory.Exists(folder) = False Then Exit Sub
        Dim attempts As Integer = 0
RetryClean:
        Try
            Dim flagFiles As String()
            flagFiles = IO.Directory.GetFiles(folder)
            If flagFiles.Length >= 1 Then
                For i As Integer = 0 To flagFiles.Length - 1
                    Dim flagPath As String = flagFiles(i)
                    Dim lastWrite As Date = IO.File.GetLastWriteTime(flagPath)
                    Dim minutes As Integer = DateDiff(DateInterval.Minute, lastWrite, Now)
                    ' Math.Abs also treats timestamps at least five minutes in the future as
                    ' stale. A flag kept fresh by WriteFlagWithRetry survives, because rewriting
                    ' it updates its last-write time.
                    If Math.Abs(minutes) >= 5 Then
                        Try
                            IO.File.Delete(flagPath)
                        Catch ex As Exception
                        End Try
                    End If
                Next
            End If
        Catch ex As Exception
            Threading.Thread.Sleep(50)
            attempts = attempts + 1
            If attempts < 5 Then GoTo RetryClean
        End Try
        Try
            IO.Directory.Delete(folder)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Deletes flags created at least 24 hours from now in either direction and returns how many
    ''' files remain, counting any that could not be deleted. It returns 0 when the folder does not
    ''' exist. Unlike CleanFlagFolder, this test uses creation time.
    ''' </summary>
    Public Function PurgeOldFlags() As Integer
        Dim remaining As Integer
        Dim flagFolder As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
        flagFolder = ViewerState.AppDataFolder
        flagFolder = flagFolder & "\ViewerFlagTemp"
        If System.IO.Directory.Exists(flagFolder) = False Then
            Return 0
        End If
        Dim flagFiles As String() = IO.Directory.GetFiles(flagFolder)
        remaining = flagFiles.Length
        For i As Integer = 0 To flagFiles.Length - 1
            Dim flagPath As String = flagFiles(i)
            Dim created As Date = IO.File.GetCreationTime(flagPath)
            If Math.Abs(DateDiff(DateInterval.Hour, created, Now)) >= 24 Then
                Try
                    IO.File.Delete(flagPath)
                    remaining = remaining - 1
                Catch ex As Exception
                End Try
            End If
        Next
        Return remaining
    End Function
    ''' <summary>
    ''' Force exit: disables the canvas start and stop items, signals other instances with an exit
    ''' flag when other files exist, waits for a response, tries to delete all files in the flag
    ''' folder and the folder itself, and then calls ShutdownApp.
    ''' </summary>
    Private Sub HandleExitCleanup(ByVal sender As Object, ByVal e As EventArgs) Handles ForceExitMenuItem.Click
        Dim appData As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
        appData = ViewerState.AppDataFolder
        appData = appData & "\ViewerFlagTemp"
        Dim flagFolder As String = appData
        ViewerState.CanvasInstance.StartMenuItem.Enabled = False
        ViewerState.CanvasInstance.StopMenuItem.Enabled = False
        If System.IO.Directory.Exists(flagFolder) = False Then Exit Sub
        Dim initialFiles As String() = IO.Directory.GetFiles(flagFolder)
        Dim exitFlagPath As String = Nothing
        Dim currentFiles As String()
        ' The exit flag is only written when more than this instance's own file is present.
        ' Otherwise exitFlagPath stays Nothing, and File.Exists(Nothing) returns False further
        ' down.
        If initialFiles.Length > 1 Then
            exitFlagPath = flagFolder & "\強制終了.flag"
            Dim currentTime As Date = Now
            Dim timeText As String = currentTime.ToString
            Try
                IO.File.WriteAllText(exitFlagPath, timeText)
            Catch ex As Exception
            End Try
            Threading.Thread.Sleep(3000)
            Dim remainingChecks As Integer = 10
            Do
                currentFiles = IO.Directory.GetFiles(flagFolder)
                ' The loop keeps polling only while the count is exactly the original plus the
                ' exit flag. For example, with 2 files at first and 3 after writing, it polls
                ' until the count changes, such as when another instance removes its flag, or
                ' until ten 1-second checks pass, so it waits about 13 seconds at most.
                If initialFiles.Length = currentFiles.Length - 1 Then
                    Threading.Thread.Sleep(1000)
                    remainingChecks = remainingChecks - 1
                    If remainingChecks <= 0 Then
                        Exit Do
                    Else
                        Continue Do
                    End If
                Else
                    Exit Do
                End If
            Loop
        End If
        Try
            If IO.File.Exists(_cachedPath) = True Then
                IO.File.Delete(_cachedPath)
            End If
        Catch ex As Exception
        End Try
        Try
            If IO.File.Exists(exitFlagPath) = True Then
                IO.File.Delete(exitFlagPath)
            End If
        Catch ex As Exception
        End Try
        ' Removes every file still present, including flags of other instances. Failures are
        ' ignored, and an undeleted file keeps the folder in place below.
        currentFiles = IO.Directory.GetFiles(flagFolder)
        If currentFiles.Length >= 1 Then
            For i As Integer = 0 To currentFiles.Length - 1
                Dim flagPath As String = currentFiles(i)
                Try
                    IO.File.Delete(flagPath)
                Catch ex As Exception
                End Try
            Next
        End If
        Try
            If IO.Directory.Exists(flagFolder) = True Then
                currentFiles = IO.Directory.GetFiles(flagFolder)
                If currentFiles.Length = 0 Then
                    IO.Directory.Delete(flagFolder)
                End If
            End If
        Catch ex As Exception
        End Try
        ShutdownApp()
    End Sub
    ''' <summary>
    ''' Rewrites this instance's flag with the time captured before the loop. After the n-th failure
    ''' it sleeps 10*n ms, retrying for n up to 5, so there are at most six tries and 210 ms of
    ''' sleep. _cachedPath must already be set by CreateViewerFlag.
    ''' </summary>
    Public Sub WriteFlagWithRetry()
        Dim attempts As Integer = 0
        Dim currentTime As Date = Now
        Dim timeText As String = currentTime.ToString
RetryWrite:
        Try
            IO.File.WriteAllText(_cachedPath, timeText)
        Catch ex As Exception
            attempts = attempts + 1
            Threading.Thread.Sleep(10 * attempts)
            If attempts <= 5 Then GoTo RetryWrite
        End Try

    End Sub
    Public Sub RunStartupSequence()
        ' Save and auto-save modes set IsSaveFolderCreated and go straight to the direct load
        ' below. Every other mode passes the checks that follow, each of which can divert to
        ' ShowAndRestart.
        If ViewerState.ViewerWindowInstance.IsSaveMode = True Then
            ViewerState.IsSaveFolderCreated = True
        Else
            If ViewerState.ViewerWindowInstance.IsAutoSaveMode = True Then
                ViewerState.IsSaveFolderCreated = True
            Else
                ViewerState.IsSaveFolderCreated = False
                If ViewerState.ViewerWindowInstance.IsSkipStartup = True Then GoTo ShowAndRestart
                If ViewerState.ViewerWindowInstance.IsMinimizedStart = True AndAlso ViewerState.ViewerWindowInstance.IsHiddenStart = True Then GoTo ShowAndRestart
                If IsSuppressed = True Then GoTo ShowAndRestart
                If ViewerState.IsCropped = True Then GoTo ShowAndRestart
                Dim folderPath As String = ""
                ' The folder comes from the thumbnail view normally, or from LastFilePath while a
                ' command is running.
                If ViewerState.IsCommandRunning = False Then
                    folderPath = ViewerState.ThumbnailInstance.CurrentFolder
                Else
                    folderPath = LastFilePath
                End If
                ViewerState.ProgressInstance.SetFolder(folderPath)
                ' This instance's own flag is among the files counted, so a count of two or more
                ' means at least one other flag survived the 24-hour purge.
                Dim flagCount As Integer = PurgeOldFlags()
                If flagCount >= 2 Then GoTo ShowAndRestart
                ViewerState.ProgressInstance.ReadSettings(folderPath)
                ' Start mode 4 makes the form topmost but still restarts. Mode 3 makes it topmost
                ' and goes on to the direct load. Any other mode loads directly only if
                ' IsSaveFolderCreated is True at this point.
                If ViewerState.ProgressInstance.StartMode = 4 Then
                    Me.TopMost = True
                    GoTo ShowAndRestart
                End If
                If ViewerState.ProgressInstance.StartMode = 3 Then
                    Me.TopMost = True
                Else
                    If ViewerState.IsSaveFolderCreated = False Then
                        GoTo ShowAndRestart
                    End If
                End If
            End If
        End If
        ' The direct load holds IsUpdating True across LoadImages, ApplySettings and RefreshView
        ' and keeps IsReady False until they finish. It then clears the temporary display flags
        ' and sets IsScreenLocked only while the font names load.
        ViewerState.IsTrayIconShown = True
        ViewerState.ThumbnailInstance.IsUpdating = True
        IsReady = False
        ViewerState.IsGridLined = True
        ViewerState.IsGridLabeled = True
        ViewerState.ProgressInstance.LoadImages()
        ViewerState.ProgressInstance.ApplySettings()
        ViewerState.ProgressInstance.RefreshView()
        ViewerState.ThumbnailInstance.IsUpdating = False
        IsReady = True
        ViewerState.ThumbnailInstance.IsUpdating = False
        ViewerState.IsTrayIconShown = False
        ViewerState.IsGridLined = False
        ViewerState.GridStep = 0
        ViewerState.IsScreenLocked = True
        LoadFontNames()
        ViewerState.IsScreenLocked = False
        ViewerState.ViewerWindowInstance.IsLoading = True
        IsActive = True
        IsPaused = False
        _exitRequested = True
        ViewerState.ViewerWindowInstance.IsLoading = False
        ' _frameCount is set one past the thumbnail's FrameCount, and LastFrameIndex is set to
        ' FrameCount itself.
        _frameCount = ViewerState.ThumbnailInstance.FrameCount + 1
        ViewerState.ThumbnailInstance.LastFrameIndex = ViewerState.ThumbnailInstance.FrameCount
        Exit Sub
' Hides and reshows the viewer window, calls Restart, then starts ReadWorker.
' BackgroundWorker.RunWorkerAsync throws InvalidOperationException if the worker is already busy,
' so this path needs the previous read to have finished.
ShowAndRestart:
        ViewerState.ViewerWindowInstance.Hide()
        ViewerState.ViewerWindowInstance.Show()
        Restart()
        ReadWorker.RunWorkerAsync()
    End Sub
    Private Sub NoOpLoad()
    End Sub
    ''' <summary>
    ''' Returns "#" when expectedHeader is non-empty and differs from the file's first eight bytes
    ''' as 16 hex digits. Otherwise it returns a SHA-1 based string. header always receives those
    ''' hex digits.
    ''' </summary>
    Public Function ComputeFileHash(ByVal filePath As String, ByVal expectedHeader As String, ByRef header As String) As String
        Dim fileBytes As Byte() = IO.File.ReadAllBytes(filePath)
        header = ""
        ' A file of seven bytes or fewer is resized to nine bytes, indices 0 to 8, with zero
        ' padding. The header loop can then read eight bytes, and the hash covers the padded
        ' array. For example, a 3-byte file gets a header ending in ten zeros.
        If fileBytes.Length <= 7 Then
            ReDim Preserve fileBytes(8)
        End If
        For i As Integer = 0 To 7
            header = header & Strings.Right("00" & Conversion.Hex(fileBytes(i)), 2)
        Next
        If expectedHeader = "" Then
        Else
            If expectedHeader <> header Then
                Return "#"
            End If
        End If
        Dim sha As New SHA1CryptoServiceProvider
        Dim hashBytes As Byte() = sha.ComputeHash(fileBytes)
        Dim hashText As String = ""
        For i As Integer = 0 To hashBytes.Length - 1
            ' Each byte is converted to decimal, not hex, and only its last two digits are kept: 7
            ' gives 07 and 200 gives 00. The result is always 40 characters.
            hashText = hashText & Strings.Right("00" & hashBytes(i), 2)
        Next
        Return hashText
    End Function
    ''' <summary>
    ''' The presence of this marker file alone sets IsEnabled, and ApplyDisplayOnly is applied when
    ''' it exists. The file's content is never read.
    ''' </summary>
    Private Sub CheckDisplayOnlyFile()
        Dim displayOnlyFile As String = ViewerState.AppDataFolder & "\表示のみ.dat"
        If IO.File.Exists(displayOnlyFile) = True Then
            ViewerState.IsEnabled = True
            ViewerState.ViewerWindowInstance.ApplyDisplayOnly()
        Else
            ViewerState.IsEnabled = False
        End If
    End Sub
    ''' <summary>
    ''' Writes the marker file when IsEnabled is True and deletes it otherwise, so
    ''' CheckDisplayOnlyFile restores the same state next time. Errors are swallowed.
    ''' </summary>
    Public Sub UpdateDisplayOnlyFile()
        Dim displayOnlyFile As String = ViewerState.AppDataFolder & "\表示のみ.dat"
        Try
            If ViewerState.IsEnabled = True Then
                System.IO.File.WriteAllText(displayOnlyFile, "半透明Viewerから")
            Else
                IO.File.Delete(displayOnlyFile)
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Replaces the caller's bitmap with a centered square crop whose side is the shorter
    ''' dimension, and stores that side in LayoutColumns and LayoutRows. The caller's original is
    ''' disposed, and a working clone is disposed at the end.
    ''' </summary>
    Private Sub CropToSquare(ByRef image As Bitmap)
        Dim source As Bitmap = image.Clone
        image.Dispose()
        If source.Width >= source.Height Then
            image = New Bitmap(source.Height, source.Height)
            Dim canvas As Graphics = Graphics.FromImage(image)
            ViewerState.LayoutColumns = source.Height
            ViewerState.LayoutRows = source.Height
            ' For a 300x200 image the offset is (300-200)/2 = 50. Drawing at x = -50 onto a
            ' 200x200 canvas keeps columns 50 to 249.
            Dim offset As Integer = (source.Width - source.Height) / 2
            Try
                canvas.DrawImage(source, -offset, 0, source.Width, source.Height)
                canvas.Dispose()
            Catch ex As Exception
                ' If drawing fails, the caller receives a clone of IconNormal instead, but
                ' LayoutColumns and LayoutRows keep the size of the cropped side.
                canvas.Dispose()
                image.Dispose()
                image = ViewerState.IconNormal.Clone
            End Try
        Else
            image = New Bitmap(source.Width, source.Width)
            Dim canvas As Graphics = Graphics.FromImage(image)
            Dim offset As Integer = (source.Height - source.Width) / 2
            ViewerState.LayoutColumns = source.Width
            ViewerState.LayoutRows = source.Width
            Try
                canvas.DrawImage(source, 0, -offset, source.Width, source.Height)
                canvas.Dispose()
            Catch ex As Exception
                canvas.Dispose()
                image.Dispose()
                image = ViewerState.IconNormal.Clone
            End Try
        End If
        source.Dispose()
    End Sub
    ''' <summary>
    ''' Starts the canvas with settings unlocked and mirrors the lock state onto the viewer's lock
    ''' menu check.
    ''' </summary>
    Private Sub HandleMenuDisable(ByVal sender As Object, ByVal e As EventArgs) Handles StartUnlockedMenuItem.Click
        ViewerState.CanvasInstance.StartCanvas()
        ViewerState.IsSettingsLocked = False
        ViewerState.ViewerWindowInstance.LockMenuItem.Checked = ViewerState.IsSettingsLocked
    End Sub
    Private Sub HandleStopRequest(ByVal sender As Object, ByVal e As EventArgs) Handles StopMenuItem.Click
        ViewerState.CanvasInstance.StopCanvas()
    End Sub
    ''' <summary>
    ''' Stops the canvas, restores its window to normal, turns looping off and hides both viewer
    ''' windows.
    ''' </summary>
    Private Sub HandleRestoreAndHide(ByVal sender As Object, ByVal e As EventArgs) Handles RestoreMenuItem.Click
        ViewerState.CanvasInstance.StopCanvas()
        ViewerState.CanvasInstance.WindowState = FormWindowState.Normal
        ViewerState.IsLoopingEnabled = False
        ViewerState.ViewerWindowInstance.Hide()
        ViewerState.SecondViewerInstance.Hide()
    End Sub
    ''' <summary>
    ''' Starts the canvas with settings locked and mirrors the lock state onto the viewer's lock
    ''' menu check.
    ''' </summary>
    Private Sub HandleMenuEnable(ByVal sender As Object, ByVal e As EventArgs) Handles StartLockedMenuItem.Click
        ViewerState.CanvasInstance.StartCanvas()
        ViewerState.IsSettingsLocked = True
        ViewerState.ViewerWindowInstance.LockMenuItem.Checked = ViewerState.IsSettingsLocked
    End Sub
End Class
