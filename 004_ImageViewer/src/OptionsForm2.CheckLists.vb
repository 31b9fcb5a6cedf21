' Keeps the viewer's shared filter flags and display options in step with this options form's
' check lists, check boxes, radio buttons and scroll bars. Each check-list MouseUp handler records
' which list was used last in _activeListIndex and copies that list's check states into the
' matching ViewFlags array. It then calls ApplyFilters. SyncAllCheckStates does the same copy for
' all seven lists at once, and ApplyInvertToLists uses _activeListIndex to pick which array to
' invert. RefreshFileInfo builds the text listing in InputTextBox from PictureEntries in the order
' chosen by SelectedToolIndex and the sign of PasteLevel. Most option handlers return early while
' _suppressEvents is set, mirror the new value into the viewer window's menu items and then save
' settings.
Imports System.IO
Imports System.Threading

Partial Public Class OptionsForm2
    Inherits Form

    ''' <summary>
    ''' Holds 9 during the first listing pass of RefreshFileInfo and 10 during the second.
    ''' </summary>
    Private _listPass As Integer

    ''' <summary>
    ''' Acts on a click only when it lands on the same item as the previous click in this list. The
    ''' Static value starts at -1, so a first click on item 2 just stores 2 and returns, and a
    ''' second click on item 2 copies the checks. Checking an item therefore needs two clicks on it
    ''' before the filters are applied. Sets _activeListIndex to 0, which ApplyInvertToLists maps to
    ''' TileFlags.
    ''' </summary>
    Private Sub ApplyFirstListChecks(ByVal sender As Object, ByVal e As MouseEventArgs) Handles SecondCheckList.MouseUp
        _activeListIndex = 0
        Dim num As Integer = SecondCheckList.SelectedIndex
        Static _previousIndex0 As Integer = -1
        If num <> _previousIndex0 Then
            _previousIndex0 = num
            Exit Sub
        End If

        Dim i As Integer
        Dim bln As Boolean
        ' Item i maps straight to TileFlags(i); an item at index 6 or above matches no Case and is
        ' ignored.
        For i = 0 To SecondCheckList.Items.Count - 1
            bln = SecondCheckList.GetItemChecked(i)
            Select Case i
                Case 0
                    ViewFlags.TileFlags(0) = bln
                Case 1
                    ViewFlags.TileFlags(1) = bln
                Case 2
                    ViewFlags.TileFlags(2) = bln
                Case 3
                    ViewFlags.TileFlags(3) = bln
                Case 4
                    ViewFlags.TileFlags(4) = bln
                Case 5
                    ViewFlags.TileFlags(5) = bln
            End Select
        Next
        ApplyFilters()
    End Sub
    ''' <summary>
    ''' Uses the same two-click gate as the other lists, and its active index 4 selects ReadyFlags
    ''' for inversion.
    ''' </summary>
    Private Sub ApplySecondListChecks(ByVal sender As Object, ByVal e As MouseEventArgs) Handles ThirdCheckList.MouseUp
        _activeListIndex = 4
        Dim num As Integer = ThirdCheckList.SelectedIndex
        Static _previousIndex1 As Integer = -1
        If num <> _previousIndex1 Then
            _previousIndex1 = num
            Exit Sub
        End If

        Dim i As Integer
        Dim bln As Boolean
        For i = 0 To ThirdCheckList.Items.Count - 1
            bln = ThirdCheckList.GetItemChecked(i)
            ' Items 5 and 6 are swapped: item 5 sets ReadyFlags(6) and item 6 sets ReadyFlags(5).
            ' SyncAllCheckStates uses the same swap, so both paths agree.
            Select Case i
                Case 0
                    ViewFlags.ReadyFlags(0) = bln
                Case 1
                    ViewFlags.ReadyFlags(1) = bln
                Case 2
                    ViewFlags.ReadyFlags(2) = bln
                Case 3
                    ViewFlags.ReadyFlags(3) = bln
                Case 4
                    ViewFlags.ReadyFlags(4) = bln
                Case 6
                    ViewFlags.ReadyFlags(5) = bln
                Case 5
                    ViewFlags.ReadyFlags(6) = bln
                Case 7
                    ViewFlags.ReadyFlags(7) = bln
            End Select
        Next
        ApplyFilters()
    End Sub
    ''' <summary>
    ''' Copies every item one to one into LoadedFlags, so LoadedFlags must be at least as long as
    ''' the list. Active index 1.
    ''' </summary>
    Private Sub ApplyThirdListChecks(ByVal sender As Object, ByVal e As MouseEventArgs) Handles FirstCheckList.MouseUp
        _activeListIndex = 1
        Dim num As Integer = FirstCheckList.SelectedIndex
        Static _previousIndex2 As Integer = -1
        If num <> _previousIndex2 Then
            _previousIndex2 = num
            Exit Sub
        End If

        Dim i As Integer
        Dim bln As Boolean
        For i = 0 To FirstCheckList.Items.Count - 1
            bln = FirstCheckList.GetItemChecked(i)
            ViewFlags.LoadedFlags(i) = bln
        Next
        ApplyFilters()
    End Sub
    ''' <summary>
    ''' Copies FifthCheckList into MaskFlags, one item per slot. Active index 3.
    ''' </summary>
    Private Sub ApplyFourthListChecks(ByVal sender As Object, ByVal e As MouseEventArgs) Handles FifthCheckList.MouseUp
        _activeListIndex = 3
        Dim num As Integer = FifthCheckList.SelectedIndex
        Static _previousIndex3 As Integer = -1
        If num <> _previousIndex3 Then
            _previousIndex3 = num
            Exit Sub
        End If

        Dim i As Integer
        Dim bln As Boolean
        For i = 0 To FifthCheckList.Items.Count - 1
            bln = FifthCheckList.GetItemChecked(i)
            ViewFlags.MaskFlags(i) = bln
        Next
        ApplyFilters()
    End Sub
    ''' <summary>
    ''' Copies FourthCheckList into VisibleFlags, one item per slot. Active index 2.
    ''' </summary>
    Private Sub ApplyFifthListChecks(ByVal sender As Object, ByVal e As MouseEventArgs) Handles FourthCheckList.MouseUp
        _activeListIndex = 2
        Dim num As Integer = FourthCheckList.SelectedIndex
        Static _previousIndex4 As Integer = -1
        If num <> _previousIndex4 Then
            _previousIndex4 = num
            Exit Sub
        End If

        Dim i As Integer
        Dim bln As Boolean
        For i = 0 To FourthCheckList.Items.Count - 1
            bln = FourthCheckList.GetItemChecked(i)
            ViewFlags.VisibleFlags(i) = bln
        Next
        ApplyFilters()
    End Sub
    ''' <summary>
    ''' Reads a fixed eight items, 0 to 7, rather than Items.Count. The list must therefore hold at
    ''' least eight items, or GetItemChecked throws. Active index 5, for RowFlags.
    ''' </summary>
    Private Sub ApplySixthListChecks(ByVal sender As Object, ByVal e As MouseEventArgs) Handles SixthCheckList.MouseUp
        _activeListIndex = 5
        Dim num As Integer = SixthCheckList.SelectedIndex
        Static _previousIndex5 As Integer = -1
        If num <> _previousIndex5 Then
            _previousIndex5 = num
            Exit Sub
        End If

        Dim i As Integer
        Dim bln As Boolean
        For i = 0 To 7
            bln = SixthCheckList.GetItemChecked(i)
            ViewFlags.RowFlags(i) = bln
        Next
        ApplyFilters()
    End Sub
    ''' <summary>
    ''' Same fixed eight-item read as the sixth list, here into ColumnFlags. Active index 6.
    ''' </summary>
    Private Sub ApplySeventhListChecks(ByVal sender As Object, ByVal e As MouseEventArgs) Handles SeventhCheckList.MouseUp
        _activeListIndex = 6
        Dim num As Integer = SeventhCheckList.SelectedIndex
        Static _previousIndex6 As Integer = -1
        If num <> _previousIndex6 Then
            _previousIndex6 = num
            Exit Sub
        End If

        Dim i As Integer
        Dim bln As Boolean
        For i = 0 To 7
            bln = SeventhCheckList.GetItemChecked(i)
            ViewFlags.ColumnFlags(i) = bln
        Next
        ApplyFilters()
    End Sub
    ''' <summary>
    ''' Sets IsCursorDragging for the length of the close sequence and clears it just before Close.
    ''' Both viewer windows are hidden before the layer switch runs.
    ''' </summary>
    Private Sub ConfirmAndClose(ByVal sender As Object, ByVal e As EventArgs) Handles ConfirmButton.Click
        ViewerState.IsCursorDragging = True
        ViewerState.CropText = ""

        ViewerState.ViewerWindowInstance.Hide()
        ViewerState.SecondViewerInstance.Hide()

        ' A saved selection of 0 runs RunLayerSwitch only when at least one click was counted, and
        ' leaves ClickCount at 0 either way. Any other saved selection is written into ClickCount
        ' before the switch runs.
        If _savedSelection = 0 Then
            If ViewerState.ClickCount >= 1 Then
                ViewerState.ClickCount = 0
                ViewerState.ViewerWindowInstance.RunLayerSwitch()
            End If

            ViewerState.ClickCount = 0
        Else
            ViewerState.ClickCount = _savedSelection
            ViewerState.ViewerWindowInstance.RunLayerSwitch()
        End If
        ViewerState.ViewerWindowInstance.Hide()

        Busy = True
        ViewerState.IsCursorDragging = False
        Close()
    End Sub

    ''' <summary>
    ''' Sets PasteLevel to the scroll value, with a negative sign when SixthOptionCheck is checked.
    ''' For example, a value of 3 with the box checked gives -3, which makes RefreshFileInfo list
    ''' entries in reverse. A value of 0 gives 0 and keeps forward order even when checked.
    ''' </summary>
    Private Sub OnOffsetScroll(ByVal sender As Object, ByVal e As ScrollEventArgs) Handles HorizontalScrollBar.Scroll
        If Not SixthOptionCheck.Checked Then
            ViewerState.PasteLevel = HorizontalScrollBar.Value * 1
        Else
            ViewerState.PasteLevel = HorizontalScrollBar.Value * -1
        End If
    End Sub
    ''' <summary>
    ''' Builds the listing in up to two passes. The first pass always runs. After it, the loop bound
    ''' is forced to 100 only when followCount is still -1, meaning the current file was never found
    ''' among unselected entries. So a second pass runs only when it was found. The second pass
    ''' rebuilds s from the header, so only its text reaches InputTextBox. The caption text is saved
    ''' here and written back after the loop.
    ''' </summary>
    Private Sub RefreshFileInfo()
        Dim k As Integer
        Dim s, w, st As String
        w = NinthCaption.Text
        Dim nm As Integer
        Dim fm As Boolean
        Dim fm2 As Boolean
        Dim matchIndex, followCount As Integer
        NinthCaption.Refresh()
        s = ""
        ' With no items, shows a no-file message and leaves the caption untouched.
        If ViewFlags.ItemCount = 0 Then
            InputTextBox.Text = "該当Fileなし"
            Exit Sub
        End If
        matchIndex = -1
        followCount = -1

        For nm = 1 To 2
            _listPass = 8 + nm
            _currentIndex2 = 0
            fm2 = False  'タイトルフラグ
            fm = False '開始フラグ
            s = "画像サイズ  更新日時　作成日時" & vbCrLf

            ' followCount is still 0 after the first pass when the current file was unselected and
            ' no selected entry followed it. In that case the start marker goes straight under the
            ' header, and fm2 stops a second marker being added later.
            If nm = 2 And followCount = 0 Then
                s += "※* * * * * * * * * * * * * * * *  ここから開始  * * * * * * * * * * * * * * * * * " & vbCrLf
                fm2 = True
            End If

            Dim imfptr As Integer
            Dim ptr As Integer
            Dim st1 As String
            Dim st3 As String

            For k = 0 To ViewerState.PictureEntries.Length - 1
                imfptr = k
                ' A negative PasteLevel walks the entries from last to first. With 5 entries, k =
                ' 0 reads entry 4 and k = 4 reads entry 0.
                If ViewerState.PasteLevel < 0 Then
                    imfptr = ViewerState.PictureEntries.Length - 1 - k
                End If
                ' -10 marks "no sort mode matched". With a SelectedToolIndex outside 0–4, ptr
                ' stays -10, indexing PictureEntries with it throws, and the Catch skips the
                ' entry.
                ptr = -10
                st1 = ""
                Try
                    ' The FrameInfos field used depends on the sort mode: 0 NameOrder, 1 DateOrder, 2
                    ' CreatedOrder, 3 SizeOrder, 4 ShuffledOrder.
                    Select Case ViewerState.SelectedToolIndex
                        Case 0 '参照順
                            ptr = ViewerState.FrameInfos(imfptr).NameOrder
                        Case 3
                            ptr = ViewerState.FrameInfos(imfptr).SizeOrder
                            st1 = "(" & Strings.Right("   " & ViewerState.PictureEntries(ptr).ImageWidth, 4) + ","
                            st1 = st1 & Strings.Right("   " & ViewerState.PictureEntries(ptr).Height, 4) + ")  "
                        Case 1 '更新日時
                            ptr = ViewerState.FrameInfos(imfptr).DateOrder
                            st1 = Mid(ViewerState.PictureEntries(ptr).ModifiedDate, 3, 8) & "  "
                        Case 2 '作成日時
                            ptr = ViewerState.FrameInfos(imfptr).CreatedOrder
                            st1 = Mid(ViewerState.PictureEntries(ptr).CreatedDate, 3, 8) & "  "
                        Case 4
                            ptr = ViewerState.FrameInfos(imfptr).ShuffledOrder
                    End Select
                    ' These lines overwrite whatever the Select built, so every mode lists the
                    ' same columns. For example, a width of 640 and Height of 480 give "( 640, 480)
                    ' ", followed by 8 characters of ModifiedDate and 8 of CreatedDate, each taken
                    ' from the third character on.
                    st1 = "(" & Strings.Right("   " & ViewerState.PictureEntries(ptr).ImageWidth, 4) + ","
                    st1 = st1 & Strings.Right("   " & ViewerState.PictureEntries(ptr).Height, 4) + ")  "
                    st1 = st1 & Mid(ViewerState.PictureEntries(ptr).ModifiedDate, 3, 8) & "  "
                    st1 = st1 & Mid(ViewerState.PictureEntries(ptr).CreatedDate, 3, 8) & "  "
                    ' Only entries whose ActiveSlots flag is set are listed. The text is the file
                    ' name of ShownName, replaced by ListText when that is non-empty, with the
                    ' size and date columns in front. A non-empty ViewFlags.Names entry replaces
                    ' the name but keeps the columns.
                    If ptr <> -10 Then 'チェックがセットしていれば
                        If ViewFlags.ActiveSlots(ptr) Then
                            st = ViewerState.PictureEntries(ptr).ShownName
                            st = System.IO.Path.GetFileName(st)
                            If ViewerState.PictureEntries(ptr).ListText <> "" Then st = ViewerState.PictureEntries(ptr).ListText
                            If st1 <> "" Then st = st1 & st
                            st3 = ViewFlags.Names(ptr)
                            If st3 <> "" Then st = st1 & st3
                            matchIndex = -1
                            ' Once the current file has been seen among unselected entries, this
                            ' counts the selected entries listed after it.
                            If followCount >= 0 Then followCount += 1

                            ' Puts the start marker before the first selected entry whose shown
                            ' name and thumbnail path both match the current file; fm keeps it to
                            ' one marker per pass.
                            If ViewerState.PictureEntries(ptr).ShownName = Path.GetFileName(ViewerState.FilePath) _
                                    AndAlso ViewerState.ThumbnailInstance.Files(ptr) = ViewerState.FilePath _
                                    AndAlso Not fm Then
                                s += "* * * * * * * * * * * * * * * * *  ここから開始  * * * * * * * * * * * * * * * * * " & vbCrLf
                                fm = True
                            End If
                            s += st & vbCrLf
                        Else
                            ' An unselected entry that matches the current file sets followCount
                            ' to 0, which makes a second pass run. In that second pass it also
                            ' places the start marker where the file would be, unless a marker was
                            ' already written.
                            If ViewerState.PictureEntries(ptr).ShownName = Path.GetFileName(ViewerState.FilePath) Then
                                matchIndex = imfptr
                                followCount = 0
                                If nm <> 1 And fm2 = False AndAlso fm = False Then
                                    s += "* * * * * * * * * * * * * * ※* * *  ここから開始  * * * * * * * * * * * * * * * * * " & vbCrLf
                                    fm = True
                                End If
                            End If
                        End If
                    End If
                Catch ex As Exception
                End Try
                ' Counts every entry visited, including skipped ones, before updating progress.
                _currentIndex2 += 1

                UpdateProgress()
            Next

            If followCount < 1 And followCount <> 0 Then
                If followCount = -1 Then
                    nm = 100
                End If
            End If
        Next
        InputTextBox.Text = s

        NinthCaption.Text = w
        NinthCaption.Refresh()
    End Sub
    ''' <summary>
    ''' Works like a one-shot button. Checking the box checks every item and applies the filters,
    ''' then after half a second the box unchecks itself. That uncheck raises CheckedChanged again,
    ''' but the early exit on an unchecked box stops it there.
    ''' </summary>
    Private Sub ApplyTimedOptionOn(ByVal sender As Object, ByVal e As EventArgs) Handles FirstOptionCheck.CheckedChanged
        FirstOptionCheck.Refresh()
        If Not FirstOptionCheck.Checked Then Exit Sub
        Call SetAllItemsChecked(True)
        ApplyFilters()
        Thread.Sleep(500)
        FirstOptionCheck.Checked = False
    End Sub
    ''' <summary>
    ''' Same one-shot pattern as ApplyTimedOptionOn, but it clears every item instead.
    ''' </summary>
    Private Sub ApplyTimedOptionOff(ByVal sender As Object, ByVal e As EventArgs) Handles SecondOptionCheck.CheckedChanged
        SecondOptionCheck.Refresh()
        If Not SecondOptionCheck.Checked Then Exit Sub

        Call SetAllItemsChecked(False)
        ApplyFilters()


        Thread.Sleep(500)
        SecondOptionCheck.Checked = False
    End Sub
    ''' <summary>
    ''' Writes the option into IsHistoryEnabled, mirrors it into two viewer menu items and saves the
    ''' settings.
    ''' </summary>
    Private Sub ToggleSharedOption(ByVal sender As Object, ByVal e As EventArgs) Handles ThirdOptionCheck.CheckedChanged
        If _suppressEvents Then Exit Sub
        ViewerState.IsHistoryEnabled = ThirdOptionCheck.Checked
        ViewerState.ViewerWindowInstance.LoopOnceMenuItem.Checked = ViewerState.IsHistoryEnabled
        ViewerState.ViewerWindowInstance.MenuItem483.Checked = ViewerState.IsHistoryEnabled
        App.Settings.Core.Imaging2.CanvasController.SaveSettings2()
    End Sub
    ''' <summary>
    ''' FourthOptionCheck and EleventhOptionCheck exclude each other. The other box is cleared
    ''' before the _suppressEvents check, so the exclusion holds even during suppressed updates.
    ''' </summary>
    Private Sub ToggleOptionB(ByVal sender As Object, ByVal e As EventArgs) Handles FourthOptionCheck.CheckedChanged
        If FourthOptionCheck.Checked Then EleventhOptionCheck.Checked = False
        If _suppressEvents Then
            Exit Sub
        End If
        MainForm2.AllowTransparency = FourthOptionCheck.Checked
        ViewerState.ViewerWindowInstance.TransparencyMenuItem.Checked = MainForm2.AllowTransparency
        ViewerState.ViewerWindowInstance.MenuItem522.Checked = MainForm2.AllowTransparency
        App.Settings.Core.Imaging2.CanvasController.SaveSettings2()
    End Sub
    ''' <summary>
    ''' Besides mirroring IsTrackingEnabled into two menu items, it enables the two position radios
    ''' only while tracking is on.
    ''' </summary>
    Private Sub ToggleOptionC(ByVal sender As Object, ByVal e As EventArgs) Handles FifthOptionCheck.CheckedChanged
        If _suppressEvents Then Exit Sub
        ViewerState.IsTrackingEnabled = FifthOptionCheck.Checked
        ViewerState.ViewerWindowInstance.ShowNumberMenuItem.Checked = ViewerState.IsTrackingEnabled
        ViewerState.ViewerWindowInstance.MenuItem493.Checked = ViewerState.IsTrackingEnabled
        SecondOptionRadio.Enabled = ViewerState.IsTrackingEnabled
        FirstOptionRadio.Enabled = ViewerState.IsTrackingEnabled
        App.Settings.Core.Imaging2.CanvasController.SaveSettings2()
    End Sub
    ''' <summary>
    ''' Each of the two position radios checks its own pair of menu items and unchecks the other
    ''' pair, so only one position shows as checked in the viewer menus.
    ''' </summary>
    Private Sub DisableAlternateMode(ByVal sender As Object, ByVal e As EventArgs) Handles FirstOptionRadio.CheckedChanged
        If _suppressEvents Then Exit Sub

        MainForm2.AltDisplayMode = False
        ViewerState.ViewerWindowInstance.NumberCenterMenuItem.Checked = True
        ViewerState.ViewerWindowInstance.MenuItem503.Checked = True
        ViewerState.ViewerWindowInstance.NumberBottomRightMenuItem.Checked = False
        ViewerState.ViewerWindowInstance.MenuItem513.Checked = False
        App.Settings.Core.Imaging2.CanvasController.SaveSettings2()
    End Sub
    Private Sub EnableAlternateMode(ByVal sender As Object, ByVal e As EventArgs) Handles SecondOptionRadio.CheckedChanged
        If _suppressEvents Then Exit Sub
        MainForm2.AltDisplayMode = True
        ViewerState.ViewerWindowInstance.NumberCenterMenuItem.Checked = False
        ViewerState.ViewerWindowInstance.MenuItem503.Checked = False
        ViewerState.ViewerWindowInstance.NumberBottomRightMenuItem.Checked = True
        ViewerState.ViewerWindowInstance.MenuItem513.Checked = True
        App.Settings.Core.Imaging2.CanvasController.SaveSettings2()

    End Sub
    ''' <summary>
    ''' Uses the same sign rule as OnOffsetScroll, but it runs when the direction box changes and
    ''' also saves the settings.
    ''' </summary>
    Private Sub UpdateScrollOffset(ByVal sender As Object, ByVal e As EventArgs) Handles SixthOptionCheck.CheckedChanged
        If _suppressEvents Then Exit Sub
        If Not SixthOptionCheck.Checked Then
            ViewerState.PasteLevel = HorizontalScrollBar.Value * 1
        Else
            ViewerState.PasteLevel = HorizontalScrollBar.Value * -1
        End If
        App.Settings.Core.Imaging2.CanvasController.SaveSettings2()
    End Sub
    ''' <summary>
    ''' A radio's CheckedChanged fires both for the button being cleared and for the one being set.
    ''' The early exit on an unchecked button makes each sort choice run once. The value written to
    ''' SelectedToolIndex picks the FrameInfos order field that RefreshFileInfo reads.
    ''' </summary>
    Private Sub SelectModeZero(ByVal sender As Object, ByVal e As EventArgs) Handles ThirdOptionRadio.CheckedChanged
        If Not ThirdOptionRadio.Checked Then Exit Sub
        If _suppressEvents Then Exit Sub
        ViewerState.ViewerWindowInstance.ApplyRating(0, " ")
        ViewerState.SelectedToolIndex = 0
        ViewerState.ViewerWindowInstance.MenuItem41.Checked = True

        RefreshFileInfo()

    End Sub
    ''' <summary>
    ''' Mode 3 lists entries in SizeOrder.
    ''' </summary>
    Private Sub SelectModeThree(ByVal sender As Object, ByVal e As EventArgs) Handles SixthOptionRadio.CheckedChanged
        If Not SixthOptionRadio.Checked Then Exit Sub
        If _suppressEvents Then Exit Sub
        ViewerState.ViewerWindowInstance.ApplyRating(3, " ")
        ViewerState.SelectedToolIndex = 3
        ViewerState.ViewerWindowInstance.MenuItem42.Checked = True
        RefreshFileInfo()
    End Sub
    ''' <summary>
    ''' Mode 1 lists entries in DateOrder.
    ''' </summary>
    Private Sub SelectModeOne(ByVal sender As Object, ByVal e As EventArgs) Handles FourthOptionRadio.CheckedChanged
        If Not FourthOptionRadio.Checked Then Exit Sub
        If _suppressEvents Then Exit Sub
        ViewerState.ViewerWindowInstance.ApplyRating(1, " ")
        ViewerState.SelectedToolIndex = 1
        ViewerState.ViewerWindowInstance.MenuItem44.Checked = True
        RefreshFileInfo()
    End Sub
    ''' <summary>
    ''' Mode 2 lists entries in CreatedOrder.
    ''' </summary>
    Private Sub SelectModeTwo(ByVal sender As Object, ByVal e As EventArgs) Handles FifthOptionRadio.CheckedChanged
        If Not FifthOptionRadio.Checked Then Exit Sub
        If _suppressEvents Then Exit Sub

        ViewerState.ViewerWindowInstance.ApplyRating(2, " ")
        ViewerState.SelectedToolIndex = 2
        ViewerState.ViewerWindowInstance.MenuItem43.Checked = True
        RefreshFileInfo()
    End Sub
    ''' <summary>
    ''' Mode 4 calls ShuffleOrder before rebuilding the listing, which then reads ShuffledOrder.
    ''' </summary>
    Private Sub SelectModeFour(ByVal sender As Object, ByVal e As EventArgs) Handles SeventhOptionRadio.CheckedChanged
        If Not SeventhOptionRadio.Checked Then Exit Sub
        If _suppressEvents Then
            Exit Sub
        End If
        ViewerState.ViewerWindowInstance.ApplyRating(4, " ")
        ViewerState.SelectedToolIndex = 4
        ViewerState.ViewerWindowInstance.MenuItem45.Checked = True
        ViewerState.ViewerWindowInstance.ShuffleOrder()
        RefreshFileInfo()
    End Sub

    ''' <summary>
    ''' The seventh and eighth boxes can't both be cleared: clearing the last checked one checks it
    ''' again, which raises this handler once more. ViewFlags.IsBusy is updated before the
    ''' _suppressEvents check, so it follows the box even during suppressed updates.
    ''' </summary>
    Private Sub OnPrimaryRadioChanged(ByVal sender As Object, ByVal e As EventArgs) Handles SeventhOptionCheck.CheckedChanged
        If Not EighthOptionCheck.Checked And Not SeventhOptionCheck.Checked Then
            SeventhOptionCheck.Checked = True
        End If
        ViewFlags.IsBusy = SeventhOptionCheck.Checked
        If _suppressEvents Then Exit Sub
        RefreshStatistics()
        SyncAllCheckStates()
        ApplyFilters()
    End Sub
    ''' <summary>
    ''' Mirrors OnPrimaryRadioChanged, keeping ViewFlags.IsEnabled in step with the eighth box.
    ''' </summary>
    Private Sub OnSecondaryRadioChanged(ByVal sender As Object, ByVal e As EventArgs) Handles EighthOptionCheck.CheckedChanged
        If Not EighthOptionCheck.Checked And Not SeventhOptionCheck.Checked Then
            EighthOptionCheck.Checked = True
        End If
        ViewFlags.IsEnabled = EighthOptionCheck.Checked

        If _suppressEvents Then
            Exit Sub
        End If
        RefreshStatistics()
        SyncAllCheckStates()
        ApplyFilters()
    End Sub
    ''' <summary>
    ''' Copies all seven lists into their flag arrays with the same mappings as the MouseUp
    ''' handlers, including the item 5/6 swap for ReadyFlags. Unlike those handlers, it has no
    ''' two-click gate.
    ''' </summary>
    Private Sub SyncAllCheckStates()
        Dim i As Integer
        Dim bln As Boolean

        For i = 0 To FirstCheckList.Items.Count - 1
            bln = FirstCheckList.GetItemChecked(i)
            ViewFlags.LoadedFlags(i) = bln
        Next
        For i = 0 To FourthCheckList.Items.Count - 1
            bln = FourthCheckList.GetItemChecked(i)
            ViewFlags.VisibleFlags(i) = bln
        Next
        For i = 0 To FifthCheckList.Items.Count - 1
            bln = FifthCheckList.GetItemChecked(i)
            ViewFlags.MaskFlags(i) = bln
        Next
        For i = 0 To ThirdCheckList.Items.Count - 1
            bln = ThirdCheckList.GetItemChecked(i)
            Select Case i
                Case 0
                    ViewFlags.ReadyFlags(0) = bln
                Case 1
                    ViewFlags.ReadyFlags(1) = bln
                Case 2
                    ViewFlags.ReadyFlags(2) = bln
                Case 3
                    ViewFlags.ReadyFlags(3) = bln
                Case 4
                    ViewFlags.ReadyFlags(4) = bln
                Case 5
                    ViewFlags.ReadyFlags(6) = bln
                Case 6
                    ViewFlags.ReadyFlags(5) = bln
                Case 7
                    ViewFlags.ReadyFlags(7) = bln
            End Select
        Next

        ' As in the per-list handlers, the sixth and seventh lists are read as exactly eight
        ' items.
        For i = 0 To 7
            bln = SixthCheckList.GetItemChecked(i)
            ViewFlags.RowFlags(i) = bln
        Next
        For i = 0 To 7
            bln = SeventhCheckList.GetItemChecked(i)
            ViewFlags.ColumnFlags(i) = bln
        Next
        For i = 0 To SecondCheckList.Items.Count - 1
            bln = SecondCheckList.GetItemChecked(i)
            ' Item i lists the pictures rated i stars (see RefreshStatistics), so it sets TileFlags(i).
            Select Case i
                Case 0
                    ViewFlags.TileFlags(0) = bln
                Case 1
                    ViewFlags.TileFlags(1) = bln
                Case 2
                    ViewFlags.TileFlags(2) = bln
                Case 3
                    ViewFlags.TileFlags(3) = bln
                Case 4
                    ViewFlags.TileFlags(4) = bln
                Case 5
                    ViewFlags.TileFlags(5) = bln
            End Select
        Next
    End Sub

    ''' <summary>
    ''' The listing is rebuilt only when the text box is being shown; hiding it leaves its text as
    ''' it was.
    ''' </summary>
    Private Sub OnPreviewToggle(ByVal sender As Object, ByVal e As EventArgs) Handles TwelfthOptionCheck.CheckedChanged
        InputTextBox.Visible = TwelfthOptionCheck.Checked
        InputTextBox.BringToFront()
        If Not TwelfthOptionCheck.Checked Then Exit Sub
        RefreshFileInfo()
    End Sub
    ''' <summary>
    ''' Inverts only the flag array of the list clicked last, as chosen by _activeListIndex. It then
    ''' calls RestoreCheckStates and ApplyFilters, and after 300 ms unchecks itself. That uncheck is
    ''' stopped by the early exit on an unchecked box.
    ''' </summary>
    Private Sub ApplyInvertToLists(ByVal sender As Object, ByVal e As EventArgs) Handles NinthOptionCheck.CheckedChanged
        If Not NinthOptionCheck.Checked Then Exit Sub
        NinthOptionCheck.Refresh()
        Select Case _activeListIndex
            Case 2
                InvertBooleanArray(ViewFlags.VisibleFlags)
            Case 3
                InvertBooleanArray(ViewFlags.MaskFlags)
            Case 1
                InvertBooleanArray(ViewFlags.LoadedFlags)
            Case 4
                InvertBooleanArray(ViewFlags.ReadyFlags)
            Case 5
                InvertBooleanArray(ViewFlags.RowFlags)
            Case 6
                InvertBooleanArray(ViewFlags.ColumnFlags)
            Case 0
                InvertBooleanArray(ViewFlags.TileFlags)
        End Select
        RestoreCheckStates()
        ApplyFilters()
        Thread.Sleep(300)
        NinthOptionCheck.Checked = False
        NinthOptionCheck.Refresh()
    End Sub
    'untyped/object の配列を添字０からすべて反転する
    Private Sub InvertBooleanArray(ByRef bol)
        Dim i As Integer
        For i = 0 To bol.length - 1
            bol(i) = Not (bol(i))
        Next
    End Sub
    ''' <summary>
    ''' The Static counter lets only the first two calls do anything. Size limits and caption
    ''' colours are set only on the second call, and every later call returns at once. i1 and i2 are
    ''' the border and title sizes, the window size minus the client size.
    ''' </summary>
    Private Sub ApplyLayoutSize()
        Static _cachedTop As Integer = 0

        _cachedTop = _cachedTop + 1
        If _cachedTop >= 3 Then Exit Sub
        Dim al As Size
        Dim sz As Size
        sz = MyBase.ClientSize
        al = MyBase.Size
        Dim i1 As Integer
        Dim i2 As Integer
        Dim i3 As Integer
        Dim i4 As Integer
        Dim i5 As Integer
        i1 = al.Width - sz.Width
        i2 = al.Height - sz.Height
        _baseClientWidth = sz.Width
        _baseClientHeight = sz.Height
        i5 = 1 / _gridColumns
        ' With _scaleFactor 1, the minimum client area is 369 + 24 + 24 = 417 wide and 40 + 158 =
        ' 198 high. The maximum is 920 by 620, with the borders i1 and i2 added to both limits.
        i3 = 369 * _scaleFactor + 24 * _scaleFactor + 24.0
        i4 = 40 * _scaleFactor + 158 * _scaleFactor
        _baseClientWidth = 912 * _scaleFactor
        _baseClientHeight = 593 * _scaleFactor

        If _cachedTop = 2 Then
            Me.MaximumSize = New Size((920 * _scaleFactor + i1), (620 * _scaleFactor + i2))
            Me.MinimumSize = New Size(i3 + 0 + i1, i4 + i2)
            Me.MaximumSize = New Size((920 * _scaleFactor + i1), (620 * _scaleFactor + i2))
            Me.MinimumSize = New Size(i3 + 0 + i1, i4 + i2)

            ' Setting each caption's fore colour to the default back colour makes its text blend
            ' into the background.
            ThirteenthCaption.BackColor = System.Windows.Forms.Control.DefaultBackColor
            ThirteenthCaption.ForeColor = System.Windows.Forms.Control.DefaultBackColor
            FourteenthCaption.BackColor = System.Windows.Forms.Control.DefaultBackColor
            FourteenthCaption.ForeColor = System.Windows.Forms.Control.DefaultBackColor

            Me.Refresh()
        End If

    End Sub


#Region "パネルオートスクロール"
    ''' <summary>
    ''' Scrolls only horizontally, because the Y term is multiplied by 0. Suppose the panel is
    ''' scrolled 100 pixels, so AutoScrollPosition.X reads -100, and the mouse is pressed at x = 50.
    ''' _cellIndex is then 150. Dragging to x = 30 sets the scroll to 120, so the content follows
    ''' the mouse.
    ''' </summary>
    Private Sub DragPanel(ByVal sender As Object, ByVal e As MouseEventArgs) Handles MainPanel.MouseMove
        If e.Button = Windows.Forms.MouseButtons.None Then Exit Sub
        MainPanel.AutoScrollPosition = New Point((_cellIndex - e.X), (_dragStartScrollY - e.Y * 0))
    End Sub
    ''' <summary>
    ''' AutoScrollPosition reads back as negative offsets, so they are negated here to get positive
    ''' scroll values for DragPanel to set. The Y start keeps the current vertical scroll.
    ''' </summary>
    Private Sub BeginPanelDrag(ByVal sender As Object, ByVal e As MouseEventArgs) Handles MainPanel.MouseDown
        Dim orgX, orgY As Integer
        orgX = MainPanel.AutoScrollPosition.X
        orgY = MainPanel.AutoScrollPosition.Y
        _cellIndex = -orgX + e.X * 1
        _dragStartScrollY = -orgY + e.Y * 1 * 0
        _lastMouseX = e.X
        _frameCount = orgX
    End Sub
#End Region

#Region " DrawBmp "
    ''' <summary>
    ''' Clears FourthOptionCheck to keep the pair exclusive. During startup, IsSecondaryView is left
    ''' unchanged.
    ''' </summary>
    Private Sub OnExclusiveToggle(ByVal sender As Object, ByVal e As EventArgs) Handles EleventhOptionCheck.CheckedChanged
        If EleventhOptionCheck.Checked Then FourthOptionCheck.Checked = False
        If ViewerState.IsStartupShown Then
            Exit Sub
        End If
        MainForm2.IsSecondaryView = EleventhOptionCheck.Checked
    End Sub


    Private Sub OnIgnoredScroll(ByVal sender As Object, ByVal e As ScrollEventArgs) Handles SecondHorizontalScrollBar.Scroll

    End Sub
    ''' <summary>
    ''' Applies the scroll bar value only when the mouse leaves it, not on each Scroll event. The
    ''' value is clamped to 15–255, so 10 becomes 15. The unclamped value is compared with AlphaMax
    ''' first, so an unchanged value causes no redraw.
    ''' </summary>
    Private Sub OnThresholdChanged(ByVal sender As Object, ByVal e As EventArgs) Handles SecondHorizontalScrollBar.MouseLeave
        If SecondHorizontalScrollBar.Value = ViewerState.AlphaMax Then
            Exit Sub
        End If

        Dim i As Integer
        i = SecondHorizontalScrollBar.Value
        If i < 15 Then
            i = 15
        End If
        If i > 255 Then
            i = 255
        End If
        ViewerState.AlphaMax = i
        ViewerState.MinAlpha = ViewerState.AlphaMax
        ViewerState.ViewerWindowInstance._savedState = ViewerState.AlphaMax
        ViewerState.ViewerWindowInstance.RedrawPicture()

    End Sub
    ''' <summary>
    ''' The thirteenth and fourteenth boxes exclude each other. Checked fourteenth gives ColumnWidth
    ''' 2, checked thirteenth gives 3, and neither gives 1. These are Click handlers, so unchecking
    ''' the other box in code does not run that box's handler.
    ''' </summary>
    Private Sub OnModeAChanged(ByVal sender As Object, ByVal e As EventArgs) Handles FourteenthOptionCheck.Click
        If _suppressEvents Then
            Exit Sub
        End If

        If FourteenthOptionCheck.Checked Then
            ThirteenthOptionCheck.Checked = False
            ViewerState.ColumnWidth = 2
        Else
            If Not ThirteenthOptionCheck.Checked Then
                ViewerState.ColumnWidth = 1
            End If
        End If
        RefreshModeChecks()
    End Sub
    Private Sub OnModeBChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ThirteenthOptionCheck.Click
        If _suppressEvents Then
            Exit Sub
        End If
        If ThirteenthOptionCheck.Checked Then
            FourteenthOptionCheck.Checked = False
            ViewerState.ColumnWidth = 3
        Else
            If Not FourteenthOptionCheck.Checked Then
                ViewerState.ColumnWidth = 1
            End If
        End If
        RefreshModeChecks()
    End Sub
    ''' <summary>
    ''' Clears all three width menu items and then checks the one matching ColumnWidth. A value
    ''' other than 1–3 leaves none checked. CropText is set to the current file before the viewer
    ''' navigates and redraws.
    ''' </summary>
    Private Sub RefreshModeChecks()
        ViewerState.ViewerWindowInstance.MenuItem233.Checked = False
        ViewerState.ViewerWindowInstance.MenuItem243.Checked = False
        ViewerState.ViewerWindowInstance.MenuItem253.Checked = False

        Select Case ViewerState.ColumnWidth
            Case 2
                ViewerState.ViewerWindowInstance.MenuItem243.Checked = True
            Case 3
                ViewerState.ViewerWindowInstance.MenuItem253.Checked = True
            Case 1
                ViewerState.ViewerWindowInstance.MenuItem233.Checked = True
        End Select
        ViewerState.CropText = ViewerState.FilePath
        ViewerState.ViewerWindowInstance.NavigateToImage(0)
        ViewerState.ViewerWindowInstance.RedrawPicture()
    End Sub
