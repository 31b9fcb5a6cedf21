' Loads per-file details into the picture entries, builds five display orders over them, finds
' where the previous selection now sits, and then resets the reading and grid flags so the view
' can resume. LoadEntries (also reached through Restart) reads every path into PictureEntries and
' KindCounts and stores the current index in _frameCount. EvaluateAll runs from
' BackgroundWorker1's DoWork. It re-reads image sizes, calls SortEntries and SelectNextEntry, and
' then finishes with the same flag resets that RefreshView performs on its own. Arrays in
' ViewerState are indexed by file index. Each FrameInfos slot holds, per display position, the
' entry index under each sort key. LoadEntries must run first, because EvaluateAll uses
' _frameCount and the names, folders and dates it stored.
Imports System.Runtime.InteropServices.Marshal
Imports System.Drawing.Imaging
Imports System.IO
Partial Public Class ViewerForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each part is zero-padded by prefixing "0000" and keeping the rightmost digits. For example,
    ''' month 3 gives "00003" and then "03", and year 987 gives "0987". A DateTime year never
    ''' exceeds four digits, so nothing is cut off.
    ''' </summary>
    Private Function FormatTimestamp(ByVal T1 As DateTime) As String
        '引数に　日付型のデータを与えると、「yyyy/mm/dd(aaa) hh:mm:ss」を返す
        Dim Y$, M$, d$, H$, Min$, S$, Youbi$
        Y$ = Strings.Right("0000" & T1.Year, 4)
        M$ = Strings.Right("0000" & T1.Month, 2)
        d$ = Strings.Right("0000" & T1.Day, 2)
        H$ = Strings.Right("0000" & T1.Hour, 2)
        Min$ = Strings.Right("0000" & T1.Minute, 2)
        S$ = Strings.Right("0000" & T1.Second, 2)
        Dim Wd As String
        Wd = Weekday(T1, vbSunday) '１（日曜日）から７（土曜日）の整数値を返す
        ' Both calls count from Sunday, so weekday number 1 maps to the Sunday name. The
        ' abbreviated name comes from the current culture.
        Youbi = WeekdayName(CInt(Wd), True, FirstDayOfWeek.Sunday)
        Dim ans$
        ans = Y & "/" & M & "/" & d & "(" & Youbi & ") " & H & ":" & Min & ":" & S

        FormatTimestamp = ans
    End Function


    ''' <summary>
    ''' Writes the identity order into all five keys, so every position i points at entry i. The
    ''' loop covers the whole FrameInfos array, whatever the number of file paths. EvaluateAll calls
    ''' this before SortEntries rebuilds the orders.
    ''' </summary>
    Private Sub ResetIndexes()
        '並び順デフォルト.
        Dim i As Integer
        For i = 0 To ViewerState.FrameInfos.Length - 1
            ViewerState.FrameInfos(i).NameOrder = i
            ViewerState.FrameInfos(i).AreaOrder = i
            ViewerState.FrameInfos(i).FolderOrder = i
            ViewerState.FrameInfos(i).DateOrder = i
            ViewerState.FrameInfos(i).DefaultOrder = i
        Next
    End Sub

    Private Sub ParsePattern(ByVal ja As String)
        ' DialogOpen is set before any check, so even a rejected pattern leaves it True.
        DialogOpen = True
        ' A pattern of three or fewer characters, or one with no "*" (below), returns early and
        ' keeps the previous SupportedExtensions and LastFolder.
        If Len(ja) <= 3 Then Exit Sub
        ' A missing final ";" is added, or the last extension would not be stored.
        If Strings.Right(ja, 1) <> ";" Then ja = ja & ";"
        Dim iLineCount As Integer = 0, i6 As Integer
        Dim ch2 As String
        Dim iStar As Integer = 1
        ' The number of "*" characters sets the array size. Tokens are stored from slot 1 up to
        ' this count, so slot 0 gets no token that follows a "*".
        For i6 = iStar To Len(ja)
            ch2 = Mid(ja, i6, 1)
            If ch2 = "*" Then iLineCount = iLineCount + 1
        Next
        If iLineCount = 0 Then Exit Sub

        Dim i As Integer, J3 As Integer
        i = 0

        ' ReDim without Preserve drops the old extensions.
        ReDim ViewerState.SupportedExtensions(iLineCount)
        Dim ch As String = ""
        ' Trace for "*.jpg;*.png;": each "*" moves to the next slot and clears the buffer, and
        ' each ";" stores the buffer. The result is slot 1 ".jpg" and slot 2 ".png". A ";" does
        ' not clear the buffer, so any characters between ";" and the next "*" are collected and
        ' then dropped. A ";" that comes before the first "*" writes into slot 0.
        For J3 = iStar To Len(ja)
            Dim ch9 As String
            ch9 = Mid(ja, J3, 1)
            If ch9 = "*" Then
                i = i + 1
                ch = ""
            Else
                If ch9 = ";" Then
                    ViewerState.SupportedExtensions(i) = ch
                Else
                    ch = ch & ch9
                End If
            End If
        Next

        ViewerState.LastFolder = ""
        ' LastFolder is rebuilt in a uniform "*ext;" form from slots 1 to i only. The input
        ' "*.jpg; *.png" therefore becomes "*.jpg;*.png;".
        For J3 = 1 To i
            ViewerState.LastFolder = ViewerState.LastFolder & "*" & ViewerState.SupportedExtensions(J3) & ";"
        Next

        Dim W1 As String
        W1 = ViewerState.LastFolder & vbNewLine
        For J3 = 1 To i
            W1 = W1 & ViewerState.SupportedExtensions(J3) & vbNewLine
        Next
        '異なる拡張子読み込みに適用.
        If ViewerState.IsProgramFilesFolderFound Then ViewerState.LastFolder = ViewerState.LastFolder & "*.Webp;"
    End Sub

    Public Sub Restart()
        LoadEntries()
    End Sub

    ''' <summary>
    ''' DoWork runs on a thread-pool thread, so EvaluateAll runs off the UI thread.
    ''' </summary>
    Private Sub OnDoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
        EvaluateAll()
    End Sub

    ''' <summary>
    ''' Refreshes sizes and areas, rebuilds the sort orders, and restores the selection to where its
    ''' keys now sit. It then clears the loading flags and sets Completed.
    ''' </summary>
    Private Sub EvaluateAll()
        ' When IsReleasing is set, nothing is changed at all, and Completed is not set either.
        If ViewerState.IsReleasing = True Then Exit Sub
        Dim hisai As Single
        Dim T1 As DateTime = Now
        ViewerState.IsGridLined = True
        ViewerState.IsGridLabeled = True

        ResetIndexes()
        Dim time_boto As DateTime, time_before As Long
        Dim i As Integer, U As Integer
        Dim fairu As String
        Static _lastEvaluatedSecond As Integer = Now.Second
        For i = 0 To ViewerState.ThumbnailInstance.FilePaths.Length - 1
            Try
            Catch ex As Exception
                ShutdownApp()
            End Try
            fairu = ViewerState.ThumbnailInstance.FilePaths(i)
            ' ReadImageSize fills ImageWidth and ImageHeight for this path, so they must be copied
            ' before the next file is read.
            ViewerState.ZoomInstance.ReadImageSize(fairu)
            ViewerState.PictureEntries(i).WidthText = CStr(ViewerState.ZoomInstance.ImageWidth)
            ViewerState.PictureEntries(i).HeightText = CStr(ViewerState.ZoomInstance.ImageHeight)
            ' The width/100000 term separates equal areas by width. For example, 200x100 gives
            ' 20000.002 while 100x200 gives 20000.001, so the wider image sorts later in area
            ' order.
            ViewerState.PictureEntries(i).Area = CDbl(ViewerState.ZoomInstance.ImageWidth * ViewerState.ZoomInstance.ImageHeight) + CDbl(ViewerState.ZoomInstance.ImageWidth / 100000)

            Dim iSecFim As Integer
            iSecFim = Now.Second()
            ' The progress text changes at most once per changed clock second, and only on even
            ' seconds, in the form "index/total/4".
            If _lastEvaluatedSecond <> iSecFim Then
                _lastEvaluatedSecond = iSecFim
                If _lastEvaluatedSecond Mod 2 = 0 Then
                    ViewerState.HelpFileName = CStr(i) & "/" & ViewerState.ThumbnailInstance.FilePaths.Length & "/4"
                End If
            End If
        Next
        ' The order arrays are rebuilt first, and the calls after it run once they are complete.
        SortEntries()
        ViewerState.ViewerWindowInstance.ShuffleOrder()
        ViewerState.ViewerWindowInstance.ApplyRating(ViewerState.SelectedToolIndex, "評価")
        BuildSortedUniqueList()
        SelectNextEntry()

        time_boto = Now
        time_before = DateDiff(DateInterval.Second, T1, time_boto, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
        PlaySoundAlert(2)
        System.Threading.Thread.Sleep(100)


        U = ViewerState.ThumbnailInstance.StartIndex + 6
        If ViewerState.ThumbnailInstance.FilePaths.Length <= 11 Then
            U = ViewerState.ThumbnailInstance.StartIndex + 0
        End If
        If U >= ViewerState.ThumbnailInstance.FilePaths.Length Then
            U = U - ViewerState.ThumbnailInstance.FilePaths.Length
        End If
        ' LoadEntries stored CurrentIndex + 1 in _frameCount, so this restores the index that was
        ' current when loading began. The three indexes keep it unless a match is found below.
        U = _frameCount - 1
        ViewerState.ThumbnailInstance.MatchIndex = U
        ViewerState.ThumbnailInstance.CurrentIndex = U
        ViewerState.ThumbnailInstance.SeekIndex = U
        Dim check1 As String
        Dim check2 As String
        Dim indx2 As Integer
        ' For each display position, the entry under the active sort key is found, and two keys
        ' (check1 and check2) are built to compare against FilterName and PresetName.
        For i = 0 To ViewerState.ThumbnailInstance.FilePaths.Length - 1
            check1 = ""
            check2 = ""
            indx2 = i
            Try
                ' Tool index 0 maps to name order, 1 to folder, 2 to date, 3 to area and 4 to
                ' default. The area key is "width,height". Any other index leaves both keys empty.
                Select Case ViewerState.SelectedToolIndex
                    Case 0
                        indx2 = ViewerState.FrameInfos(indx2).NameOrder
                        check1 = ViewerState.PictureEntries(indx2).FullPath
                        check2 = ViewerState.PictureEntries(indx2).DisplayName
                    Case 3
                        indx2 = ViewerState.FrameInfos(indx2).AreaOrder
                        check1 = CStr(ViewerState.PictureEntries(indx2).WidthText)
                        check1 = check1 & ","
                        check1 = check1 & ViewerState.PictureEntries(indx2).HeightText
                        check2 = ViewerState.PictureEntries(indx2).DisplayName
                    Case 1
                        indx2 = ViewerState.FrameInfos(indx2).FolderOrder
                        check1 = ViewerState.PictureEntries(indx2).Folder
                        check2 = ViewerState.PictureEntries(indx2).DisplayName
                    Case 2
                        indx2 = ViewerState.FrameInfos(indx2).DateOrder
                        check1 = ViewerState.PictureEntries(indx2).DateText
                        check2 = ViewerState.PictureEntries(indx2).DisplayName
                    Case 4
                        indx2 = ViewerState.FrameInfos(indx2).DefaultOrder
                        check1 = ViewerState.PictureEntries(indx2).FullPath
                        check2 = ViewerState.PictureEntries(indx2).DisplayName
                End Select
            Catch ex As Exception
            End Try

            ' Both keys must match. If FilterName and PresetName are both empty, a position whose
            ' keys stayed empty matches.
            If check1 = ViewerState.FilterName And check2 = ViewerState.PresetName Then
                ViewerState.ThumbnailInstance.StartIndex = ViewerState.ThumbnailInstance.StartIndex
                ViewerState.ThumbnailInstance.CurrentIndex = i
                ViewerState.ThumbnailInstance.MatchIndex = i
                ' Setting i past the bound ends the loop at the first match, which becomes the
                ' current position. Later equal positions are ignored.
                i = 100000
            End If
        Next

        ViewerState.ViewerWindowInstance.ApplyRating(ViewerState.SelectedToolIndex, "評価直後")

        ViewerState.ThumbnailInstance.IsReading = False
        ViewerState.IsTrayIconShown = False
        ViewerState.IsGridLined = False
        ViewerState.GridStep = 0

        ' The Static value lives per form instance, so only the first EvaluateAll on this form
        ' loads the font names. The screen is locked for the duration of that load.
        Static _runOnce As Boolean = False
        If _runOnce = False Then
            _runOnce = True
            ViewerState.IsScreenLocked = True
            LoadFontNames()
            ViewerState.IsScreenLocked = False
            PlaySoundAlert(2)
            ViewerState.GridStep = 0
        End If

        PlaySoundAlert(0)
        ' The block runs when either condition holds. The first is a nonzero HistoryCursor with
        ' MainForm2's bounds past SearchEnd or ReplaceCount minus 12, while no pointer, modifier,
        ' key or full-history flag is set. The second is PanX or PanY at or beyond those same
        ' limits.
        If (ViewerState.HistoryCursor <> 0 AndAlso (MainForm2.BoundsWidth > ViewerState.SearchEnd - 12 Or MainForm2.BoundsHeight > ViewerState.ReplaceCount - 12) AndAlso (ViewerState.IsPointerMoved = False And ViewerState.IsModifierDown = False And ViewerState.IsKeyDown = False And ViewerState.IsHistoryFull = False)) OrElse (ViewerState.PanX >= ViewerState.SearchEnd Or ViewerState.PanY >= ViewerState.ReplaceCount) Then
            ' Entered through the HistoryCursor branch, this test fails because HistoryCursor is
            ' nonzero. Fading is therefore only switched on through the pan branch with a zero
            ' HistoryCursor, SelectedStarIndex 0 and PasteTarget -1.
            If ViewerState.SelectedStarIndex = 0 And ViewerState.PasteTarget = -1 And ViewerState.HistoryCursor = 0 Then
                ViewerState.IsFadeEnabled = True
                ViewerState.ViewerWindowInstance.MenuItem54.Checked = True
            Else
                ViewerState.IsFadeEnabled = False
                ViewerState.ViewerWindowInstance.MenuItem54.Checked = False
                ViewerState.IsPointerMoved = True
            End If
        End If

        hisai = ViewerState.ZoomX + ViewerState.ZoomY + ViewerState.PanX + ViewerState.PanY

        ViewerState.ViewerWindowInstance._isLoaded = True

        IsActive = True
        IsPaused = False
        _exitRequested = True

        ViewerState.ViewerWindowInstance._isLoaded = False
        ' Completed is assigned last, after all the state above has been written.
        Completed = True
    End Sub

    ''' <summary>
    ''' Runs only the closing steps of EvaluateAll, without reading or sorting. It has its own
    ''' Static flag, so LoadFontNames can run once from here and once from EvaluateAll.
    ''' </summary>
    Public Sub RefreshView()
        ViewerState.ThumbnailInstance.IsReading = False
        ViewerState.IsTrayIconShown = False
        ViewerState.IsGridLined = False
        ViewerState.GridStep = 0
        Dim hisai As Single

        Static _viewOnce As Boolean = False
        If _viewOnce = False Then
            _viewOnce = True
            ViewerState.IsScreenLocked = True
            LoadFontNames()
            ViewerState.IsScreenLocked = False
            PlaySoundAlert(2)
            ViewerState.GridStep = 0
        End If

        hisai = ViewerState.ZoomX + ViewerState.ZoomY + ViewerState.PanX + ViewerState.PanY

        IsActive = True
        IsPaused = False
        _exitRequested = True
    End Sub

    ''' <summary>
    ''' Fills every PictureEntries slot and FileKinds from ZoomInstance.ReadFileInfo and counts
    ''' kinds 0 to 5 in KindCounts. IsReading stays True and IsReady False until the end.
    ''' </summary>
    Public Sub LoadEntries()
        ViewerState.IsTrayIconShown = True
        ViewerState.ThumbnailInstance.IsReading = True
        ViewerState.ThumbnailInstance.EnsureEntryArrays()
        IsReady = False
        ' EvaluateAll later reads this back as _frameCount - 1.
        _frameCount = ViewerState.ThumbnailInstance.CurrentIndex + 1
        If ViewerState.ViewerWindowInstance.Suspended Then
            ViewerState.ViewerWindowInstance.Suspended = False
        End If
        If ViewerState.IsLoopingEnabled Then
            ViewerState.ViewerWindowInstance.Show()
        End If

        If ViewerState.IsPasteMirrored Then
            ViewerState.CanvasInstance.IsRedrawRequested = True
            ViewerState.CanvasInstance.RefreshTimer.Enabled = True
            ' DoEvents processes pending messages, letting the enabled refresh timer redraw. The
            ' Suspended check is repeated after it.
            Application.DoEvents()
        End If
        If ViewerState.ViewerWindowInstance.Suspended Then
            ViewerState.ViewerWindowInstance.Suspended = False
        End If
        ' This starts True, and any file whose kind is nonzero clears it. It stays True only when
        ' every file read returns kind 0, or when there are no files.
        ViewerState.IsGridShaded = True

        Dim endIdx As Integer, K As Integer, L4 As Integer, fileKind1 As Integer
        Dim Kind4 As String
        Dim 任意の As Integer, fileKind2 As Integer
        Dim path2 As String
        Dim ky As Integer, fileKind3 As Integer
        Dim path3 As String
        Static _lastLoadSecond As Integer = Now.Second
        K = 0
        endIdx = ViewerState.ThumbnailInstance.FilePaths.Length - 1
        ' With more than 30 files, the last ten and the first eleven are read before the rest. For
        ' 40 files, the order is 39 down to 30, then 0 to 10, then 10 to 30.
        If ViewerState.ThumbnailInstance.FilePaths.Length > 30 Then
            ViewerState.HelpFileName = CStr(1) & "/" & ViewerState.ThumbnailInstance.FilePaths.Length & "/1"
            RefreshDisplay()
            'readの終わりから、10個取得する.
            For L4 = ViewerState.ThumbnailInstance.FilePaths.Length - 1 To ViewerState.ThumbnailInstance.FilePaths.Length - 10 Step -1
                Kind4 = ViewerState.ThumbnailInstance.FilePaths(L4)
                fileKind1 = ViewerState.ZoomInstance.ReadFileInfo(Kind4)
                ViewerState.ThumbnailInstance.FileKinds(L4) = fileKind1
                If fileKind1 <> 0 Then ViewerState.IsGridShaded = False
                ' Index Length-10 is skipped here and index 10 in the head pass. The main pass
                ' reads both again, so each file is counted once. For 40 files: 9 + 10 + 21 = 40.
                If L4 > ViewerState.ThumbnailInstance.FilePaths.Length - 10 And fileKind1 >= 0 And fileKind1 <= 5 Then
                    ViewerState.ThumbnailInstance.KindCounts(fileKind1) += 1
                End If
                Dim iSecFim As Integer
                iSecFim = Now.Second()
                If _lastLoadSecond <> iSecFim Then
                    _lastLoadSecond = iSecFim
                    ViewerState.HelpFileName = CStr(L4) & "/" & ViewerState.ThumbnailInstance.FilePaths.Length & "/1"
                    RefreshDisplay()
                End If
                ViewerState.HelpFileName = "*　" & CStr(L4) & "/" & ViewerState.ThumbnailInstance.FilePaths.Length & "/1"
                ' All fields are taken from ZoomInstance right after ReadFileInfo for the same
                ' path, so they describe that file.
                ViewerState.PictureEntries(L4).FullPath = Kind4
                ViewerState.PictureEntries(L4).WidthText = CStr(ViewerState.ZoomInstance.ImageWidth)
                ViewerState.PictureEntries(L4).HeightText = CStr(ViewerState.ZoomInstance.ImageHeight)
                ViewerState.PictureEntries(L4).Folder = ViewerState.ZoomInstance.FolderName
                ViewerState.PictureEntries(L4).DateText = ViewerState.ZoomInstance.DateText
                ViewerState.PictureEntries(L4).CreatedDate = ViewerState.ZoomInstance.DateCreated
                ViewerState.PictureEntries(L4).Area = CDbl(ViewerState.ZoomInstance.ImageWidth * ViewerState.ZoomInstance.ImageHeight) + CDbl(ViewerState.ZoomInstance.ImageWidth / 100000)
                ViewerState.PictureEntries(L4).TagText = ViewerState.ZoomInstance.TagText
                ViewerState.PictureEntries(L4).KindText = ViewerState.ZoomInstance.KindText

                ' DisplayName is replaced only by a non-empty alias; otherwise it keeps its
                ' earlier value.
                If ViewerState.ThumbnailInstance.Aliases(L4) <> "" Then
                    ViewerState.PictureEntries(L4).DisplayName = ViewerState.ThumbnailInstance.Aliases(L4)
                End If

                ' When the loop ends, endIdx is Length-10, the lowest index read, and the main
                ' pass stops there.
                endIdx = L4
            Next

            For 任意の = 0 To 10
                path2 = ViewerState.ThumbnailInstance.FilePaths(任意の)
                fileKind2 = ViewerState.ZoomInstance.ReadFileInfo(path2)
                If fileKind2 <> 0 Then ViewerState.IsGridShaded = False
                If 任意の < 10 And fileKind2 >= 0 And fileKind2 <= 5 Then
                    ViewerState.ThumbnailInstance.KindCounts(fileKind2) += 1
                End If
                ViewerState.ThumbnailInstance.FileKinds(任意の) = fileKind2
                Dim iSecFim As Integer
                iSecFim = Now.Second()
                If _lastLoadSecond <> iSecFim Then
                    _lastLoadSecond = iSecFim
                    If _lastLoadSecond Mod 2 = 0 Then
                        ViewerState.HelpFileName = CStr(任意の) & "/" & ViewerState.ThumbnailInstance.FilePaths.Length & "/2  透過禁止中"
                    End If
                    RefreshDisplay()
                End If
                ViewerState.HelpFileName = "** " & CStr(任意の) & "/" & ViewerState.ThumbnailInstance.FilePaths.Length & "/2  透過禁止中"
                ViewerState.PictureEntries(任意の).FullPath = path2
                ViewerState.PictureEntries(任意の).WidthText = CStr(ViewerState.ZoomInstance.ImageWidth)
                ViewerState.PictureEntries(任意の).HeightText = CStr(ViewerState.ZoomInstance.ImageHeight)
                ViewerState.PictureEntries(任意の).Folder = ViewerState.ZoomInstance.FolderName
                ViewerState.PictureEntries(任意の).DateText = ViewerState.ZoomInstance.DateText
                ViewerState.PictureEntries(任意の).CreatedDate = ViewerState.ZoomInstance.DateCreated
                ViewerState.PictureEntries(任意の).Area = CDbl(ViewerState.ZoomInstance.ImageWidth * ViewerState.ZoomInstance.ImageHeight) + CDbl(ViewerState.ZoomInstance.ImageWidth / 100000)
                ViewerState.PictureEntries(任意の).TagText = ViewerState.ZoomInstance.TagText
                ViewerState.PictureEntries(任意の).KindText = ViewerState.ZoomInstance.KindText
                If ViewerState.ThumbnailInstance.Aliases(任意の) <> "" Then
                    ViewerState.PictureEntries(任意の).DisplayName = ViewerState.ThumbnailInstance.Aliases(任意の)
                End If
                ' When the loop ends, K is 10, the main pass's starting index.
                K = 任意の
            Next
        End If
        ' For 30 or fewer files, K is 0 and endIdx is Length-1, so this single pass reads every
        ' file. For an empty list it does nothing.
        For ky = K To endIdx
            path3 = ViewerState.ThumbnailInstance.FilePaths(ky)
            fileKind3 = ViewerState.ZoomInstance.ReadFileInfo(path3)
            ViewerState.ThumbnailInstance.FileKinds(ky) = fileKind3
            If fileKind3 <> 0 Then ViewerState.IsGridShaded = False
            If fileKind3 >= 0 And fileKind3 <= 5 Then
                ViewerState.ThumbnailInstance.KindCounts(fileKind3) += 1
            End If

            ViewerState.PictureEntries(ky).FullPath = path3
            ViewerState.PictureEntries(ky).WidthText = CStr(ViewerState.ZoomInstance.ImageWidth)
            ViewerState.PictureEntries(ky).HeightText = CStr(ViewerState.ZoomInstance.ImageHeight)
            ViewerState.PictureEntries(ky).Folder = ViewerState.ZoomInstance.FolderName
            ViewerState.PictureEntries(ky).DateText = ViewerState.ZoomInstance.DateText
            ViewerState.PictureEntries(ky).CreatedDate = ViewerState.ZoomInstance.DateCreated
            ViewerState.PictureEntries(ky).Area = CDbl(ViewerState.ZoomInstance.ImageWidth * ViewerState.ZoomInstance.ImageHeight) + CDbl(ViewerState.ZoomInstance.ImageWidth / 100000)
            ViewerState.PictureEntries(ky).TagText = ViewerState.ZoomInstance.TagText
            ViewerState.PictureEntries(ky).KindText = ViewerState.ZoomInstance.KindText
            If ViewerState.ThumbnailInstance.Aliases(ky) <> "" Then
                ViewerState.PictureEntries(ky).DisplayName = ViewerState.ThumbnailInstance.Aliases(ky)
            End If
            Dim iSecFim As Integer
            iSecFim = Now.Second()
            If _lastLoadSecond <> iSecFim Then
                _lastLoadSecond = iSecFim
                If _lastLoadSecond Mod 2 = 0 Then
                    ViewerState.HelpFileName = CStr(ky) & "/" & ViewerState.ThumbnailInstance.FilePaths.Length & "/3  透過禁止中"
                End If
                RefreshDisplay()
            End If
            ' Besides the once-per-second update, the display is also redrawn at every fifth
            ' index.
            If ky Mod 5 = 0 Then
                RefreshDisplay()
            End If
        Next
        ViewerState.HelpFileName = CStr(ViewerState.ThumbnailInstance.FilePaths.Length) & "/" & ViewerState.ThumbnailInstance.FilePaths.Length & "/3  透過禁止中"

        ViewerState.ThumbnailInstance.IsReading = False
        ' IsReady becomes True only after the last entry and the final progress text are written.
        IsReady = True
    End Sub

    ''' <summary>
    ''' Builds name, folder, date and area orders as per-position entry indexes, then copies name
    ''' order into SortedPath and DefaultOrder. Each key makes (last+1)² comparisons, so 1000 files
    ''' take a million per key.
    ''' </summary>
    Private Sub SortEntries()
        Dim last As Integer = ViewerState.ThumbnailInstance.FilePaths.Length - 1
        Dim a1 As Integer, a2 As Integer
        Dim i As Integer, j As Integer
        Dim names() As String
        Dim s1 As String, s2 As String
        Dim dir1 As String, dir2 As String
        Dim f1 As String, f2 As String
        Dim area1 As Double, area2 As Double
        Dim p As String

        For i = 0 To last
            ViewerState.FrameInfos(i).NameOrder = i
        Next

        ReDim names(last)
        For i = 0 To last
            names(i) = ViewerState.PictureEntries(i).DisplayName
            ' An entry without a display name sorts by its full path.
            If names(i) = "" Then
                names(i) = ViewerState.PictureEntries(i).FullPath
            End If
        Next

        '名前順.
        For i = 0 To last
            ' Swapping whenever position i's key is less than position j's key, over every pair,
            ' leaves the order ascending. Names b,a,c go to c,a,b, then a,c,b, then a,b,c.
            For j = 0 To last
                a1 = ViewerState.FrameInfos(i).NameOrder
                s1 = names(a1).ToLower()
                a2 = ViewerState.FrameInfos(j).NameOrder
                s2 = names(a2).ToLower()
                If s1 < s2 Then
                    ViewerState.FrameInfos(i).NameOrder = a2
                    ViewerState.FrameInfos(j).NameOrder = a1
                ElseIf s1 = s2 Then
                    If ViewerState.ThumbnailInstance.FilePaths(a1) <> "" Then
                        dir1 = Path.GetDirectoryName(ViewerState.ThumbnailInstance.FilePaths(a1))
                    End If
                    If ViewerState.ThumbnailInstance.FilePaths(a2) <> "" Then
                        dir2 = Path.GetDirectoryName(ViewerState.ThumbnailInstance.FilePaths(a2))
                    End If
                    If dir1 < dir2 Then
                        ViewerState.FrameInfos(i).NameOrder = a2
                        ViewerState.FrameInfos(j).NameOrder = a1
                    End If
                End If
            Next
            ViewerState.HelpFileName = CStr(i) & "/" & CStr(last) & " /2  透過禁止中"
        Next

        ' Folder, date and area orders start from the name order before their own passes run.
        For i = 0 To last
            a1 = ViewerState.FrameInfos(i).NameOrder
            ViewerState.FrameInfos(i).AreaOrder = a1
            ViewerState.FrameInfos(i).FolderOrder = a1
            ViewerState.FrameInfos(i).DateOrder = a1
        Next

        'フォルダ順.
        For i = 0 To last
            ' Same pairwise swap, ascending by Folder text.
            For j = 0 To last
                a1 = ViewerState.FrameInfos(i).FolderOrder
                f1 = ViewerState.PictureEntries(a1).Folder
                a2 = ViewerState.FrameInfos(j).FolderOrder
                f2 = ViewerState.PictureEntries(a2).Folder
                If f1 < f2 Then
                    ViewerState.FrameInfos(i).FolderOrder = a2
                    ViewerState.FrameInfos(j).FolderOrder = a1
                End If
            Next
            ViewerState.HelpFileName = CStr(i) & "/" & CStr(last) & " /3  透過禁止中"
        Next

        '日付順.
        For i = 0 To last
            For j = 0 To last
                ' DateText is compared as a string, not as a date. Any exception in this pass
                ' calls ShutdownApp.
                Try
                    a1 = ViewerState.FrameInfos(i).DateOrder
                    s1 = ViewerState.PictureEntries(a1).DateText
                    a2 = ViewerState.FrameInfos(j).DateOrder
                    s2 = ViewerState.PictureEntries(a2).DateText
                    If s1 < s2 Then
                        ViewerState.FrameInfos(i).DateOrder = a2
                        ViewerState.FrameInfos(j).DateOrder = a1
                    End If
                Catch ex As Exception
                    ShutdownApp()
                End Try
            Next
            ViewerState.HelpFileName = CStr(i) & "/" & CStr(last) & " /4"
        Next

        '面積順.
        For i = 0 To last
            ' Same pairwise swap, ascending by Area, so equal areas are ordered by width.
            For j = 0 To last
                a1 = ViewerState.FrameInfos(i).AreaOrder
                area1 = ViewerState.PictureEntries(a1).Area
                a2 = ViewerState.FrameInfos(j).AreaOrder
                area2 = ViewerState.PictureEntries(a2).Area
                If area1 < area2 Then
                    ViewerState.FrameInfos(i).AreaOrder = a2
                    ViewerState.FrameInfos(j).AreaOrder = a1
                End If
            Next
            ViewerState.HelpFileName = CStr(i) & "/" & CStr(last) & " /5"
        Next

        ' SortedPath and DefaultOrder both follow the final name order, position by position.
        For i = 0 To last
            a1 = ViewerState.FrameInfos(i).NameOrder
            p = ViewerState.PictureEntries(a1).FullPath
            ViewerState.FrameInfos(i).SortedPath = p
            ViewerState.FrameInfos(i).DefaultOrder = ViewerState.FrameInfos(i).NameOrder
            ViewerState.HelpFileName = CStr(i) & "/" & CStr(last) & " /6"
        Next
    End Sub

    ''' <summary>
    ''' Finds the file equal to ViewerState.FilePath that has no alias while _cacheFolder is empty.
    ''' It then sets StartIndex so that file sits six places after the start, wrapping around the
    ''' range.
    ''' </summary>
    Public Sub SelectNextEntry()
        Dim firstPos As Integer, secondPos As Integer, pass As Integer, upper As Integer
        Dim sep As String = ""
        Dim firstIdx As Integer, secondIdx As Integer
        Dim found As Integer = 0
        IsSelecting = True
        upper = 0
        ' Since upper starts at 0, this sets it to 11, and the next test raises it to Length-1 for
        ' lists of 12 or more. At least 12 positions are always scanned.
        If upper <= 11 Then
            upper = 11
        End If
        If upper <= ViewerState.ThumbnailInstance.FilePaths.Length - 1 Then
            upper = ViewerState.ThumbnailInstance.FilePaths.Length - 1
        End If
        Do
            pass = 0
            Dim round As Integer
            For round = 1 To 2
                Dim j As Integer
                Dim skip As Boolean
                Dim resolved As Integer, pos As Integer, start As Integer
                Dim aliasName As String
                For j = 0 To upper
                    ViewerState.ThumbnailInstance.IsSearching = True
                    pos = 6 + j
                    start = pos
                    ' Wraps 6+j into the range 0 to upper. With upper 11, j = 8 gives pos 14 and
                    ' then 2.
                    Do
                        If pos < 0 Then
                            pos = pos + (upper + 1)
                        Else
                            If pos < upper + 1 Then Exit Do
                            pos = pos - (upper + 1)
                        End If
                    Loop
                    ' With fewer than 12 files, wrapped positions past the list are skipped.
                    If pos < ViewerState.ThumbnailInstance.FilePaths.Length Then
                        skip = False
                        ' skip is cleared before each call and checked after it; when skip is set,
                        ' the position is passed over.
                        resolved = ViewerState.ThumbnailInstance.ResolveIndex(pos, skip)
                        If skip Then Continue For
                        If skip = False AndAlso ViewerState.FilePath = ViewerState.ThumbnailInstance.FilePaths(resolved) Then
                            aliasName = ViewerState.ThumbnailInstance.Aliases(resolved)
                            If aliasName <> "" Then
                                aliasName = aliasName.ToLower()
                            End If
                            If _cacheFolder = "" And aliasName = "" Then
                                If round = 1 Then
                                    firstIdx = pos
                                    firstPos = j
                                    ' Forcing j past upper ends this round at the first match.
                                    j = 100000
                                End If
                                If round = 2 Then
                                    secondIdx = pos
                                    secondPos = j
                                    j = 100000
                                End If
                                If j = 100000 Then
                                    sep = "/"
                                    found = resolved
                                End If
                            End If
                        End If
                    End If
                Next
            Next
        Loop While firstIdx <> secondIdx
        ' StartIndex takes j, not pos. For a match at pos 2 with upper 11, j is 8, and 8 + 6 wraps
        ' back to 2. With no match it is 0.
        ViewerState.ThumbnailInstance.StartIndex = firstPos
        ViewerState.ThumbnailInstance.ApplyStartIndex()
        ViewerState.ThumbnailInstance.IsSearching = False
        IsSelecting = False
    End Sub
End Class
