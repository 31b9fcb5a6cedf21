' Handles the main form's actions for copying checked images, a custom vertical scroll strip, and
' several menu commands. The copy command walks every entry, and for each checked file that still
' exists it asks GetUniqueDestinationPath for a free name in a desktop folder. It then copies the
' file, has CopyFileTimestamps carry over its dates, and finally opens Explorer on the last file
' copied. The scroll strip is split into sixteen equal bands, and the mouse handlers and
' OnImagePanelPaint share _scrollOffset, FirstColumn, IsAscending, SecondColumn, FirstRow and
' SecondRow. Paint stores the thumb centre that MouseDown hit-tests, and MouseDown records the
' pressed button that Paint highlights. The remaining menu handlers delete or exclude the current
' image or change check states by folder or file name, then re-run ApplyFilters and report counts.
Partial Public Class MainForm
    Inherits Form

    Private Sub CopySelectedToDesktop(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopySelectedToDesktopMenuItem.Click
        ' Nothing is copied unless the user answers Yes; No returns before the progress window is
        ' created.
        If MsgBox("選択画像全てをデスクトップにコピーしますか", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
            Exit Sub
        End If
        ' starttime is the reference for the elapsed-time label, measured in whole seconds with
        ' DateDiff.
        Dim starttime As Date = Now()
        ' The FolderOptionsDialog is shown modeless as a progress window, so the loop below keeps
        ' running while it is visible, and it is closed after the loop.
        Dim conf As New FolderOptionsDialog
        conf.Show()
        conf.Text = "ファイルコピー"
        conf.Message = "コピ－中"
        conf.ElapsedLabel.Text = "00:00"

        Dim destfilename As String = ""
        Dim num As Integer = 0
        Dim num_cp As Integer = 0
        Dim copyerror As String = ""
        ' Entries are 1-based, so the loop runs from 1 to EntryCount inclusive.
        For i As Integer = 1 To AppState.EntryCount
            Dim fn As String = AppState.Entries(i).FilePath
            If IO.File.Exists(fn) Then
                If AppState.Entries(i).IsChecked Then
                    ' num counts checked files that exist, whether or not they end up copied, so
                    ' it can exceed num_cp.
                    num += 1
                    ' An empty result means an identical file is already in the destination
                    ' folder, and that file is skipped without a copy or an error.
                    Dim contdir As String = GetUniqueDestinationPath(AppState.Entries(i).FilePath)
                    If contdir <> "" Then
                        Try
                            ' The last copy error is kept in copyerror. num_cp counts only copies that succeeded,
                            ' and destfilename keeps the last one for Explorer to select.
                            IO.File.Copy(fn, contdir)
                            destfilename = contdir
                            num_cp += 1
                        Catch ex As Exception
                            copyerror = ex.Message
                        End Try
                        CopyFileTimestamps(fn, contdir)
                    End If
                    ' The progress labels are redrawn only on every 7th counted file, so for 20
                    ' checked files they refresh at files 7 and 14.
                    If num Mod 7 = 0 Then
                        conf.RefreshTimer.Enabled = True
                        conf.RefreshTimer.Interval = 100
                        conf.StatusLabel.Text = "コピー中"
                        conf.StatusLabel.Refresh()
                        ' The count reads copied/current index/total; for example "5/12/40" means
                        ' 5 copies so far with the loop at entry 12 of 40.
                        Dim copiedstring As String = num_cp & "/" & i & "/" & AppState.EntryCount
                        conf.CountLabel.Text = copiedstring
                        conf.CountLabel.Refresh()
                        ' Being Static, StaticTotal keeps its value between calls, and it stops
                        ' the elapsed label from being redrawn more than once for the same second.
                        Static StaticTotal As Long = -1
                        Dim endtime As Date = Now()
                        Dim amari As Long = DateDiff(DateInterval.Second, starttime, endtime)
                        ' The first field is whole minutes and the second is leftover seconds: 125
                        ' seconds gives Int(125/60) = 2 and 125 - 120 = 5, shown as "02：05".
                        Dim hours As Integer = Int(amari / 60)
                        Dim minutes As Integer = amari - hours * 60
                        ' Right("00" & n, 2) pads to two digits and keeps only the last two, so 7
                        ' becomes "07".
                        Dim timestring As String = Strings.Right("00" & hours, 2) & "：" & Strings.Right("00" & minutes, 2)
                        If StaticTotal <> amari Then
                            StaticTotal = amari
                            conf.ElapsedLabel.Text = timestring
                            conf.ElapsedLabel.Refresh()
                        End If
                    End If
                End If
            End If
        Next
        conf.Close()
        ' When nothing was copied and at least one copy threw, only the message of the last
        ' failure is shown.
        If num_cp = 0 AndAlso copyerror <> "" Then
            MsgBox(copyerror)
            Exit Sub
        End If
        ' With no copies and no errors, every checked file was skipped because a matching copy
        ' already existed.
        If num_cp = 0 Then
            MsgBox("全てのファイルがすでにコピーされていたので、今回はコピーできませんでした")
            Exit Sub
        End If
        ' num differs from num_cp when some files were skipped as duplicates or failed, and then
        ' both counts are reported.
        If num = num_cp Then
            MsgBox(num & "個のファイルをコピーしました")
        Else
            MsgBox(num & "個の該当ファイルの内、" & vbCrLf & num_cp & "個のファイルをコピーしました")
        End If
        '見せる
        Dim hidec As String = Environment.GetFolderPath(Environment.SpecialFolder.Desktop) & "\集めコピー"
        ' Explorer is opened only when at least one copy succeeded in this run, since destfilename
        ' stays empty otherwise.
        If IO.Directory.Exists(hidec) AndAlso IO.File.Exists(destfilename) Then
            ' The stay-on-top option is turned off and the big image window hidden before Explorer
            ' starts, so the Explorer window is not covered.
            StayOnTopCheckBox.Checked = False
            AppState.BigImageWindow.Hide()
            Process.Start("explorer", "/Select," & destfilename)
        End If
    End Sub
    Private Function GetUniqueDestinationPath(ByVal fn As String) As String
        ' The function returns "" unless a free path is found, and the caller takes "" to mean
        ' "skip this file".
        GetUniqueDestinationPath = ""
        'デスクトップのフォルダ「集めコピー」直下にコピー
        Dim spath As String = Environment.GetFolderPath(Environment.SpecialFolder.Desktop) & "\集めコピー"
        If Not IO.Directory.Exists(spath) Then
            ' The target folder is created on demand, so the first copy works even when the folder
            ' does not exist yet.
            IO.Directory.CreateDirectory(spath)
        End If
        Dim desttitle As String = IO.Path.GetFileNameWithoutExtension(fn)
        ' desttitle goes to StripDuplicateSuffix before any candidate name is built from it.
        StripDuplicateSuffix(desttitle)
        Dim ex As String = IO.Path.GetExtension(fn)
        Dim count_tx As String = ""
        Dim country As Integer = 1
        Dim l As String = ""
        ' Candidates are tried in order name, name(2), name(3) and so on. For photo.jpg, when
        ' photo.jpg and photo(2).jpg both exist with other contents, photo(3).jpg is returned.
        Do
            Dim contfn As String = spath & "\" & desttitle & count_tx & ex
            If IO.File.Exists(contfn) Then
                'すでにファイルが存在
                AppState.IsFullScreen = True
                Dim sig As String
                ' The source signature is computed first, and its sig output is passed in when the
                ' existing destination file's signature is computed.
                Dim md As String = New FileFingerprint().ComputeSignature(fn, "", sig)
                Dim md2 As String = New FileFingerprint().ComputeSignature(contfn, sig, l)
                ' Equal signatures mean this content is already in the folder, so "" is returned
                ' and no copy is made.
                If md = md2 Then
                    Return ""
                End If
                '今のコピー先ファイルは既にコピーされていて、内容が違うので
                'もう1つのコピー先ファイルを始める
                country += 1
                ' country starts at 1, so the first suffix appended is "(2)".
                count_tx = "(" & country & ")"
            Else
                GetUniqueDestinationPath = contfn
                Exit Do
            End If
        Loop
    End Function
    ''' <summary>
    ''' Copies the source file's creation and last-write times onto the copied file.
    ''' </summary>
    Private Sub CopyFileTimestamps(ByVal ok_path As Object, ByVal ng_path As Object)
        'コピー元の情報
        Dim last As Date = IO.File.GetLastWriteTime(ok_path)
        Dim creat As Date = IO.File.GetCreationTime(ok_path)
        Dim sco As New IO.FileInfo(ng_path)
        Try
            ' A read-only target has its flag cleared while the times are set and turned back on
            ' afterwards, so it stays read-only.
            If sco.IsReadOnly Then
                sco.IsReadOnly = False

                sco.CreationTime = creat
                sco.LastWriteTime = last

                sco.IsReadOnly = True
            Else
                sco.CreationTime = creat
                sco.LastWriteTime = last
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Opens Explorer with the current entry's file selected, but only if its folder still exists.
    ''' </summary>
    Private Sub OpenSelectedInExplorer(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FolderNameMenuItem.Click
        Dim fn As String = AppState.Entries(_currentIndex).FilePath
        Dim dir As String = IO.Path.GetDirectoryName(fn)
        If IO.Directory.Exists(dir) Then
            '見せる
            Process.Start("explorer", "/Select," & fn)
        End If
    End Sub
    ''' <summary>
    ''' Walks from startwn in steps of directionauto until the first character differs,
    ''' case-insensitively. The new row times 120 is returned as the offset. For example, entry 25
    ''' with ThumbnailsPerRow 10 is on row 2, giving 240. If no different letter is found, nowy is returned
    ''' unchanged.
    ''' </summary>
    Private Function FindNextByInitial(ByVal startwn As Integer, ByVal nowy As Integer, ByVal directionauto As Integer) As Integer
        Dim nowt As String = AppState.Entries(startwn).Name '現在の先頭の頭文字
        nowt = Mid(nowt, 1, 1).ToLower
        Dim direction As Integer = startwn '画像番号(1～)
        Dim t As String '先頭の頭文字
        Do
            t = Mid(AppState.Entries(direction).Name, 1, 1).ToLower
            If t = nowt Then
                direction += directionauto
                If direction < 0 Then
                    Return nowy
                End If
            Else
                '行数
                Dim nowl As Integer = Int((direction - 1) / AppState.ThumbnailsPerRow)
                ' _currentIndex moves to the first entry with a different initial, so the caller's
                ' label updates show that entry.
                _currentIndex = direction
                Return nowl * 120
            End If
        Loop While direction <= AppState.EntryCount
        Return nowy
    End Function

    Private Sub OnImagePanelMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles VerticalBarPictureBox.MouseDown
        ' The band height is a sixteenth of the strip, assigned to an Integer with rounding; a
        ' height of 320 gives 20.
        Dim panelheight As Integer = VerticalBarPictureBox.Height / 16 * 1
        Dim panelh As Integer = VerticalBarPictureBox.Height
        '変更前の位置
        SecondRow = _scrollOffset
        Dim ty As Integer = e.Y
        ' The top three and bottom three bands act as buttons. With bands of 20 on a strip of 320,
        ' y 0..19 pages up, 20..39 jumps back by initial, 40..59 moves one row up, and y above
        ' 260, 280 and 300 does the same downward.
        If ty < panelheight * 3 Or panelh - panelheight * 3 < ty Then
            Dim y As Integer = _scrollOffset
            If ty < panelheight Then
                ' FirstColumn records which button was pressed, from -3 to 3, and
                ' OnImagePanelPaint uses it to highlight that band.
                FirstColumn = -3
                ' A page step is a tenth of ScrollRange, and a row step is 120, the same row
                ' height FindNextByInitial uses.
                y = y - AppState.ScrollRange / 10
            ElseIf ty < panelheight * 2 Then
                FirstColumn = -2
                y = FindNextByInitial(_currentIndex, _scrollOffset, -1)
            ElseIf ty < panelheight * 3 Then
                FirstColumn = -1
                y = _scrollOffset - 120
            ElseIf panelh - panelheight < ty Then
                FirstColumn = 3
                y = y + AppState.ScrollRange / 10
            ElseIf panelh - panelheight * 2 < ty Then
                FirstColumn = 2
                y = FindNextByInitial(_currentIndex, _scrollOffset, 1)
            ElseIf panelh - panelheight * 3 < ty Then
                FirstColumn = 1
                y = _scrollOffset + 120
            End If
            ' The new offset is clamped to 0..ScrollRange whichever button moved it.
            If y < 0 Then y = 0
            If AppState.ScrollRange - IntervalMs * 0 < y Then y = AppState.ScrollRange - IntervalMs * 0
            '最後に移動したのがline2ならtrue
            Dim line2 As Boolean = False
            If FirstColumn = 2 Or FirstColumn = -2 Then line2 = True
            _scrollOffset = y
            ScrollPosition = _scrollOffset
            ' IsAscending stays True until MouseUp, which keeps the button highlighted and makes
            ' MouseMove ignore the drag.
            IsAscending = True
            ' An index of 0 or less is raised to 1 before it is used to read an entry.
            If _currentIndex <= 0 Then _currentIndex = 1
            FolderLabel.Text = IO.Path.GetDirectoryName(AppState.Entries(_currentIndex).FilePath)
            FileNameLabel.Text = AppState.Entries(_currentIndex).Name
            SizeLabel.Text = AppState.Entries(_currentIndex).SizeText
            UpdatedTimeLabel.Text = "更新日時 " & AppState.Entries(_currentIndex).ModifiedAt
            CreatedLabel.Text = "作成日時 " & AppState.Entries(_currentIndex).CreatedAt
            CgPictureBox.Image = AppState.Entries(_currentIndex).Thumbnail
            UpdateSelectionCount()
            ' The big image window is refreshed only after an initial jump, and only when it is
            ' shown.
            If line2 AndAlso AppState.BigImageWindow.Shown Then
                RequestImageRefresh()
            End If
            VerticalBarPictureBox.Refresh()
            AllPictureBox.Refresh()
            Exit Sub
        End If
        ' SecondColumn is the thumb centre saved by the last paint. A press within half a band of
        ' it grabs the thumb, and a press elsewhere on the track jumps there.
        If SecondColumn - panelheight / 2 <= e.Y And e.Y <= SecondColumn + panelheight / 2 Then
            IsPlaying = True
        Else
            IsPlaying = False
        End If

        ' The middle of the strip is the track, from 3.5 bands below the top to 3.5 bands above
        ' the bottom, mapped linearly onto 0..ScrollRange. For example, with a height of 320,
        ' bands are 20 and the track spans y 70..250; with ScrollRange 1800, a press at y 160
        ' gives (160-70)*1800/180 = 900.
        Dim t As Integer = (e.Y - panelheight * 3.5) * (AppState.ScrollRange + IntervalMs * 0) / (panelh - panelheight * 7)

        If t < 0 Then t = 0
        If AppState.ScrollRange - IntervalMs * 0 < t Then t = AppState.ScrollRange - IntervalMs * 0
        ' FirstRow keeps the track position of the press, so a drag of the grabbed thumb moves it
        ' relative to where it was caught.
        FirstRow = t
        IsAscending = False
    End Sub

    Private Sub OnImagePanelMouseUp(ByVal sender As Object, ByVal e As System.EventArgs) Handles VerticalBarPictureBox.MouseUp
        ' Clearing IsAscending and repainting removes the pressed-button highlight.
        IsAscending = False
        VerticalBarPictureBox.Refresh()
    End Sub

    Private Sub OnImagePanelMouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles VerticalBarPictureBox.MouseMove
        ' Only drags with a button held move the view, and drags that began on one of the button
        ' bands are ignored.
        If e.Button = Windows.Forms.MouseButtons.None Then Exit Sub
        If IsAscending Then Exit Sub
        CurrentItemIndex = ItemCount
        Dim panelheight As Integer = VerticalBarPictureBox.Height / 16 * 1
        Dim panelh As Integer = VerticalBarPictureBox.Height
        Dim t As Integer = (e.Y - panelheight * 3.5) * (AppState.ScrollRange + IntervalMs * 0) / (panelh - panelheight * 7)
        ' For a grabbed thumb the offset is the start offset plus the pointer's travel: with
        ' SecondRow 600, FirstRow 900 and t 1000, the result is 700. Otherwise the view follows
        ' the pointer's track position directly.
        If IsPlaying Then
            t = t - FirstRow + SecondRow
        Else
            t = t - FirstRow * 0 + SecondRow * 0
        End If
        If t < 0 Then t = 0
        If AppState.ScrollRange - IntervalMs * 0 < t Then t = AppState.ScrollRange - IntervalMs * 0
        If 0 <= t And t <= AppState.ScrollRange - IntervalMs * 0 Then
            _scrollOffset = t
            ScrollPosition = _scrollOffset
            VerticalBarPictureBox.Refresh()
            AllPictureBox.Refresh()
        End If
    End Sub

    Private Sub OnImagePanelPaint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles VerticalBarPictureBox.Paint
        ' underpos is the top of the sixteenth band, so the bottom band runs from there to the
        ' strip's bottom edge.
        Dim panelheight As Integer = VerticalBarPictureBox.Height / 16 * 1
        Dim underpos As Integer = VerticalBarPictureBox.Height / 16 * 15
        Dim panelw As Integer = VerticalBarPictureBox.Width
        Dim panelh As Integer = VerticalBarPictureBox.Height
        e.Graphics.DrawRectangle(Pens.DarkGray, 0, 0, panelw - 1 + 1, panelh)
        ' The outer bands are filled dark gray, the next ones light gray, and the innermost ones
        ' AliceBlue, giving three shades for page, initial-jump and row buttons.
        e.Graphics.FillRectangle(Brushes.DarkGray, 0, 0, panelw, panelheight)
        e.Graphics.FillRectangle(Brushes.DarkGray, 0, underpos, panelw, panelh - underpos)
        e.Graphics.FillRectangle(Brushes.LightGray, 0, panelheight, panelw, panelheight)
        e.Graphics.FillRectangle(Brushes.LightGray, 0, underpos - panelheight, panelw, panelheight)
        e.Graphics.FillRectangle(Brushes.AliceBlue, 0, panelheight + panelheight, panelw, panelheight)
        e.Graphics.FillRectangle(Brushes.AliceBlue, 0, underpos - panelheight - panelheight, panelw, _
        panelheight)
        e.Graphics.DrawRectangle(Pens.DarkGray, 0, panelheight + panelheight, panelw - 1, panelheight)
        e.Graphics.DrawRectangle(Pens.DarkGray, 0, underpos - panelheight - panelheight, panelw - 1, _
        panelheight)
        e.Graphics.DrawRectangle(Pens.DarkGray, 0, panelheight, panelw - 1, panelheight)
        e.Graphics.DrawRectangle(Pens.DarkGray, 0, underpos - panelheight, panelw - 1, panelheight)
        e.Graphics.DrawRectangle(Pens.Gray, 0, 0, panelw - 1, panelheight)
        e.Graphics.DrawRectangle(Pens.Gray, 0, underpos, panelw - 1, panelh - underpos)
        ' The pressed button's band is painted orange only while IsAscending is set, so the
        ' highlight shows just during a button press.
        If IsAscending AndAlso FirstColumn <> 0 Then
            Dim y As Integer
            Select Case FirstColumn
                Case -3
                    y = 0
                Case -2
                    y = panelheight
                Case -1
                    y = panelheight * 2
                Case 1
                    y = panelh - panelheight * 3
                Case 2
                    y = panelh - panelheight * 2
                Case 3
                    y = panelh - panelheight
            End Select
            Dim br As New SolidBrush(Color.FromArgb(255, 255, 180, 0))
            e.Graphics.FillRectangle(br, 0, y, panelw, panelheight)
            br.Dispose()
        End If
        Dim basex As Integer = panelw / 2
        Dim brush As New SolidBrush(Color.Gray)
        ' Three arrows mark the page button, two the initial-jump button and one the row button,
        ' each centred in its band.
        Dim str As String = "▲▲▲"
        Dim siz As Object = e.Graphics.MeasureString(str, AppState.DisplayFont)
        Dim px As Integer = basex - siz.width / 2
        Dim py As Integer = panelheight / 2 - siz.height / 2
        e.Graphics.DrawString(str, AppState.DisplayFont, brush, px, py)
        str = "▲▲"
        siz = e.Graphics.MeasureString(str, AppState.DisplayFont)
        px = basex - siz.width / 2
        py = panelheight + panelheight / 2 - siz.height / 2
        e.Graphics.DrawString(str, AppState.DisplayFont, brush, px, py)
        str = "▲"
        siz = e.Graphics.MeasureString(str, AppState.DisplayFont)
        px = basex - siz.width / 2
        py = panelheight * 2 + panelheight / 2 - siz.height / 2
        e.Graphics.DrawString(str, AppState.DisplayFont, brush, px, py)

        str = "▼"
        siz = e.Graphics.MeasureString(str, AppState.DisplayFont)
        px = basex - siz.width / 2
        py = panelh - panelheight * 3 + panelheight / 2 - siz.height / 2
        e.Graphics.DrawString(str, AppState.DisplayFont, brush, px, py)
        str = "▼▼"
        siz = e.Graphics.MeasureString(str, AppState.DisplayFont)
        px = basex - siz.width / 2
        py = panelh - panelheight * 2 + panelheight / 2 - siz.height / 2
        e.Graphics.DrawString(str, AppState.DisplayFont, brush, px, py)
        str = "▼▼▼"
        siz = e.Graphics.MeasureString(str, AppState.DisplayFont)
        px = basex - siz.width / 2
        py = panelh - panelheight + panelheight / 2 - siz.height / 2
        e.Graphics.DrawString(str, AppState.DisplayFont, brush, px, py)
        ' This is the inverse of the track mapping in the mouse handlers: offset 0 puts the thumb
        ' centre 3.5 bands from the top, and offset ScrollRange puts it 3.5 bands from the bottom.
        Dim ypos As Integer = (panelh - panelheight * 7.0) * _scrollOffset / (AppState.ScrollRange + IntervalMs * 0) + panelheight * 3.5
        ' The thumb is one band tall and centred on ypos: with height 320, ScrollRange 1800 and
        ' offset 900, ypos is 180*900/1800 + 70 = 160, and the thumb spans 150..170.
        Dim tl As Integer = panelheight / 2
        e.Graphics.FillRectangle(Brushes.LightGray, 0, ypos - tl, panelw, panelheight)
        e.Graphics.DrawRectangle(Pens.Gray, 0, ypos - tl, panelw - 1, panelheight)
        ' The thumb centre is saved here so the next MouseDown can tell whether the press grabbed
        ' the thumb.
        SecondColumn = ypos
        str = "↑▲" & vbCrLf & "▼↓"
        siz = e.Graphics.MeasureString(str, AppState.DisplayFont)
        px = basex - siz.width / 2
        py = ypos - panelheight / 2 * 0 - siz.height / 2
        e.Graphics.DrawString(str, AppState.DisplayFont, brush, px, py)
        brush.Dispose()
    End Sub

    Private Sub OnExitMenuItemClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ExitMenuItem.Click
        ExitApplication()
    End Sub

    Private Sub OnExcludeImageClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ExcludeImageMenuItem.Click
        ' The False argument separates this exclude command from the delete command, which passes
        ' True.
        DeleteCurrentImage(False)
    End Sub

    Private Sub OnDeleteClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles SendImageToTrashMenuItem.Click
        ' While the delete-lock box is checked, deleting is refused, and the box turns red to draw
        ' attention to it.
        If DeleteLockCheckBox.Checked Then
            DeleteLockCheckBox.ForeColor = Color.Red
            MsgBox("安全のため、画像そのものの削除は許可されていません。" & vbCrLf & "画像の削除を本当に行うためには" & vbCrLf & "削除禁止のチェックを外してから行って下さい！")
            Exit Sub
        End If
        Dim f1 As String = AppState.Entries(_currentIndex).FilePath
        Dim f2 As String = Mid(f1, 1, 2)
        ' Files whose path starts with "\\", such as network share paths, are refused before any
        ' delete is attempted.
        If f2 = "\\" Then
            MsgBox("該当画像が 削除できないフォルダの画像なので、削除できません")
            Exit Sub
        End If
        DeleteCurrentImage(True)
    End Sub

    Private Sub OnSelectFolderAllClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles SelectImageFolderMenuItem.Click
        Dim dupli As Integer = 0
        ' SetFolderSelection returns the number of images set, and through dupli it returns how
        ' many of them actually changed state; both go into the message.
        Dim co As Integer = SetFolderSelection(True, dupli)
        ' ApplyFilters runs after the check states change, before the thumbnails are redrawn.
        ApplyFilters()
        AllPictureBox.Refresh()
        MsgBox(CurrentPath2 & " 内のフォルダ" & vbCrLf & dupli & "個の画像を新たに選択し" & vbCrLf & "このフォルダ内の" & vbCrLf & co & "個の画像を選択状態にしました")
    End Sub

    Private Sub OnDeselectFolderAllClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles CompareImageFolderMenuItem.Click
        Dim dupli As Integer = 0
        Dim co As Integer = SetFolderSelection(False, dupli)
        ApplyFilters()
        AllPictureBox.Refresh()
        MsgBox(CurrentPath2 & " 内のフォルダ" & vbCrLf & dupli & "個の画像を新たに非選択にし" & vbCrLf & "このフォルダ内の" & vbCrLf & co & "個の画像を非選択状態にしました")
    End Sub

    Private Sub OnSelectSameNameClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles SelectSameFileNameMenuItem.Click
        Dim dupli As Integer = 0
        ' Mode 1 checks every entry that has the current file's name.
        Dim co As Integer = ApplySelectionByName(1, dupli)
        Dim filename As String = AppState.Entries(_currentIndex).Name
        ApplyFilters()
        MsgBox("ファイル名 " & filename & " の画像 " & vbCrLf & dupli & "個を新たに選択し" & vbCrLf & co & "個を選択状態にしました")
    End Sub

    Private Sub OnSelectSameContentClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles SelectSameContentMenuItem.Click
        Dim dupli As Integer = 0
        Dim filename As String = AppState.Entries(_currentIndex).Name
        ' Like the same-name command, this uses mode 1 and reports both the matched count and the
        ' changed count.
        Dim cc As Integer = ApplyToSameNameFiles(1, dupli)
        ApplyFilters()
        MsgBox("ファイル名 " & filename & " と内容が一致する画像 " & vbCrLf & dupli & "個を新たに選択し" & vbCrLf & cc & "個を選択状態しました")
    End Sub

    Private Sub OnExcludeAllSelectedClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ExcludeAllSelectedMenuItem.Click
        ExcludeCheckedImages()
    End Sub
#Region "フォルダの同じファイル全て選択状態にする"
    ''' <summary>
    ''' フォルダの同名ファイル全てを選択状態にする関数
    ''' </summary>
    ''' <param name="how">1なら選択状態、0なら非選択状態、2なら選択状態を反転</param>
    ''' <param name="dupli">変更数</param>
    ''' <returns>選択後の数</returns>
    Private Function ApplySelectionByName(ByVal how As Integer, ByRef dupli As Integer) As Integer
        ' The result counts every entry whose file name matches, including the current one. dupli
        ' counts only entries whose check state actually changed.
        ApplySelectionByName = 0
        dupli = 0
        Dim fn As String = AppState.Entries(_currentIndex).FilePath
        ' If the current file no longer exists, both counts stay 0 and nothing is refreshed.
        If Not IO.File.Exists(fn) Then
            Exit Function
        End If
        ' Only the file name part is compared, so same-named files in different folders all match.
        fn = IO.Path.GetFileName(fn)
        For i As Integer = 1 To AppState.EntryCount
            Dim name As String = IO.Path.GetFileName(AppState.Entries(i).FilePath)
            Dim bef As Boolean = AppState.Entries(i).IsChecked
            ' For example, with three entries named a.jpg, one already checked, and how 1, the
            ' function returns 3 and dupli ends at 2.
            If fn = name Then '追加 
                ApplySelectionByName += 1
                ' A how value other than 0, 1 or 2 leaves the check state alone but still counts
                ' the match.
                If how = 1 Then
                    AppState.Entries(i).IsChecked = True
                ElseIf how = 0 Then
                    AppState.Entries(i).IsChecked = False
                ElseIf how = 2 Then
                    AppState.Entries(i).IsChecked = Not AppState.Entries(i).IsChecked
                End If
                If AppState.Entries(i).IsChecked <> bef Then
                    dupli += 1
                End If
            End If
        Next
        AllPictureBox.Refresh()
        VerticalBarPictureBox.Refresh()
        UpdateSelectionCount()
        IsLoading = True
    End Function
#End Region
End Class
