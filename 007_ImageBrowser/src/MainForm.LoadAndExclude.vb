' Loads images into the main form's grid from a folder or a single file, and takes entries out of
' the list, either by deleting their files or by dropping list entries only. All of it works on
' the shared AppState, whose Entries array is used from index 1 to EntryCount. Each exclusion
' method follows the same order: count the matches, refuse on zero or on a match of the whole
' list, ask for confirmation, mark entries in a Boolean array, compact Entries in place, shrink it
' with ReDim Preserve, and then reset the selection and scroll and recompute ScrollRange. The
' big-image window is faded out and hidden before a load or a delete begins.
Imports System.IO
Partial Public Class MainForm
    Inherits Form

    Private Sub OpenFolderClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LoadFolderButton.Click

        AppState.BigImageWindow.FadeOut()
        AppState.BigImageWindow.Hide()

        ' A dropped path is used as it is and skips the dialog. Without one, the dialog opens in
        ' My Pictures, and Cancel leaves the method before any state has changed.
        If HasDroppedPath Then
            FolderBrowser.SelectedPath = DroppedPath
        Else
            FolderBrowser.SelectedPath = Environment.GetFolderPath(Environment.SpecialFolder.MyPictures)

            ' フォルダを選択するダイアログを表示
            If FolderBrowser.ShowDialog() = Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            End If
        End If

        ' With a dropped path the question is not asked and the subfolder route is always taken.
        ' That route sets four AppState flags, hides the main form while FolderOptionsDialog runs
        ' modally, and afterwards clears three of the flags. IsFullScreen stays False.
        If HasDroppedPath OrElse MsgBox("サブフォルダも読み込みますか", vbYesNo) = vbYes Then
            AppState.IsReadingSubfolders = True 'サブフォルダを読み込む

            AppState.IsGridHidden = True '非表示モード

            AppState.ShowHidden = True 'フォルダブラウザでフォルダ作成ボタン使える

            AppState.IsFullScreen = False 'タブをクリックしても再読み込みしないように

            Dim form11 As FolderOptionsDialog = New FolderOptionsDialog

            ' ShowDialog is modal, so the scroll range below is computed from EntryCount only
            ' after the dialog has closed.
            form11.FolderPath = Me.FolderBrowser.SelectedPath

            Me.Hide()

            form11.ShowDialog()

            Dim areaHeight As Integer
            ' The constants cancel out, so this is Int(EntryCount / ThumbnailsPerRow) * 120. For
            ' example, 25 entries with ThumbnailsPerRow 5 give 600, and fewer than ThumbnailsPerRow entries give
            ' 0, which the next line raises to 1.
            areaHeight = (Int(AppState.EntryCount / AppState.ThumbnailsPerRow) - 3 + 1 + 2) * 120

            If areaHeight <= 0 Then areaHeight = 1
            AppState.ScrollRange = areaHeight

            AppState.IsReadingSubfolders = False

            AppState.IsGridHidden = False

            AppState.ShowHidden = False

            AllPictureBox.Refresh()
            VerticalBarPictureBox.Refresh()

            Me.Show()

        Else

            ' The single-folder route keeps IsGridHidden True only while OpenPath runs.
            AppState.IsGridHidden = True

            Call OpenPath(FolderBrowser.SelectedPath)

            AppState.IsGridHidden = False

        End If

        ' With an empty list, the index goes back to 0 and the labels, menus and sound below are
        ' skipped.
        If _currentIndex <= 0 And AppState.EntryCount = 0 Then
            _currentIndex = 0 : Exit Sub
        End If

        ' The labels describe the entry at _currentIndex. GetDirectoryName keeps only the folder
        ' part, so "D:\pics\a.jpg" shows as "D:\pics".
        FolderLabel.Text = Path.GetDirectoryName(AppState.Entries(_currentIndex).FileName)
        FileNameLabel.Text = AppState.Entries(_currentIndex).Name
        SizeLabel.Text = AppState.Entries(_currentIndex).SizeText

        UpdatedTimeLabel.Text = "更新日時 " & AppState.Entries(_currentIndex).ModifiedAt
        CreatedTimeLabel.Text = "作成日時 " & AppState.Entries(_currentIndex).CreatedAt
        ' Rating is used directly as an index into RatingLabels, so every stored rating must fall
        ' inside that array.
        RatingLabel.Text = "評価 " & AppState.RatingLabels(AppState.Entries(_currentIndex).Rating)
        ShowDummySelectedCheckBox.Checked = AppState.Entries(_currentIndex).IsChecked

        Dim labelColor As Color = Color.Orange
        ' A rating of 0 keeps the default colour. Any other rating is shown in orange.
        If (AppState.Entries(_currentIndex).Rating = 0) Then
            labelColor = DefaultForeColor
        End If
        RatingLabel.ForeColor = labelColor

        CgPictureBox.Image = AppState.Entries(_currentIndex).Thumbnail

        Call UpdateSelectionCount()

        IsLoading = True

        SaveListButton.Enabled = True : MainContextMenu.Enabled = True

        Call PlayAlertSound()

        ' The context menu and the trash item are attached only when at least one entry was
        ' loaded.
        If AppState.EntryCount >= 1 Then
            AllPictureBox.ContextMenuStrip = MainContextMenu
            SendImageToTrashMenuItem.Enabled = True

        End If
        ' Being Static, this block runs only on the first open that gets past the empty-list
        ' check. The job window is nearly transparent while the first entry is selected and
        ' LaunchViewerCheckBox is checked, and is then restored.
        Static StaticFlagThree As Boolean = True
        If StaticFlagThree Then
            StaticFlagThree = False
            AppState.BigImageWindow.Opacity = 0.01
            If AppState.EntryCount >= 1 Then
                _currentIndex = 1
                Call RequestImageRefresh()
            End If
            LaunchViewerCheckBox.Checked = True

            AppState.BigImageWindow.Opacity = 1

        End If

        ' UpdateView runs last, after the index, labels and flags are final.
        Call UpdateView()

    End Sub

    ''' <summary>
    ''' When SoundEnabled is set, plays two Exclamation sounds and then one Asterisk. The two 500 ms
    ''' sleeps run on the calling thread, which is the UI thread when called from the click handler,
    ''' so the form stalls for about a second.
    ''' </summary>
    Private Sub PlayAlertSound()

        If AppState.SoundEnabled = True Then
            For n = 1 To 2
                My.Computer.Audio.PlaySystemSound(Media.SystemSounds.Exclamation)
                System.Threading.Thread.Sleep(500)
            Next

            My.Computer.Audio.PlaySystemSound(Media.SystemSounds.Asterisk)
        End If

    End Sub

    Private Sub OpenFileClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LoadFileButton.Click

        AppState.BigImageWindow.FadeOut()
        AppState.BigImageWindow.Hide()

        ' A dropped file goes straight into the image cache. InitialDirectory is set to its folder
        ' so the next dialog opens there.
        If HasDroppedPath Then
            CurrentPath = DroppedPath
            AppState.ImageCache.TryAddImage(DroppedPath)

            OpenFileDialog.InitialDirectory = Path.GetDirectoryName(DroppedPath)
        Else
            Dim patterns As String
            ' Every pattern ends with ";". The combined "イメージ" filter adds the list-file pattern
            ' after these, so a single filter shows both images and saved lists.
            patterns = "*.jpg" & ";" & "*.jpeg" & ";" & "*.jpe" & ";" & "*.jfif" & ";" & "*.png" & ";" & "*.bmp" & ";" & "*.dib" & ";" & "*.tiff" & ";" & "*.tif" & ";" & "*.gif" & ";"

            If AppState.WebpInstalled Then
                patterns = patterns & "*.webp" & ";"
            End If

            ' The filter is built as label|patterns pairs. Webp is appended as the last pair only
            ' when WebpInstalled, and its leading ";" closes the PicList pattern before the new
            ' pair.
            OpenFileDialog.Filter = "イメージ|" & patterns & "*" & PlistExtension & ";|JPEG形式|*.jpg;*.jpeg;*.jpe;*.jfif;|PNG形式|*.png;|BMP形式|*.bmp;*.dib;|TIFF形式|*.tiff;*.tif;|GIF形式|*.gif;|PicList形式|*" & PlistExtension

            If AppState.WebpInstalled Then
                OpenFileDialog.Filter = OpenFileDialog.Filter & ";|Webp形式|*.webp"
            End If

            If OpenFileDialog.ShowDialog() = Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            End If

            Dim extension As String
            ' Both sides are lowercased, so the comparison ignores case. A file named A.JPG gives
            ' ".jpg" and takes the image branch.
            extension = Path.GetExtension(OpenFileDialog.FileName).ToLower
            If extension = PlistExtension.ToLower Then
                ' A list file is handed to OnOpenClick through the dropped-path fields. Exit Sub
                ' then stops the image steps below from also running.
                HasDroppedPath = True
                DroppedPath = OpenFileDialog.FileName
                Call OnOpenClick(sender, e)
                Exit Sub
            Else
                AppState.ImageCache.TryAddImage(OpenFileDialog.FileName)

                OpenFileDialog.InitialDirectory = Path.GetDirectoryName(OpenFileDialog.FileName)
            End If

        End If

        ' Entries are 1-based, so index 1 selects the first entry.
        _currentIndex = 1
        Call UpdateSelectionCount()

        IsLoading = True

        If AppState.EntryCount >= 1 Then
            AllPictureBox.ContextMenuStrip = MainContextMenu
            SendImageToTrashMenuItem.Enabled = True

        End If

        Call UpdateView()

    End Sub

    Private Sub DeleteCheckedImages(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteButton.Click, TrashAllSelectedMenuItem.Click 'ファイル完全削除

        AppState.BigImageWindow.FadeOut()
        AppState.BigImageWindow.Hide()

        ' CurrentImage2 is disposed before the lock check, so this happens even when nothing is
        ' deleted.
        CurrentImage2.Dispose()

        ' DeleteLockCheckBox acts as the delete-prohibit switch. While it is checked nothing is deleted,
        ' and its text turns red.
        If DeleteLockCheckBox.Checked Then
            DeleteLockCheckBox.ForeColor = Color.Red

            MsgBox("安全のため、画像そのものの削除は許可されていません。" & vbNewLine & _
                   "画像の削除を本当に行うためには" & vbNewLine & _
                   "削除禁止のチェックを外してから行って下さい！")
            Exit Sub
        End If

        ' Only indices 1 to EntryCount are used; element 0 stays False.
        Dim removed(AppState.EntryCount) As Boolean
        Dim deletableCount As Integer 'カウント変数
        Dim networkCount As Integer
        Dim prefix As String
        deletableCount = 0
        networkCount = 0

        ' The counting pass looks only at checked files that still exist. Paths starting with "\\"
        ' are counted as network files and kept out of deletableCount.
        For i = 1 To AppState.EntryCount

            removed(i) = False

            If IO.File.Exists(AppState.Entries(i).FileName) Then

                If AppState.Entries(i).IsChecked = True Then

                    prefix = Strings.Mid(AppState.Entries(i).FileName, 1, 2)

                    If prefix = "\\" Then
                        networkCount = networkCount + 1 'ネットワークカウント
                    Else
                        deletableCount = deletableCount + 1 'カウント加算
                    End If
                End If
            End If
        Next

        If AppState.EntryCount <= 0 Then
            MsgBox("該当画像が 0個なので削除できません")
            Exit Sub
        End If

        ' The order of the guards picks the message. For example, 3 checked files, one on
        ' "\\server" and two local, give networkCount 1 and deletableCount 2, so the prompt that
        ' mentions "deletable" images is shown.
        If networkCount >= 1 And deletableCount = 0 Then
            MsgBox("該当画像が 削除できないフォルダの画像なので、削除できません")
            Exit Sub
        End If

        If deletableCount <= 0 Then
            MsgBox("該当画像が 0個なので削除できません" & vbNewLine & "削除したい画像にチェックを入れるか、反転にチェックを入れてから再び実行して下さい")
            Exit Sub
        End If

        If networkCount >= 1 Then
            If MsgBox("チェックした削除可能な　✔該当画像 " & deletableCount & "個を全て削除しますか", vbYesNo) = vbNo Then
                Exit Sub
            End If
        Else
            If MsgBox("チェックした　✔該当画像 " & deletableCount & "個を全て削除しますか", vbYesNo) = vbNo Then
                Exit Sub
            End If
        End If


        ' A second confirmation is needed before any file is touched.
        If MsgBox("本当に削除してもいいですか", vbYesNo) = vbNo Then
            Exit Sub
        End If

        ' Before files are removed, the panel is disabled, BigTimer is stopped, the big window's
        ' cache is cleared, and BigPictureBox gets a blank 10x10 bitmap in place of its current
        ' image.
        FlowLayoutPanel1.Enabled = False
        AppState.BigImageWindow.BigTimer.Enabled = False
        AppState.BigImageWindow.RefreshPreview()
        AppState.BigImageWindow.ClearCachedImage() '画面の中のリストを全クリア
        AppState.BigImageWindow.BigPictureBox.Image = New Drawing.Bitmap(10, 10)

        Dim deletedCount As Integer : deletedCount = 0
        ' Only checked files that exist are marked. A path whose first letter is C goes to
        ' RecycleBin.DeleteFile with SendToRecycleBin. A "\\" path is unmarked again and stays in
        ' the list. Any other path goes to TrashBinService.DeleteOrTrash, and any exception from
        ' that call is caught and ignored.
        For i = 1 To AppState.EntryCount
            Dim fileName As String : fileName = AppState.Entries(i).FileName 'ファイル名を所得
            If AppState.Entries(i).IsChecked Then
                If File.Exists(fileName) Then
                    deletedCount = deletedCount + 1
                    removed(i) = True

                    Dim firstChar As String
                    Dim firstTwo As String
                    firstChar = Mid(fileName, 1, 1).ToUpper
                    firstTwo = Mid(fileName, 1, 2).ToUpper

                    If firstChar = "C" Then
                        RecycleBin.DeleteFile(fileName, FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.SendToRecycleBin)
                    ElseIf firstTwo = "\\" Then
                        removed(i) = False
                    Else
                        Try
                            AppGlobals.TrashBinService.DeleteOrTrash(fileName)
                            deletedCount = deletedCount + 1
                            removed(i) = True
                        Catch ex As Exception

                        End Try
                    End If

                End If
            End If
        Next i

        '削除した画像を削除する

        Dim newCount As Integer = AppState.EntryCount
        Dim lastIndex As Integer = 0

        ' Compacts from the top down. Each marked slot is closed by shifting the entries and flags
        ' above it down by one. For example, 4 entries with 2 and 4 marked: i=4 shifts nothing and
        ' newCount becomes 3, then i=2 copies entry 3 into slot 2 and newCount becomes 2, which
        ' leaves entries 1 and 3.
        For i = AppState.EntryCount To 1 Step -1

            Dim isRemoved As Boolean
            isRemoved = removed(i)

            If isRemoved Then

                lastIndex = i

                For n = i To newCount - 1
                    removed(n) = removed(n + 1)
                    AppState.Entries(n) = AppState.Entries(n + 1)
                Next n
                newCount = newCount - 1
            End If
        Next i

        AppState.EntryCount = newCount
        ' ReDim Preserve shrinks the upper bound to the new count and drops the duplicated tail
        ' slots left by the shifting.
        ReDim Preserve AppState.Entries(AppState.EntryCount)

        ' The indices have moved, so the selection goes back to the first entry and the scroll
        ' goes back to the top.
        _currentIndex = 1

        _scrollOffset = 0
        ScrollPosition = 0

        AllPictureBox.Refresh()
        VerticalBarPictureBox.Refresh()

        ' When every entry is gone, StartPanel is re-enabled, a message is shown, and
        ' ExitApplication is called.
        If AppState.EntryCount = 0 Then
            StartPanel.Enabled = True
            MsgBox("読み込んだ画像が全て削除されたので終了します")
            Call ExitApplication()

        End If

        Dim areaHeight As Integer
        ' Recomputed for the shorter list. For example, 12 entries at 5 per row give Int(2.4) = 2,
        ' so the height is 240.
        areaHeight = (Int(AppState.EntryCount / AppState.ThumbnailsPerRow) - 3 + 1 + 2) * 120

        If areaHeight <= 0 Then areaHeight = 1
        AppState.ScrollRange = areaHeight

        ' Choosing Yes sets SelectAllCheckBox, which offers to check everything that is left.
        If MsgBox("削除完了しました" & vbNewLine & vbNewLine & "残った画像全部にチェックを入れますか", vbYesNo) = vbYes Then
            SelectAllCheckBox.Checked = True
        End If

        AllPictureBox.Refresh()
        VerticalBarPictureBox.Refresh()

        Call UpdateSelectionCount()

        IsLoading = True

    End Sub

    ''' <summary>
    ''' Takes checked entries out of the list only and never touches the files. Only entries whose
    ''' file still exists are counted or removed.
    ''' </summary>
    Private Sub ExcludeCheckedImages() 'リストから選択して除く

        Dim removed(AppState.EntryCount) As Boolean
        Dim targetCount As Integer 'カウント変数

        targetCount = 0
        For i = 1 To AppState.EntryCount

            removed(i) = False

            If IO.File.Exists(AppState.Entries(i).FileName) Then
                If AppState.Entries(i).IsChecked = True Then targetCount = targetCount + 1 'カウント加算
            End If
        Next

        If targetCount <= 0 Then
            MsgBox("該当画像が 0個なので除外できません")
            Exit Sub
        End If

        ' Removing every entry is refused. For example, 10 entries that all exist and are all
        ' checked give targetCount 10, and nothing is excluded.
        If targetCount = AppState.EntryCount Then
            MsgBox("画像全部を除外しようとしているので除外できません")
            Exit Sub
        End If

        If MsgBox("チェックした　✔該当画像 " & targetCount & "個を全て除外しますか", vbYesNo) = vbNo Then
            Exit Sub
        End If

        Dim excludedCount As Integer : excludedCount = 0
        ' Uses the same test as the counting pass, so the marked entries match the count shown in
        ' the prompt, as long as no file appears or disappears between the two passes.
        For i = 1 To AppState.EntryCount
            Dim fileName As String : fileName = AppState.Entries(i).FileName 'ファイル名を所得
            If AppState.Entries(i).IsChecked Then

                If IO.File.Exists(fileName) Then
                    excludedCount = excludedCount + 1
                    removed(i) = True
                End If

            End If
        Next i

        '削除した画像を削除する

        Dim newCount As Integer = AppState.EntryCount
        Dim lastIndex As Integer = 0

        ' Same top-down compaction as in the delete path. Only the list shrinks, and no file is
        ' removed.
        For i = AppState.EntryCount To 1 Step -1

            Dim isRemoved As Boolean
            isRemoved = removed(i)

            If isRemoved Then

                lastIndex = i

                For n = i To newCount - 1
                    removed(n) = removed(n + 1)
                    AppState.Entries(n) = AppState.Entries(n + 1)
                Next n
                newCount = newCount - 1
            End If
        Next i

        ' EntryCount is set before ReDim Preserve, so the new bound matches the remaining entries.
        AppState.EntryCount = newCount

        ReDim Preserve AppState.Entries(AppState.EntryCount)

        _currentIndex = 1

        _scrollOffset = 0

        ScrollPosition = 0

        AllPictureBox.Refresh()
        VerticalBarPictureBox.Refresh()

        ' Excluding leaves at least one entry because of the guard above, unless files vanished
        ' between the passes.
        If AppState.EntryCount = 0 Then
            StartPanel.Enabled = True
            MsgBox("読み込んだ画像が全て除外されたので終了します")
            Call ExitApplication()
        End If

        Dim areaHeight As Integer
        ' Scroll height is recomputed from the new count with the same formula used after a folder
        ' load.
        areaHeight = (Int(AppState.EntryCount / AppState.ThumbnailsPerRow) - 3 + 1 + 2) * 120

        If areaHeight <= 0 Then areaHeight = 1
        AppState.ScrollRange = areaHeight

        If MsgBox("除外完了しました" & vbNewLine & vbNewLine & "残った画像全部にチェックを入れますか", vbYesNo) = vbYes Then
            SelectAllCheckBox.Checked = True
        End If

        AllPictureBox.Refresh()
        VerticalBarPictureBox.Refresh()

        Call UpdateSelectionCount()

        IsLoading = True

    End Sub

    ''' <summary>
    ''' Drops unchecked entries (IsChecked False) from the list without touching the files.
    ''' </summary>
    Private Sub ExcludeUncheckedImages() Handles ExcludeNonSelectedMenuItem.Click

        Dim removed(AppState.EntryCount) As Boolean
        Dim targetCount As Integer 'カウント変数

        targetCount = 0
        ' Counts existing entries whose IsChecked is False. Missing files are neither counted nor
        ' dropped.
        For i = 1 To AppState.EntryCount

            removed(i) = False

            If IO.File.Exists(AppState.Entries(i).FileName) Then

                If AppState.Entries(i).IsChecked = False Then
                    targetCount = targetCount + 1 'カウント加算
                End If

            End If
        Next

        If targetCount <= 0 Then
            MsgBox("該当画像が 0個なので削除できません")
            Exit Sub
        End If

        ' If no entry is checked and every file exists, the whole list would be dropped, so this
        ' is refused.
        If targetCount = AppState.EntryCount Then
            MsgBox("画像全部を除外しようとしているので除外できません")
            Exit Sub
        End If

        If MsgBox("チェックした　該当画像以外 " & targetCount & "個を全て除外しますか", vbYesNo) = vbNo Then
            Exit Sub
        End If

        Dim excludedCount As Integer : excludedCount = 0
        For i = 1 To AppState.EntryCount
            Dim fileName As String : fileName = AppState.Entries(i).FileName 'ファイル名を所得
            ' The test is the inverse of the one in ExcludeCheckedImages, so the checked entries
            ' are the ones that survive.
            If AppState.Entries(i).IsChecked = False Then

                If IO.File.Exists(fileName) Then
                    excludedCount = excludedCount + 1
                    removed(i) = True
                End If

            End If
        Next i

        '削除した画像を削除する

        Dim newCount As Integer = AppState.EntryCount
        Dim lastIndex As Integer = 0

        ' Compacts the list the same way as the other exclusion methods.
        For i = AppState.EntryCount To 1 Step -1

            Dim isRemoved As Boolean
            isRemoved = removed(i)

            If isRemoved Then

                lastIndex = i

                For n = i To newCount - 1
                    removed(n) = removed(n + 1)
                    AppState.Entries(n) = AppState.Entries(n + 1)
                Next n
                newCount = newCount - 1
            End If
        Next i

        AppState.EntryCount = newCount

        ' Here the index is reset before the array is shrunk. Index 1 is still within bounds at
        ' that point, because the all-entries guard keeps EntryCount at 1 or more.
        _currentIndex = 1

        ReDim Preserve AppState.Entries(AppState.EntryCount)

        _scrollOffset = 0

        ScrollPosition = 0

        AllPictureBox.Refresh()
        VerticalBarPictureBox.Refresh()

        If AppState.EntryCount = 0 Then
            StartPanel.Enabled = True
            MsgBox("読み込んだ画像が全て除外されたので終了します")
            Call ExitApplication()

        End If

        Dim areaHeight As Integer
        ' Same scroll formula as the other paths. For example, 3 entries at 4 per row give 0,
        ' which is then raised to 1.
        areaHeight = (Int(AppState.EntryCount / AppState.ThumbnailsPerRow) - 3 + 1 + 2) * 120

        If areaHeight <= 0 Then areaHeight = 1
        AppState.ScrollRange = areaHeight

        If MsgBox("除外完了しました" & vbNewLine & vbNewLine & "残った画像全部にチェックを入れますか", vbYesNo) = vbYes Then
            SelectAllCheckBox.Checked = True
        End If

        AllPictureBox.Refresh()
        VerticalBarPictureBox.Refresh()

        Call UpdateSelectionCount()

        IsLoading = True

    End Sub

    ''' <summary>
    ''' Drops entries with IsAnimated False and keeps the animated ones. Entries whose file is
    ''' missing are neither counted nor dropped.
    ''' </summary>
    Private Sub ExcludeAnimatedGifsKept() Handles ExcludeNonGifMenuItem.Click

        Dim removed(AppState.EntryCount) As Boolean
        Dim targetCount As Integer 'カウント変数

        targetCount = 0
        ' Counts only existing files that are not animated. Its result feeds both the guards and
        ' the prompt.
        For i = 1 To AppState.EntryCount

            removed(i) = False

            If IO.File.Exists(AppState.Entries(i).FileName) Then
                If AppState.Entries(i).IsAnimated = False Then targetCount = targetCount + 1 'カウント加算
            End If
        Next

        If targetCount <= 0 Then
            MsgBox("該当画像が 0個なので削除できません")
            Exit Sub
        End If

        ' A list with no animated entry at all, and every file present, would be emptied, so it is
        ' refused.
        If targetCount = AppState.EntryCount Then
            MsgBox("画像全部を除外しようとしているので除外できません")
            Exit Sub
        End If

        If MsgBox("GIF動画を残して " & targetCount & "個を全て除外しますか", vbYesNo) = vbNo Then
            Exit Sub
        End If

        Dim excludedCount As Integer : excludedCount = 0
        For i = 1 To AppState.EntryCount
            Dim fileName As String : fileName = AppState.Entries(i).FileName 'ファイル名を所得
            ' Marks only entries with IsAnimated False whose file still exists.
            If AppState.Entries(i).IsAnimated = False Then

                If IO.File.Exists(fileName) Then
                    excludedCount = excludedCount + 1
                    removed(i) = True
                End If

            End If
        Next i

        '削除した画像を削除する

        Dim newCount As Integer = AppState.EntryCount
        Dim lastIndex As Integer = 0

        ' Compacts the list the same way as the other exclusion methods, keeping the animated
        ' entries in their order.
        For i = AppState.EntryCount To 1 Step -1

            Dim isRemoved As Boolean
            isRemoved = removed(i)

            If isRemoved Then

                lastIndex = i

                For n = i To newCount - 1
                    removed(n) = removed(n + 1)
                    AppState.Entries(n) = AppState.Entries(n + 1)
                Next n
                newCount = newCount - 1
            End If
        Next i

        ' The array bound, the selection and the scroll are updated after the new count is known.
        AppState.EntryCount = newCount

        ReDim Preserve AppState.Entries(AppState.EntryCount)

        _currentIndex = 1

        _scrollOffset = 0

        ScrollPosition = 0

        AllPictureBox.Refresh()
        VerticalBarPictureBox.Refresh()

        If AppState.EntryCount = 0 Then
            StartPanel.Enabled = True
            MsgBox("読み込んだ画像が全て除外されたので終了します")
            Call ExitApplication()
        End If

        Dim areaHeight As Integer
        ' Scroll height is recomputed for the animated entries that remain.
        areaHeight = (Int(AppState.EntryCount / AppState.ThumbnailsPerRow) - 3 + 1 + 2) * 120

        If areaHeight <= 0 Then areaHeight = 1
        AppState.ScrollRange = areaHeight

        If MsgBox("除外完了しました" & vbNewLine & vbNewLine & "残った画像全部にチェックを入れますか", vbYesNo) = vbYes Then
            SelectAllCheckBox.Checked = True
        End If

        AllPictureBox.Refresh()
        VerticalBarPictureBox.Refresh()

        Call UpdateSelectionCount()

        IsLoading = True

    End Sub

    ''' <summary>
    ''' Drops entries whose file is missing, and existing entries whose Width and Height are both 0.
    ''' For example, an entry with width 0 and height 300 is kept.
    ''' </summary>
    Private Sub ExcludeUnreadableFiles() Handles ExcludeUnreadableMenuItem.Click

        Dim removed(AppState.EntryCount) As Boolean
        Dim targetCount As Integer 'カウント変数

        targetCount = 0
        For i = 1 To AppState.EntryCount

            removed(i) = False

            ' Unlike the other exclusion methods, a missing file counts as a match here. This
            ' means a list in which every file is missing is refused by the whole-list guard.
            If IO.File.Exists(AppState.Entries(i).FileName) Then
                If AppState.Entries(i).Width = 0 And AppState.Entries(i).Height = 0 Then targetCount = targetCount + 1 'カウント加算
            Else
                targetCount = targetCount + 1
            End If
        Next

        If targetCount <= 0 Then
            MsgBox("該当画像が 0個なので削除できません")
            Exit Sub
        End If

        If targetCount = AppState.EntryCount Then
            MsgBox("画像全部を除外しようとしているので除外できません")
            Exit Sub
        End If

        If MsgBox("読み込み不能ファイル " & targetCount & "個を全て除外しますか", vbYesNo) = vbNo Then
            Exit Sub
        End If

        Dim excludedCount As Integer : excludedCount = 0
        ' The marking uses the same two conditions as the counting pass, so excludedCount ends
        ' equal to targetCount unless files change between the passes.
        For i = 1 To AppState.EntryCount
            Dim fileName As String : fileName = AppState.Entries(i).FileName 'ファイル名を所得
            If IO.File.Exists(fileName) Then

                If AppState.Entries(i).Width = 0 And AppState.Entries(i).Height = 0 Then
                    excludedCount = excludedCount + 1
                    removed(i) = True
                End If

            Else
                excludedCount = excludedCount + 1
                removed(i) = True
            End If
        Next i

        '削除した画像を削除する

        Dim newCount As Integer = AppState.EntryCount
        Dim lastIndex As Integer = 0

        ' Compacts the list the same way as the other exclusion methods.
        For i = AppState.EntryCount To 1 Step -1

            Dim isRemoved As Boolean
            isRemoved = removed(i)

            If isRemoved Then

                lastIndex = i

                For n = i To newCount - 1
                    removed(n) = removed(n + 1)
                    AppState.Entries(n) = AppState.Entries(n + 1)
                Next n
                newCount = newCount - 1
            End If
        Next i

        ' The new count drives the ReDim Preserve, the index reset and the scroll height below.
        AppState.EntryCount = newCount

        ReDim Preserve AppState.Entries(AppState.EntryCount)

        _currentIndex = 1

        _scrollOffset = 0

        ScrollPosition = 0

        AllPictureBox.Refresh()
        VerticalBarPictureBox.Refresh()

        If AppState.EntryCount = 0 Then
            StartPanel.Enabled = True
            MsgBox("読み込んだ画像が全て除外されたので終了します")
            Call ExitApplication()
        End If

        Dim areaHeight As Integer
        ' Scroll height is recomputed once more for the remaining readable entries.
        areaHeight = (Int(AppState.EntryCount / AppState.ThumbnailsPerRow) - 3 + 1 + 2) * 120

        If areaHeight <= 0 Then areaHeight = 1
        AppState.ScrollRange = areaHeight

        If MsgBox("除外完了しました" & vbNewLine & vbNewLine & "残った画像全部にチェックを入れますか", vbYesNo) = vbYes Then
            SelectAllCheckBox.Checked = True
        End If

        AllPictureBox.Refresh()
        VerticalBarPictureBox.Refresh()

        ' The selection count is refreshed last, after the list and any select-all choice are
        ' final.
        Call UpdateSelectionCount()

        IsLoading = True

    End Sub

    Private Sub HandleBackgroundWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles Worker.DoWork

    End Sub

End Class
