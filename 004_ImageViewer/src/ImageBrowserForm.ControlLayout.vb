' Lays out the image browser's controls and keeps its thumbnail grid positioned, where a grid
' position is column + row * 6 + band offset. ResetBoard recomputes the scroll range and searches
' the grid for the current image, by file path when a timer or page-turn flag is set and by
' CurrentIndex otherwise. It then stores the found column, row and offset and sets the scroll
' value to offset / 6; ShowCurrentTile maps a scroll value back to an offset. LayoutControls feeds
' ApplyControlSpec one control at a time, with "-" meaning "leave unchanged" and numbers
' multiplied by ScaleFactor; BuildFont turns font fields into a Font, filling "-" parts from a
' per-instance cache. OnTileSelected hides the form, drives the viewer window back to the saved
' file, reloads, and restores the saved hover position before restarting the refresh timer.
Partial Public Class ImageBrowserForm
    Inherits Form

    Public Sub ResetBoard()
        Dim lastIndex, lastBand As Integer
        Dim maxScroll As Integer

        StartTime2 = Now
        ' IsBusy stays True for the whole search and is cleared at the end of whichever branch
        ' runs.
        IsBusy = True
        UpdateLayoutMetrics()

        RowIndex = 0
        PageIndex = 0
        BandOffset = 0

        ' Counts rows of six, rounding up, then subtracts five. For example, 40 thumbnails give
        ' Int(45 / 6) = 7, then 2; 10 thumbnails give 2 - 5 = -3, which the check below raises to
        ' 1.
        maxScroll = Int((Thumbnails.Length + 5) / 6)
        maxScroll -= 5

        If maxScroll <= 0 Then
            maxScroll = 1
        End If

        DisplaySettings._scrollMax = maxScroll

        DisplaySettings._scrollValue = 0
        PreviewPictureBox.Refresh()

        lastIndex = Thumbnails.Length - 1
        ' This is the start of the last row of six, e.g. lastIndex 39 gives Int(39 / 6) * 6 = 36.
        ' It bounds the outer loop.
        lastBand = Int(lastIndex / 6) * 6

        ' When either flag is set, the current image is found by comparing file paths with the
        ' canvas controller's current file. Otherwise it is found by matching the resolved index
        ' against CurrentIndex.
        If ViewerState.TimerInstance.fod = True Or ViewerState.ViewerWindowInstance._isPageTurned = True Then
            'セットでループ
            For u As Integer = 0 To lastBand Step 12
                For p As Integer = 0 To 5
                    For q As Integer = 0 To 5
                        ' For example, q = 2, p = 1 and u = 12 give 2 + 6 + 12 = 20.
                        Dim cellIndex As Integer = q + p * 6 + u
                        If cellIndex <= lastIndex Then

                            Dim resolveFlag As Boolean
                            ' The grid cell is mapped to an item index through ResolveItemIndex.
                            ' Both indexes must stay within the thumbnail range before FilePaths
                            ' is read.
                            Dim itemIndex As Integer = ResolveItemIndex(cellIndex, resolveFlag)
                            If cellIndex <= lastIndex And itemIndex <= lastIndex Then
                                Dim itemPath As String = FilePaths(itemIndex)
                                If itemPath = App.Settings.Core.Imaging2.CanvasController.CurrentFilePath Then
                                    BandOffset = u
                                    RowIndex = q
                                    PageIndex = p

                                    Dim targetPos As Integer = RowIndex + PageIndex * 6 + BandOffset
                                    Dim currentPos As Integer = HoverColumn + HoverRow * 6 + HoverOffset

                                    If targetPos <> currentPos Then
                                        ' This spins by the difference between the two positions,
                                        ' e.g. hover at 3 and target 20 spin by 17. The hover
                                        ' fields are then updated so they agree with the new
                                        ' position.
                                        SpinByCount(targetPos - currentPos)
                                        HoverColumn = RowIndex
                                        HoverRow = PageIndex
                                        HoverOffset = BandOffset
                                    End If

                                    ' JumpToItem is only called when there are more than 11 file
                                    ' paths.
                                    If FilePaths.Length > 11 Then
                                        Dim jumpIndex As Integer = ResolveItemIndex(targetPos, resolveFlag)
                                        JumpToItem(jumpIndex)
                                    End If

                                    CurrentIndex = itemIndex

                                    ' Pushing all three counters past their bounds ends every loop
                                    ' at the next Next, which acts as a multi-level exit after the
                                    ' first match.
                                    u = 1000000
                                    p = 10000
                                    q = 10000
                                    SecondPictureBox.Refresh()
                                End If
                            End If
                        End If

                    Next
                Next
            Next
            IsBusy = False
            SecondPictureBox.Refresh()

            ' Converts the found offset back to a scroll value, e.g. offset 24 gives 4. If nothing
            ' matched, the offset is still 0 from the reset above.
            DisplaySettings._scrollValue = Int(BandOffset / 6)
            PreviewPictureBox.Refresh()
        Else
            For u As Integer = 0 To lastBand Step 12
                For p As Integer = 0 To 5
                    For q As Integer = 0 To 5
                        Dim cellIndex As Integer = q + p * 6 + u
                        If cellIndex <= lastIndex Then
                            Dim resolveFlag As Boolean
                            Dim itemIndex As Integer = ResolveItemIndex(cellIndex, resolveFlag)
                            If cellIndex <= lastIndex And itemIndex <= lastIndex Then
                                If itemIndex = CurrentIndex Then
                                    BandOffset = u
                                    RowIndex = q
                                    PageIndex = p
                                    DisplaySettings._scrollValue = Int(BandOffset / 6)
                                    u = 1000000
                                    p = 10000
                                    q = 10000
                                End If
                            End If
                        End If
                    Next
                Next
            Next

            PreviewPictureBox.Refresh()
            SecondPictureBox.Refresh()

            StartTime2 = Now
            IsBusy = False
        End If

    End Sub

    Public Sub ReapplyLayout()
        LayoutControls()
    End Sub

    Public Sub ApplyControlSpec(ByVal target As Object, ByVal posX As String, ByVal posY As String, ByVal newWidth As String, ByVal newHeight As String, ByVal fontName As String, ByVal fontSize As String, ByVal fontStyle As String)
        Dim valueA As Integer
        Dim valueB As Integer
        Dim fnt As Font

        ' For SizeLabel the sizes resize the form's client area instead of the label, and the
        ' position and font arguments are ignored.
        If target.Equals(SizeLabel) Then
            ' The sizes are skipped only when both are "-". If just one is "-", Val gives 0 for
            ' it.
            If newWidth = "-" And newHeight = "-" Then
            Else
                '文字による幅変更
                valueA = Val(newWidth) * ScaleFactor
                valueB = Val(newHeight) * ScaleFactor
                ClientSize = New Size(valueA, valueB)
            End If
            Refresh()
            Exit Sub
        End If

        If target.Equals(FontLabel) Then
            ' For FontLabel the font is built with persist True only to set BuildFont's cache. No
            ' control's font changes.
            fnt = BuildFont(fontName, fontSize, fontStyle, True)
            Exit Sub
        End If

        If posX = "-" And posY = "-" Then
        Else
            '位置
            valueA = Val(posX) * ScaleFactor
            valueB = Val(posY) * ScaleFactor
            ' The target is late-bound (As Object), so any object with Location, Size and font
            ' members is accepted at run time.
            target.Location = New Point(valueA, valueB)
        End If

        If newWidth = "-" And newHeight = "-" Then
        Else
            '幅
            valueA = Val(newWidth) * ScaleFactor
            valueB = Val(newHeight) * ScaleFactor
            target.Size = New Point(valueA, valueB)
        End If

        If fontName = "-" And fontSize = "-" And fontStyle = "-" Then
        Else
            '字体
            target.font = BuildFont(fontName, fontSize, fontStyle, False)
        End If

        target = Nothing

    End Sub


    Private Function BuildFont(ByVal fontName As String, ByVal fontSize As String, ByVal fontStyle As String, ByVal persist As Boolean) As Font
        ' These Static locals keep their values between calls and start from Control.DefaultFont.
        ' They supply the name, size and style for any "-" field.
        Static _cachedFontName As String = Control.DefaultFont.Name
        Static _cachedFontSize As Single = Control.DefaultFont.Size
        Static _cachedFontStyle As FontStyle = Control.DefaultFont.Style
        Static _cachedFont As Font = Control.DefaultFont
        Dim result As Font
        Dim sizeValue As Single
        Dim charPos As Integer
        Dim styleChar As String

        If fontName = "-" And fontSize = "-" And fontStyle = "-" Then
            Return _cachedFont
        End If


        ' Size = Val(fontSize) * ScaleFactor * LabelScale. For example, 9 with ScaleFactor 1.5 and
        ' LabelScale 1 gives 13.5.
        sizeValue = Val(fontSize) * ScaleFactor * ViewerState.LabelScale

        Dim style As FontStyle

        ' Each letter ORs in one style, so "BI" gives Bold | Italic. Regular is zero and adds
        ' nothing, and unlisted letters are ignored.
        For charPos = 1 To Len(fontStyle)
            styleChar = Mid(fontStyle, charPos, 1)
            If styleChar = "R" Then style = style Or System.Drawing.FontStyle.Regular
            If styleChar = "B" Then style = style Or System.Drawing.FontStyle.Bold
            If styleChar = "I" Then style = style Or System.Drawing.FontStyle.Italic
            If styleChar = "U" Then style = style Or System.Drawing.FontStyle.Underline
            If styleChar = "S" Then style = style Or System.Drawing.FontStyle.Strikeout
        Next


        ' These per-field fallbacks run after parsing, so a "-" field takes its cached value
        ' instead of the parsed one.
        If fontName = "-" Then fontName = _cachedFontName
        If fontSize = "-" Then sizeValue = _cachedFontSize
        If fontStyle = "-" Then style = _cachedFontStyle
        result = New Font(fontName, sizeValue, style)

        ' Only a persisting call changes the cache, and later "-" fields inherit from it.
        If persist Then
            _cachedFontName = fontName
            _cachedFontSize = sizeValue
            _cachedFontStyle = style
            _cachedFont = result
        End If

        Return result

    End Function

    Private Sub LayoutControls()
        ' The flag makes a nested call return at once during the run. It is reset below so later
        ' calls lay out again.
        If IsLayoutApplied Then Exit Sub
        IsLayoutApplied = True

        ' This must come first: it fills BuildFont's cache, so later "-" font parts inherit this
        ' name, size and Regular style.
        ApplyControlSpec(FontLabel, "-", "-", "-", "-", "MS UI Gothic", 9, "R")

        ' The numeric arguments convert implicitly to the String parameters, e.g. 552 becomes
        ' "552" before Val and scaling.
        ApplyControlSpec(SizeLabel, "-", "-", 552, 576, "-", "-", "-")

        ApplyControlSpec(MainPictureBox, 0, 0, 520, 544, "-", "-", "-")
        ApplyControlSpec(EditContextMenu, "-", "-", 264, 368, "MS UI Gothic", 15, "R")

        ApplyControlSpec(MenuItemNine, "-", "-", 263, 22, "-", "-", "-")
        ApplyControlSpec(OpenMenuItem, "-", "-", 263, 22, "-", "-", "-")
        ApplyControlSpec(CheckedMenuItemOne, "-", "-", 263, 22, "-", "-", "-")
        ApplyControlSpec(CheckedMenuItemTwo, "-", "-", 263, 22, "-", "-", "-")
        ApplyControlSpec(MenuItemEleven, "-", "-", 263, 22, "-", "-", "-")
        ApplyControlSpec(MenuItemTwelve, "-", "-", 263, 22, "-", "-", "-")
        ApplyControlSpec(MenuItemTwentyFive, "-", "-", 263, 22, "-", "-", "-")
        ApplyControlSpec(MenuItemTen, "-", "-", 263, 22, "-", "-", "-")
        ApplyControlSpec(MenuItemTwentySix, "-", "-", 263, 22, "-", "-", "-")

        ApplyControlSpec(MenuItemThree, "-", "-", 263, 22, "-", "-", "-")
        ApplyControlSpec(MenuItemFour, "-", "-", 148, 22, "-", "-", "-")
        ApplyControlSpec(MenuItemFive, "-", "-", 148, 22, "-", "-", "-")
        ApplyControlSpec(MenuItemSeven, "-", "-", 148, 22, "-", "-", "-")
        ApplyControlSpec(MenuItemSix, "-", "-", 148, 22, "-", "-", "-")
        ApplyControlSpec(MenuItemEight, "-", "-", 148, 22, "-", "-", "-")

        ApplyControlSpec(MenuItemFifteen, "-", "-", 263, 22, "-", "-", "-")
        ApplyControlSpec(MenuItemSixteen, "-", "-", 126, 22, "-", "-", "-")
        ApplyControlSpec(MenuItemSeventeen, "-", "-", 126, 22, "-", "-", "-")
        ApplyControlSpec(MenuItemEighteen, "-", "-", 126, 22, "-", "-", "-")
        ApplyControlSpec(MenuItemNineteen, "-", "-", 126, 22, "-", "-", "-")
        ApplyControlSpec(MenuItemTwenty, "-", "-", 263, 22, "-", "-", "-")
        ApplyControlSpec(MenuItemTwentyOne, "-", "-", 154, 22, "-", "-", "-")
        ApplyControlSpec(MenuItemTwentyTwo, "-", "-", 154, 22, "-", "-", "-")
        ApplyControlSpec(MenuItemTwentyThree, "-", "-", 154, 22, "-", "-", "-")
        ApplyControlSpec(MenuItemTwentyFour, "-", "-", 154, 22, "-", "-", "-")

        ApplyControlSpec(FirstSeparator, "-", "-", 260, 6, "-", "-", "-")
        ApplyControlSpec(MenuItemThirtyOne, "-", "-", 263, 22, "-", "-", "-")
        ApplyControlSpec(MenuItemThirteen, "-", "-", 263, 22, "-", "-", "-")
        ApplyControlSpec(SecondSeparator, "-", "-", 260, 6, "-", "-", "-")
        ApplyControlSpec(MenuItemFourteen, "-", "-", 263, 22, "-", "-", "-")

        ApplyControlSpec(MenuItemTwentySeven, "-", "-", 263, 22, "-", "-", "-")
        ApplyControlSpec(MenuItemTwentyEight, "-", "-", 148, 22, "-", "-", "-")
        ApplyControlSpec(MenuItemTwentyNine, "-", "-", 148, 22, "-", "-", "-")
        ApplyControlSpec(MenuItemThirty, "-", "-", 148, 22, "-", "-", "-")

        ApplyControlSpec(ActionButton, 448, 8, 56, 32, "-", "-", "-")

        ApplyControlSpec(StatusLabel, 192, 240, 53, 22, "MS UI Gothic", 16, "-")

        ApplyControlSpec(SecondPictureBox, 0, 32, 512, 512, "-", "-", "-")
        ApplyControlSpec(ToolbarContextMenu, "-", "-", 208, 148, "MS UI Gothic", 15, "R")

        ApplyControlSpec(ThirdSeparator, "-", "-", 204, 6, "-", "-", "-")
        ApplyControlSpec(MenuItemThirtySeven, "-", "-", 207, 22, "-", "-", "-")
        ApplyControlSpec(MenuItemThirtyTwo, "-", "-", 207, 22, "-", "-", "-")
        ApplyControlSpec(MenuItemThirtyThree, "-", "-", 207, 22, "-", "-", "-")
        ApplyControlSpec(MenuItemThirtyFour, "-", "-", 207, 22, "-", "-", "-")
        ApplyControlSpec(FourthSeparator, "-", "-", 204, 6, "-", "-", "-")
        ApplyControlSpec(MenuItemThirtyFive, "-", "-", 207, 22, "-", "-", "-")
        ApplyControlSpec(MenuItemThirtySix, "-", "-", 207, 22, "-", "-", "-")

        ApplyControlSpec(ContentPanel, 0, 0, 552, 576, "-", "-", "-")

        ApplyControlSpec(HintLabelThree, 512, 0, 40, 40, "MS UI Gothic", 24, "-")
        ApplyControlSpec(ClickableLabel, 512, 536, 40, 40, "MS UI Gothic", 20, "-")
        ApplyControlSpec(ThumbnailPictureBox, 512, 40, 40, 320, "-", "-", "-")
        ApplyControlSpec(HintLabelTwo, 0, 544, 512, 32, "MS UI Gothic", 16, "R")
        ApplyControlSpec(HintLabelOne, 0, 0, 512, 32, "MS UI Gothic", 16, "R")
        ApplyControlSpec(FooterLabelOne, 536, 208, 40, 40, "MS UI Gothic", 20, "-")
        ApplyControlSpec(FooterLabelTwo, 536, 280, 40, 40, "MS UI Gothic", 24, "-")

        ApplyControlSpec(PreviewPictureBox, 512, 360, 40, 176, "-", "-", "-")

        ApplyControlSpec(Me.HideDescriptionCheckBox, 0, 544, 512, 32, "MS UI Gothic", 16, "B")

        IsLayoutApplied = False

        ThumbnailPictureBox.Height += 1

        ' Layout metrics are recomputed after all sizes are applied, so they reflect the scaled
        ' layout.
        UpdateLayoutMetrics()

    End Sub

    Public Sub OnTileSelected(ByVal sender As Object, ByVal e As System.EventArgs) Handles HintLabelThree.Click, MenuItemThirtyFive.Click

        ' The current file path is saved so the viewer can be stepped back to this same image
        ' after the navigation below.
        Dim savedPath As String = ViewerState.FilePath

        ' The form is made nearly transparent and the main picture and refresh timer are switched
        ' off while the viewer is driven. The timer is turned back on at the end.
        Opacity = 0.01
        MainPictureBox.Hide()
        MainPictureBox.Visible = False
        MainPictureBox.Enabled = False
        RefreshTimer.Enabled = False

        Dim frame As Integer
        Dim savedColumn As Integer = HoverColumn
        Dim savedRow As Integer = HoverRow
        Dim savedOffset As Integer = HoverOffset
        ' The hover position is saved as one grid position and reassigned to CurrentStep after
        ' each call that may change it.
        Dim hoverPos As Integer = savedColumn + savedRow * 6 + savedOffset


        frame = FrameIndex
        CurrentStep = hoverPos
        ViewerState.ViewerWindowInstance.IsDragging = True
        MainForm2._isAppIdle = True
        OnShowThumbnailsClick(sender, e)

        ViewerState.ViewerWindowInstance.arg = True
        ViewerState.ViewerWindowInstance.IsDragging = True
        ViewerState.ViewerWindowInstance.NavigateToImage(1)
        ' Stepping forward one image and back one image reloads the viewer around the current
        ' image.
        ViewerState.ViewerWindowInstance.NavigateToImage(-1)
        CurrentStep = hoverPos
        ViewerState.ViewerWindowInstance.arg = False
        ' This loop keeps advancing until the viewer returns to the saved path. It relies on
        ' forward navigation eventually reaching that file.
        Do Until ViewerState.FilePath = savedPath
            ViewerState.ViewerWindowInstance.NavigateToImage(1)
        Loop

        SelectPage("円から")

        ViewerState.TimerInstance.fns = CurrentIndex
        CurrentStep = hoverPos
        ViewerState.IsExportConfirmed = True
        ViewerState.ViewerWindowInstance.LoadCurrentImage2()
        CurrentStep = hoverPos
        LoadCurrentImage()

        OnFormDeactivated(sender, e)

        ViewerState.TimerInstance.fns = CurrentIndex

        ViewerState.ViewerWindowInstance.IsDragging = False
        ViewerState.TimerInstance.LoadThumbnails()
        ViewerState.TimerInstance.LayoutAndShowWindow()
        ViewerState.IsExportConfirmed = True

        ' The grid and hover fields are restored from the values saved on entry, undoing whatever
        ' the reload calls changed.
        RowIndex = savedColumn
        PageIndex = savedRow
        BandOffset = savedOffset

        HoverColumn = savedColumn
        HoverRow = savedRow
        HoverOffset = savedOffset


        MainForm2._isAppIdle = False

        MainPictureBox.Hide()
        App.Settings.Core.Imaging2.CanvasController.SaveSettings2()
        RefreshTimer.Enabled = True

    End Sub

    Private Sub OnIdle()
    End Sub

    Private Sub OnWindowDeactivate(ByVal state As Object)
        ' Both this form and the viewer window drop their always-on-top state.
        ViewerState.ViewerWindowInstance.TopMost = False
        TopMost = False
        ViewerState.ViewerWindowInstance.Refresh()
    End Sub

    Private Sub ShowCurrentTile()
        If Opacity >= 1 Then
            ' Only when the form is fully opaque is the band offset taken from the scroll value,
            ' the inverse of ResetBoard, e.g. 4 gives 24.
            BandOffset = DisplaySettings._scrollValue * 6
            PreviewPictureBox.Refresh()
        End If


        Try
            ' Reading the first thumbnail of the band tests whether the offset is still inside the
            ' array; the bitmap itself is unused.
            Dim tile As Bitmap = Thumbnails(0 + BandOffset)
        Catch ex As Exception
            ' If that read fails, the scroll maximum is recomputed with four rows subtracted (40
            ' thumbnails give 7 - 4 = 3, at least 1), and the refresh timer is re-enabled.
            DisplaySettings._scrollMax = Int((Thumbnails.Length + 5) / 6) - 4
            If DisplaySettings._scrollMax < 1 Then DisplaySettings._scrollMax = 1
            PreviewPictureBox.Refresh()
            RefreshTimer.Enabled = True
        End Try
        SecondPictureBox.Refresh()

    End Sub


End Class
