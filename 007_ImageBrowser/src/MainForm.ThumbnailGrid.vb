' Drives MainForm's thumbnail grid. PaintThumbnails draws entries in 120 px cells scrolled by
' ScrollPosition, and the mouse handlers map pointer positions back to 1-based entry indexes with
' the same cell arithmetic, so the three copies must change together. A move with the left button
' held drag-scrolls through _scrollOffset. A button release selects the clicked entry or toggles
' its check mark, and a move with no button shows the details of the hovered entry. IsGrouped and
' IsChecked carry the drag phase between handlers, and IsMarked pauses hover selection for about
' two seconds after a release.
Imports System.IO

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form



    ''' <summary>
    ''' Handles every pointer move over the grid. With the left button it drag-scrolls, and with no
    ''' button it treats the pointer as a hover and previews the entry under it. Any other button
    ''' only passes through the guard and clears it again.
    ''' </summary>
    Private Sub OnGridMouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles AllPictureBox.MouseMove
        ' Guard that persists between calls: while it is True, any further MouseMove returns at
        ' once. Every exit after it is set clears it again; a path that skipped this would stop
        ' the grid from reacting to moves for good.
        Static StaticReady As Boolean = False

        Dim cellSize As Integer

        If StaticReady Then Exit Sub
        StaticReady = True


        If e.Button = MouseButtons.Left Then

            Dim x As Integer = e.X
            Dim y As Integer = e.Y


            ' The first move with the left button down starts a drag. IsChecked False records that
            ' no drag end has been stored yet, and IsGrouped True sends later moves to the
            ' scrolling branch until a release or a buttonless move clears it.
            If IsGrouped = False Then
                IsChecked = False
                IsGrouped = True


                DragStartX = x
                DragStartY = y

                ' Milliseconds since midnight: 01:02:03.004 gives 4 + 3000 + 120000 + 3600000 =
                ' 3723004. The value starts again from 0 at midnight.
                DragStartTicks = Now.Millisecond + Now.Second * 1000 + Now.Minute * 1000 * 60 + Now.Hour * 1000 * 3600
                ' PageIndex holds the last pointer Y of the drag and is the reference for the next
                ' delta.
                PageIndex = y

            Else

                ThirdIndex = e.X
                FourthIndex = e.Y


                If PageIndex = y Then
                Else

                    ' The delta is measured from the previous move, not from the drag start, so
                    ' each move scrolls by its own step.
                    Dim delta As Integer = y - PageIndex
                    Dim offset As Integer = _scrollOffset - delta
                    ' An offset outside 0..AppState.ScrollRange is dropped rather than clamped, so
                    ' the grid stays where it was. Dragging down by 10 px lowers the offset by 10.
                    If offset >= 0 And offset <= AppState.ScrollRange Then
                        _scrollOffset = offset
                        ' _scrollOffset and ScrollPosition are kept equal here, because the paint
                        ' and hit-test code read ScrollPosition.
                        ScrollPosition = offset

                        AllPictureBox.Refresh()
                        VerticalBarPictureBox.Refresh()
                    End If


                    ' PageIndex advances even when the offset was dropped, so pushing past either
                    ' end builds up no backlog that must be dragged back first.
                    PageIndex = y
                    StaticReady = False
                    Return
                End If
            End If
        End If


        ' A move with no button is a hover. It also closes a drag still open in IsGrouped and
        ' records its end point, unless a release already did.
        If e.Button = MouseButtons.None Then

            ' IsMarked is set by a release in OnGridMouseDown. It lapses once two whole seconds
            ' have passed since LastMoveTime, and until then hovering changes nothing.
            If IsMarked Then
                Dim elapsed As Integer = DateDiff(DateInterval.Second, LastMoveTime, Now)
                If elapsed >= 2 Then
                    IsMarked = False
                End If
            End If


            ' Hover is ignored while DateDiff reports zero or fewer seconds since LastViewedTime.
            Dim sinceViewed As Integer = DateDiff(DateInterval.Second, LastViewedTime, Now)
            If sinceViewed <= 0 Then StaticReady = False : Exit Sub

            cellSize = 120
            Dim mouseX As Integer = e.X
            Dim mouseY As Integer = e.Y

            ' Only the first buttonless move after a drag records its end point and time.
            ' IsChecked True then blocks later overwrites.
            If IsChecked = False Then
                DragEndX = mouseX
                DragEndY = mouseY

                DragEndTicks = Now.Millisecond + Now.Second * 1000 + Now.Minute * 1000 * 60 + Now.Hour * 1000 * 3600

            End If

            IsGrouped = False
            IsChecked = True

            ' ScrollPosition 250 gives firstRow 2 and rowOffset 10. Pointer Y 115 then maps to
            ' Int(125 / 120) + 2 = row 3, and X 130 gives column 1.
            Dim firstRow As Integer = Int(ScrollPosition / (120))
            Dim rowOffset As Integer = ScrollPosition - (firstRow * 120)

            Dim column As Integer = Int(mouseX / cellSize)
            Dim row As Integer = Int((mouseY + rowOffset) / cellSize) + firstRow

            ' Indexes are 1-based and row-major. With ThumbnailsPerRow 5, row 3 and column 1 give 3 * 5 +
            ' 1 + 1 = 17.
            Dim index As Integer = row * AppState.ThumbnailsPerRow + column + 1
            ' A pointer over the band right of the last column selects nothing.
            If column >= AppState.ThumbnailsPerRow Then
                StaticReady = False
                Exit Sub
            End If
            ' There is no hover selection while _scrollVelocity is nonzero or while a recent
            ' release keeps IsMarked set.
            If _scrollVelocity <> 0 Then
                StaticReady = False
                Exit Sub
            End If
            If IsMarked Then
                StaticReady = False
                Exit Sub
            End If

            ' AppState.EntryCount is the highest valid index. Unchanged hovers skip the refresh
            ' and label updates.
            If index <= AppState.EntryCount AndAlso index <> _currentIndex Then

                _currentIndex = index
                AllPictureBox.Refresh()
                VerticalBarPictureBox.Refresh()

                ' These are the same label updates as ShowSelectedDetails, but the hover path
                ' leaves the context-menu items and the Desktop and file checks untouched.
                FolderLabel.Text = Path.GetDirectoryName(AppState.Entries(_currentIndex).FileName)
                FileNameLabel.Text = AppState.Entries(_currentIndex).Name
                SizeLabel.Text = AppState.Entries(_currentIndex).SizeText

                UpdatedTimeLabel.Text = "更新日時 " & AppState.Entries(_currentIndex).ModifiedAt
                CreatedTimeLabel.Text = "作成日時 " & AppState.Entries(_currentIndex).CreatedAt

                ' Rating indexes RatingLabels directly, so every stored rating must be a valid
                ' index into it.
                RatingLabel.Text = "評価 " & AppState.RatingLabels(AppState.Entries(_currentIndex).Rating)
                ShowDummySelectedCheckBox.Checked = AppState.Entries(_currentIndex).IsChecked

                CgPictureBox.Image = AppState.Entries(_currentIndex).Thumbnail


                Dim color As Color
                color = Color.Orange
                ' Orange marks a rated entry, and rating 0 falls back to the default text color.
                If AppState.Entries(_currentIndex).Rating = 0 Then
                    color = Control.DefaultForeColor
                End If
                RatingLabel.ForeColor = color


                ' IsBusy mirrors LaunchViewerCheckBox.Checked, so the preview follows the hovered item only while
                ' that option is on.
                If IsBusy Then
                    RequestImageRefresh()
                End If

            End If

            ' Focus returns to the grid on each hover that gets this far, even when the selected
            ' entry did not change.
            AllPictureBox.Focus()
        End If

        StaticReady = False
    End Sub


    ''' <summary>
    ''' Despite its name, it handles MouseUp. The release ends any drag, and a release that stays
    ''' within 3 px of the drag start counts as a click on the cell under the pointer.
    ''' </summary>
    Private Sub OnGridMouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles AllPictureBox.MouseUp


        ' LastMoveTime starts the two-second IsMarked window that OnGridMouseMove checks.
        LastMoveTime = Now
        IsResized = False
        DragEndTicks = Now.Millisecond + Now.Second * 1000 + Now.Minute * 1000 * 60 + Now.Hour * 1000 * 3600

        DragEndX = e.X
        DragEndY = e.Y

        IsChecked = True
        IsGrouped = False

        Dim isClick As Boolean
        ' IsResized flags a release above or below the grid area. The column and row math still
        ' runs on the raw coordinates.
        If e.Y < 0 Or e.Y > AllPictureBox.Height Then IsResized = True

        Dim cellSize As Integer = 120
        Dim x As Integer = e.X
        Dim y As Integer = e.Y

        Dim firstRow As Integer = Int(ScrollPosition / (120))
        Dim rowOffset As Integer = ScrollPosition - (firstRow * 120)

        Dim column As Integer = Int(x / cellSize)
        Dim row As Integer = Int((y + rowOffset) / cellSize) + firstRow

        ' CurrentItemIndex takes the first visible index that the last PaintThumbnails stored in
        ' ItemCount, even when the release hits no cell.
        CurrentItemIndex = ItemCount

        ' Releases right of the last column, or above the first row (Int floors a negative Y to a
        ' negative row), end here without setting IsMarked.
        If column >= AppState.ThumbnailsPerRow Or row < 0 Then Exit Sub

        Dim index As Integer = row * AppState.ThumbnailsPerRow + column + 1


        isClick = False
        ' Both axes must stay within 3 px of the start recorded by OnGridMouseMove. Moving 4 px or
        ' more along either axis counts as a drag.
        If Math.Abs(DragStartX - DragEndX) <= 3 AndAlso Math.Abs(DragStartY - DragEndY) <= 3 Then isClick = True


        If isClick = True Then
            If index <= AppState.EntryCount Then

                ' A click on a new entry selects it, and asks for its image when IsHidden is False
                ' and the large window is shown. A click on the entry already selected toggles its
                ' check mark instead, unless IsHidden is set.
                If _currentIndex <> index Then

                    _currentIndex = index
                    If IsHidden = False Then

                        If AppState.BigImageWindow.Shown = True Then
                            Call RequestImageRefresh()
                        End If
                    End If

                Else

                    _currentIndex = index
                    If IsHidden = False Then
                        AppState.Entries(_currentIndex).IsChecked = Not AppState.Entries(_currentIndex).IsChecked
                    End If
                End If

                _currentIndex = index
                AllPictureBox.Refresh()
                VerticalBarPictureBox.Refresh()

                Call ShowSelectedDetails()

                Call UpdateSelectionCount()

                ' After a click, and after any drag, IsMarked keeps hover moves from changing the
                ' selection until OnGridMouseMove sees two seconds pass. A click past EntryCount
                ' leaves IsMarked as it was.
                IsMarked = True

            End If
        Else

            IsMarked = True
        End If


    End Sub


    ''' <summary>
    ''' Fills the detail labels and the context-menu items for _currentIndex. It returns early only
    ''' on an empty list, so _currentIndex must already be a valid index whenever entries exist.
    ''' </summary>
    Private Sub ShowSelectedDetails()

        If AppState.EntryCount <= 0 Then Exit Sub


        FolderLabel.Text = Path.GetDirectoryName(AppState.Entries(_currentIndex).FileName)
        FileNameLabel.Text = AppState.Entries(_currentIndex).Name
        SizeLabel.Text = AppState.Entries(_currentIndex).SizeText

        UpdatedTimeLabel.Text = "更新日時 " & AppState.Entries(_currentIndex).ModifiedAt
        CreatedTimeLabel.Text = "作成日時 " & AppState.Entries(_currentIndex).CreatedAt

        RatingLabel.Text = "評価 " & AppState.RatingLabels(AppState.Entries(_currentIndex).Rating)
        ShowDummySelectedCheckBox.Checked = AppState.Entries(_currentIndex).IsChecked

        CgPictureBox.Image = AppState.Entries(_currentIndex).Thumbnail


        ' The menu shows the full Name unless it has 24 or more characters. In that case the base
        ' name of FileName is cut to 20 characters and the extension is kept, so a 26-character
        ' base name with ".jpg" becomes its first 20 characters, "～" and ".jpg".
        ShowFileNameMenuItem.Text = (AppState.Entries(_currentIndex).Name)
        Dim fileName As String = AppState.Entries(_currentIndex).Name
        If Len(fileName) >= 24 Then
            fileName = AppState.Entries(_currentIndex).FileName
            Dim extension As String = System.IO.Path.GetExtension(fileName)
            fileName = System.IO.Path.GetFileNameWithoutExtension(AppState.Entries(_currentIndex).FileName)
            fileName = Mid(fileName, 1, 20) & "～" & extension
            ShowFileNameMenuItem.Text = fileName
        End If


        Dim color As Color
        color = Color.Orange
        ' A rating of 1 or more is appended in parentheses and turns RatingLabel orange.
        If AppState.Entries(_currentIndex).Rating >= 1 Then
            ShowFileNameMenuItem.Text &= "(" & AppState.RatingLabels(AppState.Entries(_currentIndex).Rating) & ")"
        Else
            color = Control.DefaultForeColor
        End If

        RatingLabel.ForeColor = color

        If True Then

            Dim folderLower As String
            Dim desktop As String
            desktop = System.Environment.GetFolderPath(Environment.SpecialFolder.Desktop).ToLower


            folderLower = AppState.Entries(_currentIndex).FileName
            Dim folder As String
            folder = Path.GetDirectoryName(folderLower)

            folderLower = folder.ToLower
            ' Case-insensitive comparison. A file lying directly on the Desktop disables CopyImageToDesktopMenuItem.
            If folderLower = desktop Then
                CopyImageToDesktopMenuItem.Enabled = False
            Else
                CopyImageToDesktopMenuItem.Enabled = True
            End If

            Dim folderLabel As String = folder


            ' A directory longer than 3 characters becomes "～\" plus its last folder name, cut to
            ' 16 characters plus "～" when longer, so D:\Photos\Summer gives "～\Summer". A drive
            ' root such as C:\ has 3 characters and stays whole.
            If Len(folderLabel) > 3 Then
                folderLabel = System.IO.Path.GetFileName(folderLabel)

                If Len(folderLabel) > 16 Then
                    folderLabel = Mid(folderLabel, 1, 16) & "～"
                End If
                folderLabel = "～\" & folderLabel
            End If


            CurrentPath2 = folderLabel


            folder = System.IO.Path.GetFileName(folder)
            Dim label As String
            label = folderLabel & " (フォルダ)"
            FolderNameMenuItem.Text = label


            ' Directory.Exists receives the lowercased path. The menu item gets its open suffix
            ' and is enabled only when the folder is found.
            If Directory.Exists(folderLower) Then
                FolderNameMenuItem.Text &= " を開く"
                FolderNameMenuItem.Enabled = True
            Else
                FolderNameMenuItem.Enabled = False
            End If

            Dim filePath As String = AppState.Entries(_currentIndex).FileName
            ' This runs after the Desktop check, so a missing file disables CopyImageToDesktopMenuItem whatever that
            ' check decided.
            If File.Exists(filePath) = False Then
                ViewInViewerMenuItem.Enabled = False
                CopyImageToDesktopMenuItem.Enabled = False
            Else
                ViewInViewerMenuItem.Enabled = True
            End If

        End If


    End Sub



    ''' <summary>
    ''' Paints every visible cell: the highlight, thumbnail, name, optional size and resolution
    ''' tags, check box, rating and index number. It also stores the first visible index in
    ''' ItemCount, which the mouse and scroll handlers read afterwards.
    ''' </summary>
    Private Sub PaintThumbnails(ByVal sender As Object, ByVal e As PaintEventArgs) Handles AllPictureBox.Paint
        If AppState.IsGridHidden Then Exit Sub


        ' This is the same cell arithmetic as the mouse handlers, with 120 px cells, 96 px
        ' thumbnails and a 10 px margin.
        Dim firstRow As Integer = Int(ScrollPosition / (120))
        Dim rowOffset As Integer = ScrollPosition - (firstRow * 120)

        Dim pad As Integer = 2
        Dim cellSize As Integer = 120
        Dim thumbSize As Integer = 96


        ' The first visible index, firstRow * ThumbnailsPerRow + 1, which the mouse handlers copy into
        ' CurrentItemIndex.
        ItemCount = 0 + (0 + ScrollPosition * 0 + firstRow) * AppState.ThumbnailsPerRow + 1


        ' A height of 500 gives Int(4.17) + 1 = 5, so the loop below draws rows 0 through 5. These
        ' six rows cover a partly scrolled row at each edge.
        Dim rowCount As Integer = Int(AllPictureBox.Height / (120)) + 1


        Dim band As New SolidBrush(Color.FromArgb(100, 255, 255, 255))
        ' A translucent white band one cell wide starts at ThumbnailsPerRow * 120, right of the
        ' last column, where hover and click hit nothing.
        e.Graphics.FillRectangle(band, AppState.ThumbnailsPerRow * cellSize + 10 - 5 - 5, 0, cellSize, AllPictureBox.Height)

        Dim label As String


        ' Columns form the outer loop. Cells whose index falls past EntryCount in the last row are
        ' skipped.
        For col As Integer = 0 To AppState.ThumbnailsPerRow - 1
            For row As Integer = 0 To rowCount
                Dim index As Integer = col + (row + ScrollPosition * 0 + firstRow) * AppState.ThumbnailsPerRow + 1
                If 1 <= index And index <= AppState.EntryCount Then


                    ' The size label is filled in once from FileSize and cached in FileSizeText. Later paints
                    ' reuse it.
                    If AppState.Entries(index).FileSizeText = "" Then
                        AppState.Entries(index).FileSizeText = AppState.ImageCache.FormatFileSize(AppState.Entries(index).FileSize)
                    End If

                    Dim marked As Boolean = AppState.Entries(index).IsChecked
                    Dim x, y As Integer
                    ' This is the cell origin: a 10 px margin, with y shifted up by rowOffset so
                    ' the top row can be partly hidden.
                    x = col * cellSize + 10
                    y = row * cellSize + 10 - rowOffset

                    ' The current entry gets a red backing when checked and a yellow one
                    ' otherwise, reaching 2 px past the thumbnail on each side.
                    If index = _currentIndex Then
                        If marked Then
                            e.Graphics.FillRectangle(Brushes.Red, x - pad, y - pad, thumbSize + pad + pad, cellSize - pad - pad)
                        Else
                            e.Graphics.FillRectangle(Brushes.Yellow, x - pad, y - pad, thumbSize + pad + pad, cellSize - pad - pad)
                        End If
                    End If


                    e.Graphics.DrawImage(AppState.Entries(index).Thumbnail, x, y)
                    ' Unchecked entries are dimmed by translucent gray over the 96 px square, so
                    ' checked entries stay bright.
                    If marked = False Then
                        Dim shade As New SolidBrush(Color.FromArgb(150, 155, 155, 155))
                        e.Graphics.FillRectangle(shade, x, y, thumbSize, thumbSize)
                    End If


                    label = AppState.Entries(index).DisplayName

                    Dim textBrush As New SolidBrush(Color.White)
                    ' d runs from -1 to 1 and draws white copies shifted one pixel along each
                    ' axis, forming an outline under the black text. The name sits 2 px below the
                    ' thumbnail.
                    For d As Integer = -1 To 1
                        e.Graphics.DrawString(label, AppState.DisplayFont, textBrush, x - d, y + thumbSize + pad)
                        e.Graphics.DrawString(label, AppState.DisplayFont, textBrush, x, y - d + thumbSize + pad)
                    Next
                    textBrush = New SolidBrush(Color.Black)
                    e.Graphics.DrawString(label, AppState.DisplayFont, textBrush, x, y + thumbSize + pad)


                    If AppState.ShowFileSize Then
                        Dim textSize As SizeF


                        label = AppState.Entries(index).FileSizeText


                        textSize = e.Graphics.MeasureString(label, AppState.DisplayFont)
                        ' The size tag is right-aligned on the thumbnail's top edge: textX is 96
                        ' minus the text width, and textY is always 0.
                        Dim textX As Integer = thumbSize - e.Graphics.MeasureString(label, AppState.DisplayFont).Width
                        Dim textY As Integer = e.Graphics.MeasureString(label, AppState.DisplayFont).Height * 0

                        Dim backBrush As New SolidBrush(Color.White)


                        ' The unit letter is taken as the third character from the end. Any other
                        ' character gives the cyan background. FileSizeText needs at least 3 characters,
                        ' because Mid throws for a start below 1.
                        Dim unit As String = Mid(label, Len(label) - 2, 1)  'K/M

                        Select Case unit
                            Case "K"
                                backBrush = New SolidBrush(Color.White)
                            Case "M"
                                backBrush = New SolidBrush(Color.Khaki)
                            Case "G"
                                backBrush = New SolidBrush(Color.LightPink)
                            Case Else
                                backBrush = New SolidBrush(Color.LightCyan)
                        End Select

                        e.Graphics.FillRectangle(backBrush, x + textX, y + thumbSize * 0 - textSize.Height * 0, thumbSize - textX, textSize.Height)

                        backBrush = New SolidBrush(Color.White)
                        For d As Integer = -1 To 1
                            e.Graphics.DrawString(label, AppState.DisplayFont, backBrush, x - d + textX, y + pad + textY)
                            e.Graphics.DrawString(label, AppState.DisplayFont, backBrush, x + textX, y - d + pad + textY)
                        Next
                        backBrush = New SolidBrush(Color.Black)
                        e.Graphics.DrawString(label, AppState.DisplayFont, backBrush, x + textX, y + pad + textY)
                    End If

                    '解像度
                    If IsCancelled Then
                        Dim textSize As SizeF


                        ' The resolution tag is shown while IsCancelled is set. It reads
                        ' width×height on a white box one text line high, in the thumbnail's
                        ' bottom-right corner.
                        label = AppState.Entries(index).Width & "×" & AppState.Entries(index).Height


                        textSize = e.Graphics.MeasureString(label, AppState.DisplayFont)
                        Dim textX As Integer = thumbSize - textSize.Width
                        Dim textY As Integer = textSize.Height


                        Dim backBrush As New SolidBrush(Color.White)

                        e.Graphics.FillRectangle(backBrush, x + textX, y + thumbSize * 1 - textY, thumbSize - textX, textSize.Height)

                        backBrush = New SolidBrush(Color.Black)
                        e.Graphics.DrawString(label, AppState.DisplayFont, backBrush, x + textX, y + pad - textY + thumbSize)
                    End If


                    ' The check box side is the width of "□" in DisplayFont less 2 px.
                    ' CreateCheckIcon uses the same measurement, and CurrentImage is drawn over
                    ' the box at x + 1, y + 1.
                    Dim boxSize As SizeF = e.Graphics.MeasureString("□", AppState.DisplayFont)
                    Dim box As Integer = boxSize.Width - 2
                    e.Graphics.DrawRectangle(Pens.Black, x, y, box, box)
                    e.Graphics.DrawRectangle(Pens.White, x + 1, y + 1, box - 2, box - 2)

                    Dim numberBrush As New SolidBrush(Color.White)

                    If marked = True Then
                        e.Graphics.DrawImage(CurrentImage, x + 1, y + 1)
                    End If


                    ' While IsCompleted is set, the rating is drawn one line height above the
                    ' thumbnail's bottom edge. It moves up a second line when the resolution tag
                    ' is also shown, so the two do not overlap.
                    If IsCompleted Then
                        Dim rating As Integer = AppState.Entries(index).Rating
                        If rating >= 1 Then
                            Dim shift As Integer = 0
                            If IsCancelled Then shift = boxSize.Height

                            label = AppState.RatingLabels(rating)
                            e.Graphics.DrawString(label, AppState.DisplayFont, Brushes.Red, x - 1, y + 0 + thumbSize - boxSize.Height - shift)
                            e.Graphics.DrawString(label, AppState.DisplayFont, Brushes.Red, x + 1, y + 0 + thumbSize - boxSize.Height - shift)
                            e.Graphics.DrawString(label, AppState.DisplayFont, Brushes.Red, x + 0, y - 1 + thumbSize - boxSize.Height - shift)
                            e.Graphics.DrawString(label, AppState.DisplayFont, Brushes.Red, x + 0, y + 1 + thumbSize - boxSize.Height - shift)
                            If marked Then
                                e.Graphics.DrawString(label, AppState.DisplayFont, Brushes.Yellow, x, y + thumbSize - boxSize.Height - shift)
                            Else
                                e.Graphics.DrawString(label, AppState.DisplayFont, Brushes.LightGray, x, y + thumbSize - boxSize.Height - shift)
                            End If
                        End If
                    End If

                    ' The index number sits right of the check box, 1 + box + 2 px across and 1 px
                    ' down.
                    x += 1 + box + 2
                    y += 1

                    For d As Integer = -1 To 1
                        e.Graphics.DrawString(index, AppState.DisplayFont, numberBrush, x - d, y)
                        e.Graphics.DrawString(index, AppState.DisplayFont, numberBrush, x, y - d)
                    Next
                    numberBrush = New SolidBrush(Color.Black)
                    e.Graphics.DrawString(index, AppState.DisplayFont, numberBrush, x, y)
                End If
            Next

        Next


    End Sub

    ''' <summary>
    ''' Builds two images: a 96 px red-on-yellow cross in AppState.UnreadableBitmap, and the
    ''' checked-box glyph in CurrentImage. _boldFont must be set before this runs.
    ''' </summary>
    Private Sub CreateCheckIcon()
        Dim size As Integer = 96
        AppState.UnreadableBitmap = New Bitmap(size, size)


        Dim gfx As Graphics = Graphics.FromImage(AppState.UnreadableBitmap)
        Dim startPos As Integer = 8
        Dim endPos As Integer = size - 8

        ' Yellow 10 px strokes run from 8 to 88 first, then red 8 px strokes from 10 to 86 are
        ' drawn on top, leaving a yellow rim around the red cross.
        gfx.DrawLine(New Pen(Color.Yellow, 10), startPos, startPos, endPos, endPos)
        gfx.DrawLine(New Pen(Color.Yellow, 10), startPos, endPos, endPos, startPos)


        startPos = 10
        endPos = size - 8 - 2
        gfx.DrawLine(New Pen(Color.Red, 8), startPos, startPos, endPos, endPos)
        gfx.DrawLine(New Pen(Color.Red, 8), startPos, endPos, endPos, startPos)


        gfx.DrawRectangle(Pens.Gray, 0, 0, size - 1, size - 1)


        Dim checkSize As SizeF = gfx.MeasureString("✔", _boldFont)


        ' CurrentImage is sized from "✔" measured in _boldFont plus 5 px each way, while the glyph
        ' itself is drawn in AppState.DisplayFont.
        Dim cx As Integer = checkSize.Width + 4 + 1
        Dim cy As Integer = checkSize.Height + 4 + 1

        CurrentImage = New Bitmap(cx, cy)
        gfx = Graphics.FromImage(CurrentImage)
        cx = 0
        cy = 0

        ' The box size matches the grid's check box in PaintThumbnails. Three nested rectangles
        ' give black, yellow and red borders.
        Dim boxSize As SizeF = gfx.MeasureString("□", AppState.DisplayFont)
        Dim box As Integer = boxSize.Width - 2

        gfx.DrawRectangle(Pens.Black, cx, cy, box, box)
        gfx.DrawRectangle(Pens.Yellow, cx + 1, cy + 1, box - 2, box - 2)
        gfx.DrawRectangle(Pens.Red, cx + 2, cy + 2, box - 4, box - 4)

        ' The first loop draws white copies 2 px off along each axis and the second 1 px off,
        ' building a thick white outline before the black check goes on top.
        For offset As Integer = -1 To 1
            Dim brush As New SolidBrush(Color.White)
            gfx.DrawString("✔", AppState.DisplayFont, brush, cx + 1 - offset - offset, cy + 1)
            gfx.DrawString("✔", AppState.DisplayFont, brush, cx + 1, cy - offset - offset + 1)
        Next


        For offset As Integer = -1 To 1
            Dim brush As New SolidBrush(Color.White)
            gfx.DrawString("✔", AppState.DisplayFont, brush, cx + 1 - offset, cy + 1)
            gfx.DrawString("✔", AppState.DisplayFont, brush, cx + 1, cy - offset + 1)
            gfx.DrawString("✔", AppState.DisplayFont, Brushes.Black, cx + 1, cy + 1)
        Next


    End Sub


    ''' <summary>
    ''' ScrollPosition is taken from _scrollOffset, not from e. Refresh paints at once, so ItemCount
    ''' already holds the new first visible index when it is copied to CurrentItemIndex.
    ''' </summary>
    Private Sub OnGridScroll(ByVal sender As Object, ByVal e As ScrollEventArgs) Handles VerticalScrollBar.Scroll
        ScrollPosition = _scrollOffset
        AllPictureBox.Refresh()

        CurrentItemIndex = ItemCount
    End Sub

    ''' <summary>
    ''' Acts as a one-shot button: it runs only while SelectAllCheckBox is checked and clears it at the end. The
    ''' 500 ms pause after Refresh blocks the UI thread so the pressed state stays visible.
    ''' </summary>
    Private Sub CheckAllItems(ByVal sender As Object, ByVal e As EventArgs) Handles SelectAllCheckBox.CheckedChanged

        ' Clearing Checked at the end raises CheckedChanged again, and this guard makes that
        ' second call return at once.
        If SelectAllCheckBox.Checked = False Then Exit Sub
        ' Refresh paints the checked state before the sleep.
        SelectAllCheckBox.Refresh()
        System.Threading.Thread.Sleep(500)

        ' Starts at index 0, although the grid uses 1-based indexes, so Entries needs EntryCount
        ' + 1 slots.
        For i As Integer = 0 To AppState.EntryCount
            AppState.Entries(i).IsChecked = True
        Next
        AllPictureBox.Refresh()
        Call UpdateSelectionCount()

        SelectAllCheckBox.Checked = False

    End Sub


    ''' <summary>
    ''' Follows the same one-shot pattern as CheckAllItems and clears every check mark from index 0
    ''' to EntryCount.
    ''' </summary>
    Private Sub UncheckAllItems(ByVal sender As Object, ByVal e As EventArgs) Handles DeselectAllCheckBox.CheckedChanged


        If DeselectAllCheckBox.Checked = False Then Exit Sub
        DeselectAllCheckBox.Refresh()
        System.Threading.Thread.Sleep(500)

        For i As Integer = 0 To AppState.EntryCount
            AppState.Entries(i).IsChecked = False
        Next
        AllPictureBox.Refresh()
        Call UpdateSelectionCount()

        DeselectAllCheckBox.Checked = False
    End Sub

    ''' <summary>
    ''' Follows the same one-shot pattern and inverts each check mark from index 0 to EntryCount,
    ''' index 0 included.
    ''' </summary>
    Private Sub ToggleAllItems(ByVal sender As Object, ByVal e As EventArgs) Handles InvertAllCheckBox.CheckedChanged

        If InvertAllCheckBox.Checked = False Then Exit Sub
        InvertAllCheckBox.Refresh()
        System.Threading.Thread.Sleep(500)

        For i As Integer = 0 To AppState.EntryCount
            AppState.Entries(i).IsChecked = Not AppState.Entries(i).IsChecked
        Next
        AllPictureBox.Refresh()
        Call UpdateSelectionCount()

        InvertAllCheckBox.Checked = False
    End Sub

    Private Sub MarkInvertPending(ByVal sender As Object, ByVal e As EventArgs) Handles InvertSelectionMenuItem.Click


        ' Setting InvertAllCheckBox.Checked is what ToggleAllItems requires before it does any work.
        InvertAllCheckBox.Checked = True
    End Sub

    ''' <summary>
    ''' Any change of DeleteLockCheckBox, on or off, restores its default text color.
    ''' </summary>
    Private Sub ResetDetailColor(ByVal sender As Object, ByVal e As EventArgs) Handles DeleteLockCheckBox.CheckedChanged
        DeleteLockCheckBox.ForeColor = Control.DefaultForeColor
    End Sub


    ''' <summary>
    ''' Runs on each change of LaunchViewerCheckBox. When the option is on and an entry is selected,
    ''' it places the large image window. While AppState.IsLoading it uses the screen at
    ''' AppState.SelectedIndex, and otherwise it sets the layout beside the resized main form once
    ''' per checked period.
    ''' </summary>
    Private Sub OnFullscreenToggled(ByVal sender As Object, ByVal e As EventArgs) Handles LaunchViewerCheckBox.CheckedChanged

        IsBusy = LaunchViewerCheckBox.Checked
        ' Makes the one-time layout below run once per period in which LaunchViewerCheckBox stays checked.
        ' Unchecking resets it.
        Static StaticEnabled As Boolean = False


        If IsBusy = False Then StaticEnabled = False

        ' AnimatePanelSlide runs only when the option is on and ContentPanel.Top is -16 or more.
        If LaunchViewerCheckBox.Checked = True AndAlso ContentPanel.Top >= -16 Then Call AnimatePanelSlide(sender, e)

        ' Needs entries, the option on and a selected index, so turning the option off skips all
        ' window placement, including ApplyScreenLayout.
        If True AndAlso AppState.EntryCount >= 1 AndAlso IsBusy = True AndAlso _currentIndex >= 1 Then
            Dim previousSize As Size = AppState.BigImageWindow.Size
            If AppState.IsLoading Then
                AppState.BigImageWindow.WindowState = FormWindowState.Normal
                ' The combo is set to index 1, but the target screen is read from
                ' MultiDisplayComboBox.Items at AppState.SelectedIndex.
                MultiDisplayComboBox.SelectedIndex = 1
                Dim targetScreen As Screen = MultiDisplayComboBox.Items(AppState.SelectedIndex)


                AppState.BigImageWindow.WindowState = FormWindowState.Normal
                ' The earlier size is restored before Show. The window is then maximized on the
                ' target screen and its location is set again.
                AppState.BigImageWindow.Size = previousSize
                AppState.BigImageWindow.Location = targetScreen.Bounds.Location
                AppState.BigImageWindow.Show()
                AppState.BigImageWindow.WindowState = FormWindowState.Maximized
                AppState.BigImageWindow.Location = targetScreen.Bounds.Location
                AppState.BigImageWindow.Shown = True

            Else

                If StaticEnabled = False Then
                    StaticEnabled = True
                    ' Two identical passes show the window on the first listed screen, then leave
                    ' it at (0, 0) in the Normal state.
                    For pass As Integer = 1 To 2
                        AppState.BigImageWindow.WindowState = FormWindowState.Normal

                        MultiDisplayComboBox.SelectedIndex = 0


                        Dim targetScreen As Screen = MultiDisplayComboBox.Items(0)


                        AppState.BigImageWindow.StartPosition = FormStartPosition.WindowsDefaultLocation

                        AppState.BigImageWindow.Location = targetScreen.Bounds.Location
                        AppState.BigImageWindow.Show()
                        AppState.BigImageWindow.StartPosition = FormStartPosition.Manual
                        AppState.BigImageWindow.Location = targetScreen.Bounds.Location

                        AppState.BigImageWindow.Location = New Point(0, 0)

                        AppState.BigImageWindow.WindowState = FormWindowState.Normal

                    Next

                    ' The main form is restored from Maximized before its bounds are set below.
                    If WindowState = FormWindowState.Maximized Then
                        WindowState = FormWindowState.Normal
                    End If

                    ' Before the window's first real showing, a 10x10 placeholder image and 0.01
                    ' opacity leave it nearly invisible.
                    If AppState.BigImageWindow.Shown = False Then
                        AppState.BigImageWindow.BigPictureBox.Image = New Bitmap(10, 10).Clone
                        AppState.BigImageWindow.Opacity = 0.01
                    End If

                    Dim workArea As Rectangle = UserSettings.DisplayHelper.ComputerHost.Screen.WorkingArea
                    ' In a landscape work area, the main form takes MinimumSize.Width at the right
                    ' edge over full height, and the large window fills the rest on the left.
                    ' Width 1920 with MinimumSize.Width 600 puts the form at Left 1320 and makes
                    ' the window 1320 px wide.
                    If workArea.Width >= workArea.Height Then


                        Width = MinimumSize.Width
                        Left = workArea.Width - Width
                        Top = 0
                        Height = workArea.Height

                        AppState.BigImageWindow.Shown = True
                        AppState.BigImageWindow.Show()
                        AppState.BigImageWindow.Left = 0
                        AppState.BigImageWindow.Width = workArea.Width - Width
                        AppState.BigImageWindow.Top = 0
                        AppState.BigImageWindow.Height = workArea.Height

                    Else
                        ' In a portrait work area, the main form spans the full width along the
                        ' bottom and the large window sits above it.
                        Width = workArea.Width
                        Left = 0

                        Top = workArea.Height - MinimumSize.Height
                        Height = MinimumSize.Height - AllPictureBox.Top


                        AppState.BigImageWindow.Shown = True
                        AppState.BigImageWindow.Show()
                        AppState.BigImageWindow.Left = 0
                        AppState.BigImageWindow.Width = workArea.Width
                        AppState.BigImageWindow.Top = 0
                        ' The ClientSize terms cancel, so this height is workArea.Height - Height
                        ' + AllPictureBox.Top.
                        AppState.BigImageWindow.Height = workArea.Height - Me.ClientSize.Height + AllPictureBox.Top - (Height - ClientSize.Height)
                    End If

                    ' Once the window is placed, the current entry's image is requested.
                    RequestImageRefresh()

                End If
            End If


            ApplyScreenLayout()


        End If

    End Sub

End Class
