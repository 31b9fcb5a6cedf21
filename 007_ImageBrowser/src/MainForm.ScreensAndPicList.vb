' Lays out the form's controls, runs the duplicate-removal commands, places a separate big-image
' window either on a chosen screen or beside the main form, and hands the image list to an
' external viewer program. Settings move through AppState: the multi-display toggle writes
' IsLoading and SelectedIndex, and ApplyScreenLayout reads them to choose its branch.
' FindViewerExecutable stores ViewerExePath or hides btn_PicList. LaunchPicList picks a list
' folder from the drives the entries live on, has ImageListWindow save the list there, starts the
' viewer on that file and exits the application.
Partial Class MainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Both flags are cleared again at the end, so the IsInitialized guard only stops a call that
    ''' arrives while this method is still running, not a later call. IsFontSet stays True for the
    ''' whole series of ApplyLayout calls.
    ''' </summary>
    Private Sub InitializeControls()
        If IsInitialized Then Exit Sub
        IsInitialized = True
        IsFontSet = True

        ApplyLayout(TempLabel2, "-", "-", "-", "-", "MS UI Gothic", 15, "R")
        ApplyLayout(ContentPanel, "-", "-", 640, 296, "MS UI Gothic", 15.0, "R")
        ApplyLayout(NoneMenuItem, "-", "-", 166, 34, "-", "-", "-")
        ApplyLayout(MainContextMenu, "-", "-", 427, 572, "メイリオ", 15.0F, "-")
        ApplyLayout(FolderNameMenuItem, "-", "-", 426, 34, "-", "-", "-")
        ApplyLayout(ShowFileNameMenuItem, "-", "-", 426, 34, "-", "-", "-")
        ApplyLayout(ViewInViewerMenuItem, "-", "-", 426, 34, "-", "-", "-")
        ApplyLayout(InvertSelectionMenuItem, "-", "-", 426, 34, "-", "-", "-")
        ApplyLayout(FourthSeparator, "-", "-", 423, 6, "-", "-", "-")
        ApplyLayout(ExcludeExactMatchMenuItem, "-", "-", 426, 34, "-", "-", "-")
        ApplyLayout(KeepDuplicatesMenuItem, "-", "-", 426, 34, "-", "-", "-")
        ApplyLayout(FirstSeparator, "-", "-", 423, 6, "-", "-", "-")
        ApplyLayout(SelectImageFolderMenuItem, "-", "-", 426, 34, "-", "-", "-")
        ApplyLayout(CompareImageFolderMenuItem, "-", "-", 426, 34, "-", "-", "-")
        ApplyLayout(SelectSameFileNameMenuItem, "-", "-", 426, 34, "-", "-", "-")
        ApplyLayout(SelectSameContentMenuItem, "-", "-", 426, 34, "-", "-", "-")
        ApplyLayout(SecondSeparator, "-", "-", 423, 6, "-", "-", "-")
        ApplyLayout(CopyImageToDesktopMenuItem, "-", "-", 426, 34, "-", "-", "-")
        ApplyLayout(ExcludeImageMenuItem, "-", "-", 426, 34, "-", "-", "-")
        ApplyLayout(SendImageToTrashMenuItem, "-", "-", 426, 34, "-", "-", "-")
        ApplyLayout(ThirdSeparator, "-", "-", 423, 6, "-", "-", "-")
        ApplyLayout(CopySelectedToDesktopMenuItem, "-", "-", 426, 34, "-", "-", "-")
        ApplyLayout(ExcludeAllSelectedMenuItem, "-", "-", 426, 34, "-", "-", "-")
        ApplyLayout(TrashAllSelectedMenuItem, "-", "-", 426, 34, "-", "-", "-")
        ApplyLayout(SortButton, 520, 256, 120, 40, "MS UI Gothic", 15.0F, "R")
        ApplyLayout(VerticalLabel, 0, 272, 24, 24, "MS UI Gothic", 15.75F, "R")
        ApplyLayout(MatchGifLabel, 528, 64, 120, 28, "-", "-", "-")
        ApplyLayout(GifAnimationCheckBox, 376, 64, 136, 24, "-", "-", "-")
        ApplyLayout(YMaxNumeric, 361, 193, 72, 27, "-", "-", "-")
        ApplyLayout(YMinNumeric, 192, 192, 72, 27, "-", "-", "-")
        ApplyLayout(XMaxNumeric, 361, 161, 72, 27, "-", "-", "-")
        ApplyLayout(XMinNumeric, 192, 160, 72, 27, "-", "-", "-")
        ApplyLayout(YMaxCheckBox, 297, 193, 68, 24, "-", "-", "-")
        ApplyLayout(YMinCheckBox, 128, 192, 68, 24, "-", "-", "-")
        ApplyLayout(XMaxCheckBox, 296, 160, 68, 24, "-", "-", "-")
        ApplyLayout(XMinCheckBox, 128, 160, 68, 24, "-", "-", "-")
        ApplyLayout(MatchRatingLabel, 528, 224, 120, 28, "-", "-", "-")
        ApplyLayout(Rating5CheckBox, 416, 224, 107, 20, "MS UI Gothic", 12.0F, "R")
        ApplyLayout(Rating4CheckBox, 328, 224, 91, 20, "MS UI Gothic", 12.0F, "R")
        ApplyLayout(Rating3CheckBox, 256, 224, 75, 20, "MS UI Gothic", 12.0F, "R")
        ApplyLayout(Rating2CheckBox, 200, 224, 59, 20, "MS UI Gothic", 12.0F, "R")
        ApplyLayout(Rating1CheckBox, 160, 224, 43, 20, "MS UI Gothic", 12.0F, "R")
        ApplyLayout(NoRatingCheckBox, 112, 224, 53, 20, "MS UI Gothic", 12.0F, "R")
        ApplyLayout(RatingCheckBox, 16, 224, 68, 24, "-", "-", "-")
        ApplyLayout(EnlargeCheckBox, 120, 64, 105, 24, "-", "-", "-")
        ApplyLayout(SelectOnlyButton, 128, 16, 40, 32, "MS UI Gothic", 9.0F, "R")
        ApplyLayout(ExcludeButton, 208, 16, 40, 32, "MS UI Gothic", 9.0F, "R")
        ApplyLayout(AddOnlyButton, 168, 16, 40, 32, "MS UI Gothic", 9.0F, "R")
        ApplyLayout(UpdatedBeforePicker, 120, 128, 192, 27, "-", "-", "-")
        ApplyLayout(CreatedAfterPicker, 336, 96, 192, 27, "-", "-", "-")
        ApplyLayout(CreatedBeforePicker, 120, 96, 192, 27, "-", "-", "-")
        ApplyLayout(MatchYLabel, 528, 192, 120, 28, "-", "-", "-")
        ApplyLayout(MatchXLabel, 528, 160, 120, 28, "-", "-", "-")
        ApplyLayout(MatchUpdatedLabel, 528, 128, 120, 28, "-", "-", "-")
        ApplyLayout(MatchCreatedLabel, 528, 96, 120, 28, "-", "-", "-")
        ApplyLayout(UpdatedTimeCheckBox, 16, 128, 108, 24, "-", "-", "-")
        ApplyLayout(CreatedTimeCheckBox, 16, 96, 108, 24, "-", "-", "-")
        ApplyLayout(Label作成_, 312, 96, 24, 24, "-", "-", "-")
        ApplyLayout(SelectByConditionButton, 16, 8, 240, 48, "-", "-", "-")
        ApplyLayout(PlannedSelectionLabel, 264, 16, 224, 24, "-", "-", "-")
        ApplyLayout(DateCheckBox, 16, 64, 68, 24, "-", "-", "-")
        ApplyLayout(YRangeCheckBox, 16, 192, 100, 24, "-", "-", "-")
        ApplyLayout(XRangeCheckBox, 16, 160, 100, 24, "-", "-", "-")
        ApplyLayout(UpdatedAfterPicker, 336, 128, 192, 27, "-", "-", "-")
        ApplyLayout(YRangeLabel, 272, 192, 24, 24, "-", "-", "-")
        ApplyLayout(XRangeLabel, 272, 160, 24, 24, "-", "-", "-")
        ApplyLayout(UpdatedLabel, 312, 128, 24, 24, "-", "-", "-")
        ' Resetting the flags here lets the method run again on the next call; without this it
        ' would run only once.
        IsFontSet = False
        IsInitialized = False
    End Sub

    ''' <summary>
    ''' Only the change to checked does any work. Setting Checked back to False below raises
    ''' CheckedChanged again, and that call exits at the first line, so the box acts as a one-shot
    ''' button.
    ''' </summary>
    Private Sub OnExcludeDuplicatesChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ExcludeDuplicatesCheckBox.CheckedChanged
        If Not ExcludeDuplicatesCheckBox.Checked Then Exit Sub

        RemoveDuplicates()
        ExcludeDuplicatesCheckBox.Checked = False
        ExcludeDuplicatesCheckBox.Refresh()
    End Sub
    ''' <summary>
    ''' The menu command for the same removal that the checkbox triggers.
    ''' </summary>
    Private Sub OnExcludeExactMatchClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ExcludeExactMatchMenuItem.Click

        RemoveDuplicates()
    End Sub
    Private Sub OnKeepDuplicatesClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles KeepDuplicatesMenuItem.Click

        RemoveNonDuplicates()
    End Sub

    ''' <summary>
    ''' Checked means IsLoading True and SelectedIndex 1. Unchecked means IsLoading False and
    ''' SelectedIndex 0. ApplyScreenLayout then uses these values to choose between the
    ''' screen-placement branch and the side-by-side branch.
    ''' </summary>
    Private Sub OnMultiDisplayToggled(ByVal sender As Object, ByVal e As System.EventArgs) Handles MultiDisplayCheckBox.CheckedChanged
        If MultiDisplayCheckBox.Checked Then
            AppState.IsLoading = True
            AppState.SelectedIndex = 1
        Else
            AppState.IsLoading = False
            AppState.SelectedIndex = 0
        End If
        ApplyScreenLayout()
    End Sub
    ''' <summary>
    ''' Does nothing unless the big window is already marked Shown and IsBusy is set. Both branches
    ''' drop Opacity to 0.01 while the window moves and resizes, then set it back to 1 at the end.
    ''' </summary>
    Private Sub ApplyScreenLayout()
        If Not AppState.BigImageWindow.Shown Then Exit Sub
        If Not IsBusy Then Exit Sub

        If AppState.IsLoading Then
            Dim sz As New Size
            sz = AppState.BigImageWindow.Size
            AppState.BigImageWindow.Opacity = 0.01
            AppState.BigImageWindow.WindowState = FormWindowState.Normal
            ' The combo box items are read as Screen objects. It needs at least two items, or
            ' index 1 is out of range, and the CType fails if an item is not a Screen.
            MultiDisplayComboBox.SelectedIndex = 1
            Dim targetScreen As Screen
            targetScreen = CType(MultiDisplayComboBox.Items(AppState.SelectedIndex), Screen)
            AppState.BigImageWindow.WindowState = FormWindowState.Normal
            ' The size is reapplied around the move, but the two lines after it replace width and
            ' height with the target screen's working area.
            AppState.BigImageWindow.Size = sz
            AppState.BigImageWindow.Location = targetScreen.Bounds.Location
            AppState.BigImageWindow.Size = sz
            AppState.BigImageWindow.Width = targetScreen.WorkingArea.Width
            AppState.BigImageWindow.Height = targetScreen.WorkingArea.Height

            ' Runs only while both offsets are still zero, so it records the first target screen.
            ' It stores that screen's origin in WindowWidth/WindowHeight and its size in
            ' OffsetX/OffsetY. Example: a screen at (1920,0) sized 1920x1080 gives 1920, 0, 1920
            ' and 1080.
            If AppState.OffsetX = 0 And AppState.OffsetY = 0 Then
                AppState.WindowWidth = targetScreen.Bounds.X
                AppState.WindowHeight = targetScreen.Bounds.Y
                AppState.OffsetX = targetScreen.Bounds.Width
                AppState.OffsetY = targetScreen.Bounds.Height
            End If
            AppState.BigImageWindow.Show()
            If IsCompactLayout Then
                AppState.BigImageWindow.WindowState = FormWindowState.Normal
            Else
                ' A maximized window is first restored and moved to the recorded origin. Windows
                ' maximizes a window on the monitor that contains it, so this makes the later
                ' Maximized state land on that screen.
                If AppState.BigImageWindow.WindowState = FormWindowState.Maximized Then
                    AppState.BigImageWindow.WindowState = FormWindowState.Normal
                    AppState.BigImageWindow.Location = New Point(AppState.WindowWidth, AppState.WindowHeight)
                End If
                AppState.BigImageWindow.WindowState = FormWindowState.Maximized
            End If
            ' The location is set again after the WindowState change, which can move the window.
            AppState.BigImageWindow.Location = targetScreen.Bounds.Location
            AppState.BigImageWindow.Opacity = 1
            AppState.BigImageWindow.Shown = True
        Else
            ' Side-by-side branch: the main form and the big window share the host screen's
            ' working area.
            AppState.BigImageWindow.Opacity = 0.01
            AppState.BigImageWindow.WindowState = FormWindowState.Normal
            Dim rec As Rectangle = UserSettings.DisplayHelper.ComputerHost.Screen.WorkingArea
            ' Landscape screen: the main form keeps its minimum width against the right edge and
            ' the big window fills the rest. Example: with a 1920x1040 area and a minimum width of
            ' 400, the form's Left is 1520 and the big window is 1520 wide.
            If rec.Width >= rec.Height Then
                Width = MinimumSize.Width
                Left = rec.Width - Width
                Top = 0
                Height = rec.Height
                AppState.BigImageWindow.Shown = True
                AppState.BigImageWindow.Opacity = 0.01
                AppState.BigImageWindow.Show()
                AppState.BigImageWindow.Left = 0
                AppState.BigImageWindow.Width = rec.Width - Width
                AppState.BigImageWindow.Top = 0
                AppState.BigImageWindow.Height = rec.Height
            Else
                Width = rec.Width
                Left = 0
                Top = rec.Height - MinimumSize.Height
                Height = MinimumSize.Height - AllPictureBox.Top
                AppState.BigImageWindow.Shown = True
                AppState.BigImageWindow.Show()
                AppState.BigImageWindow.Left = 0
                AppState.BigImageWindow.Width = rec.Width
                AppState.BigImageWindow.Top = 0
                AppState.BigImageWindow.Height = rec.Height - ClientSize.Height + AllPictureBox.Top - (Height - ClientSize.Height)
            End If
        End If
        AppState.BigImageWindow.Opacity = 1
    End Sub
    Private Sub LaunchPicList(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_PicList.Click
        ' With no entries, no list is written and the viewer is not started.
        If AppState.EntryCount <= 0 Then Exit Sub

        Dim i, localCount, otherCount, foreignCount As Integer

        Dim myDrive As String
        myDrive = Environment.GetFolderPath(Environment.SpecialFolder.MyPictures)
        ' Keeps only the first two characters, such as "C:", of the My Pictures path, to use as
        ' the local drive.
        myDrive = Mid(myDrive, 1, 2)

        ' "zz" cannot equal a prefix of the form "X:". The loop stores the drive of the first
        ' existing entry not on the local drive, and setting i to 1000000 ends the loop at once.
        Dim otherDrive As String = "zz"
        For i = 0 To AppState.Entries.Length - 1
            If AppState.Entries(i).FilePath <> "" Then
                If IO.File.Exists(AppState.Entries(i).FilePath) Then
                    Dim entryDrive As String
                    entryDrive = Mid(AppState.Entries(i).FilePath, 1, 2)
                    If entryDrive <> myDrive Then
                        otherDrive = entryDrive
                        i = 1000000
                    End If
                End If
            End If
        Next

        Dim listDir As String = Environment.GetFolderPath(Environment.SpecialFolder.MyPictures) + "\piclist"

        Dim onOtherDrive As Boolean = False

        localCount = 0
        otherCount = 0
        foreignCount = 0
        ' Sorts the existing entries into three counts: local drive, the drive found above, and
        ' any third drive. An empty FilePath fails File.Exists and is not counted.
        For i = 0 To AppState.Entries.Length - 1
            If IO.File.Exists(AppState.Entries(i).FilePath) Then
                Dim entryDrive As String
                entryDrive = Mid(AppState.Entries(i).FilePath, 1, 2)
                If entryDrive = myDrive Then
                    localCount = localCount + 1
                ElseIf entryDrive = otherDrive Then
                    otherCount = otherCount + 1
                Else
                    foreignCount = foreignCount + 1
                End If
            End If
        Next

        ' Any entry on a third drive sends the list to otherDrive\PicList without prefix
        ' replacement. Entries only on the other drive use that same folder with _replacePrefix
        ' True. Local-only entries use My Pictures\PicList. If no entry exists, the "\piclist"
        ' default set above remains.
        If foreignCount >= 1 Then
            listDir = otherDrive + "\PicList"
            onOtherDrive = False
        ElseIf otherCount >= 1 Then
            listDir = otherDrive + "\PicList"
            onOtherDrive = True
        ElseIf localCount >= 1 Then
            listDir = Environment.GetFolderPath(Environment.SpecialFolder.MyPictures) + "\PicList"
        End If
        If Not IO.Directory.Exists(listDir) Then IO.Directory.CreateDirectory(listDir)

        CurrentPath = listDir + "\PicList1" + PlistExtension
        ' The list window is shown only long enough to receive its settings and run SaveListFile.
        ' The file must be written before the viewer opens it.
        Hide()
        AppState.ImageListWindow.Show()
        AppState.ImageListWindow._replacePrefix = onOtherDrive
        AppState.ImageListWindow._listFilePath = CurrentPath
        AppState.ImageListWindow.SaveListFile()
        AppState.ImageListWindow.Hide()
        IsRunning = True
        ' The path is wrapped in quotes so that spaces do not split it into separate arguments.
        ' This form's application exits right after starting the viewer.
        System.Diagnostics.Process.Start(AppState.ViewerExePath, """" & CurrentPath & """")
        ExitApplication()
    End Sub
    Private Sub FindViewerExecutable()
        ' The button is enabled first and hidden at the end only when neither search finds an
        ' executable.
        btn_PicList.Enabled = True

        '半透明Viewer.exe
        Dim StartDir As String
        StartDir = Application.StartupPath
        Const MyApp As String = "半透明Viewer"

        ' Candidates are tried in this order, for example 半透明Viewer.exe, then 半透明Viewer_.exe, then
        ' 半透明Viewer1.exe, and the first file that exists is used.
        Dim suffixes As String() = {"", "_", "1", "1_", "2", "2_", "3", "3_", "4", "4_", "5", "5_"}
        Dim i As Integer
        For i = 0 To suffixes.Length - 1
            Dim exe() As String = {StartDir, "\", MyApp, suffixes(i), ".exe"}
            Dim exePath As String = String.Concat(exe)
            If IO.File.Exists(exePath) Then
                AppState.ViewerExePath = exePath
                Exit Sub
            End If
        Next
        ' As a fallback, the whole text of ViewerLink.txt is taken as the viewer's path. It is
        ' used only if a file exists at that exact text.
        Dim MyFile As String = StartDir + "\ViewerLink.txt"
        If IO.File.Exists(MyFile) Then
            Dim FileName As String
            FileName = IO.File.ReadAllText(MyFile)
            If IO.File.Exists(FileName) Then
                AppState.ViewerExePath = FileName
                Exit Sub
            End If
        End If
        btn_PicList.Visible = False
    End Sub
    ''' <summary>
    ''' Removes a trailing "(digits)" group, and also earlier groups directly before it. Example
    ''' "ab(12)(3)": it finds "(" after the digit 3 and sees ")" just before it, so the text becomes
    ''' "ab(12)". It steps back onto the 2, reaches "(" after "b", and the text becomes "ab". Text
    ''' of three characters or fewer, text not ending in ")", and text starting with "(" are left as
    ''' they are.
    ''' </summary>
    Private Sub StripDuplicateSuffix(ByRef cell As String)

        Dim length As Integer
        length = Len(cell)

        If length <= 3 Then
            Exit Sub
        End If

        If Mid(cell, Len(cell), 1) <> ")" Then
            Exit Sub
        End If

        If Mid(cell, 1, 1) = "(" Then
            Exit Sub
        End If

        Dim sawDigit As Boolean = False
        ' Scans right to left from just before the final ")". Any non-digit other than "(" stops
        ' the scan with the text unchanged. A "(" with no digits after it also stops it.
        For pos As Integer = length - 1 To 2 Step -1
            Dim ch As String
            ch = Mid(cell, pos, 1)

            If ch = "(" Then
                If sawDigit Then
                    If Mid(cell, pos - 1, 1) = ")" Then
                        cell = Mid(cell, 1, pos - 1)
                        sawDigit = False
                        ' With the Next step, this moves two places left, past the ")" that now
                        ' ends the text, and onto the last character inside the previous group.
                        pos = pos - 1
                    Else
                        cell = Mid(cell, 1, pos - 1)
                        Exit Sub
                    End If
                Else
                    Exit Sub
                End If
            ElseIf "0" <= ch And ch <= "9" Then
                sawDigit = True
            Else
                Exit For
            End If
        Next
    End Sub

    Private Sub Placeholder2()
    End Sub
    Private Sub OnPlaceholderShown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown

        Dim count As Integer = 0
    End Sub

    Private Sub OnPlaceholderPaint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        Dim count As Integer = 0
    End Sub

    ''' <summary>
    ''' No Handles clause is attached, so this runs only when it is connected to an event with
    ''' AddHandler.
    ''' </summary>
    Private Sub OnCloseClicked(ByVal sender As Object, ByVal e As System.EventArgs)
        Close()
    End Sub
End Class
