' Stores the viewer's settings and its 6 by 26 colour palette as two plain-text files in the
' application data folder, using the numbered-file I/O of the Visual Basic runtime. LoadSettings2
' and SaveSettings2 use the same fixed line order, one value per line. LoadGrid and SaveGrid use
' the same row-major order of row, column and value records. A field added or moved must therefore
' change both methods of a pair in the same way. Each loader falls back to built-in defaults when
' its file is missing, unreadable or malformed, then calls its saver so the next load finds a
' complete file. Existence checks and opens are retried in sleep loops that can block the calling
' thread for several seconds.
Imports System.IO
Imports Microsoft.VisualBasic.FileIO
Imports System.Media

Partial Public Class ViewerForm
    Inherits Form

    ''' <summary>
    ''' Reads the settings file into ViewerState, MainForm2 and the thumbnail instance, then syncs
    ''' menu check marks. It skips all work when the file's last write time equals the time recorded
    ''' after the previous successful load.
    ''' </summary>
    Public Sub LoadSettings2()
        Dim lastWrite As DateTime
        Dim fileNo As Integer

        Dim folder As String = ViewerState.AppDataFolder
        If Not Directory.Exists(folder) Then
            Directory.CreateDirectory(folder)
        End If


        Dim filePath As String = folder & "\" & ViewerState.ColorSettingsFileName

        ' Each failed existence check sleeps 500 ms, so ten failures (about five seconds) set
        ' NotYetText and call ShutdownApp. A missing file jumps straight to the defaults instead.
        Dim retryCount As Integer = 10
        Do
            Try
                If Not System.IO.File.Exists(filePath) Then
                    GoTo UseDefaults
                End If
            Catch ex As Exception
                Threading.Thread.Sleep(500)
                retryCount -= 1
                If retryCount > 0 Then Continue Do
                ViewerState.NotYetText = "10秒待ち"
                ShutdownApp()
            End Try
            Exit Do
        Loop

        ' The Static local keeps its value between calls on this form. It starts as the time of
        ' the first call, so a file is reread whenever its write time differs from the last
        ' successful load. The defaults path never updates it, so a file rewritten there is read
        ' on the next call.
        Static _lastLoadTime As DateTime = Now
        lastWrite = System.IO.File.GetLastWriteTime(filePath)
        If lastWrite = _lastLoadTime Then
            Exit Sub
        End If

        ' FreeFile returns an unused runtime file number. The reads, closes and error paths below
        ' all refer to the file through this number.
        fileNo = FreeFile()

        ' Open the file. 
        Dim openTries As Integer = 0
        ' Up to 51 open attempts, 100 ms apart, are made before giving up and applying defaults
        ' rather than failing the load.
        Do
            Try
                FileOpen(fileNo, filePath, OpenMode.Input)
            Catch ex As Exception
                Threading.Thread.Sleep(100)
                openTries += 1
                If openTries > 50 Then
                    GoTo UseDefaults
                End If
                Continue Do
            End Try
            Exit Do
        Loop

        _isHidden = False
        Dim lineText As String

        ' Each LineInput consumes one line, and the target of each read depends only on its
        ' position. This sequence must mirror the PrintLine order in SaveSettings2 exactly.
        Try
            lineText = LineInput(fileNo)
            ViewerState.ThumbnailInstance.IsVisibleOnStart = CBool(ParseBool(lineText))

            lineText = LineInput(fileNo)
            ViewerState.IsSettingsAutoLoad = CBool(ParseBool(lineText))

            lineText = LineInput(fileNo)
            ViewerState.IsLabelItalic = CBool(ParseBool(lineText))

            lineText = LineInput(fileNo)
            ViewerState.IsFadeEnabled = CBool(ParseBool(lineText))

            lineText = LineInput(fileNo)
            ViewerState.IsLabelVisible = CBool(ParseBool(lineText))

            lineText = LineInput(fileNo)
            ViewerState.IsHistoryEnabled = CBool(ParseBool(lineText))

            lineText = LineInput(fileNo)
            ViewerState.IsTrackingEnabled = CBool(ParseBool(lineText))

            lineText = LineInput(fileNo)
            MainForm2.AltDisplayMode = CBool(ParseBool(lineText))

            lineText = LineInput(fileNo)
            MainForm2.AllowTransparency = CBool(ParseBool(lineText))

            lineText = LineInput(fileNo)
            ViewerState.IsWebpAllowed = CBool(ParseBool(lineText))

            lineText = LineInput(fileNo)
            ViewerState.IsCompact = CBool(ParseBool(lineText))

            lineText = LineInput(fileNo)
            ViewerState.IsEditable = CBool(ParseBool(lineText))

            lineText = LineInput(fileNo)
            ViewerState.IsFitted = CBool(ParseBool(lineText))

            lineText = LineInput(fileNo)
            ViewerState.IsMultiSelect = CBool(ParseBool(lineText))

            lineText = LineInput(fileNo)
            ViewerState.IsConfirmDelete = CBool(ParseBool(lineText))

            lineText = LineInput(fileNo)
            ViewerState.IsScreenEnabled = CBool(ParseBool(lineText))

            lineText = LineInput(fileNo)
            ' The 17th line is read into IsEditable again, so it overrides the 12th. SaveSettings2
            ' writes IsEditable at both positions, which keeps the later fields aligned.
            ViewerState.IsEditable = CBool(ParseBool(lineText))

            lineText = LineInput(fileNo)
            ' Val parses a leading number and yields 0 for non-numeric text, so a damaged numeric
            ' line becomes 0 instead of throwing.
            ViewerState.BlinkRate = Val(lineText)

            lineText = LineInput(fileNo)
            ViewerState.IsAudioOn = CBool(ParseBool(lineText))

            lineText = LineInput(fileNo)
            ViewerState.IsClickSound = CBool(ParseBool(lineText))

            lineText = LineInput(fileNo)
            ViewerState.IsCursorHidden = CBool(ParseBool(lineText))

            lineText = LineInput(fileNo)
            ViewerState.LabelSize = Val(lineText)

            lineText = LineInput(fileNo)
            ViewerState.LastFileText = lineText

            lineText = LineInput(fileNo)
            ViewerState.LastActionText = lineText

            lineText = LineInput(fileNo)
            ViewerState.ActionCount = Val(lineText)
            ' Any count outside 0 to 255 is reset to 0. For example, a saved 300 or -1 both load
            ' as 0.
            If ViewerState.ActionCount < 0 Or ViewerState.ActionCount > 255 Then ViewerState.ActionCount = 0

            lineText = LineInput(fileNo)
            ViewerState.TickCount = Val(lineText)
            If ViewerState.TickCount < 0 Then ViewerState.TickCount = 0
            ' The index is clamped to the last valid RectPairs index. For example, with 5 pairs a
            ' saved 9 becomes 4 and a saved -2 becomes 0.
            If ViewerState.TickCount >= ViewerState.RectPairs.Count - 1 Then ViewerState.TickCount = ViewerState.RectPairs.Count - 1
            ' The And operator evaluates every operand. ClickCount takes the clamped value only
            ' when all four conditions hold.
            If Not IsLocked And Not _isBusy2 And ViewerState.IsStartupShown And ViewerState.IsPasteLocked Then
                ViewerState.ClickCount = ViewerState.TickCount
            End If

            lineText = LineInput(fileNo)
            Dim savedDate As DateTime = ParseDate(lineText)
            Dim limitDate As String = DateAdd(DateInterval.Day, -1, Now)
            ' A backup time more than one day old is replaced by a time three days before now. For
            ' example, a value saved two days ago loads as now minus three days, while one saved
            ' an hour ago is kept.
            If savedDate < limitDate Then
                ViewerState.LastBackup = DateAdd(DateInterval.Day, -3, Now)
            Else
                ViewerState.LastBackup = savedDate
            End If

            lineText = LineInput(fileNo)
            ViewerState.ActionPriority = Val(lineText)

            lineText = LineInput(fileNo)
            ViewerState.IsActionEnabled = CBool(ParseBool(lineText))

            lineText = LineInput(fileNo)
            ViewerState.IsReady = CBool(ParseBool(lineText))

            lineText = LineInput(fileNo)
            ViewerState.IsAutoSave = CBool(ParseBool(lineText))

            lineText = LineInput(fileNo)
            ViewerState.IsExportConfirmed = CBool(ParseBool(lineText))

            lineText = LineInput(fileNo)
            ViewerState.ThumbnailInstance.IsTopMostEnabled = CBool(ParseBool(lineText))

            lineText = LineInput(fileNo)
            ViewerState.IsSettingsLocked = CBool(ParseBool(lineText))

            lineText = LineInput(fileNo)
            ViewerState.BorderWidth = CInt(Val(lineText))

            lineText = LineInput(fileNo)
            ViewerState.ThumbnailInstance.IsDockEnabled = CBool(ParseBool(lineText))

            lineText = LineInput(fileNo)
            ViewerState.IsSorted = CBool(ParseBool(lineText))
            FileClose(fileNo)

        Catch ex As Exception
            FileClose(fileNo)
            GoTo UseDefaults
        End Try

        ' IsPreview is never stored in the file. It is derived from IsCompact both here and in the
        ' defaults.
        ViewerState.IsPreview = ViewerState.IsCompact

        ViewerState.ViewerWindowInstance.MenuItem56.Checked = ViewerState.IsLabelVisible
        ViewerState.ViewerWindowInstance.MenuItem092.Checked = False
        ViewerState.ViewerWindowInstance.MenuItem083.Checked = False
        ViewerState.ViewerWindowInstance.MenuItem072.Checked = False
        ' Exactly one of the three rate items ends up checked. 300 selects MenuItem092 and 200
        ' selects MenuItem083, while 100 or any other value, such as 150, selects MenuItem072.
        If ViewerState.BlinkRate = 300 Then
            ViewerState.ViewerWindowInstance.MenuItem092.Checked = True
        ElseIf ViewerState.BlinkRate = 200 Then
            ViewerState.ViewerWindowInstance.MenuItem083.Checked = True
        ElseIf ViewerState.BlinkRate = 100 Then
            ViewerState.ViewerWindowInstance.MenuItem072.Checked = True
        Else
            ViewerState.ViewerWindowInstance.MenuItem072.Checked = True
        End If


        ViewerState.ViewerWindowInstance.MergeLayerItem.Checked = ViewerState.IsSorted

        ' This is updated only after a full successful read. A later call with an unchanged file
        ' then returns early at the write-time comparison.
        _lastLoadTime = lastWrite
        Return

' Several fields are not assigned here, among them LastFileText, LastActionText, ActionCount,
' IsExportConfirmed, IsSettingsLocked, BorderWidth and IsSorted. Those keep their current values,
' which SaveSettings2 then writes out.
UseDefaults:
        ViewerState.ThumbnailInstance.IsVisibleOnStart = True
        ViewerState.IsSettingsAutoLoad = True
        ViewerState.IsLabelItalic = True

        ViewerState.IsFadeEnabled = False

        ViewerState.IsLabelVisible = True

        ViewerState.IsHistoryEnabled = True
        ViewerState.IsTrackingEnabled = True

        MainForm2.AltDisplayMode = False
        MainForm2.AllowTransparency = True
        ViewerState.IsWebpAllowed = False

        ViewerState.IsEditable = False

        ViewerState.IsCompact = True
        ViewerState.IsPreview = ViewerState.IsCompact

        ViewerState.IsMultiSelect = False
        ViewerState.IsConfirmDelete = False
        ViewerState.IsScreenEnabled = True
        ViewerState.IsEditable = True
        ViewerState.BlinkRate = 100
        ViewerState.IsAudioOn = True
        ViewerState.IsClickSound = True
        ViewerState.IsFitted = False
        ViewerState.IsCursorHidden = True
        ViewerState.IsCentered = False
        ViewerState.LabelSize = 12
        ViewerState.TickCount = 0
        ViewerState.LastBackup = DateAdd(DateInterval.Day, -3, Now)
        ViewerState.ActionPriority = 0

        ViewerState.IsActionEnabled = True
        ViewerState.IsReady = True
        ViewerState.IsAutoSave = True
        ' Writing the defaults back creates or repairs the file, so the next load reads a complete
        ' file instead of falling back again.
        SaveSettings2()

    End Sub

    ''' <summary>
    ''' Overwrites the settings file with the current values, one per line, in the order
    ''' LoadSettings2 reads them.
    ''' </summary>
    Public Sub SaveSettings2()
        Dim fileNo As Integer
        Dim retryCount As Integer

        Dim folder As String = ViewerState.AppDataFolder
        If Not Directory.Exists(folder) Then
            Directory.CreateDirectory(folder)
        End If

        Dim filePath As String = folder & "\" & ViewerState.ColorSettingsFileName
        'ファイルオープン 
        fileNo = FreeFile()

        ' Open the file. 
        retryCount = 100
        ' OpenMode.Output truncates the file. After 100 failed attempts the loop exits with the
        ' file not open, so the PrintLine calls fail, the empty Catch swallows the error, and
        ' nothing is written.
        Do
            Try
                FileOpen(fileNo, filePath, OpenMode.Output)
            Catch ex As Exception
                Threading.Thread.Sleep(100)
                retryCount -= 1
                If retryCount > 0 Then Continue Do
            End Try
            Exit Do
        Loop

        Dim lineText As String
        Try

            ' Booleans are written as text words. ParseBool only checks the first letter for t or
            ' f, in either case.
            PrintLine(fileNo, ViewerState.ThumbnailInstance.IsVisibleOnStart)
            PrintLine(fileNo, ViewerState.IsSettingsAutoLoad)
            PrintLine(fileNo, ViewerState.IsLabelItalic)
            PrintLine(fileNo, ViewerState.IsFadeEnabled)
            PrintLine(fileNo, ViewerState.IsLabelVisible)
            PrintLine(fileNo, ViewerState.IsHistoryEnabled)
            PrintLine(fileNo, ViewerState.IsTrackingEnabled)
            PrintLine(fileNo, MainForm2.AltDisplayMode)
            PrintLine(fileNo, MainForm2.AllowTransparency)
            PrintLine(fileNo, ViewerState.IsWebpAllowed)
            PrintLine(fileNo, ViewerState.IsCompact)
            PrintLine(fileNo, ViewerState.IsEditable)
            PrintLine(fileNo, ViewerState.IsFitted)
            PrintLine(fileNo, ViewerState.IsMultiSelect)
            PrintLine(fileNo, ViewerState.IsConfirmDelete)
            PrintLine(fileNo, ViewerState.IsScreenEnabled)
            PrintLine(fileNo, ViewerState.IsEditable)
            PrintLine(fileNo, ViewerState.BlinkRate)
            PrintLine(fileNo, ViewerState.IsAudioOn)
            PrintLine(fileNo, ViewerState.IsClickSound)
            PrintLine(fileNo, ViewerState.IsCursorHidden)
            PrintLine(fileNo, ViewerState.LabelSize)
            PrintLine(fileNo, ViewerState.LastFileText)
            PrintLine(fileNo, ViewerState.LastActionText)
            PrintLine(fileNo, ViewerState.ActionCount)
            PrintLine(fileNo, ViewerState.TickCount)
            ' ParseDate slices its input by fixed character positions. The text from
            ' FormatTimestamp must keep the year at 1 to 4, month at 6 to 7, day at 9 to 10, hour
            ' at 15 to 16, minute at 18 to 19 and second at 21 to 22.
            lineText = FormatTimestamp(ViewerState.LastBackup)
            PrintLine(fileNo, lineText)
            PrintLine(fileNo, ViewerState.ActionPriority)
            PrintLine(fileNo, ViewerState.IsActionEnabled)
            PrintLine(fileNo, ViewerState.IsReady)
            PrintLine(fileNo, ViewerState.IsAutoSave)
            PrintLine(fileNo, ViewerState.IsExportConfirmed)
            PrintLine(fileNo, ViewerState.ThumbnailInstance.IsTopMostEnabled)
            PrintLine(fileNo, ViewerState.IsSettingsLocked)
            PrintLine(fileNo, ViewerState.BorderWidth)
            PrintLine(fileNo, ViewerState.ThumbnailInstance.IsDockEnabled)
            PrintLine(fileNo, ViewerState.IsSorted)

        Catch ex As Exception

        End Try

        ' The close has its own Try so that a close failure, including one on a file that never
        ' opened, does not escape the method.
        Try
            'ファイルクローズ 
            FileClose(fileNo)
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Fills ColorTables.PaletteTable from the colour file, checking that each record's row and
    ''' column match the expected position. If anything is wrong, it resets the palette and rewrites
    ''' the file.
    ''' </summary>
    Public Sub LoadGrid()

        Dim row As Integer
        Dim col As Integer
        Dim fileNo As Integer
        Dim retryCount As Integer
        Dim savedRow As Integer
        Dim savedCol As Integer
        Dim colorValue As Integer

        Dim folder As String = ViewerState.AppDataFolder
        If Not Directory.Exists(folder) Then
            Directory.CreateDirectory(folder)
        End If

        Dim filePath As String = folder & "\" & ViewerState.ColorInfoFileName

        ' This check allows 100 tries at 100 ms each, about ten seconds, before setting NotYetText
        ' and shutting down. The settings loader allows ten tries at 500 ms each.
        retryCount = 100
        Do
            Try
                If Not System.IO.File.Exists(filePath) Then GoTo UseDefaults
            Catch ex As Exception
                Threading.Thread.Sleep(100)
                retryCount -= 1
                If retryCount > 0 Then Continue Do
                ViewerState.NotYetText = "10秒待ち"
                ShutdownApp()
            End Try
            Exit Do
        Loop

        'ファイルオープン 
        fileNo = FreeFile()

        ' Open the file. 
        Dim openTries As Integer = 0
        Do
            Try
                FileOpen(fileNo, filePath, OpenMode.Input)
            Catch ex As Exception
                Threading.Thread.Sleep(100)
                openTries += 1
                If openTries > 50 Then
                    GoTo UseDefaults
                End If
                Continue Do
            End Try
            Exit Do
        Loop

        Try
            ' Reads 6 by 26, or 156, records in row-major order, each holding three
            ' comma-separated numeric fields.
            For row = 0 To 5
                For col = 0 To 25
                    Input(fileNo, savedRow)
                    Input(fileNo, savedCol)
                    Input(fileNo, colorValue)
                    ' The stored coordinates must match the loop position. For example, the third
                    ' record must read 0 and 2, and any gap, reordering or extra record sends the
                    ' whole palette to defaults.
                    If savedRow <> row Or savedCol <> col Then
                        FileClose(fileNo)
                        GoTo UseDefaults
                    End If
                    ColorTables.PaletteTable(row, col) = colorValue
                Next
            Next
            FileClose(fileNo)
        Catch ex As Exception
            FileClose(fileNo)
            GoTo UseDefaults
        End Try

        ViewerState.IsPreview = ViewerState.IsCompact
        Return
