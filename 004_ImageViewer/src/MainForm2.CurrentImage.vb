Partial Public Class MainForm2
    Inherits Form

    ''' <summary>
    ''' LoadCurrentImage2 sets this True around each batch of NavigateToImage calls and back to
    ''' False when the batch ends.
    ''' </summary>
    Public IsSilentNavigation As Boolean

    ''' <summary>
    ''' Repositions the strip for a new mode. It reads the file shown under SelectedToolIndex, finds
    ''' the item whose entry under mode is that same path, and then scans frames for the one whose
    ''' derived item is that item.
    ''' </summary>
    Public Sub ApplyModeSelection(ByVal mode As Object)
        ' All five main-form mode items are cleared here, and this method does not check any of
        ' them again.
        Me.MenuItem41.Checked = False
        Me.MenuItem42.Checked = False
        Me.MenuItem44.Checked = False
        Me.MenuItem43.Checked = False
        Me.MenuItem45.Checked = False
        Dim toolIndex As Integer = ViewerState.SelectedToolIndex
        Dim savedFrame As Integer
        Dim candidatePath As String
        Dim currentPath As String
        Dim matchedFrame As Integer
        Dim matchedIndex As Integer
        Dim firstIndex As Integer
        Dim entryIndex As Integer
        ' The item for a frame is the frame plus 6, wrapped into the path count. With 20 paths,
        ' FrameIndex 17 gives 23 and then 3; with 11 or fewer paths the frame number is used as
        ' is.
        Dim itemIndex As Integer = 6 + ViewerState.ThumbnailInstance.FrameIndex
        If ViewerState.ThumbnailInstance.FilePaths.Length <= 11 Then
            itemIndex = ViewerState.ThumbnailInstance.FrameIndex
        Else
            Do While True
                If itemIndex < 0 Then
                    itemIndex += ViewerState.ThumbnailInstance.FilePaths.Length
                ElseIf itemIndex >= ViewerState.ThumbnailInstance.FilePaths.Length Then
                    itemIndex -= ViewerState.ThumbnailInstance.FilePaths.Length
                Else
                    Exit Do
                End If
            Loop
        End If
        firstIndex = itemIndex
        Dim readError As Exception
        Try
            ' SelectedToolIndex values 0 to 4 pick FirstIndex, SecondIndex, ThirdIndex,
            ' FourthIndex and FifthIndex in turn. A failed lookup is swallowed and leaves
            ' currentPath Nothing.
            Select Case toolIndex
                Case 0
                    entryIndex = ViewerState.FrameInfos(itemIndex).FirstIndex
                Case 3
                    entryIndex = ViewerState.FrameInfos(itemIndex).FourthIndex
                Case 1
                    entryIndex = ViewerState.FrameInfos(itemIndex).SecondIndex
                Case 2
                    entryIndex = ViewerState.FrameInfos(itemIndex).ThirdIndex
                Case 4
                    entryIndex = ViewerState.FrameInfos(itemIndex).FifthIndex
            End Select
            currentPath = ViewerState.ThumbnailInstance.FilePaths(entryIndex)
        Catch readError
        End Try
        Dim searchIndex As Integer
        Dim searchError As Exception
        Dim frame As Integer
        ' Setting searchIndex to 1000000 ends the loop at the first match. A failed lookup leaves
        ' candidatePath holding the previous item's path. If nothing matches, matchedIndex keeps
        ' its default 0, so the frame scan below then looks for the frame that shows item 0.
        For searchIndex = 0 To ViewerState.ThumbnailInstance.FilePaths.Length - 1
            itemIndex = searchIndex
            Try
                ' The CursorState values map Normal, Move, Range, Zoom and Crop to FirstIndex,
                ' SecondIndex, ThirdIndex, FourthIndex and FifthIndex.
                Select Case mode
                    Case ViewerState.CursorState.Normal
                        entryIndex = ViewerState.FrameInfos(itemIndex).FirstIndex
                    Case ViewerState.CursorState.Zoom
                        entryIndex = ViewerState.FrameInfos(itemIndex).FourthIndex
                    Case ViewerState.CursorState.Move
                        entryIndex = ViewerState.FrameInfos(itemIndex).SecondIndex
                    Case ViewerState.CursorState.Range
                        entryIndex = ViewerState.FrameInfos(itemIndex).ThirdIndex
                    Case ViewerState.CursorState.Crop
                        entryIndex = ViewerState.FrameInfos(itemIndex).FifthIndex
                End Select
                candidatePath = ViewerState.ThumbnailInstance.FilePaths(entryIndex)
            Catch searchError
            End Try
            ' In VB, two Nothing strings compare equal, so if both lookups fail the first item
            ' tried counts as the match.
            If currentPath = candidatePath Then
                matchedIndex = itemIndex
                searchIndex = 1000000
            End If
        Next
        matchedFrame = -1
        ' Kept so FrameIndex can be put back if no frame produces the matched item.
        savedFrame = ViewerState.ThumbnailInstance.FrameIndex
        ' FrameIndex itself is written on every pass, so when the loop stops early it is left at
        ' the matching frame.
        For frame = 0 To ViewerState.ThumbnailInstance.FilePaths.Length - 1
            ViewerState.ThumbnailInstance.FrameIndex = frame
            If ViewerState.ThumbnailInstance.FrameIndex >= ViewerState.ThumbnailInstance.FilePaths.Length Then
                ViewerState.ThumbnailInstance.FrameIndex -= ViewerState.ThumbnailInstance.FilePaths.Length
            End If
            If ViewerState.ThumbnailInstance.FrameIndex < 0 Then
                ViewerState.ThumbnailInstance.FrameIndex += ViewerState.ThumbnailInstance.FilePaths.Length
            End If
            itemIndex = 6 + ViewerState.ThumbnailInstance.FrameIndex
            If ViewerState.ThumbnailInstance.FilePaths.Length <= 11 Then
                itemIndex = ViewerState.ThumbnailInstance.FrameIndex
            Else
                Do While True
                    If itemIndex < 0 Then
                        itemIndex += ViewerState.ThumbnailInstance.FilePaths.Length
                    ElseIf itemIndex >= ViewerState.ThumbnailInstance.FilePaths.Length Then
                        itemIndex -= ViewerState.ThumbnailInstance.FilePaths.Length
                    Else
                        Exit Do
                    End If
                Loop
            End If
            ' Setting frame to 1000000 ends the loop with itemIndex still holding the matched
            ' item.
            If itemIndex = matchedIndex Then matchedFrame = frame : frame = 1000000
        Next
        If matchedFrame = -1 Then
            ViewerState.ThumbnailInstance.FrameIndex = savedFrame
        End If
        ' On a match this is the matched item. Otherwise it is the item derived from the last
        ' frame tried, not from the restored frame.
        ViewerState.ThumbnailInstance.PendingPage = itemIndex
    End Sub

    ''' <summary>
    ''' Switches the strip to the FrameInfos field chosen by mode (0 to 4, mapped as in
    ''' ApplyModeSelection), keeps the current file in view, and checks the matching menu pair
    ''' unless reason marks a rating call.
    ''' </summary>
    Public Sub ApplyRating(ByVal mode As Integer, ByVal reason As String)
        ' Static, so it survives between calls. Any call made while a previous one is still
        ' running returns at once, which stops menu check changes from re-entering this method.
        Static IsApplying As Boolean = False
        If IsApplying Then Exit Sub
        IsApplying = True
        Dim isRating As Boolean
        isRating = False
        ' Only these two reason strings count as rating calls. Rating calls leave every menu check
        ' as it is.
        If reason = "評価" Then isRating = True
        If reason = "評価直後" Then isRating = True
        If isRating = False Then
            '画像タイプ再変更のイベントを発生させないよう直接時機を変える
            Me.MenuItem41.Checked = False
            Me.MenuItem42.Checked = False
            Me.MenuItem44.Checked = False
            Me.MenuItem43.Checked = False
            Me.MenuItem45.Checked = False

            ' The thumbnail window's five mode items mirror MenuItem41 to MenuItem45 and are
            ' cleared together with them.
            ViewerState.ThumbnailInstance.MenuItemFour.Checked = False
            ViewerState.ThumbnailInstance.MenuItemFive.Checked = False
            ViewerState.ThumbnailInstance.MenuItemSix.Checked = False
            ViewerState.ThumbnailInstance.MenuItemSeven.Checked = False
            ViewerState.ThumbnailInstance.MenuItemEight.Checked = False

        End If

        Dim currentPath As String
        currentPath = ""
        Dim listPath As String
        listPath = ""
        ' The current file is matched below; a non-empty ListPath prevents any match at all.
        currentPath = ViewerState.FilePath
        listPath = ViewerState.ListPath

        If listPath <> "" Then Call IO.Path.GetFileName(listPath)

        Dim itemIndex As Integer
        itemIndex = 6 + ViewerState.ThumbnailInstance.FrameIndex

        Dim entryPath As String
        entryPath = ""
        Dim entryCaption As String
        entryCaption = ""
        Dim targetIndex As Integer
        Dim entryIndex As Integer
        Dim searchIndex As Integer
        Dim searchError As Exception
        ' An item matches only when its path equals the current file, ListPath is empty and its
        ' caption is empty. With no match, targetIndex keeps 0, and a failed lookup keeps the
        ' previous item's path and caption for the comparison.
        For searchIndex = 0 To ViewerState.ThumbnailInstance.FilePaths.Length - 1
            itemIndex = searchIndex
            Try
                ' Mode 0 reads FirstIndex, 1 SecondIndex, 2 ThirdIndex, 3 FourthIndex and 4
                ' FifthIndex.
                Select Case mode
                    Case 0
                        entryIndex = ViewerState.FrameInfos(itemIndex).FirstIndex
                    Case 3
                        entryIndex = ViewerState.FrameInfos(itemIndex).FourthIndex
                    Case 1
                        entryIndex = ViewerState.FrameInfos(itemIndex).SecondIndex
                    Case 2
                        entryIndex = ViewerState.FrameInfos(itemIndex).ThirdIndex
                    Case 4
                        entryIndex = ViewerState.FrameInfos(itemIndex).FifthIndex
                End Select
                entryPath = ViewerState.ThumbnailInstance.FilePaths(entryIndex)
                entryCaption = ViewerState.ThumbnailInstance.Captions(entryIndex)
            Catch searchError
            End Try
            If currentPath = entryPath And listPath = "" And entryCaption = "" Then
                targetIndex = itemIndex
                searchIndex = 1000000
            End If
        Next

        Dim foundFrame As Integer
        foundFrame = -1
        Dim savedFrame As Integer = ViewerState.ThumbnailInstance.FrameIndex
        Dim lastFrame, frame As Integer
        ' The scan covers at least 12 frames and at least as many as there are thumbnails or
        ' paths. With 5 thumbnails and 8 paths it is max(4, 11, 7) = 11, so frames 0 to 11 are
        ' tried; with 30 thumbnails and 20 paths, frames 0 to 29.
        lastFrame = ViewerState.ThumbnailInstance.Thumbnails.Length - 1
        If lastFrame <= 11 Then lastFrame = 11
        If lastFrame <= ViewerState.ThumbnailInstance.FilePaths.Length - 1 Then lastFrame = ViewerState.ThumbnailInstance.FilePaths.Length - 1

        ' FrameIndex is written on every pass, so it stays at the frame where the loop stops.
        For frame = 0 To lastFrame
            ViewerState.ThumbnailInstance.FrameIndex = frame
            If ViewerState.ThumbnailInstance.FrameIndex >= lastFrame + 1 Then
                ViewerState.ThumbnailInstance.FrameIndex -= lastFrame + 1
            End If
            If ViewerState.ThumbnailInstance.FrameIndex < 0 Then
                ViewerState.ThumbnailInstance.FrameIndex += lastFrame + 1
            End If
            itemIndex = 6 + ViewerState.ThumbnailInstance.FrameIndex
            If ViewerState.ThumbnailInstance.FrameIndex = 8 And reason <> "評価" Then
                Dim otherReasonMark As Integer = 0
            End If
            If ViewerState.ThumbnailInstance.FrameIndex = 8 And reason = "評価" Then
                Dim ratingMark As Integer = 0
            End If

            ' Without IsExportOverwrite, both reason cases use the same mapping as
            ' ApplyModeSelection: the frame itself for 11 or fewer paths, otherwise the frame plus
            ' 6 wrapped by the path count.
            If ViewerState.IsExportOverwrite = False And reason <> "評価" Then
                If ViewerState.ThumbnailInstance.FilePaths.Length <= 11 Then
                    itemIndex = ViewerState.ThumbnailInstance.FrameIndex
                Else
                    Do While True
                        If itemIndex < 0 Then
                            itemIndex += ViewerState.ThumbnailInstance.FilePaths.Length
                        ElseIf itemIndex >= ViewerState.ThumbnailInstance.FilePaths.Length Then
                            itemIndex -= ViewerState.ThumbnailInstance.FilePaths.Length
                        Else
                            Exit Do
                        End If
                    Loop
                End If
            ElseIf ViewerState.IsExportOverwrite = False And reason = "評価" Then
                If ViewerState.ThumbnailInstance.FilePaths.Length <= 11 Then
                    itemIndex = ViewerState.ThumbnailInstance.FrameIndex
                Else
                    Do While True
                        If itemIndex < 0 Then
                            itemIndex += ViewerState.ThumbnailInstance.FilePaths.Length
                        ElseIf itemIndex >= ViewerState.ThumbnailInstance.FilePaths.Length Then
                            itemIndex -= ViewerState.ThumbnailInstance.FilePaths.Length
                        Else
                            Exit Do
                        End If
                    Loop
                End If
            Else
                ' With IsExportOverwrite, the item wraps over 12 slots for short lists, so 8 paths
                ' and frame 9 give 15 and then 3. Longer lists wrap over the thumbnail count, so
                ' 24 thumbnails and frame 20 give 26 and then 2.
                If ViewerState.ThumbnailInstance.FilePaths.Length <= 11 Then
                    Do While True
                        If itemIndex < 0 Then
                            itemIndex += 12
                        ElseIf itemIndex >= 12 Then
                            itemIndex -= 12
                        Else
                            Exit Do
                        End If
                    Loop
                Else
                    Do While True
                        If itemIndex < 0 Then
                            itemIndex += ViewerState.ThumbnailInstance.Thumbnails.Length
                        ElseIf itemIndex >= ViewerState.ThumbnailInstance.Thumbnails.Length Then
                            itemIndex -= ViewerState.ThumbnailInstance.Thumbnails.Length
                        Else
                            Exit Do
                        End If
                    Loop
                End If
            End If


            If itemIndex = targetIndex Then
                Dim matchMark As Integer = 0
            End If



            ' Setting frame to 1000000 ends the scan at the first frame that shows the target
            ' item.
            If itemIndex = targetIndex Then foundFrame = frame : frame = 1000000
        Next
        ' CheckStartNumber runs once on the scanned frame and again after a possible restore of
        ' the saved frame.
        Call ViewerState.ThumbnailInstance.CheckStartNumber()
        If foundFrame = -1 Then
            ViewerState.ThumbnailInstance.FrameIndex = savedFrame
        End If
        Call ViewerState.ThumbnailInstance.CheckStartNumber()
        ' PendingPage gets the item from the stopping frame, or from the last frame tried when
        ' nothing matched.
        ViewerState.ThumbnailInstance.PendingPage = itemIndex

        ' Only non-rating calls check the pair for the new mode, one item on the main form and one
        ' in the thumbnail window.
        If isRating = False Then
            Select Case mode
                Case 0
                    Me.MenuItem41.Checked = True
                    ViewerState.ThumbnailInstance.MenuItemFour.Checked = True
                Case 3
                    Me.MenuItem42.Checked = True
                    ViewerState.ThumbnailInstance.MenuItemFive.Checked = True
                Case 1
                    Me.MenuItem44.Checked = True
                    ViewerState.ThumbnailInstance.MenuItemSix.Checked = True
                Case 2
                    Me.MenuItem43.Checked = True
                    ViewerState.ThumbnailInstance.MenuItemSeven.Checked = True
                Case 4
                    Me.MenuItem45.Checked = True
                    ViewerState.ThumbnailInstance.MenuItemEight.Checked = True
            End Select
        End If
        ' Releases the guard so the next call can run.
        IsApplying = False
    End Sub

    ''' <summary>
    ''' Rebuilds the strip position around ViewerState.FilePath. It saves the current position,
    ''' derives a target item, writes it into the strip fields, and nudges navigation one step each
    ''' way. For lists of 11 or fewer paths it then steps forward until the canvas has loaded
    ''' FilePath and re-locates that file among the items.
    ''' </summary>
    Public Sub LoadCurrentImage2()
        Me.CurrentFilePath2 = ViewerState.FilePath
        ' Both viewer refresh timers stay off while the strip is rebuilt. They are switched back
        ' on further down only when ViewerState.IsDragging is False.
        ViewerState.ViewerWindowInstance.RefreshTimer.Enabled = False
        ViewerState.SecondViewerInstance.RefreshTimer.Enabled = False
        App.Settings.Core.Imaging2.CanvasController.SaveState()
        ' Snapshot of the strip position: SavedIndex gets FrameIndex, SavedPosition gets
        ' CurrentIndex, SavedOffset2 gets ActiveItem, SavedScale gets CurrentStep and
        ' SavedRotation gets CurrentIndex2. Later steps read SavedIndex, SavedScale and
        ' SavedRotation back.
        Me.SavedIndex = ViewerState.ThumbnailInstance.FrameIndex
        Me.SavedPosition = ViewerState.ThumbnailInstance.CurrentIndex
        Me.SavedOffset2 = ViewerState.ThumbnailInstance.ActiveItem
        Me.SavedScale = ViewerState.ThumbnailInstance.CurrentStep
        Me.SavedRotation = ViewerState.ThumbnailInstance.CurrentIndex2

        Dim stepText As String
        Dim pageBefore As Integer
        Dim targetIndex As Integer
        targetIndex = 6 + ViewerState.ThumbnailInstance.FrameIndex
        Dim baseIndex As Integer = targetIndex
        ' For 11 or fewer paths, the plus-6 item is pulled back by 12 when it passes the path
        ' count, and the next check undoes that when the result is 6 or less. With 8 paths and
        ' FrameIndex 4, 10 becomes -2 and then 10 again; baseIndex keeps 10, while the wrap below
        ' turns targetIndex into 2.
        If ViewerState.ThumbnailInstance.FilePaths.Length <= 11 Then
            targetIndex = ViewerState.ThumbnailInstance.FrameIndex + 6
            If targetIndex > ViewerState.ThumbnailInstance.FilePaths.Length Then targetIndex -= 12
            baseIndex = targetIndex
        End If

        If ViewerState.ThumbnailInstance.FilePaths.Length <= 11 Then
            If targetIndex <= 6 Then targetIndex = ViewerState.ThumbnailInstance.FrameIndex + 6
            baseIndex = targetIndex
        End If

        ' FilePaths must be non-empty here, because with a count of 0 the subtraction never brings
        ' the index below the count.
        Do While True
            If targetIndex < 0 Then
                targetIndex += ViewerState.ThumbnailInstance.FilePaths.Length
            ElseIf targetIndex >= ViewerState.ThumbnailInstance.FilePaths.Length Then
                targetIndex -= ViewerState.ThumbnailInstance.FilePaths.Length
            Else
                Exit Do
            End If
        Loop
        ' A selected item (ActiveItem other than -1) takes precedence over the item derived from
        ' the frame.
        If ViewerState.ThumbnailInstance.ActiveItem <> -1 Then targetIndex = ViewerState.ThumbnailInstance.ActiveItem

        Dim resolvedIndex As Integer
        Dim endMark As Integer
        If targetIndex = 8 Then endMark = 0
        ' For 11 or fewer paths, everything computed above is replaced by the CurrentStep saved on
        ' entry.
        If ViewerState.ThumbnailInstance.FilePaths.Length <= 11 Then
            targetIndex = Me.SavedScale
        End If


        ViewerState.ThumbnailInstance.CurrentStep = targetIndex

        '判定のための終点データと実際のshiraの終点表示
        ViewerState.ThumbnailInstance.CurrentIndex2 = targetIndex

        stepText = " \ " & ViewerState.ThumbnailInstance.CurrentStep & " \ " & ViewerState.ThumbnailInstance.CurrentIndex2

        Dim startFrame As Integer
        Dim frameMark As Integer
        ' For short lists FrameIndex ends equal to targetIndex; the baseIndex write is replaced at
        ' once.
        If ViewerState.ThumbnailInstance.FilePaths.Length <= 11 Then
            ViewerState.ThumbnailInstance.FrameIndex = baseIndex
            ViewerState.ThumbnailInstance.FrameIndex = targetIndex
        Else
            'ループの必要があるため、特異計算
            startFrame = targetIndex - 6
            ' Inverts the frame-to-item mapping. With 20 paths and target item 3, 3 - 6 = -3
            ' becomes 17, and 17 + 6 = 23 wraps back to 3.
            Do While True
                If startFrame < 0 Then
                    startFrame += ViewerState.ThumbnailInstance.FilePaths.Length
                Else
                    Exit Do
                End If
            Loop
            ViewerState.ThumbnailInstance.FrameIndex = startFrame

            If ViewerState.ThumbnailInstance.FrameIndex = -1 Then frameMark = 0
        End If

        Dim isMissingItem As Boolean
        ' CurrentIndex is taken from ResolveItemIndex for the target item.
        ViewerState.ThumbnailInstance.CurrentIndex = ViewerState.ThumbnailInstance.ResolveItemIndex(targetIndex, isMissingItem)

        pageBefore = Me.CurrentPage
        Dim navigationResult As Integer = Me.CurrentPage
        resolvedIndex = ViewerState.ThumbnailInstance.CurrentIndex
        ' Unless the export is confirmed, the frame saved on entry is put back after CurrentIndex
        ' has been resolved.
        If ViewerState.IsExportConfirmed = False Then
            ViewerState.ThumbnailInstance.FrameIndex = Me.SavedIndex
        End If
        ' Both flags are raised only for this forward-and-back step and are cleared straight after
        ' it.
        Me.IsDragging = True
        Me.IsSilentNavigation = True

        Call Me.NavigateToImage(1)

        navigationResult = Me.NavigateToImage(-1)
        Me.IsSilentNavigation = False
        Me.IsDragging = False
        ' PageNumber ends as the saved CurrentIndex2 value, and PreviousPageNumber ends as
        ' CurrentPage.
        ViewerState.TimerInstance.PageNumber = ViewerState.TimerInstance.PreviousPageNumber
        ViewerState.TimerInstance.PageNumber = Me.CurrentPage
        ViewerState.TimerInstance.PageNumber = Me.SavedRotation
        ViewerState.TimerInstance.PreviousPageNumber = Me.CurrentPage
        ' The first clause holds for either value of IsExportConfirmed, so only the count of 11 or
        ' fewer paths decides whether this block runs.
        If (ViewerState.IsExportConfirmed Or ViewerState.IsExportConfirmed = False) AndAlso ViewerState.ThumbnailInstance.FilePaths.Length <= 11 Then
            Me.IsSilentNavigation = True

            navigationResult = Me.NavigateToImage(1)
            navigationResult = Me.NavigateToImage(-1)

            ' Steps forward until ViewerState.FilePath equals the canvas controller's LoadedPath;
            ' nothing else ends this loop.
            Do While ViewerState.FilePath <> App.Settings.Core.Imaging2.CanvasController.LoadedPath
                navigationResult = Me.NavigateToImage(1)
            Loop
            Me.IsSilentNavigation = False

            Dim isMissing As Boolean = False

            Dim stepIndex As Integer
            ' Finds the first step whose resolved entry holds the current file, then sets setting
            ' 1000000 to stop the search there.
            For stepIndex = 0 To ViewerState.ThumbnailInstance.FilePaths.Length - 1
                Dim resolved As Integer = ViewerState.ThumbnailInstance.ResolveItemIndex(stepIndex, isMissing)
                Dim resolvedPath As String = ViewerState.ThumbnailInstance.FilePaths(resolved)

                If resolvedPath = ViewerState.FilePath Then
                    If ViewerState.IsExportConfirmed Then
                        ViewerState.ThumbnailInstance.CurrentStep = stepIndex
                        ViewerState.ThumbnailInstance.CurrentIndex = resolved
                        ViewerState.ThumbnailInstance.FrameIndex = stepIndex
                    Else
                        ViewerState.ThumbnailInstance.CurrentStep = stepIndex
                        ViewerState.ThumbnailInstance.CurrentIndex = resolved
                        ' ItemSpacing is read before it is zeroed, so the order matters. With
                        ' stepIndex 2 and ItemSpacing 1, the result is -5, and adding 12 gives 7.
                        ViewerState.ThumbnailInstance.FrameIndex = stepIndex - 6
                        ViewerState.ThumbnailInstance.FrameIndex = stepIndex - 6 - ViewerState.ThumbnailInstance.ItemSpacing
                        ViewerState.ThumbnailInstance.ItemSpacing = 0
                        ViewerState.ThumbnailInstance.CircleCount = 0

                        If ViewerState.ThumbnailInstance.FrameIndex < 0 Then
                            ViewerState.ThumbnailInstance.FrameIndex += 12
                        End If

                        ' With 5 or fewer paths, the frame is simply the step.
                        If ViewerState.ThumbnailInstance.FilePaths.Length <= 5 Then
                            ViewerState.ThumbnailInstance.FrameIndex = stepIndex
                        End If
                    End If

                    stepIndex = 1000000
                End If
            Next
        End If

        ' The page label and page state are refreshed only while the icon is not visible.
        If ViewerState.IsIconVisible = False Then
            ViewerState.TimerInstance.PageNumber = Me.CurrentPage
            Me.DisplayedPage = Me.CurrentPage
            Me.SavePageState()
            ViewerState.TimerInstance.UpdatePageLabel()
            ViewerState.TimerInstance.RefreshPage()
        End If
        If ViewerState.IsDragging = False Then

            ViewerState.ViewerWindowInstance.RefreshTimer.Enabled = True
            ViewerState.SecondViewerInstance.RefreshTimer.Enabled = True
        End If

        ' When ViewerState.IsDragging is set, the timers stay off and the entry for the target
        ' item is looked up under the current tool.
        If ViewerState.IsDragging = False Then Exit Sub
        Dim entryIndex As Integer
        Dim listFileName As String
        Dim lookupError As Exception
        Try
            ' The target item's field is chosen by SelectedToolIndex, mapped as in
            ' ApplyModeSelection.
            Select Case ViewerState.SelectedToolIndex
                Case 0
                    entryIndex = ViewerState.FrameInfos(targetIndex).FirstIndex
                Case 3
                    entryIndex = ViewerState.FrameInfos(targetIndex).FourthIndex
                Case 1
                    entryIndex = ViewerState.FrameInfos(targetIndex).SecondIndex
                Case 2
                    entryIndex = ViewerState.FrameInfos(targetIndex).ThirdIndex
                Case 4
                    entryIndex = ViewerState.FrameInfos(targetIndex).FifthIndex
            End Select
            listFileName = IO.Path.GetFileName(ViewerState.ThumbnailInstance.FilePaths(entryIndex))
        Catch lookupError
            'ソート時にアイテム数が変わるため最後に適切な順番を探す
            Dim searchIndex As Integer
            Dim searchPath As String
            ' Fallback when the item lookup throws: a linear search for the first path equal to
            ' ViewerState.FilePath. The loop ends early by pushing searchIndex to 10000.
            For searchIndex = 0 To ViewerState.ThumbnailInstance.FilePaths.Length - 1
                searchPath = ViewerState.ThumbnailInstance.FilePaths(searchIndex)
                If searchPath = ViewerState.FilePath Then
                    entryIndex = searchIndex
                    searchIndex = 10000
                End If
            Next
            listFileName = IO.Path.GetFileName(ViewerState.ThumbnailInstance.FilePaths(entryIndex))

        End Try
        ' The file name is compared three ways: from FilePath, from the list entry and from
        ' PictureEntries.
        Dim currentFileName As String = IO.Path.GetFileName(ViewerState.FilePath)
        Dim entryFileName As String = ViewerState.PictureEntries(entryIndex).FileName

        If currentFileName <> listFileName Or currentFileName <> entryFileName Or entryFileName <> listFileName Then
            Dim mismatchMark As Integer = 0
        End If

    End Sub

    ''' <summary>
    ''' Same position rebuild as LoadCurrentImage2, without touching the timers, the loaded file
    ''' path, navigation or the saved CurrentStep. For short lists, FrameIndex here comes from
    ''' baseIndex, which ActiveItem does not affect.
    ''' </summary>
    Public Sub RefreshCurrentImage()
        App.Settings.Core.Imaging2.CanvasController.SaveState()
        Me.SavedIndex = ViewerState.ThumbnailInstance.FrameIndex
        Me.SavedPosition = ViewerState.ThumbnailInstance.CurrentIndex
        Me.SavedOffset2 = ViewerState.ThumbnailInstance.ActiveItem
        Me.SavedScale = ViewerState.ThumbnailInstance.CurrentStep
        Me.SavedRotation = ViewerState.ThumbnailInstance.CurrentIndex2

        Dim stepText As String
        Dim targetIndex As Integer
        targetIndex = 6 + ViewerState.ThumbnailInstance.FrameIndex
        Dim baseIndex As Integer = targetIndex
        ' With 8 paths and FrameIndex 4, 10 becomes -2. The wrap then gives targetIndex 6, and the
        ' baseIndex wrap below also gives 6, so FrameIndex becomes 6.
        If ViewerState.ThumbnailInstance.FilePaths.Length <= 11 Then
            targetIndex = ViewerState.ThumbnailInstance.FrameIndex + 6
            If targetIndex > ViewerState.ThumbnailInstance.FilePaths.Length Then targetIndex -= 12
            baseIndex = targetIndex
        End If
        Do While True
            If targetIndex < 0 Then
                targetIndex += ViewerState.ThumbnailInstance.FilePaths.Length
            ElseIf targetIndex >= ViewerState.ThumbnailInstance.FilePaths.Length Then
                targetIndex -= ViewerState.ThumbnailInstance.FilePaths.Length
            Else
                Exit Do
            End If
        Loop

        ' A selected item replaces the target but leaves baseIndex unchanged.
        If ViewerState.ThumbnailInstance.ActiveItem <> -1 Then targetIndex = ViewerState.ThumbnailInstance.ActiveItem
        '前のシュラバー終点が現在おわり地点表示の始点にならないよう解除
        Dim endMark As Integer
        If targetIndex = 8 Then endMark = 0

        ViewerState.ThumbnailInstance.CurrentStep = targetIndex
        ViewerState.ThumbnailInstance.CurrentIndex2 = targetIndex
        stepText = " \ " & ViewerState.ThumbnailInstance.CurrentStep & " \ " & ViewerState.ThumbnailInstance.CurrentIndex2

        Dim startFrame As Integer
        Dim frameMark As Integer
        ' baseIndex is wrapped with the same path-count rule before it becomes FrameIndex.
        If ViewerState.ThumbnailInstance.FilePaths.Length <= 11 Then
            Do While True
                If baseIndex < 0 Then
                    baseIndex += ViewerState.ThumbnailInstance.FilePaths.Length
                ElseIf baseIndex >= ViewerState.ThumbnailInstance.FilePaths.Length Then
                    baseIndex -= ViewerState.ThumbnailInstance.FilePaths.Length
                Else
                    Exit Do
                End If
            Loop
            ViewerState.ThumbnailInstance.FrameIndex = baseIndex

        Else
            'ループの必要があるため、特異計算
            startFrame = targetIndex - 6
            ' Large lists take the frame 6 before the target, wrapped up into range as in
            ' LoadCurrentImage2.
            Do While True
                If startFrame < 0 Then
                    startFrame += ViewerState.ThumbnailInstance.FilePaths.Length
                Else
                    Exit Do
                End If
            Loop
            ViewerState.ThumbnailInstance.FrameIndex = startFrame

            If ViewerState.ThumbnailInstance.FrameIndex = -1 Then frameMark = 0
        End If

        Dim isMissingItem As Boolean
        ' CurrentIndex is resolved from the target item, and FrameIndex is not restored
        ' afterwards.
        ViewerState.ThumbnailInstance.CurrentIndex = ViewerState.ThumbnailInstance.ResolveItemIndex(targetIndex, isMissingItem)

        If ViewerState.IsIconVisible = False Then
            ViewerState.TimerInstance.PageNumber = Me.CurrentPage
            Me.DisplayedPage = Me.CurrentPage
            Me.SavePageState()
            ViewerState.TimerInstance.UpdatePageLabel()
            ViewerState.TimerInstance.RefreshPage()
        End If
        ' The entry check below runs only while ViewerState.IsDragging is set.
        If ViewerState.IsDragging = False Then Exit Sub
        Dim listFileName As String

        Dim entryIndex As Integer
        Try
            Select Case ViewerState.SelectedToolIndex
                Case 0
                    entryIndex = ViewerState.FrameInfos(targetIndex).FirstIndex
                Case 3
                    entryIndex = ViewerState.FrameInfos(targetIndex).FourthIndex
                Case 1
                    entryIndex = ViewerState.FrameInfos(targetIndex).SecondIndex
                Case 2
                    entryIndex = ViewerState.FrameInfos(targetIndex).ThirdIndex
                Case 4
                    entryIndex = ViewerState.FrameInfos(targetIndex).FifthIndex
            End Select
            listFileName = IO.Path.GetFileName(ViewerState.ThumbnailInstance.FilePaths(entryIndex))

        Catch lookupError As Exception
            'ソート時にアイテム数が変わるため最後に適切な順番を探す
            Dim searchIndex As Integer
            Dim searchPath As String
            ' Fallback used when the item lookup throws: a linear search for the current file's
            ' path, stopped by pushing searchIndex to 10000.
            For searchIndex = 0 To ViewerState.ThumbnailInstance.FilePaths.Length - 1
                searchPath = ViewerState.ThumbnailInstance.FilePaths(searchIndex)
                If searchPath = ViewerState.FilePath Then
                    entryIndex = searchIndex
                    searchIndex = 10000
                End If
            Next

            listFileName = IO.Path.GetFileName(ViewerState.ThumbnailInstance.FilePaths(entryIndex))
        End Try
        Dim currentFileName As String = IO.Path.GetFileName(ViewerState.FilePath)
        Dim entryFileName As String = ViewerState.PictureEntries(entryIndex).FileName

        If currentFileName <> listFileName Or currentFileName <> entryFileName Or entryFileName <> listFileName Then
            Dim mismatchMark As Integer = 0
        End If
    End Sub

    ''' <summary>
    ''' Resets the context menu and marks the form as activated whenever the activate menu item is
    ''' clicked.
    ''' </summary>
    Private Sub OnFormActivated2(ByVal sender As Object, ByVal e As EventArgs) Handles ActivateMenuItem.Click
        Call Me.ResetContextMenu()
        IsActivated = True
    End Sub

    ''' <summary>
    ''' Hides the viewer and shows OptionsForm2 modally. After it closes, it restores either the
    ''' second viewer or the main viewer when the dialog reports Busy, or switches the canvas mode
    ''' to 1 and shows the viewer otherwise, and then clears the move, pan and resize flags.
    ''' </summary>
    Public Sub ShowCropDialog()
        Me.IsDialogOpen = True

        ' A queued action is dropped and its tool panel and timer window are hidden before the
        ' dialog opens.
        If ViewerState.IsActionQueued = True Then
            ViewerState.IsActionQueued = False
            ViewerState.ViewerWindowInstance.ToolPanel.Hide()
            ViewerState.TimerInstance.Hide()
        End If

        OverlayState.IsSuspended = False
        ViewerState.HistoryInstance.Hide()
        ColorTables.IsInverted = False
        ViewerState.WatcherInstance.Hide()
        ' The normal image is cleared and redrawn in the viewer window before that window is
        ' hidden.
        ViewerState.ViewerWindowInstance.ClearBitmapPixels(ViewerState.ImageNormal)

        ViewerState.ViewerWindowInstance.DrawBitmap(ViewerState.ImageNormal)
        Call Me.HideViewer()

        Dim optionsDialog As New OptionsForm2
        ' At opacity 0.01 the dialog is present but barely visible.
        optionsDialog.Opacity = 0.01

        ' The viewer loses TopMost while the modal dialog runs, and gets the user's setting back
        ' afterwards.
        ViewerState.ViewerWindowInstance.TopMost = False
        optionsDialog.ShowDialog()


        ' The crop text and paste count are reset after every dialog close, whatever the result.
        ViewerState.CropText = ""
        ViewerState.PasteCount = 0


        Me.IsDialogOpen = False
        Me.IsRefreshing = False
        ViewerState.ViewerWindowInstance.TopMost = ViewerState.IsTopMostSetting

        ' Busy path: PasteCount becomes -1, and IsPageCached is held True only while the viewer is
        ' redrawn and shown.
        If optionsDialog.Busy Then
            ViewerState.PasteCount = -1
            ViewerState.IsPageCached = True

            App.Settings.Core.Imaging2.CanvasController.SetMode(0)
            MainForm2.AutoAdvance = True
            MainForm2.BlockThreshold = 0
            Me.ResetClockLayout()
            MainForm2.AutoScrollEnabled = True
            ViewerState.IsLoopingEnabled = ViewerState.IsLoopingEnabled
            Me.IsRefreshing = False
            ' In the secondary view, looping is switched off and the second viewer is redrawn and
            ' shown transparently instead of the main viewer.
            If MainForm2.IsSecondaryView = True Then
                ViewerState.IsLoopingEnabled = False
                ViewerState.SecondViewerInstance.RedrawView()
                ViewerState.IsLayoutWrapped = False
                ViewerState.SecondViewerInstance.ClearBitmapPixels(ViewerState.ImageNormal)
                ViewerState.SecondViewerInstance.DrawBitmap(ViewerState.ImageNormal)
                Call Me.ShowTransparentView2()
            Else
                Dim savedAlpha As Integer
                ' AlphaMax is lowered to 5 only while the viewer is redrawn and shown, then put
                ' back before the picture box takes focus.
                savedAlpha = ViewerState.AlphaMax
                ViewerState.AlphaMax = 5
                Me.IsRefreshing = False
                ViewerState.ViewerWindowInstance.RedrawView()
                ViewerState.IsLayoutWrapped = False
                ViewerState.ViewerWindowInstance.ClearBitmapPixels(ViewerState.ImageNormal)
                ViewerState.ViewerWindowInstance.DrawBitmap(ViewerState.ImageNormal)
                Call Me.ShowViewer()
                ViewerState.AlphaMax = savedAlpha
                ViewerState.ViewerWindowInstance.ViewPictureBox.Focus()
            End If

            ViewerState.IsPageCached = False

            ViewerState.IsPasteToolFound = True
            ViewerState.IsLayoutWrapped = False
        Else
            ' Non-busy path: the save-folder flag is cleared and the canvas mode is set to 1
            ' before the viewer is shown again.
            ViewerState.IsSaveFolderSet = False
            App.Settings.Core.Imaging2.CanvasController.SetMode(1)

            Call Me.ShowViewer()
            Me.IsRefreshing = False
            Call Me.RedrawView()
        End If
        ' A form shown with ShowDialog is not disposed when it closes, so it is disposed here once
        ' Busy has been read.
        optionsDialog.Dispose()
        Call Me.NavigateToImage(0)
        App.Settings.Core.Imaging2.CanvasController.IsMoving = False
        MainForm2.IsPanning = False
        App.Settings.Core.Imaging2.CanvasController.IsResizing = False
        Me.IsInitialized2 = True
    End Sub

    ''' <summary>
    ''' Offers to delete every file directly inside folder when none of them was written within 7
    ''' days of today. It returns without doing anything if the folder is missing, any operation is
    ''' active, or the folder has no files.
    ''' </summary>
    Private Sub CleanPictureFolder(ByVal folder As Object)
        If IO.Directory.Exists(folder) = False Then Exit Sub
        If Me.ActiveOperations >= 1 Then Exit Sub

        '7日以内画像があれば古いとは判定しない
        Dim hasRecent As Boolean
        Dim baseDate As DateTime
        Dim folderText As String
        ' GetFiles lists only files directly inside the folder, not subfolders, and that same list
        ' is what gets deleted later.
        Dim files As String() = IO.Directory.GetFiles(folder)
        Dim currentFolder As String
        Dim displayPath As String
        Dim profileFolder As String
        Try
            If files.Length = 0 Then Exit Sub
        Catch listError As Exception
            Exit Sub
        End Try
        hasRecent = False
        baseDate = DateTime.Today
        Dim fileIndex As Integer
        Dim writeTime As Date
        Dim dayCount As Long
        Dim filePath As String
        Dim folderName As String
        For fileIndex = 0 To files.Length - 1
            filePath = files(fileIndex)
            writeTime = IO.File.GetLastWriteTime(filePath)
            ' The absolute day difference is used, so a file written 3 days ago, or dated up to 6
            ' days ahead, counts as recent. A file written 7 days ago does not.
            dayCount = Math.Abs(DateDiff(DateInterval.Day, baseDate, writeTime))
            If dayCount < 7 Then hasRecent = True
        Next
        folderText = ""
        currentFolder = folder
        displayPath = ""
        ' Builds the folder path for the prompt relative to the parent of the Pictures folder. For
        ' a folder P\a\b, where P is that parent, displayPath becomes a\b.
        Do While True
            profileFolder = Environment.GetFolderPath(Environment.SpecialFolder.MyPictures)
            profileFolder = IO.Path.GetDirectoryName(profileFolder)
            If currentFolder = profileFolder Then Exit Do
            ' GetDirectoryName returns Nothing at a drive root, and VB treats Nothing as equal to
            ' "", so the walk also stops there.
            If currentFolder = "" Then Exit Do
            folderName = IO.Path.GetFileName(currentFolder)
            If displayPath = "" Then
            Else
                displayPath = "\" & displayPath
            End If
            displayPath = folderName & displayPath
            currentFolder = IO.Path.GetDirectoryName(currentFolder)
        Loop
        If hasRecent = False Then
            Me.IsDeleting = True
            ' GridStep is 60 only while the prompt is showing; it is reset to 0 on every path out.
            ViewerState.GridStep = 60
            If ViewerState.ShowMessage("「" & displayPath & "」 フォルダ内の画像が古いので削除しますか", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                ViewerState.GridStep = 0
                Dim deleteIndex As Integer
                Dim deletePath As String
                Dim deleteError As Exception
                ' Each deletion is tried on its own and failures are swallowed, so one file that
                ' cannot be deleted does not stop the rest.
                For deleteIndex = 0 To files.Length - 1
                    deletePath = files(deleteIndex)
                    Try
                        ViewerState.ShortcutInstance.DeleteFile(deletePath)
                    Catch deleteError
                    End Try
                Next
            End If
            Me.IsDeleting = False
        End If
        ViewerState.GridStep = 0
    End Sub

    ''' <summary>
    ''' Resets the context menu, then enters crop mode through StartCrop.
    ''' </summary>
    Public Sub OnCropButtonClick(ByVal sender As Object, ByVal e As EventArgs) Handles CropMenuItem.Click
        Call Me.ResetContextMenu()
        Me.StartCrop()
    End Sub

    ''' <summary>
    ''' Puts the form into crop mode. It clears click and history counters and hides pending panels
    ''' and menus, cancels any blur-type effect, offers to clean the crop save folder, and seeds the
    ''' selection rectangle from the selection start and drag end. It then puts the cursor back
    ''' where it was before animating it onto the image.
    ''' </summary>
    Public Sub StartCrop()
        Dim columnIndex As Integer
        ' The cursor position is captured here and restored near the end, before
        ' AnimateCursorToImage runs.
        Dim cursorPoint As Point = Cursor.Position
        ViewerState.HistoryCursor = 0 : ViewerState.ClickCount = 0
        '切り抜き範囲クリア
        Call Me.SyncFormSize()
        Call Me.RefreshLayerView()
        ' A queued action is dropped and its tool panel and timer window hidden, as in
        ' ShowCropDialog.
        If ViewerState.IsActionQueued = True Then
            ViewerState.IsActionQueued = False
            ViewerState.ViewerWindowInstance.ToolPanel.Hide()
            ViewerState.TimerInstance.Hide()
        End If

        ViewerState.IsAlwaysOnTop = True
        Me.IsSuspended = False
        Me.IsLoadingComplete = True

        Me.LayerContextMenu.Hide()
        Me.MainContextMenu.Hide()

        Me.ShowRulersItem.Enabled = False
        Me.ShowGuidesItem.Enabled = False
        Me.HideLayerItem.Enabled = False

        'ぼかし等である場合解除
        If ViewerState.SelectedStarIndex <> 0 Then
            ' Any non-zero SelectedStarIndex is reset to 0 before cropping, after a message that
            ' shows with GridStep at 60.
            ViewerState.GridStep = 60
            ViewerState.ShowMessage("切り抜く前にぼかしなどを解除します")
            ViewerState.GridStep = 0
            ViewerState.SelectedStarIndex = 0
        End If
        ' CleanPictureFolder may offer to delete the crop folder's files if none was written in
        ' the last 7 days.
        Dim cropFolder As String = ViewerState.SaveFolder & "\切り抜き"
        Call Me.CleanPictureFolder(cropFolder)

        Me.IsLocked = False
        Me.IsCropStarted = True
        ViewerState.ClickCount = 0

        Call Me.RunLayerSwitch()

        ' LastFileText records the file only when it exists on disk and ImageDisabled is at least
        ' 100 by 100. A clipboard image replaces it with EmptyValue.
        If IO.File.Exists(ViewerState.FilePath) = True Then
            If ViewerState.ImageDisabled.Width >= 100 And ViewerState.ImageDisabled.Height >= 100 Then
                ViewerState.LastFileText = ViewerState.FilePath
            End If
            If App.Settings.Core.Imaging2.CanvasController.IsClipboardImage Then
                ViewerState.LastFileText = ViewerState.EmptyValue
            End If
            If ViewerState.IsStartupShown Then App.Settings.Core.Imaging2.CanvasController.CloseStartupScreen()
        End If

        ViewerState.ImageHover = ViewerState.IconHelp.Clone
        ViewerState.WatcherInstance.Hide()

        ViewerState.IsRowSelect = False
        ViewerState.IsLegacyMode = False
        Me.MenuItem293.Checked = False
        ColorTables.IsPaletteDirty = True
        ' While cropping, right-clicking the picture box opens the crop context menu.
        Me.ViewPictureBox.ContextMenuStrip = Me.CropContextMenu

        columnIndex = ViewerState.ColumnIndex

        MainForm2.LastLoadTime = Now

        '上描画禁止にしたいが、自動で切り抜きを始めた場合に影響がないかどうか要検討
        ViewerState.IsPointerMoved = True
        ViewerState.IsModifierDown = False
        ViewerState.IsKeyDown = False
        ViewerState.IsHistoryFull = False

        ' ZoomX/ZoomY take the selection start and PanX/PanY the drag end before the redraw.
        ViewerState.ZoomX = ViewerState.SelectStartX : ViewerState.ZoomY = ViewerState.SelectStartY
        ViewerState.PanX = ViewerState.DragEndX
        ViewerState.PanY = ViewerState.DragEndY

        ViewerState.IsPointerMoved = False
        Call Me.RedrawView()
        ViewerState.IsGridRotated = True
        ' The same four values are written again after RedrawView, so the rectangle below starts
        ' from the selection start and drag end whatever the redraw left.
        ViewerState.ZoomX = ViewerState.SelectStartX : ViewerState.ZoomY = ViewerState.SelectStartY
        ViewerState.PanX = ViewerState.DragEndX
        ViewerState.PanY = ViewerState.DragEndY

        ' The drag end acts as width and height. A start of 100 with DragEndX 50 gives left 100,
        ' right 150 and centre 125.
        Me.SelectionLeft = ViewerState.SelectStartX : Me.SelectionRight = ViewerState.SelectStartX + ViewerState.DragEndX
        Me.SelectionTop = ViewerState.SelectStartY : Me.SelectionBottom = ViewerState.SelectStartY + ViewerState.DragEndY
        Me.SelectionCenterX = (Me.SelectionLeft + Me.SelectionRight) / 2 : Me.SelectionCenterY = (Me.SelectionTop + Me.SelectionBottom) / 2

        Call Me.AdjustSelection()

        ' If the view has no width or height, IsGridRotated is cleared, which skips the layer and
        ' selection block below.
        If Me.ViewWidth2 <= 0 Or Me.ViewHeight2 <= 0 Then
            ViewerState.IsGridRotated = False
            Call Me.ApplyMenuLayout()
        End If

        If ViewerState.IsGridRotated = True Then
            Call Me.RefreshLayerView()


            ' Pan takes the drag start and zoom takes the mouse position before HasSelection is
            ' tested.
            ViewerState.PanX = ViewerState.DragStartX : ViewerState.PanY = ViewerState.DragStartY
            ViewerState.ZoomX = ViewerState.MouseX : ViewerState.ZoomY = ViewerState.MouseY

            ' With a selection, images are loaded and the rectangle is rebuilt from the same start
            ' and drag-end values.
            If Me.HasSelection Then
                Call Me.LoadImages()

                Me.SelectionLeft = ViewerState.SelectStartX : Me.SelectionRight = ViewerState.SelectStartX + ViewerState.DragEndX
                Me.SelectionTop = ViewerState.SelectStartY : Me.SelectionBottom = ViewerState.SelectStartY + ViewerState.DragEndY
                Me.SelectionCenterX = (Me.SelectionLeft + Me.SelectionRight) / 2 : Me.SelectionCenterY = (Me.SelectionTop + Me.SelectionBottom) / 2

                Call Me.AdjustSelection()
            Else
                ' Without a selection, PreviousZoom is zeroed and zoom and pan go back to the
                ' selection start and drag end.
                Me.PreviousZoom = 0
                ViewerState.ZoomX = ViewerState.SelectStartX : ViewerState.ZoomY = ViewerState.SelectStartY
                ViewerState.PanX = ViewerState.DragEndX
                ViewerState.PanY = ViewerState.DragEndY
                Call Me.AdjustSelection()
            End If

        End If

        ' The canvas mode is set to 0 and the dirty flag cleared before the final redraw, and the
        ' remaining crop-entry flags are cleared after it.
        MainForm2.LastLoadTime = Now
        App.Settings.Core.Imaging2.CanvasController.SetMode(0)
        Me.IsDirty = False

        Call Me.RedrawView()

        Me.IsLoadingComplete = False
        Me.IsDirty = False
        IsPanning = False
        Me.IsLocked = False
        Me.IsImageLoaded = False

        Call Me.ResetMenuFlags()
        ' The cursor is put back where it was when StartCrop began, before AnimateCursorToImage
        ' moves it.
        Cursor.Position = cursorPoint

        Call Me.AnimateCursorToImage()

        Call Me.RedrawView()
    End Sub
End Class
