' Steps the picture viewer forward or back through the folder's picture list by a signed offset,
' then loads, adjusts and shows the chosen picture. NavigateToImage turns the offset into a list
' index, using either a rotating FrameIndex or the stored CurrentStep depending on list length,
' and maps that index through the active sort order to a file path. Pictures below the rating
' threshold, not matching the path search, failing the condition flags or missing on disk are
' skipped by jumping back to the stepping labels, so one call can advance several times. The
' result is handed to CanvasController, the layout fields and the viewer window, and
' OnNavigationIdle marks navigation paused while the canvas has nothing loaded.
Option Strict Off
Option Explicit On

Imports System.IO
Imports App.Settings.Core.Imaging2

Partial Public Class MainForm2
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' When True, NavigateToImage still moves FrameIndex, CurrentStep and its static counters and
    ''' sets CurrentPageName and CurrentPage, but it returns the chosen index at the load point
    ''' without loading or showing anything.
    ''' </summary>
    Public ReturnIndexOnly As Boolean


    ''' <summary>
    ''' Returns the list index it settled on, or -1 when the canvas is locked or a cursor is
    ''' loading. It also returns -1 at its end when kk4 was set in IsAltMode. Offset 0 reloads the
    ''' current position, while +1 and -1 step once, and every skipped picture repeats the step with
    ''' the same offset.
    ''' </summary>
    Public Function NavigateToImage(ByVal offset As Integer) As Integer

        If CanvasController.IsLocked = True Then Return -1
        If IsCursorLoading = True Then Return -1

        Dim k21 As Boolean = False
        ' With a custom cursor in these modes, the first call after IsInitialized2 is set shows
        ' the current picture instead of moving: offset is forced to 0 once and the flag is
        ' cleared.
        If (IsPasteToolFound Or IsLayerLocked) = True Then
            If IsCursorCustom = True Then
                If IsInitialized2 = True Then
                    offset = 0
                    IsInitialized2 = False
                End If
            End If
        Else
            IsInitialized2 = False
            ForceNavigate = False
        End If

        IsDragging2 = False
        IsBusy = False
        IsActive = False
        IsCurrentValid = True
        If IsSaveFolderSet = True And IsPasteToolFound = True Then
            AutoScrollEnabled = False
        End If

        ' Set five seconds before now, so ThrottleUntil already lies in the past when this call
        ' ends.
        ThrottleUntil = DateAdd(DateInterval.Second, -5, Now)
        Dim cropCount As Integer
        If CropText <> "" Then
            cropCount = 0
        End If

        ' With no items in ViewFlags, the condition filter below would have nothing to match, so
        ' the modes that switch it on are turned off first.
        If ViewFlags.ItemCount <= 0 And IsScreenSaverOn = True Then
            IsSaveFolderSet = False
            IsPasteToolFound = False
            IsScreenSaverOn = False
            MenuItem153.Checked = False
            ShowWaitCursor()
        End If

        '検索条件で
        Dim sbs As Boolean = False
        Dim s1 As String
        Dim kc As String = ""
        ' sbs decides whether the ViewFlags condition filter and its position counter run further
        ' down. LastState -1 together with AutoAdvance turns it on even for offset 0.
        If LastState = -1 And AutoAdvance = True Then
            sbs = True
        End If

        If offset <> 0 Then
            ColumnIndex = 0
        End If

        ' A real step re-evaluates the filter. The checks run in order, so later ones win:
        ' AutoAdvance off with IsPasteToolFound cancels the earlier settings, and IsLayerLocked
        ' turns sbs back on regardless.
        If offset <> 0 Then

            If IsExportOverwrite = False And IsScreenSaverOn = True Then
                sbs = True
            End If
            If IsExportOverwrite = False And IsPasteToolFound = True And IsSaveFolderSet = True Then
                sbs = True
            End If
            If IsExportOverwrite = False And IsPasteToolFound = True And AutoAdvance = True Then sbs = True
            'マルチスライドショーの場合にも設定してください
            If AutoAdvance = False And IsPasteToolFound = True Then
                sbs = False
            End If
            If IsLayerLocked = True Then
                sbs = True
            End If

            HasSelection = False
        End If

        Dim kc1 As Integer

        Dim t2 As String
        ' Offset 0 with ExportFolder equal to the fixed capture path under SaveFolder bypasses the
        ' list entirely. That path is loaded directly at 3411, with k1 and kkc still at their
        ' default 0.
        If offset = 0 Then
            t2 = SaveFolder & "\変更\CaptureCG00.png "
            If ExportFolder = t2 Then
                IsCursorTrapped = False
                HasCropped = False
                SortKey = ZoomX + (PanX / 2)
                SortDirection = ZoomY + (PanY / 2)

                IsCentered = False
                MeasureStep = 0

                s1 = ExportFolder
                GoTo 3411
            End If
        End If

        If PendingReload = True Then
            PendingReload = False
        End If


        ' Retry budget of twice the list length. Every pass through 2222 spends one unit, the
        ' first pass included and each missing-file retry after it, so with 3 paths the notice
        ' below appears on the seventh pass.
        kc1 = ThumbnailInstance.FilePaths.Length * 2

        '無限ループ
2222:
        kc1 = kc1 - 1
        ' An empty FilePaths array starts the budget at 0, so it reaches this branch on the first
        ' pass.
        If kc1 < 0 Then
            'こうしないとタイマーが起動し続ける
            Me.TopMost = False
            'タイマー再開
            CanvasController.RefreshTimer.Enabled = True
            NotYetText = "フォルダ内の画像ファイルが見つかりません"

            ShowNotice(NotYetText)
            CanvasController.ClearCanvas()
            StopSlideShow()
        End If

        ' Stores the current view centre, ZoomX and ZoomY plus half of PanX and PanY, in SortKey
        ' and SortDirection before the view changes.
        IsCursorTrapped = False
        HasCropped = False
        SortKey = ZoomX + (PanX / 2)
        SortDirection = ZoomY + (PanY / 2)

        '無限ループ

        Dim k1 As Integer
2223:
        ' Every skip jumps back here, so offset is applied again each time. For lists of 12 or
        ' more, FrameIndex is wrapped into 0..Length-1 by whole-list steps; shorter lists leave
        ' the loop at once and are stepped from CurrentStep after 2224.
        ThumbnailInstance.FrameIndex = ThumbnailInstance.FrameIndex + offset
        While True
            If ThumbnailInstance.FilePaths.Length >= 12 Then
                If ThumbnailInstance.FrameIndex >= ThumbnailInstance.FilePaths.Length Then
                    ThumbnailInstance.FrameIndex = ThumbnailInstance.FrameIndex - ThumbnailInstance.FilePaths.Length
                ElseIf ThumbnailInstance.FrameIndex < 0 Then
                    ThumbnailInstance.FrameIndex = ThumbnailInstance.FrameIndex + ThumbnailInstance.FilePaths.Length
                Else
                    Exit While
                End If
            Else
                GoTo 2224
            End If
        End While


        If ThumbnailInstance.FrameIndex >= ThumbnailInstance.FilePaths.Length Then
            ThumbnailInstance.FrameIndex = ThumbnailInstance.FrameIndex - ThumbnailInstance.FilePaths.Length
        End If
        If ThumbnailInstance.FrameIndex < 0 Then
            ThumbnailInstance.FrameIndex = ThumbnailInstance.FrameIndex + ThumbnailInstance.FilePaths.Length
        End If

2224:
        ' For long lists FrameIndex runs six places behind the shown item. For example, with 20
        ' paths and FrameIndex 17, k1 = 23, which is wrapped below to 3.
        k1 = 6 + ThumbnailInstance.FrameIndex

        Dim s0 As Integer
        ' Lists of 5 or fewer step from CurrentStep rather than FrameIndex. With 4 paths,
        ' CurrentStep 3 and offset +1, s0 = 4 wraps to 0, and FrameIndex and k1 both become 0.
        ' Both IsExportConfirmed branches end with that k1, because 3152 only wraps values that
        ' are out of range.
        If ThumbnailInstance.FilePaths.Length <= 5 Then
            s0 = ThumbnailInstance.CurrentStep
            s0 = s0 + offset

            While s0 < 0
                s0 = s0 + ThumbnailInstance.FilePaths.Length
            End While
            While s0 >= ThumbnailInstance.FilePaths.Length
                s0 = s0 - ThumbnailInstance.FilePaths.Length
            End While
            k1 = s0
            ThumbnailInstance.FrameIndex = s0
            While ThumbnailInstance.FrameIndex < 0
                ThumbnailInstance.FrameIndex = ThumbnailInstance.FrameIndex + 12
            End While
            While ThumbnailInstance.FrameIndex >= ThumbnailInstance.FilePaths.Length
                ThumbnailInstance.FrameIndex = ThumbnailInstance.FrameIndex - ThumbnailInstance.FilePaths.Length
            End While
            While ThumbnailInstance.FrameIndex < 0
                ThumbnailInstance.FrameIndex = ThumbnailInstance.FrameIndex + ThumbnailInstance.FilePaths.Length
            End While

            k1 = ThumbnailInstance.FrameIndex

            If IsExportConfirmed = True Then

                k1 = ThumbnailInstance.FrameIndex

            Else

                GoTo 3152
            End If
        ElseIf ThumbnailInstance.FilePaths.Length > 11 Then

            ' 12 or more paths: k1 = FrameIndex + 6, wrapped into range.
            While k1 < 0
                k1 = k1 + ThumbnailInstance.FilePaths.Length
            End While
            While k1 >= ThumbnailInstance.FilePaths.Length
                k1 = k1 - ThumbnailInstance.FilePaths.Length
            End While

        Else

            ' 6 to 11 paths. With IsExportConfirmed, the unwrapped FrameIndex is used without the
            ' six-place shift and brought into range below. Otherwise CurrentStep + offset is
            ' wrapped, and FrameIndex is set six places behind it, plus 12 if negative. With 8
            ' paths, CurrentStep 7 and offset +1: sb2 = 8 wraps to 0, k1 = 0, and FrameIndex = -6
            ' + 12 = 6.
            If IsExportConfirmed = True Then
                k1 = ThumbnailInstance.FrameIndex
            Else
                k1 = ThumbnailInstance.FrameIndex + 6

                Dim sb2 As Integer
                sb2 = ThumbnailInstance.CurrentStep

                sb2 = sb2 + offset
                While sb2 < 0
                    sb2 = sb2 + ThumbnailInstance.FilePaths.Length
                End While
                While sb2 >= ThumbnailInstance.FilePaths.Length
                    sb2 = sb2 - ThumbnailInstance.FilePaths.Length
                End While

                k1 = sb2

                ThumbnailInstance.FrameIndex = sb2 - 6
                While ThumbnailInstance.FrameIndex < 0
                    ThumbnailInstance.FrameIndex = ThumbnailInstance.FrameIndex + 12
                End While
            End If

            ' Final wrap of k1 into 0..Length-1, after which every case meets at 3662.
            If k1 < 0 Then
                While k1 < 0
                    k1 = k1 + ThumbnailInstance.FilePaths.Length
                End While
                GoTo 3662
            End If

            If k1 >= ThumbnailInstance.FilePaths.Length Then

3152:
                While k1 >= ThumbnailInstance.FilePaths.Length
                    k1 = k1 - ThumbnailInstance.FilePaths.Length
                End While
                GoTo 3662
            End If

            GoTo 3662
        End If

3662:

        ' Reaching CenterIndex switches on IsAltMode. In that mode, a condition or slide counter
        ' back at its first position makes the call end with -1.
        If k1 = CenterIndex Then
            IsAltMode = True
        End If

        ' With sort tool 4, reaching CheckpointIndex runs ShuffleOrder before FrameInfos is read
        ' below.
        If IsPasteToolFound = True Then
            If Not SelectedToolIndex = 4 Then
            Else
                If k1 = CheckpointIndex Then
                    ShuffleOrder()
                End If
            End If
        End If

        ' Rating check. kk3 is k1 mapped through the order chosen by the sort tool (0 name, 1
        ' date, 2 type, 3 size, 4 shuffled), or k1 itself when IsLayerLocked is set. A failed
        ' lookup reports an error and the check goes on.
        If IsPasteToolFound = True Or IsLayerLocked = True Then
            If IsSaveFolderSet = False Then
                Dim kk3 As Integer
                Try
                    Select Case SelectedToolIndex
                        Case 0
                            kk3 = FrameInfos(k1).NameOrder
                        Case 3
                            kk3 = FrameInfos(k1).SizeOrder
                        Case 1
                            kk3 = FrameInfos(k1).DateOrder
                        Case 2
                            kk3 = FrameInfos(k1).TypeOrder
                        Case 4
                            kk3 = FrameInfos(k1).ShuffledOrder
                    End Select
                Catch ex As Exception
                    NotYetText = "進む戻るボタンの順番読込Error"
                    CanvasController.ReportError()
                End Try
                If IsLayerLocked = True Then
                    kk3 = k1
                End If
                ' A positive BlockThreshold skips pictures whose Indices value is below it. A
                ' picture that passes has that value stored as CurrentRating.
                If BlockThreshold > 0 Then
                    If ThumbnailInstance.Indices(kk3) < BlockThreshold Then
                        ' A jump to 2223 adds offset again. With offset 0 that would land on the
                        ' same picture, so FrameIndex is moved by one instead. Lists of 11 or fewer
                        ' step from CurrentStep, which moves on past the skipped picture.
                        If offset = 0 Then
                            ThumbnailInstance.FrameIndex = ThumbnailInstance.FrameIndex + 1
                        End If
                        ThumbnailInstance.CurrentStep = k1 + If(offset = 0, 1, 0)
                        GoTo 2223

                    End If

                End If
                CurrentRating = ThumbnailInstance.Indices(kk3)
            End If
        End If

        'ポストするインデックス
        ThumbnailInstance.CurrentStep = k1

        ' Each FrameIndex step is worth 30, so 12 steps add 360. With 20 paths and FrameIndex 3,
        ' the angle is (20 - 3) * 30 = 510.
        ThumbnailInstance.AllAngle = (ThumbnailInstance.FilePaths.Length - ThumbnailInstance.FrameIndex) * 30

        Dim kkc As Integer
        IsCentered = False
        MeasureStep = 0

        ThumbnailInstance.ActiveItem = k1

        Dim kk4 As Boolean = False
        s1 = ThumbnailInstance.FilePaths(k1)
        Dim n2 As Integer = 2
        ' Without IsGridLined, k1 is a position in the sorted order and kkc is the source index it
        ' maps to, and the caption, path and current fields are taken at kkc. If the lookup
        ' throws, an error is reported and s1 keeps the unsorted path at k1.
        If IsGridLined = True Then
            kkc = k1
        Else
            Try
                Select Case SelectedToolIndex
                    Case 0
                        kkc = FrameInfos(k1).NameOrder
                        CurrentDisplayName = PictureEntries(k1).FileName
                    Case 3
                        kkc = FrameInfos(k1).SizeOrder
                        CurrentDisplayName = Format(PictureEntries(kkc).FileSize, "#,#")
                    Case 1
                        kkc = FrameInfos(k1).DateOrder
                        CurrentDisplayName = PictureEntries(kkc).DateText
                    Case 2
                        kkc = FrameInfos(k1).TypeOrder
                        CurrentDisplayName = PictureEntries(kkc).TypeText
                    Case 4
                        kkc = FrameInfos(k1).ShuffledOrder
                        CurrentDisplayName = PictureEntries(k1).FileName
                End Select
                kc = ThumbnailInstance.Captions(kkc)
                s1 = ThumbnailInstance.FilePaths(kkc)

                CurrentFilePath = s1
                CurrentIndex = k1
                CurrentSourceIndex = kkc

            Catch ex As Exception
                NotYetText = "進む戻るボタンの順番読込Error"
                CanvasController.ReportError()
            End Try
        End If

        ' A non-empty CropText searches for that exact path, and every other picture is skipped
        ' until s1 matches it.
        If CropText <> "" Then
            If s1 <> CropText Then
                ' With offset 0 the search would stay on the same picture: it steps on by one.
                If offset = 0 Then ThumbnailInstance.FrameIndex += 1 : ThumbnailInstance.CurrentStep += 1
                GoTo 2223
            End If
        End If

        ' Condition filter: unless IsLayerLocked is set, a picture whose ActiveSlots entry at kkc
        ' is False is skipped, and so is one whose lookup throws.
        If sbs = True Then
            '条件に一致しないならば
            If IsLayerLocked = True Then
                '停止中？

            Else
                Try
                    If ViewFlags.ActiveSlots(kkc) = False Then
                        If offset = 0 Then
                            ThumbnailInstance.FrameIndex = ThumbnailInstance.FrameIndex + 1
                        End If
                        GoTo 2223
                    End If
                Catch ex As Exception
                    If offset = 0 Then
                        ThumbnailInstance.FrameIndex = ThumbnailInstance.FrameIndex + 1
                    End If
                    GoTo 2223
                End Try
            End If

            ' ScrollPosition is a Static local kept between calls on this form, and it counts the
            ' position among matching items. With 5 items at position 4, offset +1 gives 5, which
            ' wraps to 0 and shows 1/5. IsInitialized restarts it at 0, and IsRunning pins it to
            ' the first item when going forward or the last when going back.
            Static ScrollPosition As Integer = 0

            If IsInitialized = True Then
                IsInitialized = False
                ScrollPosition = 0
            End If
            ScrollPosition = ScrollPosition + offset

            If ScrollPosition >= ViewFlags.ItemCount Then
                ScrollPosition = ScrollPosition - ViewFlags.ItemCount
            End If
            If ScrollPosition < 0 Then
                ScrollPosition = ScrollPosition + ViewFlags.ItemCount
            End If

            If IsRunning = True Then
                IsDirty2 = False
                If offset >= 0 Then
                    ScrollPosition = 0
                Else
                    ScrollPosition = ViewFlags.ItemCount - 1
                End If
            End If

            CounterPosition = ScrollPosition
            ViewFlags.CurrentName = "条件付 " & (ScrollPosition + 1) & "/" & ViewFlags.ItemCount

            ' In IsAltMode, reaching the first matching item sets kk4, so the call ends with -1
            ' and IsDirty2 set.
            If IsAltMode = True Then
                If ScrollPosition = 0 Then
                    Dim s10 As String
                    s10 = ThumbnailInstance.FilePaths(ThumbnailInstance.CurrentIndex)
                    s10 = s10 & " 星=" & CurrentRating & " No=" & CurrentIndex & " " & CurrentSourceIndex & "  " & CurrentFilePath
                    ThumbnailInstance.CurrentStep = k1
                    ThumbnailInstance.AllAngle = (ThumbnailInstance.FilePaths.Length - ThumbnailInstance.FrameIndex) * 30
                    kk4 = True
                End If
            End If
        End If


        If IsPasteToolFound = True Or IsLayerLocked = True Or IsSaveFolderSet = False Then

            ' SlideIndex counts steps modulo SlideCount in the same way. LastSlideIndex starts
            ' equal to it and then holds the value from the previous changing step.
            Static SlideIndex As Integer = 0
            Static LastSlideIndex As Integer = SlideIndex

            SlideIndex = SlideIndex + offset

            If SlideIndex >= SlideCount Then
                SlideIndex = SlideIndex - SlideCount
            End If
            If SlideIndex < 0 Then
                SlideIndex = SlideIndex + SlideCount
            End If

            If IsRunning = True Then
                IsDirty2 = False
                If offset >= 0 Then
                    SlideIndex = 0
                Else
                    SlideIndex = SlideCount - 1
                End If
            Else
                If offset <> 0 Then

                    Dim s1a As Integer = LastSlideIndex
                    Dim s1b As Integer = SlideIndex

                    ' A change that lands on 0, as when the count wraps forward, stops the
                    ' slideshow under IsLayerLocked. With SlideCount 3, index 2 and offset +1, the
                    ' value 3 wraps to 0, which differs from 2.
                    If LastSlideIndex <> SlideIndex Then
                        LastSlideIndex = SlideIndex

                        If SlideIndex = 0 And IsLayerLocked = True Then
                            NotYetText = "n2 = 0 And Com/スライドショー"
                            If IsLayerLocked = True Then
                                StopSlideShow()
                            End If

                        End If

                    End If
                End If

            End If

            ' As with the condition counter, slide position 0 in IsAltMode makes the call return
            ' -1 at its end.
            If SlideIndex = 0 Then
                If IsAltMode = True Then
                    kk4 = True
                End If
            End If

        End If


3411:

        ' The list route and the direct capture-path route both meet here. With ReturnIndexOnly
        ' set, nothing is loaded.
        CurrentPageName = s1
        CurrentPage = kkc
        If ReturnIndexOnly = True Then
            Return k1
        End If

        ' A missing file goes back to 2222, which spends a unit of the retry budget before
        ' stepping again with the same offset.
        If Not File.Exists(s1) Then
            '見つからないファイルが連続したときに止まるべき
            GoTo 2222
        End If

        ' ImageHover starts as a 4x4 placeholder. IsLayoutVertical stays True until one of the
        ' returns below clears it. FolderPath receives the lowercase extension, for example
        ' ".png".
        ImageHover = New Bitmap(4, 4)
        IsLayoutVertical = True
        FilePath = s1
        ListPath = kc
        FolderPath = Path.GetExtension(FilePath).ToLower

        ThumbnailInstance.CurrentIndex2 = k1
        If offset <> 0 Then
            If IsPasteToolFound = False Then
                IsRowSelect = True
            End If
        End If

        If IsLayerLocked = True Then
            If k21 = True Then
                If offset <> 0 Then

                    Static PreviousFolderName As String = ""

                    Static ScanStartTime As Date = Now

                    Dim fname2 As String
                    fname2 = kc

                    If fname2 = "" Then
                        fname2 = s1
                    End If

                    Static LogNameText As String = "TL"

                    LogNameText = LogNameText & vbCrLf & fname2

                    Static LogFileText As String = "TF"

                    LogFileText = LogFileText & vbCrLf & s1

                    Static LogExtraText As String = ""

                    If fname2 <> PreviousFolderName Then

                        If PreviousFolderName = "" Then
                            PreviousFolderName = fname2
                        End If

                        GoTo 4891
                    End If

                    Dim dnt As DateTime

                    Dim kkr As Long
                    dnt = Now
                    kkr = DateDiff(DateInterval.Second, ScanStartTime, dnt)

                    If kkr >= 3 Then
                        NotYetText = "ここにきてはこまるL" & vbCrLf & "Lname = " & kc & vbCrLf & _
                            LogNameText & "fname = " & s1 & vbCrLf & LogFileText
                        StopSlideShow()


                    End If

                End If
            End If
        End If

4891:


        ' IsLoading is raised before LoadImage runs. IsNoPreview ends up True only when
        ' IsLoadFailed is False after loading.
        CanvasController.IsLoading = True
        CanvasController.LoadImage(s1)
        CanvasController.ShowImage(s1)


        IsNoPreview = Not IsLoadFailed

        ' The sprite engine's screen size follows ImageHover as it stands after loading.
        SpriteData.Engine._screenWidth = ImageHover.Width
        SpriteData.Engine._screenHeight = ImageHover.Height

        ' Effects apply only with IsPasteToolFound. When IsPasteLocked is set, the star index 1 to
        ' 3 picks an effect and PasteTarget picks a filter: values of 10 and above mean filter
        ' PasteTarget - 10 with the flag True (12 gives filter 2, True), and -1 means none.
        ' Otherwise ActionIndex picks the filter, with -1 again meaning none.
        If IsPasteToolFound = True Then


            If IsPasteLocked = True Then
                Select Case SelectedStarIndex
                    Case 3
                        CanvasController.ApplyEffect3(ImageHover)
                    Case 2
                        CanvasController.ApplyEffect2(ImageHover)
                    Case 1
                        CanvasController.ApplyEffect1(ImageHover)
                End Select
                If PasteTarget <> -1 Then
                    If PasteTarget >= 10 Then
                        CanvasController.ApplyFilter(ImageHover, PasteTarget - 10, True)
                    Else
                        CanvasController.ApplyFilter(ImageHover, PasteTarget, False)
                    End If
                End If

            Else

                If ActionIndex <> -1 Then
                    CanvasController.ApplyFilter(ImageHover, ActionIndex, IsActionUndoable)
                End If
            End If

        End If
        If offset <> 0 Then
            IsRoundedCorners = True
        End If


        ' With IsTiled set, the image is loaded but none of the display preparation below runs.
        ' ColumnWidth 1, 2 or 3 picks the display mode and checks exactly one of the three menu
        ' items.
        If IsTiled = True Then
            'wtjEメニューから開く為
        Else
            If ColumnWidth = 2 Then
                CanvasController.ApplyDisplayMode2(ImageHover)
                MenuItem233.Checked = False
                MenuItem253.Checked = False
                MenuItem243.Checked = True
            ElseIf ColumnWidth = 3 Then
                CanvasController.ApplyDisplayMode3(ImageHover)
                MenuItem233.Checked = False
                MenuItem243.Checked = False
                MenuItem253.Checked = True
            ElseIf ColumnWidth = 1 Then
                MenuItem243.Checked = False
                MenuItem253.Checked = False
                MenuItem233.Checked = True
                WatcherInstance.Reset()
            End If

            ' IsNoPreview False means the load failed. In the IsPasteToolFound or IsLayerLocked
            ' modes, ImageHover is then replaced by a black 400x300 frame.
            If IsNoPreview = False And (IsPasteToolFound = True Or IsLayerLocked = True) Then

                Dim bp As Bitmap

                bp = New Bitmap(400, 300)
                Dim gr As Graphics = Graphics.FromImage(bp)
                gr.FillRectangle(Brushes.Black, 0, 0, 400, 300)
                ImageHover = bp.Clone
                bp.Dispose()
            End If

            DisplayTitle = "あべし"

            ' The MeasureImage result is added to AlarmMinutes for each picture shown. The
            ' ImageDisabled and IconHelp copies are taken before PrepareImage runs on ImageHover.
            AlarmMinutes = AlarmMinutes + CanvasController.MeasureImage(ImageHover)
            ImageDisabled = ImageHover.Clone
            IconHelp = ImageHover.Clone
            CanvasController.PrepareImage(ImageHover)

            If offset <> 0 Then
                HasSelection = False
            End If

            If IsPasteLocked = False Then
                SelectedStarIndex = 0
            End If

            If IsSaved = False Then

                CanvasController.SaveImage()
            End If
        End If

        ImagePressed = ImageHover.Clone

        FilterName = Path.GetFileName(s1)
        TooltipText = Path.GetDirectoryName(s1)
        DefaultImageName = Path.GetFileNameWithoutExtension(s1)


        ' Fitting runs both before and after RefreshLayerView.
        If IsCursorWrapped = True Or FitToScreen = True Then
            FitImageToWindow2()
        End If


        Dim tf As Boolean = False
        ' Automatic placement runs only when no pointer move, key, modifier or cursor wrap is
        ' active. The LayoutColumns, LayoutRows direction is scaled to length LayoutSpacing: 3 and
        ' 4 with spacing 10 give kct 5, so PanX 6 and PanY 8.
        If IsPointerMoved = False And IsModifierDown = False And IsKeyDown = False And IsCursorWrapped = False Then
            PanX = LayoutColumns
            PanY = LayoutRows

            Dim kct As Single
            kct = Math.Sqrt((PanX ^ 2) + (PanY ^ 2))
            PanX = PanX / kct * LayoutSpacing
            PanY = PanY / kct * LayoutSpacing

            ' tf chooses between sizing the view to the picture and clamping its centre.
            ' IsActionQueued overrides both settings.
            If IsExportOverwrite = False And IsEditable = True Then
                tf = True
            End If
            If IsExportOverwrite = True And IsConfirmDelete = True Then
                tf = True
            End If
            If IsActionQueued = True Then
                tf = False
            End If

            Dim s4 As Integer = ZoomX + (PanX / 2)
            Dim s5 As Integer = ZoomY + (PanY / 2)

            ' The view takes the picture's size and keeps its centre: centre 500 with width 200
            ' gives ZoomX 400. Within 5 of LayoutColumns matching SelectedIndex and LayoutRows
            ' matching PreviousIndex, IsCentered2 is latched. The next call outside that range
            ' recentres at SearchEnd / 2 + SearchHits and ReplaceCount / 2 + SearchStart, and
            ' stores that centre in SortKey and SortDirection.
            If tf = True Then
                PanX = ImageDisabled.Width
                PanY = ImageDisabled.Height

                Static IsCentered2 As Boolean = False

                If Math.Abs(LayoutColumns - ViewerState.SelectedIndex) <= 5 And Math.Abs(LayoutRows - PreviousIndex) <= 5 Then
                    IsCentered2 = True

                Else


                    If IsCentered2 = True Then
                        IsCentered2 = False
                        s4 = (SearchEnd / 2) + SearchHits
                        s5 = (ReplaceCount / 2) + SearchStart

                        SortKey = s4
                        SortDirection = s5

                    End If

                End If

                ZoomX = s4 - PanX / 2
                ZoomY = s5 - PanY / 2

            ElseIf tf = False Then

                ' Otherwise the centre is clamped to the band from one eighth to seven eighths of
                ' SelectedIndex and PreviousIndex. With SelectedIndex 800, s4 is held between 100
                ' and 700.
                Dim ck8 As Boolean = True
                If s4 < ViewerState.SelectedIndex / 8 Then s4 = ViewerState.SelectedIndex / 8 : ck8 = True
                If s4 > ViewerState.SelectedIndex / 8 * 7 Then s4 = ViewerState.SelectedIndex / 8 * 7 : ck8 = True
                If s5 < PreviousIndex / 8 Then s5 = PreviousIndex / 8 : ck8 = True
                If s5 > PreviousIndex / 8 * 7 Then s5 = PreviousIndex / 8 * 7 : ck8 = True

                ZoomX = s4 - PanX / 2
                ZoomY = s5 - PanY / 2
            End If
        End If

        Dim kce As Integer = 3


        ' DisplayMode becomes 3 after pointer, key or modifier input or a full history, and is
        ' left unchanged otherwise.
        If IsPointerMoved = True Then
            DisplayMode = kce
        ElseIf IsKeyDown = True Or IsModifierDown = True Then
            DisplayMode = kce
        ElseIf IsHistoryFull = True Then
            DisplayMode = kce
        End If

        ' Per-picture adjustments are cleared, so the new picture starts without the previous
        ' one's inversion, grayscale, sepia and similar settings.
        IsAntialiased = False
        SuppressRedraw = False
        IsSharpened = False
        IsSnapEnabled = False
        ViewerState.IsInverted = False
        ViewerState.IsGrayscale = False
        IsSepia = False
        IsSmoothed = False

        RefreshLayerView()

        If IsCursorWrapped = True Or FitToScreen = True Then
            FitImageToWindow2()

        End If

        ' A wrapped cursor keeps the fitted size, because the fade resize below is skipped.
        If IsCursorWrapped = True Then
            tf = False
        End If

        IsLayoutDirty = True

        MeasureStep = 3

        RefreshPending = True

        ' With fading on, the view again takes the picture's size around its current centre.
        If tf = True And IsFadeEnabled = True Then
            Dim u1 As Integer = ZoomX + (PanX / 2)
            Dim u2 As Integer = ZoomY + (PanY / 2)
            PanX = ImageDisabled.Width
            PanY = ImageDisabled.Height

            ZoomX = u1 - (PanX / 2)
            ZoomY = u2 - (PanY / 2)
            IsFadeEnabled = True
        End If

        ' Outside IsExportOverwrite and IsPasteToolFound, a view whose width lies between
        ' SearchEnd and SelectedIndex and whose height lies between ReplaceCount and PreviousIndex
        ' is moved to the origin.
        If IsExportOverwrite = False And IsPasteToolFound = False Then
            If SearchEnd <= PanX And PanX <= ViewerState.SelectedIndex Then
                If ReplaceCount <= PanY And PanY <= PreviousIndex Then
                    ZoomX = 0
                    ZoomY = 0
                End If
            End If
        End If
        IsMuted = IsMuted

        RefreshLayout(" ")

        ' While a timer runs, LastAutoAdvanceTime is moved five seconds back and the wait cursor
        ' is shown. Otherwise the normal cursor returns, with the pointer position saved and
        ' restored around ShowNormalCursor.
        If IsPasteToolFound = True Or IsLayerLocked = True Then

            If IsLoopingEnabled = True Then

                If IsTimerRunning = True Then
                    LastAutoAdvanceTime = DateAdd(DateInterval.Second, -5, LastAutoAdvanceTime)
                    ShowWaitCursor()
                Else

                    If CompactMode = False And IsCaptureSaved = False Then

                        Dim mp As Point
                        mp = Cursor.Position
                        ShowNormalCursor()
                        Cursor.Position = mp

                        IsCursorDefault = True
                    Else
                        ShowWaitCursor()
                    End If
                End If
            End If


            ' A custom cursor ends any pan or zoom in progress.
            If IsCursorCustom = True Then
                CanvasController.IsPanning = False
                CanvasController.IsZooming = False
            End If
        End If

        ' Tiled and closing forms stop here, clearing IsLayoutVertical, without refreshing a
        ' viewer window or reaching the -1 check.
        If IsTiled = True Then


            IsLayoutVertical = False
            Return k1
        End If


        If IsClosing = True Then
            IsLayoutVertical = False
            Return k1
        End If

        ' Unless the form is hidden, the secondary or main viewer window is updated, reset and
        ' repainted, and the form is kept on top in the IsPasteToolFound and IsLayerLocked modes.
        If IsHidden = True Then
        Else

            IsFocused = False
            IsWheelZoom = False
            If UseSecondaryView = True Then
                SecondViewerInstance.UpdateView()

                SecondViewerInstance.ResetView()
                SecondViewerInstance.Refresh()

            Else
                ViewerWindowInstance.UpdateView()

                ViewerWindowInstance.ResetView()
                ViewerWindowInstance.Refresh()

            End If

            If IsPasteToolFound = True Or IsLayerLocked = True Then
                Me.TopMost = True
            End If
        End If

        CanvasController.SetZoom(0)

        ExportSuffix = kc
        ExportPrefix = s1
        IsLayoutVertical = False

        IsDisplayed = True

        ' A step outside IsPasteToolFound and IsExportOverwrite marks the view centred, sets
        ' MeasureStep to 5 (replacing the 3 set above) and stamps LastNavigationTime.
        If offset <> 0 Then

            If IsPasteToolFound = False Then
                If IsExportOverwrite = False Then

                    IsCentered = True
                    MeasureStep = 5
                    LastNavigationTime = Now
                End If

            End If
        End If

        ' MouseStart and MouseEnd points 3 or more pixels apart on either axis set IsRefreshing,
        ' unless SkipDelay is on.
        If IsPasteToolFound = True Or IsLayerLocked = True Then
            If SkipDelay = False Then

                If Math.Abs(MouseStartX - MouseEndX) < 3 And
                       Math.Abs(MouseStartY - MouseEndY) < 3 Then
                Else
                    IsRefreshing = True
                End If
            End If
        End If

        ' Because IsFirstPass is Static, only the first call on this form stores CurrentIndex2 in
        ' SavedCurrentIndex.
        Static IsFirstPass As Boolean = True
        If IsFirstPass = True Then
            IsFirstPass = False
            SavedCurrentIndex = ThumbnailInstance.CurrentIndex2
        End If

        ' kk4 from either counter replaces the normal result with -1.
        If kk4 = True Then
            IsDirty2 = True

            Return -1
        End If

        Return k1
    End Function


    ''' <summary>
    ''' Handles an event: when CanvasController has nothing loaded, it marks navigation paused and
    ''' records the time in PausedAt.
    ''' </summary>
    Private Sub OnNavigationIdle(ByVal sender As Object, ByVal e As EventArgs)

        If IsPasteToolFound = True And Not IsLoopingEnabled Then
            Dim n As Integer = 0
        End If

        If CanvasController.IsLoaded = False Then

            IsNavigationPaused = True
            PausedAt = Now

        End If
    End Sub

    Private Sub OnPlaceholderClick(ByVal sender As Object, ByVal e As EventArgs)

    End Sub


End Class
