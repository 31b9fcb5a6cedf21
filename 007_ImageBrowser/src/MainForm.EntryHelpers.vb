Partial Public Class MainForm

    ''' <summary>
    ''' Lays the grid out again for the current list and shows the details of the current entry.
    ''' </summary>
    Friend Sub UpdateView()
        OnResize(Me, EventArgs.Empty)
        If AppState.EntryCount = 0 Then Exit Sub
        If _currentIndex <= 0 Or _currentIndex > AppState.EntryCount Then _currentIndex = 1
        ShowSelectedDetails()
    End Sub

    Private Sub SaveSettings()
        UserSettings.SettingsHolder.Settings.Save()
    End Sub

    Private Sub LoadLastSession()
        UserSettings.SettingsHolder.Settings.Reload()
    End Sub

    ''' <summary>
    ''' The thumbnail overlays: file size (AppState.ShowFileSize), pixel size (IsCancelled) and the JPG
    ''' rating (IsCompleted), as PaintThumbnails reads them.
    ''' </summary>
    Private Sub OnOverlayToggled() Handles ShowFileSizeCheckBox.CheckedChanged, ShowImageSizeCheckBox.CheckedChanged, ShowRatingCheckBox.CheckedChanged
        AppState.ShowFileSize = ShowFileSizeCheckBox.Checked
        IsCancelled = ShowImageSizeCheckBox.Checked
        IsCompleted = ShowRatingCheckBox.Checked
        AllPictureBox.Refresh()
    End Sub

    ''' <summary>
    ''' Reads the first frame of an animated picture for the viewer into ViewerBitmap and sets
    ''' AppState.IsAnimated when it has two or more frames; StartAnimation then plays it.
    ''' </summary>
    Private Sub LoadImage(ByVal path As String)
        Try
            Using picture As Image = Image.FromFile(path)
                AppState.IsAnimated = picture.GetFrameCount(New Imaging.FrameDimension(picture.FrameDimensionsList(0))) >= 2
                AppState.ViewerBitmap = New Bitmap(picture)
            End Using
        Catch ex As Exception
            AppState.IsAnimated = False
            AppState.ViewerBitmap = CType(AppState.UnreadableBitmap.Clone, Bitmap)
        End Try
    End Sub

    ''' <summary>
    ''' Starts playing an animated picture: the viewer's timer calls TickAnimation, which draws the
    ''' frames of CurrentImage2. AppState.AnimationSeconds gets the playing time of one round in seconds.
    ''' </summary>
    Private Sub StartAnimation(ByVal path As String)
        StopAnimation()
        CurrentImage2.Dispose()
        CurrentImage2 = CType(Image.FromFile(path), Bitmap)
        _frameDimension = New Imaging.FrameDimension(CurrentImage2.FrameDimensionsList(0))
        FrameCount = CurrentImage2.GetFrameCount(_frameDimension)
        ' Frame delays: four bytes a frame in hundredths of a second. As in TickAnimation, a delay
        ' of 0 or one that cannot be read plays as 8.
        Dim delays As Byte() = {}
        If CurrentImage2.PropertyIdList.Contains(&H5100) Then delays = CurrentImage2.GetPropertyItem(&H5100).Value
        Dim total As Integer = 0
        For i As Integer = 0 To FrameCount - 1
            Dim delay As Integer = 0
            If i * 4 + 1 < delays.Length Then delay = delays(i * 4) + delays(i * 4 + 1) * 256
            If delay = 0 Then delay = 8
            total += delay
        Next
        AppState.AnimationSeconds = total / 100
        CurrentFrame = -1
        IsAnimated = True
        AppState.BigImageWindow.BigTimer.Enabled = True
    End Sub

    ''' <summary>Stops the animation that StartAnimation started.</summary>
    Private Sub StopAnimation()
        AppState.BigImageWindow.BigTimer.Enabled = False
        IsAnimated = False
    End Sub

    ''' <summary>
    ''' Takes the current entry out of the list. With toTrash its file is first sent away as
    ''' TrashForm.DeleteOrTrash does: to the imitation trash on a removable drive, else to the trash.
    ''' </summary>
    Private Sub DeleteCurrentImage(ByVal toTrash As Boolean)
        If AppState.EntryCount <= 0 Then Exit Sub
        Dim fileName As String = AppState.Entries(_currentIndex).FileName
        If toTrash Then
            StopAnimation()
            AppGlobals.TrashBinService.DeleteOrTrash(fileName)
        End If
        Dim removed(AppState.EntryCount) As Boolean
        removed(_currentIndex) = True
        RemoveMarkedEntries(removed)
    End Sub

    ''' <summary>Keeps one entry of each group of files with the same content.</summary>
    Private Sub RemoveDuplicates()
        RemoveMarkedEntries(FindDuplicates(True))
    End Sub

    ''' <summary>Keeps only the entries whose content another entry also has.</summary>
    Private Sub RemoveNonDuplicates()
        Dim duplicated() As Boolean = FindDuplicates(False)
        Dim removed(AppState.EntryCount) As Boolean
        For i As Integer = 1 To AppState.EntryCount
            removed(i) = Not duplicated(i)
        Next
        RemoveMarkedEntries(removed)
    End Sub

    ''' <summary>
    ''' Marks (1-based) each entry whose file has the same content as another entry's. With keepFirst
    ''' the first entry of each such group stays unmarked.
    ''' </summary>
    Private Function FindDuplicates(ByVal keepFirst As Boolean) As Boolean()
        Dim marked(AppState.EntryCount) As Boolean
        Dim signs(AppState.EntryCount) As String
        Dim fingerprint As New FileFingerprint
        Dim key As String = ""
        For i As Integer = 1 To AppState.EntryCount
            If IO.File.Exists(AppState.Entries(i).FileName) Then signs(i) = fingerprint.ComputeSignature(AppState.Entries(i).FileName, key, key)
        Next
        fingerprint.Close()
        For i As Integer = 1 To AppState.EntryCount
            For j As Integer = 1 To AppState.EntryCount
                If j <> i AndAlso signs(i) <> "" AndAlso signs(i) = signs(j) AndAlso (j < i Or Not keepFirst) Then marked(i) = True
            Next
        Next
        Return marked
    End Function

    ''' <summary>
    ''' Drops the marked entries (removed is 1-based) and lays the list out again from the first
    ''' entry. Like the other exclusions, the program ends when no entry is left.
    ''' </summary>
    Private Sub RemoveMarkedEntries(ByVal removed() As Boolean)
        Dim kept As Integer = 0
        For i As Integer = 1 To AppState.EntryCount
            If Not removed(i) Then
                kept += 1
                AppState.Entries(kept) = AppState.Entries(i)
            End If
        Next
        AppState.EntryCount = kept
        ReDim Preserve AppState.Entries(AppState.EntryCount)
        _currentIndex = 1
        _scrollOffset = 0
        ScrollPosition = 0
        If AppState.EntryCount = 0 Then
            StartPanel.Enabled = True
            MsgBox("読み込んだ画像が全て除外されたので終了します")
            Call ExitApplication()
        End If
        AppState.ScrollRange = Math.Max(1, Int(AppState.EntryCount / AppState.ThumbnailsPerRow) * 120)
        AllPictureBox.Refresh()
        VerticalBarPictureBox.Refresh()
        UpdateSelectionCount()
        IsLoading = True
    End Sub

    ''' <summary>Checks (True) or unchecks every entry in the current entry's folder.</summary>
    Private Function SetFolderSelection(ByVal selected As Boolean, ByRef dupli As Integer) As Integer
        Dim folder As String = IO.Path.GetDirectoryName(AppState.Entries(_currentIndex).FileName)
        Return ApplySelection(If(selected, 1, 0), dupli, Function(i) IO.Path.GetDirectoryName(AppState.Entries(i).FileName) = folder)
    End Function

    ''' <summary>
    ''' Applies how (1 check, 0 uncheck, 2 invert) to every entry whose file has the current file's
    ''' content. Nothing changes when the current file is gone.
    ''' </summary>
    Private Function ApplyToSameNameFiles(ByVal how As Integer, ByRef dupli As Integer) As Integer
        dupli = 0
        Dim current As String = AppState.Entries(_currentIndex).FileName
        If Not IO.File.Exists(current) Then Return 0
        Dim fingerprint As New FileFingerprint
        Dim key As String = ""
        Dim sign As String = fingerprint.ComputeSignature(current, "", key)
        Dim size As Long = FileLen(current)
        ApplyToSameNameFiles = ApplySelection(how, dupli, Function(i) IO.File.Exists(AppState.Entries(i).FileName) AndAlso
            FileLen(AppState.Entries(i).FileName) = size AndAlso fingerprint.ComputeSignature(AppState.Entries(i).FileName, key, key) = sign)
        fingerprint.Close()
    End Function

    ''' <summary>
    ''' As ApplySelectionByName, for the entries that match: returns their count, and dupli counts
    ''' those whose check changed.
    ''' </summary>
    Private Function ApplySelection(ByVal how As Integer, ByRef dupli As Integer, ByVal matches As Func(Of Integer, Boolean)) As Integer
        dupli = 0
        Dim count As Integer = 0
        For i As Integer = 1 To AppState.EntryCount
            If matches(i) Then
                count += 1
                Dim before As Boolean = AppState.Entries(i).IsChecked
                AppState.Entries(i).IsChecked = If(how = 2, Not before, how = 1)
                If AppState.Entries(i).IsChecked <> before Then dupli += 1
            End If
        Next
        AllPictureBox.Refresh()
        VerticalBarPictureBox.Refresh()
        UpdateSelectionCount()
        IsLoading = True
        Return count
    End Function

End Class