#End Region

    Private Sub OnPreviewClick(ByVal sender As Object, ByVal e As EventArgs) Handles InputTextBox.DoubleClick
        ShowPreviewIfReady()
    End Sub
    ''' <summary>
    ''' Does nothing unless the picture is visible, CropText is non-empty and that file exists.
    ''' </summary>
    Private Sub ShowPreviewIfReady()
        Dim AllowChangeImf As Boolean
        If Not Picture.Visible Then
            Exit Sub
        End If
        If ViewerState.CropText = "" Then
            Exit Sub
        End If
        If Not File.Exists(ViewerState.CropText) Then
            Exit Sub
        End If
        ViewerState.ViewerWindowInstance.Hide()
        ViewerState.ViewerWindowInstance.NavigateToImage(1)
        ' Any modifier, key or pointer flag leaves the pan and zoom values untouched, and the
        ' thumbnail refresh and redraw are skipped.
        If ViewerState.IsModifierDown Or ViewerState.IsKeyDown Or ViewerState.IsPointerMoved Then
            AllowChangeImf = False
        Else

            AllowChangeImf = True
        End If

        If AllowChangeImf Then
            ' When the layout values reach CurrentIndex or TotalCount, they become PanX and PanY.
            ' Zoom is then set to half the difference plus an offset. For example, FilterMode 800,
            ' PanX 600 and SearchHits 0 give ZoomX = 400 - 300 + 0 = 100.
            If ViewerState.LayoutColumns >= ViewerState.CurrentIndex Or ViewerState.LayoutRows >= ViewerState.TotalCount Then
                ViewerState.PanX = ViewerState.LayoutColumns
                ViewerState.PanY = ViewerState.LayoutRows
                ViewerState.ZoomX = ViewerState.FilterMode / 2 - ViewerState.PanX / 2 + ViewerState.SearchHits
                ViewerState.ZoomY = ViewerState.FilterLevel / 2 - ViewerState.PanY / 2 + ViewerState.SearchStart
            End If

            ViewerState.ThumbnailInstance.Refresh()
            ViewerState.ViewerWindowInstance.RedrawPicture()

        End If
        ' After a 200 ms pause the viewer is shown again. CropText is cleared before this form
        ' closes, so a later call returns at the CropText check.
        Thread.Sleep(200)
        ViewerState.ViewerWindowInstance.Show()
        ViewerState.CropText = ""
        Close()
    End Sub
End Class
