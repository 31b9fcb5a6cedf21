' Refreshes the main form's menu items (checks, enabled and visible states, texts) from the shared
' ViewerState, ColorTables and form flags, and handles the mode-switch and file-switch menu
' clicks. SavePageState builds a seven-entry window of pages around the current one (offsets -3 to
' +3) by calling FindNextPage once per offset. FindNextPage hands back its answer through the
' ResultIndex and ResultName fields, so each call must be read before the next one. NavigatePages
' then steps NavigateToImage one image at a time until CurrentPage equals the timer's TargetPage,
' raising IsSeeking while it steps.
Imports Microsoft.Win32


Partial Public Class MainForm2
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Raised before each NavigateToImage call in NavigatePages and lowered at that method's end;
    ''' the early Exit Sub paths in NavigatePages leave it unchanged.
    ''' </summary>
    Public IsSeeking As Boolean


    ''' <summary>
    ''' Later blocks overwrite values set earlier (MenuItem61, MenuItem65, MenuItem622 and the
    ''' MenuItem672 group), so the final state depends on the order of assignments, and moving a
    ''' block changes what the user sees.
    ''' </summary>
    Public Sub RefreshControlStates()
        ' Always True, so the zoom block further down runs on every refresh whatever IsRowSelect
        ' is.
        Dim forceZoomCheck As Boolean = True

        ' This refresh also writes state: IsAlarmSounded here, and IsSaveFolderSet,
        ' IsPasteToolFound and IsExportSquare below are reset on every call.
        If ViewerState.IsCommandHidden = True Then
            ViewerState.IsAlarmSounded = True
        End If

        ''オプションの状態
        ClearBitmapPixels(PreviewImage)

        MenuItem362.Text = "．．．．．．．．．．．．．．．．．"
        MenuItem372.Text = "．．．．．．．．．．．．．．．．．"

        MenuItem35.Checked = ViewerState.ThumbnailInstance.ShowCaptions


        MenuItem36.Checked = ViewerState.IsSettingsAutoLoad
        MenuItem53.Checked = ViewerState.IsLabelItalic
        MenuItem54.Checked = ViewerState.IsFadeEnabled
        MenuItem56.Checked = ViewerState.IsLabelVisible

        MenuItem133.Checked = ViewerState.IsWebpAllowed
        MenuItem263.Checked = ViewerState.IsMultiSelect
        MenuItem483.Checked = ViewerState.IsHistoryEnabled
        MenuItem493.Checked = ViewerState.IsTrackingEnabled
        ' These two items are set as opposites so exactly one of them shows a check.
        MenuItem503.Checked = Not AltDisplayMode
        MenuItem513.Checked = AltDisplayMode
        MenuItem522.Checked = AllowTransparency
        TransparencyItem.Checked = AllowTransparency

        MenuItem143.Checked = ViewerState.IsEditable
        MenuItem163.Checked = ViewerState.IsScreenEnabled
        MenuItem38.Checked = ViewerState.IsClickSound
        MenuItem37.Checked = ViewerState.IsAudioOn
        MenuItem542.Checked = ViewerState.IsFitted
        MenuItem552.Checked = Not ViewerState.IsFitted

        Dim fadeVisible As Boolean

        ' The fade-related items show only when fade is on and no custom cursor is in use.
        fadeVisible = ViewerState.IsFadeEnabled
        If ViewerState.IsCursorCustom = True Then
            fadeVisible = False
        End If
        MenuItem252.Visible = fadeVisible
        MenuItem262.Visible = fadeVisible
        MenuItem58.Visible = fadeVisible
        Me.MenuItem59.Visible = fadeVisible
        MenuItem272.Visible = fadeVisible

        ViewerState.IsSaveFolderSet = False
        ViewerState.IsPasteToolFound = False

        If ImageFileExists() = True Then
            MenuItem18.Visible = True
        Else
            MenuItem18.Visible = False
        End If


        ' MenuItem052 is enabled when any one of these four conditions holds: a selection, a
        ' trapped cursor, a nonzero star index or a flipped grid.
        Dim bl As Boolean
        bl = False
        If HasSelection = True Then
            bl = True
        End If

        If ViewerState.IsCursorTrapped = True Then
            bl = True
        End If

        If ViewerState.SelectedStarIndex <> 0 Then
            bl = True
        End If

        If ViewerState.IsGridFlipped = True Then
            bl = True
        End If


        MenuItem052.Enabled = bl

        ' Enabled only with no selection, no hidden command and no inverted colour table; the
        ' result is also stored in AreControlsEnabled.
        bl = Not HasSelection
        If ViewerState.IsCommandHidden = True Then
            bl = False
        End If

        If ColorTables.IsInverted = True Then
            bl = False
        End If
        AreControlsEnabled = bl

        MenuItem672.Enabled = bl
        MenuItem682.Enabled = bl
        MenuItem013.Enabled = bl
        MenuItem023.Enabled = bl

        MenuItem652.Enabled = bl
        ' Each item in these pairs is shown while its partner is hidden.
        MenuItem242.Visible = bl
        MenuItem203.Visible = Not bl

        MenuItem303.Visible = bl
        MenuItem373.Visible = bl
        MenuItem533.Visible = Not bl

        ' While a cursor is loading, these items stay hidden whatever the branches above decided.
        If ViewerState.IsCursorLoading = True Then
            MenuItem33.Visible = False
            MenuItem34.Visible = False
            MenuItem373.Visible = False
            MenuItem153.Visible = False
        End If

        If ViewerState.IsCursorWrapped = True Then
            MenuItem373.Visible = False
            MenuItem533.Visible = False
        End If


        ''ボタンのEnabled、Visibleなど
        bl = Not HasSelection
        If ViewerState.IsCommandHidden = True Then
            bl = False
        End If
        If ColorTables.IsInverted = True Then
            bl = False
        End If
        ' AreNavigationEnabled is stored before the fade check, so fade affects only the menu
        ' items below and not the stored flag.
        AreNavigationEnabled = bl
        If ViewerState.IsFadeEnabled = True Then
            bl = False
        End If

        MenuItem622.Enabled = bl
        MenuItem64.Enabled = bl
        MenuItem61.Enabled = bl
        MenuItem65.Visible = bl
        MenuItem63.Visible = Not bl

        MenuItem60.Visible = True
        ' Reads MenuItem052.Enabled as set above, so this must stay after that assignment.
        If MenuItem052.Enabled = False Then
            MenuItem63.Visible = False
            MenuItem60.Visible = False
        End If

        ' Both sides must be at least 100 to allow cropping; for example 120×80 fails the height
        ' test, which disables the item and shows the "too small" text. This overrides the Enabled
        ' value set a few lines above.
        If ViewerState.ImageDisabled.Width >= 100 And ViewerState.ImageDisabled.Height >= 100 Then
            MenuItem622.Enabled = True
            MenuItem622.Text = "切り抜き"
        Else
            MenuItem622.Enabled = False
            MenuItem622.Text = "小さすぎて切り抜けず"
        End If
        If ViewerState.IsCursorCustom = True Then
            MenuItem622.Enabled = False
        End If

        ' This second pass sets MenuItem61 and MenuItem65 from the fade flag alone, replacing the
        ' selection-based values. The hidden, inverted and screen-lock checks further down narrow
        ' MenuItem61 again.
        bl = Not ViewerState.IsFadeEnabled
        MenuItem292.Enabled = bl
        MenuItem312.Enabled = bl
        MenuItem302.Enabled = bl

        MenuItem61.Enabled = bl
        MenuItem65.Visible = bl

        MenuItem352.Visible = bl

        ' The four items set from bl earlier end up always enabled, because this assignment comes
        ' after that one.
        bl = True
        MenuItem672.Enabled = bl
        MenuItem013.Enabled = bl
        MenuItem682.Enabled = bl
        MenuItem023.Enabled = bl

        ' IsExportConfirmed is the flag that the two mode click handlers below toggle, and these
        ' checks show which mode is current.
        If ViewerState.IsExportConfirmed = False Then
            FlipVerticalItem.Checked = True
            FlipHorizontalItem.Checked = False
            MenuItem33.Visible = True
            ResetViewItem.Visible = False

        Else
            FlipVerticalItem.Checked = False
            FlipHorizontalItem.Checked = True
            MenuItem33.Visible = False
            ResetViewItem.Visible = True
        End If
        If ViewerState.IsCursorLoading = True Then
            MenuItem33.Visible = False
            MenuItem34.Visible = False
            ResetViewItem.Visible = False
            MenuItem373.Visible = False
            MenuItem153.Visible = False
        End If

        UpdateAboutInfo()

        ' The five sub-items can be used only while MenuItem293 is checked.
        bl = MenuItem293.Checked
        MenuItem313.Enabled = bl
        MenuItem323.Enabled = bl
        MenuItem333.Enabled = bl
        MenuItem353.Enabled = bl
        MenuItem343.Enabled = bl


        MenuItem573.Checked = ViewerState.IsSettingsLocked
        ' All three are cleared and then at most one is checked; a BorderWidth other than 0, 1 or
        ' 2 leaves none checked.
        MenuItem593.Checked = False
        MenuItem603.Checked = False
        MenuItem613.Checked = False

        Select Case ViewerState.BorderWidth
            Case 0
                MenuItem593.Checked = True
            Case 1
                MenuItem603.Checked = True
            Case 2
                MenuItem613.Checked = True
        End Select


        ' MenuItem61 stays enabled only if it was already enabled and neither the hidden-command
        ' nor the inverted flag is set; MenuItem33's Enabled changes only in that branch.
        If MenuItem61.Enabled = True Then
            If ViewerState.IsCommandHidden = True Or ColorTables.IsInverted = True Then
                MenuItem33.Enabled = False
                MenuItem61.Enabled = False
            Else
                MenuItem61.Enabled = True
                MenuItem33.Enabled = True
            End If

        Else
            MenuItem61.Enabled = False
        End If

        If ViewerState.IsCommandHidden = True Then
            MenuItem54.Enabled = False
        End If
        ViewerState.IsExportSquare = False
        ' CBool on a string accepts "True", "False" or numeric text; any other text raises
        ' InvalidCastException, and this method does not catch it.
        If CBool(ViewerState.HelpLinkText) = True Then
            MenuItem23.Enabled = True
            MenuItem23.Text = "標準ヘルプを表示"
        Else
            MenuItem23.Enabled = False
            MenuItem23.Text = "ヘルプファイルがみつからないのでヘルプ開けず"
        End If


        If CBool(ViewerState.ManualLinkText) = True Then
            MenuItem24.Enabled = True
            MenuItem24.Text = "説明書テキストを表示"
        Else
            MenuItem24.Enabled = False
            MenuItem24.Text = "説明書テキストがみつからないのでテキスト開けず"
        End If


        ' All six star-filter items start out disabled with their plain texts, and the loop below
        ' enables only the levels that have images.
        MenuItem413.Enabled = False
        MenuItem423.Enabled = False
        MenuItem433.Enabled = False
        MenuItem443.Enabled = False
        MenuItem453.Enabled = False

        MenuItem403.Enabled = False
        MenuItem403.Text = "全て表示で開始"
        MenuItem413.Text = "★1つ以上表示で開始"
        MenuItem423.Text = "★2つ以上表示で開始"
        MenuItem433.Text = "★3つ以上表示で開始"
        MenuItem443.Text = "★4つ以上表示で開始"
        MenuItem453.Text = "★5つ以上表示で開始"

        ' Summing from 5 stars down makes total at level i the number of images with i or more
        ' stars. With StarCounts {4,0,2,0,0,1} the levels 5 through 3 show 1 image, levels 2 and 1
        ' show 3, and "all" shows 7. A level whose running total is still zero stays disabled.
        ' StarCounts must have at least six entries.
        Dim total As Integer
        total = 0
        For i As Integer = 5 To 0 Step -1
            total += ViewerState.ThumbnailInstance.StarCounts(i)
            If total < 1 Then
                Continue For
            End If
            Select Case i
                Case 0
                    MenuItem403.Enabled = True
                    MenuItem403.Text = "全て表示で開始(" & total & "枚)"
                Case 1
                    MenuItem413.Enabled = True
                    MenuItem413.Text = "★1つ以上表示で開始(" & total & "枚)"
                Case 2
                    MenuItem423.Enabled = True
                    MenuItem423.Text = "★2つ以上表示で開始(" & total & "枚)"
                Case 3
                    MenuItem433.Enabled = True
                    MenuItem433.Text = "★3つ以上表示で開始(" & total & "枚)"
                Case 4
                    MenuItem443.Enabled = True
                    MenuItem443.Text = "★4つ以上表示で開始(" & total & "枚)"
                Case 5
                    MenuItem453.Enabled = True
                    MenuItem453.Text = "★5つ以上表示で開始(" & total & "枚)"
            End Select
        Next

        ' MenuItem363 is available only while IsActive is False.
        If IsActive = True Then
            MenuItem363.Enabled = False
        Else
            MenuItem363.Enabled = True
        End If

        ' The second statement disables the viewer window's own ZoomActualItem, which is a
        ' different object from this form's item, while a command is running.
        If ViewerState.IsRowSelect = True Or forceZoomCheck = True Then
            ZoomActualItem.Enabled = ViewerState.IsRowSelect
            If ViewerState.IsCommandRunning = True Then
                ViewerState.ViewerWindowInstance.ZoomActualItem.Enabled = False
            End If
        End If

        ' A screen lock disables text compositing and replaces its label even when the checks
        ' above enabled it.
        If ViewerState.IsScreenLocked = True Then
            MenuItem61.Enabled = False
            MenuItem61.Text = "文字合成準備中"
        Else
            MenuItem61.Text = "文字合成"
        End If

        UpdateDesktopCopyState()

        ' Both items are disabled when either dimension of the viewer image is larger than the
        ' large screen size.
        Dim isTooLarge As Boolean = False
        Dim windowWidth As Integer = ViewerState.ViewerWindowInstance.ImageWidth
        Dim windowHeight As Integer = ViewerState.ViewerWindowInstance.ImageHeight
        If windowWidth > ViewerState.ScreenWidthLarge Or windowHeight > ViewerState.ScreenHeightLarge Then
            isTooLarge = True
        End If

        MenuItem012.Enabled = Not isTooLarge
        MenuItem022.Enabled = Not isTooLarge


        Dim captionText As String = ""
        ' The caption follows the sort tool: 0 and 4 show file names, 3 sizes, and 1 and 2 dates;
        ' any other index leaves the text empty.
        Select Case ViewerState.SelectedToolIndex
            Case 4, 0
                captionText = "各円陣の下にファイル名を表示する"
            Case 3
                captionText = "各円陣の下に大きさを表示する"
            Case 1, 2
                captionText = "各円陣の下に日時を表示する"
        End Select
        MenuItem35.Text = captionText

        MenuItem47.Checked = False
        MenuItem48.Checked = False
        MenuItem49.Checked = False
        MenuItem50.Checked = False

        Select Case ViewerState.LabelSize
            Case 12
                MenuItem47.Checked = True
            Case 10
                MenuItem48.Checked = True
            Case 6
                MenuItem49.Checked = True
            Case 5
                MenuItem50.Checked = True


            Case 7, 9, 11
                'すでに削除済みだがエラーにならないよう
                MenuItem47.Checked = True
            Case Else
                MenuItem47.Checked = True
        End Select
        ' Int truncates the value, so an ActionCount of 128 gives 128/255×100 = 50.19, shown as
        ' 50%.
        MinOpacity = ViewerState.ActionCount
        Dim percent As Single = Int((MinOpacity / 255) * 100)
        MenuItem382.Text = "薄く　＜＜ 型の切り抜き最低透明度 " & percent & "%　＞＞　濃く"

        ' With one display the texts are left as they are, and with two they are plain. Any other
        ' count, including zero, uses numbered labels, where StrConv Wide turns HoverCount+1 into
        ' full-width digits (HoverCount 1 shows "２").
        Dim displayCount As Integer = ViewerState.RectPairs.Count
        Select Case displayCount


            Case 1
            Case 2
                MainDisplayItem.Text = "ﾒｲﾝﾃﾞｨｽﾌﾟﾚｲに画像表示"
                SubDisplayItem.Text = "ｻﾌﾞﾃﾞｨｽﾌﾟﾚｲに画像表示"
            Case Else
                MainDisplayItem.Text = "ﾒｲﾝﾃﾞｨｽﾌﾟﾚｲ#１に画像表示"
                SubDisplayItem.Text = "ｻﾌﾞﾃﾞｨｽﾌﾟﾚｲ#" + StrConv(CStr(ViewerState.HoverCount + 1), VbStrConv.Wide) + "に画像表示"
        End Select

    End Sub

    ''' <summary>
    ''' The context-menu reset, HistoryCursor reset and Dormant flag run before the guards, so they
    ''' take effect even when the mode change itself is refused.
    ''' </summary>
    Private Sub OnModeNormalClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem33.Click, FlipVerticalItem.Click
        ResetContextMenu()
        ViewerState.HistoryCursor = 0
        Dormant = True
        If ViewerState.IsExportOverwrite = True Then
            Exit Sub
        End If
        If ViewerState.IsCommandHidden = True Then
            Exit Sub
        End If

        ' Clearing the flag selects the mode that RefreshControlStates shows with FlipVerticalItem
        ' checked; the viewer window's images are then marked as changed.
        ViewerState.IsExportConfirmed = False
        ViewerState.ViewerWindowInstance.ImagesChanged = True

    End Sub

    ''' <summary>
    ''' Same as the handler above, except that it sets IsExportConfirmed to True, which the next
    ''' refresh shows through FlipHorizontalItem.
    ''' </summary>
    Private Sub OnModeAltClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ResetViewItem.Click, FlipHorizontalItem.Click
        ResetContextMenu()
        ViewerState.HistoryCursor = 0
        Dormant = True
        If ViewerState.IsExportOverwrite = True Then
            Exit Sub
        End If
        If ViewerState.IsCommandHidden = True Then
            Exit Sub
        End If

        ViewerState.IsExportConfirmed = True
        ViewerState.ViewerWindowInstance.ImagesChanged = True

    End Sub

    Private Sub SavePageState()
        ViewerState.TimerInstance.TargetPage = DisplayedPage

        ' Filled only for more than seven files; otherwise the timer's page arrays keep their
        ' previous contents. Offsets -3 to +3 map to buffer indexes 0 to 6, so index 3 holds the
        ' current page, because FindNextPage(0) returns CurrentPage.
        If ViewerState.ThumbnailInstance.FilePaths.Length > 7 Then

            For i As Integer = -3 To 3
                FindNextPage(i)
                PageIndexBuffer(i + 3) = ResultIndex
                PageNameBuffer(i + 3) = ResultName
            Next
            For i As Integer = 0 To 6
                ViewerState.TimerInstance.PageIndexes(i) = PageIndexBuffer(i)
                ViewerState.TimerInstance.PageNames(i) = PageNameBuffer(i)
            Next
        End If

        ViewerState.TimerInstance.UpdatePages()

        ' A queued action runs only after the timer has received the updated pages.
        If ViewerState.IsActionQueued = True Then
            RunQueuedAction()
        End If
        ' -100 is below the -90 threshold in NavigatePages, so until something changes SeekOffset,
        ' NavigatePages returns at once unless IsSeekPending is set.
        ViewerState.TimerInstance.PendingOffset = -100
        ViewerState.TimerInstance.SeekOffset = -100
    End Sub


    Private Sub NavigatePages()   ''シークバーがもう一度動かされた場合(のストッパー)
        ' The middle page of the window is saved before the guards, so it is updated even when no
        ' seek follows.
        SavedOffset = ViewerState.TimerInstance.PageIndexes(3)
        If ViewerState.TimerInstance.SeekOffset < -90 And ViewerState.TimerInstance.IsSeekPending = False Then
            Exit Sub
        End If
        If ViewerState.ThumbnailInstance.FilePaths.Length <= 7 Then
            Exit Sub
        End If

        IsSeeking = True

        Dim offset As Integer

        ' Offsets below -30 count as 0, so the -100 value with a pending seek falls into the
        ' search branch; an offset of -5 is kept and steps back five images.
        offset = ViewerState.TimerInstance.SeekOffset
        If offset < -30 Then
            offset = 0
        End If

        ' With no offset, the loop steps forward up to Length+5 times and stops on the first match
        ' with TargetPage; if no match comes, it ends without signalling anything.
        If offset = 0 Then
            If CurrentPage = ViewerState.TimerInstance.TargetPage Then

            Else


                For i As Integer = 0 To ViewerState.ThumbnailInstance.FilePaths.Length - 1 + 5
                    IsSeeking = True
                    Dim result As Integer
                    result = NavigateToImage(1)
                    If CurrentPage = ViewerState.TimerInstance.TargetPage Then
                        Exit For
                    End If
                Next
            End If
        ElseIf offset > 0 Then
            ' The loop first steps forward by the offset, then, if the target still isn't reached,
            ' searches forward for up to Length more steps.
            Dim result As Integer
            For i As Integer = 1 To offset
                IsSeeking = True
                result = NavigateToImage(1)
            Next
            If CurrentPage = ViewerState.TimerInstance.TargetPage Then

            Else
                For i As Integer = 0 To ViewerState.ThumbnailInstance.FilePaths.Length - 1
                    IsSeeking = True
                    result = NavigateToImage(1)
                    If CurrentPage = ViewerState.TimerInstance.TargetPage Then
                        IsSeeking = True
                        Exit For
                    End If
                Next
            End If
        ElseIf offset < 0 Then
            ' The loop steps back |offset| times, so an offset of -3 means three
            ' NavigateToImage(-1) calls, and then it searches backward for up to Length-1 steps.
            Dim result As Integer
            For i As Integer = 1 To 0 - offset
                IsSeeking = True
                result = NavigateToImage(-1)
            Next
            If CurrentPage = ViewerState.TimerInstance.TargetPage Then

            Else
                For i As Integer = 1 To ViewerState.ThumbnailInstance.FilePaths.Length - 1
                    IsSeeking = True
                    result = NavigateToImage(-1)
                    If CurrentPage = ViewerState.TimerInstance.TargetPage Then
                        IsSeeking = True

                        Exit For
                    End If
                Next
            End If
        End If
        IsSeeking = False
    End Sub

    ''' <summary>
    ''' The result goes into ResultIndex and ResultName rather than a return value. Positive steps
    ''' move forward and negative steps move back from ThumbnailInstance.CurrentNumber, and zero
    ''' returns the current page unchanged.
    ''' </summary>
    Private Sub FindNextPage(ByVal steps As Integer)
        '表示番号と指定番号から、増える数と次に行くアドレスを求める処理
        Dim startStep As Integer
        Dim direction As Integer = 1
        Dim filePath As String
        Dim sourceIndex As Integer

        If steps > 0 Then
            direction = 1
            startStep = 1
        End If
        If steps < 0 Then
            direction = -1
            startStep = -1
        End If

        Dim skipUnchecked As Boolean
        skipUnchecked = False    'ノンチェックスキップのときTrue

        Dim position As Integer
        position = ViewerState.ThumbnailInstance.CurrentNumber    '現在表示中の番号
        If steps = 0 Then
            ResultIndex = CurrentPage
            ResultName = CurrentPageName
            Exit Sub
        End If
        ' Each pass moves position one step and wraps it into [0, Length): with Length 10,
        ' position 9 and steps 2, the position goes 9→10→0 and then 1.
        For i As Integer = startStep To steps Step direction
NextCandidate:
            position += direction
            Do
                If position >= ViewerState.ThumbnailInstance.FilePaths.Length Then
                    position = position - ViewerState.ThumbnailInstance.FilePaths.Length
                ElseIf position < 0 Then
                    position = position + ViewerState.ThumbnailInstance.FilePaths.Length
                Else
                    Exit Do
                End If
            Loop
            If position >= ViewerState.ThumbnailInstance.FilePaths.Length Then
                position = position - ViewerState.ThumbnailInstance.FilePaths.Length
            End If
            If position < 0 Then
                position = position + ViewerState.ThumbnailInstance.FilePaths.Length
            End If

            Dim slot As Integer
            ' For lists longer than 11 the slot is offset by 6 and wrapped, so with Length 20
            ' position 16 gives 22, which wraps to 2; for 11 files or fewer the slot equals the
            ' position.
            slot = 6 + position
            If ViewerState.ThumbnailInstance.FilePaths.Length <= 11 Then
                slot = position
                Do While slot < 0
                    slot = slot + ViewerState.ThumbnailInstance.FilePaths.Length
                Loop
                Do While slot >= ViewerState.ThumbnailInstance.FilePaths.Length
                    slot = slot - ViewerState.ThumbnailInstance.FilePaths.Length
                Loop
            End If
            Do
                If slot < 0 Then
                    slot = slot + ViewerState.ThumbnailInstance.FilePaths.Length
                ElseIf slot >= ViewerState.ThumbnailInstance.FilePaths.Length Then
                    slot = slot - ViewerState.ThumbnailInstance.FilePaths.Length
                Else
                    Exit Do
                End If
            Loop

            filePath = ViewerState.ThumbnailInstance.FilePaths(slot)
            Dim fileName As String

            Dim mode As Integer

            mode = 2
            ' In grid-line mode the slot is used as the source index directly. Otherwise
            ' FrameInfos maps the slot through the order of the selected sort tool and sets
            ' CurrentDisplayName: tools 0 and 4 read the file name by slot, while the size and
            ' date tools read by sourceIndex.
            If ViewerState.IsGridLined = True Then
                sourceIndex = slot
            Else
                Try
                    Select Case ViewerState.SelectedToolIndex
                        Case 0
                            sourceIndex = ViewerState.FrameInfos(slot).NameOrder : CurrentDisplayName = ViewerState.PictureEntries(slot).FileName
                        Case 3
                            sourceIndex = ViewerState.FrameInfos(slot).SizeOrder : CurrentDisplayName = ViewerState.PictureEntries(sourceIndex).FileSize
                        Case 1
                            sourceIndex = ViewerState.FrameInfos(slot).DateOrder : CurrentDisplayName = ViewerState.PictureEntries(sourceIndex).CreatedText
                        Case 2
                            sourceIndex = ViewerState.FrameInfos(slot).ModifiedOrder : CurrentDisplayName = ViewerState.PictureEntries(sourceIndex).ModifiedText
                        Case 4
                            sourceIndex = ViewerState.FrameInfos(slot).ReverseNameOrder : CurrentDisplayName = ViewerState.PictureEntries(slot).FileName
                    End Select

                    fileName = ViewerState.ThumbnailInstance.FileNames(sourceIndex)
                    filePath = ViewerState.ThumbnailInstance.FilePaths(sourceIndex)
                    CurrentFilePath = filePath
                    CurrentIndex = slot
                    CurrentSourceIndex = sourceIndex
                Catch ex As Exception
                    ViewerState.NotYetText = "進む戻るボタンの順番読込Error"
                    App.Settings.Core.Imaging2.CanvasController.ReportError()
                End Try
            End If
            ' When CropText is set, any candidate whose path differs is skipped by jumping back to
            ' NextCandidate. That jump moves position again without advancing the For counter.
            If ViewerState.CropText = "" Then
            ElseIf filePath = ViewerState.CropText Then
            Else
                GoTo NextCandidate
            End If
            If skipUnchecked = True Then
                Try
                    If (ViewFlags.ActiveSlots(sourceIndex) = False) Then
                        If direction = 0 Then
                            position += 1
                        End If
                        GoTo NextCandidate
                    End If
                Catch ex As Exception
                    If direction = 0 Then
                        position += 1
                    End If
                    GoTo NextCandidate
                End Try
            End If
        Next

        ' The answer comes from the last accepted candidate only.
        ResultIndex = sourceIndex
        ResultName = filePath
    End Sub

    ''' <summary>
    ''' IsSwitching is set only while LoadSelectedFile runs, and IsExternalOpen is cleared before
    ''' that call.
    ''' </summary>
    Private Sub OnSwitchClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles SwitchItem2.Click, SwitchItem.Click

        ResetContextMenu()
        ViewerState.HistoryCursor = 0
        IsSwitching = True
        IsExternalOpen = False
        LoadSelectedFile()
        IsSwitching = False


    End Sub


End Class
