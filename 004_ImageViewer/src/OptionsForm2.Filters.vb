' Narrows the viewer's image list using seven filter check lists, and keeps each list's check
' marks mirrored in boolean arrays on ViewFlags. ApplyFilters first marks every slot active, then
' runs rating, file type, tag, width, height, modified-date and created-date stages, plus an
' optional wallpaper-size stage. Each stage fills SlotFlags with the items that pass that
' criterion alone, then clears ActiveSlots for every item that failed, so only items passing every
' applied stage stay selected. SetAllItemsChecked copies check states from the lists into the flag
' arrays and RestoreCheckStates copies them back. The wallpaper check box handler reruns the whole
' pass.
Imports System.IO

Partial Public Class OptionsForm2
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds a range label from two bounds: each bound is offset, right-aligned in four
    ''' characters, and joined by a wave dash. Example with RetryCount 1 and PendingCount 0: bounds
    ''' 100 and 400 give "101" and "400", padded to " 101～ 400". The Object parameters rely on late
    ''' binding for the addition and for the comparisons with zero.
    ''' </summary>
    Private Function FormatRange(ByVal i0 As Object, ByVal i2 As Object) As String

        Dim s0 As String
        Dim s2 As String

        ' The lower bound gets RetryCount and the upper bound gets PendingCount, the same offsets
        ' the width and height stages of ApplyFilters add to their bucket edges.
        s0 = (i0 + ViewFlags.RetryCount).ToString()
        s2 = (i2 + ViewFlags.PendingCount).ToString()

        Dim s5 As String = ""
        ' The zero test uses the raw argument, not the offset string, so a zero lower bound always
        ' shows as blank padding before the dash, whatever RetryCount holds.
        If (i0 = 0) Then
            s5 = "    ～"
        Else
            ' Prefixing four spaces and keeping the rightmost four characters right-aligns short
            ' numbers. A number longer than four digits keeps only its last four.
            s5 = Strings.Right("    " + s0, 4) + "～"
        End If

        ' A zero upper bound becomes four spaces, which leaves the range open-ended but keeps the
        ' label the same width.
        If (i2 = 0) Then
            s5 = s5 + "    "
        Else
            s5 = s5 + Strings.Right("    " + s2, 4)
        End If

        Return s5

    End Function

    ''' <summary>
    ''' Formats a date as the year, a slash and a two-digit month. A month of 3 becomes "03" because
    ''' "00" is prefixed and the last two characters are kept.
    ''' </summary>
    Private Function FormatYearMonth(ByVal i0 As Date) As String

        Dim s0 As String = i0.Year & "/" & Strings.Right("00" & i0.Month, 2)

        Return s0

    End Function

    ''' <summary>
    ''' Sets every item of all seven check lists to the given state and writes the same value into
    ''' the matching ViewFlags array at the same index. Each flag array must therefore be at least
    ''' as long as its list.
    ''' </summary>
    Private Sub SetAllItemsChecked(ByVal b0 As Boolean)

        Dim i As Integer

        ' When the tag list has a single item, that item is forced on regardless of the argument.
        ' Unchecking it would leave no tag that could pass the tag stage, so every image would be
        ' filtered out.
        If FirstCheckList.Items.Count = 1 Then
            FirstCheckList.SetItemChecked(0, True)
            ViewFlags.LoadedFlags(0) = True
        Else
            Dim s0 As Integer = FirstCheckList.Items.Count
            For i = 0 To s0 - 1
                FirstCheckList.SetItemChecked(i, b0)
                ViewFlags.LoadedFlags(i) = b0
            Next
        End If

        Dim s1 As Integer = FourthCheckList.Items.Count
        For i = 0 To s1 - 1
            FourthCheckList.SetItemChecked(i, b0)
            ViewFlags.VisibleFlags(i) = b0
        Next

        Dim s2 As Integer = FifthCheckList.Items.Count
        For i = 0 To s2 - 1
            FifthCheckList.SetItemChecked(i, b0)
            ViewFlags.MaskFlags(i) = b0
        Next

        Dim s3 As Integer = ThirdCheckList.Items.Count
        For i = 0 To s3 - 1
            ThirdCheckList.SetItemChecked(i, b0)
            ViewFlags.ReadyFlags(i) = b0
        Next

        Dim s4 As Integer = SixthCheckList.Items.Count
        For i = 0 To s4 - 1
            SixthCheckList.SetItemChecked(i, b0)
            ViewFlags.RowFlags(i) = b0
        Next

        Dim s5 As Integer = SeventhCheckList.Items.Count
        For i = 0 To s5 - 1
            SeventhCheckList.SetItemChecked(i, b0)
            ViewFlags.ColumnFlags(i) = b0
        Next

        ' A Static local keeps its value between calls, so this block runs only on the first call.
        ' It undoes the first two entries of the modified-date and created-date lists, which are
        ' the month-distance buckets that ApplyFilters reads at indexes 0 and 1. It needs those
        ' lists to hold at least two items.
        Static _cachedFlag As Boolean = True
        If _cachedFlag = True Then
            _cachedFlag = False
            SixthCheckList.SetItemChecked(0, False)
            ViewFlags.RowFlags(0) = False
            SeventhCheckList.SetItemChecked(0, False)
            ViewFlags.ColumnFlags(0) = False
            SixthCheckList.SetItemChecked(1, False)
            ViewFlags.RowFlags(1) = False
            SeventhCheckList.SetItemChecked(1, False)
            ViewFlags.ColumnFlags(1) = False
        End If

        ' The rating list is handled last. Its flag array, TileFlags, is indexed directly by the
        ' rating value in the first stage of ApplyFilters.
        Dim s6 As Integer = SecondCheckList.Items.Count
        For i = 0 To s6 - 1
            SecondCheckList.SetItemChecked(i, b0)
            ViewFlags.TileFlags(i) = b0
        Next

    End Sub

    ''' <summary>
    ''' Reverse of SetAllItemsChecked: each list's check marks are reloaded from its flag array,
    ''' with the same pairing of list and array. No flag is changed here.
    ''' </summary>
    Private Sub RestoreCheckStates()

        Dim i As Integer

        Dim s0 As Integer = FirstCheckList.Items.Count
        For i = 0 To s0 - 1
            FirstCheckList.SetItemChecked(i, ViewFlags.LoadedFlags(i))
        Next

        Dim s2 As Integer = FourthCheckList.Items.Count
        For i = 0 To s2 - 1
            FourthCheckList.SetItemChecked(i, ViewFlags.VisibleFlags(i))
        Next

        Dim s3 As Integer = FifthCheckList.Items.Count
        For i = 0 To s3 - 1
            FifthCheckList.SetItemChecked(i, ViewFlags.MaskFlags(i))
        Next

        Dim s4 As Integer = ThirdCheckList.Items.Count
        For i = 0 To s4 - 1
            ThirdCheckList.SetItemChecked(i, ViewFlags.ReadyFlags(i))
        Next

        Dim s5 As Integer = SixthCheckList.Items.Count
        For i = 0 To s5 - 1
            SixthCheckList.SetItemChecked(i, ViewFlags.RowFlags(i))
        Next

        Dim s6 As Integer = SeventhCheckList.Items.Count
        For i = 0 To s6 - 1
            SeventhCheckList.SetItemChecked(i, ViewFlags.ColumnFlags(i))
        Next

        Dim s7 As Integer = SecondCheckList.Items.Count
        For i = 0 To s7 - 1
            SecondCheckList.SetItemChecked(i, ViewFlags.TileFlags(i))
        Next

    End Sub


    ''' <summary>
    ''' Runs on the UI thread and recomputes the selection from scratch on each call. Every stage
    ''' uses the same pattern: clear SlotFlags, mark the items that pass, then clear ActiveSlots
    ''' where SlotFlags is false. SlotFlags and ActiveSlots must be the same length, and the
    ''' per-image arrays on ViewerState must be at least that long.
    ''' </summary>
    Private Sub ApplyFilters()

        ' The filter lists stay disabled until the last line, so check changes cannot arrive while
        ' the stages are still reading the flag arrays.
        SetFilterControlsEnabled(False)

        Dim i As Integer
        Dim j As Integer

        ' Starting with every slot active means the stages only ever remove items. An item that
        ' fails any one applied stage stays excluded.
        For i = 0 To (ViewFlags.ActiveSlots.Length - 1)
            ViewFlags.ActiveSlots(i) = True
        Next

        Dim s5 As Integer = 0
        ' _filterStage holds the stage number, from 1 to 8, while that stage runs. _currentIndex2
        ' counts items within the stage, and both are advanced before each UpdateProgress call.
        _filterStage = 1
        _currentIndex2 = 0

        For i = 0 To (ViewFlags.ActiveSlots.Length - 1)
            ViewFlags.SlotFlags(i) = False
        Next

        For i = 0 To (ViewFlags.SlotFlags.Length - 1)

            Dim i1 As Integer = ViewerState.ThumbnailInstance.Ratings(i)
            ' An item passes if its rating is 0 to 5 and that rating's entry in TileFlags is
            ' checked. Ratings outside that range never pass this stage.
            If (i1 >= 0 And i1 <= 5) Then
                If ViewFlags.TileFlags(i1) = True Then
                    ViewFlags.SlotFlags(i) = True
                End If
            End If
            _currentIndex2 = _currentIndex2 + 1
            UpdateProgress()

        Next

        ' s5 counts the items that passed this stage alone, not the items still active. Each
        ' caption therefore shows how many images match one criterion, independent of the other
        ' stages.
        s5 = 0
        For j = 0 To (ViewFlags.ActiveSlots.Length - 1)
            If (ViewFlags.SlotFlags(j) = False) Then
                ViewFlags.ActiveSlots(j) = False
            Else
                s5 = s5 + 1
            End If
        Next

        SecondCaption.Text = "評価 " + s5.ToString
        ' Refresh repaints the caption right away, because the rest of the pass keeps the UI
        ' thread busy.
        SecondCaption.Refresh()

        _filterStage = 2
        _currentIndex2 = 0

        For i = 0 To (ViewFlags.ActiveSlots.Length - 1)
            ViewFlags.SlotFlags(i) = False
        Next

        ' File-type stage. Each image gets a category index into ReadyFlags: 0 JPEG family, 1 PNG,
        ' 2 GIF, 3 TIFF, 4 BMP/DIB, 6 WebP, 5 any other extension, and 7 for a missing file or one
        ' with no extension.
        For i = 0 To (ViewFlags.SlotFlags.Length - 1)

            Dim s1 As Integer = -1
            Dim s2 As String = ViewerState.PictureEntries(i).Extension
            Dim s3 As String = ViewerState.PictureEntries(i).FileName

            Dim s0 As String = ViewerState.ThumbnailInstance.FilePaths(i)
            Dim s4 As String = ViewerState.ThumbnailInstance.FileNames(i)

            ' File.Exists returns false for an empty path, so an empty thumbnail path also lands
            ' in category 7.
            If (System.IO.File.Exists(s0) = False) Then
                s1 = 7
            Else
                ' The extension taken from the thumbnail path replaces the one stored on the
                ' picture entry. The stored extension is used only if the path is empty, and that
                ' case is already caught above.
                If s0 <> "" Then s2 = IO.Path.GetExtension(s0)
                If s2 = "" Then
                    s1 = 7
                Else
                    ' Calling GetExtension on the extension itself leaves it unchanged. ToLower
                    ' makes the match case-insensitive, so ".JPG" selects category 0.
                    If s2 <> "" Then s2 = Path.GetExtension(s2).ToLower()

                    Select Case s2
                        Case ".jpg"
                            s1 = 0
                        Case ".jpeg"
                            s1 = 0
                        Case ".png"
                            s1 = 1
                        Case ".gif"
                            s1 = 2
                        Case ".tiff"
                            s1 = 3
                        Case ".tif"
                            s1 = 3
                        Case ".bmp"
                            s1 = 4
                        Case ".jfif"
                            s1 = 0
                        Case ".jpe"
                            s1 = 0
                        Case ".dib"
                            s1 = 4
                        Case ".webp"
                            s1 = 6
                        Case Else
                            s1 = 5
                    End Select
                End If
            End If

            ' The check on s1 keeps the ReadyFlags index valid. Every branch above assigns a value
            ' from 0 to 7, so ReadyFlags needs eight entries.
            If s1 >= 0 Then
                If ViewFlags.ReadyFlags(s1) Then ViewFlags.SlotFlags(i) = True
            End If
            _currentIndex2 = _currentIndex2 + 1
            UpdateProgress()
        Next

        s5 = 0
        For j = 0 To (ViewFlags.ActiveSlots.Length - 1)
            If ViewFlags.SlotFlags(j) = False Then
                ViewFlags.ActiveSlots(j) = False
            Else
                s5 = s5 + 1
            End If
        Next

        ThirdCaption.Text = "拡張子 " + s5.ToString
        ThirdCaption.Refresh()

        _filterStage = 3
        _currentIndex2 = 0

        For i = 0 To (ViewFlags.ActiveSlots.Length - 1)
            ViewFlags.SlotFlags(i) = False
        Next

        ' Tag stage: an image passes if any checked tag column is set for it in _imageTags.
        For i = 0 To (ViewFlags.SlotFlags.Length - 1)

            Dim b0 As Boolean
            ' The upper bound works out to ToolNames.Length, so there is one column more than
            ' there are tool names. LoadedFlags and the second dimension of _imageTags must both
            ' hold that many entries.
            For k = 0 To ViewerState.ToolNames.Length - 1 + 1
                If ViewFlags.LoadedFlags(k) = True Then
                    b0 = _imageTags(i, k)
                    If (b0 = True) Then
                        ViewFlags.SlotFlags(i) = True
                    End If
                End If
            Next
            _currentIndex2 = _currentIndex2 + 1
            UpdateProgress()
        Next

        s5 = 0
        For j = 0 To (ViewFlags.ActiveSlots.Length - 1)
            If ViewFlags.SlotFlags(j) = False Then
                ViewFlags.ActiveSlots(j) = False
            Else
                s5 = s5 + 1
            End If
        Next

        FirstCaption.Text = "タグ " + s5.ToString
        FirstCaption.Refresh()

        _filterStage = 4
        _currentIndex2 = 0

        For i = 0 To (ViewFlags.ActiveSlots.Length - 1)
            ViewFlags.SlotFlags(i) = False
        Next

        ' Width stage. Bucket k's lower edge is offset by RetryCount and its upper edge by
        ' PendingCount. Example with RetryCount 1 and PendingCount 0: a width of 400 falls only in
        ' bucket 1 (101–400), and 401 falls in bucket 2.
        For i = 0 To (ViewFlags.SlotFlags.Length - 1)

            Dim s0 As Integer = ViewerState.PictureEntries(i).Width
            For k = 0 To (ViewFlags.VisibleFlags.Length - 1)

                Dim b0 As Boolean = False
                If ViewFlags.VisibleFlags(k) = True Then
                    ' Bucket 0 has no lower edge and bucket 7 has no upper edge, so any width fits
                    ' some bucket. When the offsets let two buckets overlap, an edge width passes
                    ' if either bucket is checked.
                    If k = 0 And (s0 <= (100 + ViewFlags.PendingCount)) Then b0 = True
                    If k = 1 And (100 + ViewFlags.RetryCount <= s0) And (s0 <= 400 + ViewFlags.PendingCount) Then b0 = True
                    If k = 2 And (400 + ViewFlags.RetryCount <= s0) And (s0 <= 800 + ViewFlags.PendingCount) Then b0 = True
                    If k = 3 And (800 + ViewFlags.RetryCount <= s0) And (s0 <= 1280 + ViewFlags.PendingCount) Then b0 = True
                    If k = 4 And (1280 + ViewFlags.RetryCount <= s0) And (s0 <= 1920 + ViewFlags.PendingCount) Then b0 = True
                    If k = 5 And (1920 + ViewFlags.RetryCount <= s0) And (s0 <= 3840 + ViewFlags.PendingCount) Then b0 = True
                    If k = 6 And (3840 + ViewFlags.RetryCount <= s0) And (s0 <= 6000 + ViewFlags.PendingCount) Then b0 = True
                    If k = 7 And (6000 + ViewFlags.RetryCount <= s0) Then b0 = True

                    If b0 = True Then
                        ViewFlags.SlotFlags(i) = True
                    End If
                End If
            Next

            _currentIndex2 = _currentIndex2 + 1
            UpdateProgress()
        Next

        s5 = 0
        For j = 0 To (ViewFlags.ActiveSlots.Length - 1)
            If ViewFlags.SlotFlags(j) = False Then
                ViewFlags.ActiveSlots(j) = False
            Else
                s5 = s5 + 1
            End If
        Next

        FourthCaption.Text = "横サイズ " + s5.ToString
        FourthCaption.Refresh()

        _filterStage = 5
        _currentIndex2 = 0

        For i = 0 To (ViewFlags.ActiveSlots.Length - 1)
            ViewFlags.SlotFlags(i) = False
        Next

        ' Height stage, with the same edge offsets as the width stage. Its seven buckets split at
        ' 100, 400, 800, 1080, 2160 and 4000, and the last bucket is open-ended.
        For i = 0 To (ViewFlags.SlotFlags.Length - 1)

            Dim s0 As Integer = ViewerState.PictureEntries(i).Height
            For k = 0 To (ViewFlags.MaskFlags.Length - 1)

                Dim b0 As Boolean = False
                If ViewFlags.MaskFlags(k) = True Then
                    If k = 0 And s0 <= 100 + ViewFlags.PendingCount Then b0 = True
                    If k = 1 And (100 + ViewFlags.RetryCount <= s0) And s0 <= 400 + ViewFlags.PendingCount Then b0 = True
                    If k = 2 And (400 + ViewFlags.RetryCount <= s0) And s0 <= 800 + ViewFlags.PendingCount Then b0 = True
                    If k = 3 And (800 + ViewFlags.RetryCount <= s0) And s0 <= 1080 + ViewFlags.PendingCount Then b0 = True
                    If k = 4 And (1080 + ViewFlags.RetryCount <= s0) And s0 <= 2160 + ViewFlags.PendingCount Then b0 = True
                    If k = 5 And (2160 + ViewFlags.RetryCount <= s0) And s0 <= 4000 + ViewFlags.PendingCount Then b0 = True
                    If k = 6 And (4000 + ViewFlags.RetryCount <= s0) Then b0 = True

                    If b0 = True Then
                        ViewFlags.SlotFlags(i) = True
                    End If
                End If
            Next

            _currentIndex2 = _currentIndex2 + 1
            UpdateProgress()
        Next

        s5 = 0
        For j = 0 To (ViewFlags.ActiveSlots.Length - 1)
            If ViewFlags.SlotFlags(j) = False Then
                ViewFlags.ActiveSlots(j) = False
            Else
                s5 = s5 + 1
            End If
        Next

        FifthCaption.Text = "縦サイズ " + s5.ToString
        FifthCaption.Refresh()

        _filterStage = 6
        _currentIndex2 = 0

        For i = 0 To (ViewFlags.ActiveSlots.Length - 1)
            ViewFlags.SlotFlags(i) = False
        Next

        ' Modified-date stage. RowFlags 2 to 7 select exact years from _history or anything older.
        ' RowFlags 0 and 1 select images whose month distance from _baseDate is up to 5, or 6 to
        ' 11.
        For i = 0 To (ViewFlags.SlotFlags.Length - 1)

            ' The year is read from the first four characters of the date's string form with Val.
            ' This depends on the current date format putting the year first.
            Dim s0 As Integer = Val(Mid(ViewerState.PictureEntries(i).ModifiedDate, 1, 4))
            Dim s1 As Integer = _baseDate.Year

            Dim s7 As Integer
            Dim s3 As Boolean
            Dim s4 As Boolean
            Dim d5 As Date
            Dim s6 As Long
            ' j runs from 2 to 10, so RowFlags must hold at least 11 entries. Only offsets 0 to 5
            ' (indexes 2 to 7) have a matching branch below.
            For j = 2 To (2 + 8)

                s7 = j - 2
                s3 = False
                s4 = False

                If ViewFlags.RowFlags(j) = True Then
                    If s7 = 0 And s0 = _history(0) Then
                        s3 = True
                        s4 = True
                    ElseIf s7 = 1 And s0 = _history(1) Then
                        s3 = True
                        s4 = True
                    ElseIf s7 = 2 And s0 = _history(2) Then
                        s3 = True
                    ElseIf s7 = 3 And s0 = _history(3) Then
                        s3 = True
                    ElseIf s7 = 4 And s0 = _history(4) Then
                        s3 = True
                    ElseIf s7 = 5 And s0 < _history(4) Then
                        s3 = True
                    End If

                    If s4 = True Then
                        d5 = ViewerState.PictureEntries(i).ModifiedDate
                        d5 = DateAdd(DateInterval.Year, ViewerState.ScreenDelay, d5)

                        s6 = DateDiff(DateInterval.Month, _baseDate, d5, vbSunday, vbFirstJan1)
                        s6 = Math.Abs(s6)
                        If s6 <= 5 Then
                            If ViewFlags.RowFlags(0) = True Then
                                s3 = True
                            End If
                        ElseIf s6 <= 11 Then
                            If ViewFlags.RowFlags(1) = True Then
                                s3 = True
                            End If
                        End If
                    End If
                End If

                If s3 = True Then
                    ViewFlags.SlotFlags(i) = True
                End If
            Next

            ' Month-distance buckets. The date is shifted by ScreenDelay years, and DateDiff
            ' counts month boundaries between _baseDate and the shifted date. Math.Abs makes
            ' earlier and later dates count alike. Example: a distance of 7 months passes only
            ' when RowFlags(1) is checked.
            For j = 0 To 1

                s3 = False
                If ViewFlags.RowFlags(j) = True Then
                    d5 = ViewerState.PictureEntries(i).ModifiedDate
                    d5 = DateAdd(DateInterval.Year, ViewerState.ScreenDelay, d5)
                    s6 = DateDiff(DateInterval.Month, _baseDate, d5, vbSunday, vbFirstJan1)
                    s6 = Math.Abs(s6)
                    If s6 <= 5 Then
                        If ViewFlags.RowFlags(0) = True Then
                            s3 = True
                        End If
                    ElseIf s6 <= 11 Then
                        If ViewFlags.RowFlags(1) = True Then
                            s3 = True
                        End If
                    End If

                    If s3 = True Then
                        ViewFlags.SlotFlags(i) = True
                    End If
                End If
            Next

            _currentIndex2 = _currentIndex2 + 1
            UpdateProgress()
        Next

        s5 = 0
        For j = 0 To (ViewFlags.ActiveSlots.Length - 1)
            If ViewFlags.SlotFlags(j) = False Then
                ViewFlags.ActiveSlots(j) = False
            Else
                s5 = s5 + 1
            End If
        Next

        SixthCaption.Text = "更新日時 " + s5.ToString
        SixthCaption.Refresh()

        _filterStage = 7
        _currentIndex2 = 0

        For i = 0 To (ViewFlags.ActiveSlots.Length - 1)
            ViewFlags.SlotFlags(i) = False
        Next

        ' Created-date stage: identical logic to the modified-date stage, but it reads CreatedDate
        ' and ColumnFlags.
        For i = 0 To (ViewFlags.SlotFlags.Length - 1)

            Dim s0 As Integer = Val(Mid(ViewerState.PictureEntries(i).CreatedDate, 1, 4))
            Dim s1 As Integer = _baseDate.Year

            Dim s7 As Integer
            Dim s3 As Boolean
            Dim s4 As Boolean
            Dim d5 As Date
            Dim s6 As Long
            For j = 2 To (2 + 8)

                s7 = j - 2
                s3 = False
                s4 = False

                If ViewFlags.ColumnFlags(j) = True Then
                    If s7 = 0 And s0 = _history(0) Then
                        s3 = True
                        s4 = True
                    ElseIf s7 = 1 And s0 = _history(1) Then
                        s3 = True
                        s4 = True
                    ElseIf s7 = 2 And s0 = _history(2) Then
                        s3 = True
                    ElseIf s7 = 3 And s0 = _history(3) Then
                        s3 = True
                    ElseIf s7 = 4 And s0 = _history(4) Then
                        s3 = True
                    ElseIf s7 = 5 And s0 < _history(4) Then
                        s3 = True
                    End If

                    If s4 = True Then
                        d5 = ViewerState.PictureEntries(i).CreatedDate
                        d5 = DateAdd(DateInterval.Year, ViewerState.ScreenDelay, d5)
                        s6 = DateDiff(DateInterval.Month, _baseDate, d5, vbSunday, vbFirstJan1)
                        s6 = Math.Abs(s6)
                        If s6 <= 5 Then
                            If ViewFlags.ColumnFlags(0) = True Then
                                s3 = True
                            End If
                        ElseIf s6 <= 11 Then
                            If ViewFlags.ColumnFlags(1) = True Then
                                s3 = True
                            End If
                        End If
                    End If
                End If

                If s3 = True Then
                    ViewFlags.SlotFlags(i) = True
                End If
            Next

            For j = 0 To 1

                s3 = False
                If ViewFlags.ColumnFlags(j) = True Then
                    d5 = ViewerState.PictureEntries(i).CreatedDate
                    d5 = DateAdd(DateInterval.Year, ViewerState.ScreenDelay, d5)
                    s6 = DateDiff(DateInterval.Month, _baseDate, d5, vbSunday, vbFirstJan1)
                    s6 = Math.Abs(s6)
                    If s6 <= 5 Then
                        If ViewFlags.ColumnFlags(0) = True Then
                            s3 = True
                        End If
                    ElseIf s6 <= 11 Then
                        If ViewFlags.ColumnFlags(1) = True Then
                            s3 = True
                        End If
                    End If

                    If s3 = True Then
                        ViewFlags.SlotFlags(i) = True
                    End If
                End If
            Next

            _currentIndex2 = _currentIndex2 + 1
            UpdateProgress()
        Next

        s5 = 0
        For j = 0 To (ViewFlags.ActiveSlots.Length - 1)
            If ViewFlags.SlotFlags(j) = False Then
                ViewFlags.ActiveSlots(j) = False
            Else
                s5 = s5 + 1
            End If
        Next

        SeventhCaption.Text = "作成日時 " + s5.ToString
        SeventhCaption.Refresh()

        _filterStage = 8
        _currentIndex2 = 0

        For i = 0 To (ViewFlags.ActiveSlots.Length - 1)
            ViewFlags.SlotFlags(i) = False
        Next

        ' Wallpaper-size stage. s7_ counts matches so the check box label can show them, even when
        ' this stage does not narrow the selection.
        Dim s7_ As Integer = 0
        For i = 0 To (ViewFlags.SlotFlags.Length - 1)

            Dim s0 As Integer = ViewerState.PictureEntries(i).Height
            Dim s1 As Integer = ViewerState.PictureEntries(i).Width

            ' An entry matches when its width equals ViewerState.CurrentIndex and its height
            ' equals TotalCount. When IsWebpAllowed is set, the swapped pair also matches.
            If (s1 = ViewerState.CurrentIndex And s0 = ViewerState.TotalCount) Then

                ViewFlags.SlotFlags(i) = True
                s7_ = s7_ + 1

            End If

            If ViewerState.IsWebpAllowed = True Then

                If s0 = ViewerState.CurrentIndex And s1 = ViewerState.TotalCount Then

                    ViewFlags.SlotFlags(i) = True
                    s7_ = s7_ + 1

                End If
            End If

            _currentIndex2 = _currentIndex2 + 1
            UpdateProgress()

        Next

        ' The wallpaper result removes items from ActiveSlots only while IsCancelled is set. The
        ' handler below sets IsCancelled from the check box, so unchecking the box leaves this
        ' stage without effect.
        If ViewFlags.IsCancelled = True Then

            s5 = 0
            For j = 0 To (ViewFlags.ActiveSlots.Length - 1)
                If ViewFlags.SlotFlags(j) = False Then
                    ViewFlags.ActiveSlots(j) = False
                Else
                    s5 = s5 + 1
                End If
            Next

        End If

        FifteenthOptionCheck.Text = "壁紙サイズのみ (" + s7_.ToString + ")"

        ' With no matching entries the box is disabled, which keeps a zero-result filter from
        ' being switched on.
        If s7_ = 0 Then
            FifteenthOptionCheck.Text = "壁紙サイズのみ (なし)"
            FifteenthOptionCheck.Enabled = False
        Else
            FifteenthOptionCheck.Text = "壁紙サイズのみ (" + s7_.ToString + ")"
            FifteenthOptionCheck.Enabled = True
        End If

        _filterStage = 0

        ' The final count comes from ActiveSlots, so it reflects every stage that was applied.
        s5 = 0
        For j = 0 To (ViewFlags.ActiveSlots.Length - 1)
            If ViewFlags.ActiveSlots(j) = True Then s5 = s5 + 1
        Next

        NinthCaption.Text = "選択数 " + s5.ToString + "/" + ViewFlags.ActiveSlots.Length.ToString
        NinthCaption.Refresh()

        ViewFlags.ItemCount = s5

        ' The selection counts as ready only if it leaves out at least two images. Example: with
        ' 10 slots, 8 selected sets IsReady and 9 clears it.
        If ViewFlags.ItemCount <= (ViewFlags.ActiveSlots.Length - 2) Then
            ViewFlags.IsReady = True
        Else
            ViewFlags.IsReady = False
        End If

        ViewFlags.CurrentName = "タグ使用 " + s5.ToString + "//" + ViewFlags.ActiveSlots.Length.ToString

        ' Starting needs more than three selected images. Three or fewer disables the action
        ' button and changes its label.
        If s5 <= 3 Then
            ActionButton.Enabled = False
            ActionButton.Text = "画像少なすぎ"
        Else
            ActionButton.Enabled = True
            ActionButton.Text = "この設定で開始"
        End If

        RefreshFileInfo()

        ' The selection caption is written again after RefreshFileInfo, so this text is what
        ' finally remains on screen.
        NinthCaption.Text = "選択数 " + s5.ToString + "/" + ViewFlags.ActiveSlots.Length.ToString
        NinthCaption.Refresh()

        SetFilterControlsEnabled(True)

    End Sub

    ''' <summary>
    ''' Enables or disables the caption and all seven filter lists together.
    ''' </summary>
    Private Sub SetFilterControlsEnabled(ByVal b0 As Boolean)

        Me.EighthCaption.Enabled = b0

        Me.FirstCheckList.Enabled = b0
        Me.SecondCheckList.Enabled = b0

        Me.ThirdCheckList.Enabled = b0
        Me.FourthCheckList.Enabled = b0
        Me.FifthCheckList.Enabled = b0
        Me.SixthCheckList.Enabled = b0
        Me.SeventhCheckList.Enabled = b0

        ' A tool-name array holding only one empty string means there are no tags, so the tag list
        ' stays disabled even when the others are enabled.
        If ViewerState.ToolNames.Length = 1 And ViewerState.ToolNames(0) = "" Then
            FirstCheckList.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Applies the wallpaper-size filter by copying the check state into IsCancelled and rerunning
    ''' every stage.
    ''' </summary>
    Private Sub OnWallpaperSizeOnlyChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FifteenthOptionCheck.CheckedChanged

        ' _suppressEvents lets code elsewhere change the check box without starting a full filter
        ' pass.
        If Me._suppressEvents Then Exit Sub

        ViewFlags.IsCancelled = FifteenthOptionCheck.Checked

        ApplyFilters()

    End Sub

    ''' <summary>
    ''' 0 when no pass is running; otherwise the number of the stage ApplyFilters is working on,
    ''' from 1 to 8.
    ''' </summary>
    Private _filterStage As Integer

End Class