' A failure midway leaves the earlier cells already overwritten, but ResetPalette followed by
' SaveGrid replaces the palette and the file.
UseDefaults:
        ViewerState.WatcherInstance.ResetPalette()
        SaveGrid()
    End Sub

    ''' <summary>
    ''' Writes all 156 palette cells, one record per line, in the row-major order LoadGrid checks.
    ''' </summary>
    Public Sub SaveGrid()

        Dim fileNo As Integer
        Dim retryCount As Integer
        Dim row As Integer
        Dim col As Integer
        Dim lineText As String

        Dim folder As String = ViewerState.AppDataFolder
        If Not Directory.Exists(folder) Then
            Directory.CreateDirectory(folder)
        End If

        Dim filePath As String = folder & "\" & ViewerState.ColorInfoFileName
        'ファイルオープン 
        fileNo = FreeFile()

        ' Open the file. 
        retryCount = 100
        Do
            Try
                FileOpen(fileNo, filePath, OpenMode.Output)
            Catch ex As Exception
                Threading.Thread.Sleep(100)
                retryCount -= 1
                If retryCount > 0 Then Continue Do
                ' Unlike SaveSettings2, this returns without writing once all 100 open attempts
                ' have failed.
                Exit Sub
            End Try
            Exit Do
        Loop


        Try
            For row = 0 To 5
                For col = 0 To 25
                    ' For example, row 0, column 3 is written as "0,3   ,", followed by the colour
                    ' value. Input treats the spaces before the comma as part of the numeric field
                    ' delimiter.
                    lineText = row & "," & col & "   ," & ColorTables.PaletteTable(row, col)
                    PrintLine(fileNo, lineText)
                Next
            Next

        Catch ex As Exception

        End Try

        'ファイルクローズ 
        FileClose(fileNo)

    End Sub

    ''' <summary>
    ''' Returns True only when the text starts with t or T. Any other text, including empty text,
    ''' returns False. The result is typed Object, so callers wrap it in CBool.
    ''' </summary>
    Private Function ParseBool(ByVal text As String) As Object
        Dim firstChar As String
        Try
            firstChar = Mid(text, 1, 1)
        Catch ex As Exception
            ParseBool = False
            Exit Function
        End Try
        If firstChar = "f" Or firstChar = "F" Then
            Return False
        End If
        If firstChar = "t" Or firstChar = "T" Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Builds a DateTime from fixed character positions rather than parsing a format string.
    ''' Characters 11 to 14 and the separators between fields are ignored.
    ''' </summary>
    Private Function ParseDate(ByVal text As String) As DateTime
        Dim result As DateTime = New DateTime(2020, 1, 1, 10, 0, 0)
        If text = "" Then
        Else
            Dim yearText As String
            Dim monthText As String
            Dim dayText As String
            Dim hourText As String
            Dim minuteText As String
            Dim secondText As String
            Try
                yearText = Mid(text, 1, 4)
                monthText = Mid(text, 6, 2)
                dayText = Mid(text, 9, 2)
                hourText = Mid(text, 15, 2)
                minuteText = Mid(text, 18, 2)
                secondText = Mid(text, 21, 2)
                ' Val turns each slice into a number. If a slice is missing or non-numeric it
                ' yields 0, so a month or day of 0 makes the constructor throw, and the Catch
                ' substitutes the fixed fallback timestamp.
                result = New DateTime(CInt(Val(yearText)), CInt(Val(monthText)), CInt(Val(dayText)), CInt(Val(hourText)), CInt(Val(minuteText)), CInt(Val(secondText)))
            Catch ex As Exception
                result = New DateTime(2020, 1, 1, 10, 0, 0)
            End Try
            Return result
        End If
    End Function

End Class
