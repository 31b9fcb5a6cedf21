' Shows a saved doodle image picked from a combo box, keeps four memo text boxes stored as
' separate text files, and turns a set of check boxes into buttons that open folders in the shell.
' For the doodle, RefreshFileList fills DoodleComboBox from a fixed folder under the user's
' Pictures folder. Its SelectedIndexChanged handler then stores the chosen name in
' AppSettings.DoodleFileName, which LoadSavedImage reads to fill DoodlePictureBox. The memo
' handlers share _isLoading, _isAccessingNotes and the line counter _frameIndex. SaveNotes and
' LoadNotes raise _isAccessingNotes around their file access so the TextChanged handlers stand
' aside. _columnCount, kept in 1–4, picks which of the four stacked memo boxes is visible.
Partial Public Class MainForm
    Inherits Form

    ''' <summary>
    ''' 画像プレビュー
    ''' </summary>
    Private Sub LoadSavedImage()
        ' The path is the Pictures folder, a fixed subfolder and AppSettings.DoodleFileName; if
        ' that name is empty the path ends in the folder itself, File.Exists is False for a
        ' directory, and the placeholder branch runs.
        Dim p_file As String = Environment.GetFolderPath(Environment.SpecialFolder.MyPictures) & "\Viewer保存\落書き\" & AppSettings.DoodleFileName
        If Not IO.File.Exists(p_file) Then
            ' With no saved file, a bitmap the size of the picture box gets placeholder text drawn
            ' at its centre, and DoodleFileCheckBox is disabled because there is nothing to show.
            Dim bmp As New Bitmap(DoodlePictureBox.Width, DoodlePictureBox.Height)
            Dim g As Graphics = Graphics.FromImage(bmp)

            Dim str As String = "画像なし"
            ' The font size scales with AppSettings.DpiScale, so a scale of 1.5 gives 37.5 points.
            Dim fnt As New Font(DefaultFont.Name, 25 * AppSettings.DpiScale)
            Dim syz As SizeF = g.MeasureString(str, fnt)
            ' Centring subtracts half the measured text size from half the box size; for example,
            ' a 300-wide box and 120-wide text give posX = 150 - 60 = 90.
            Dim posX As Integer = CInt(DoodlePictureBox.Width / 2 - syz.Width / 2)
            Dim posY As Integer = CInt(DoodlePictureBox.Height / 2 - syz.Height / 2)
            g.DrawString(str, fnt, Brushes.Red, posX, posY)

            DoodlePictureBox.Image = bmp.Clone
            DoodleFileCheckBox.Enabled = False
            Return
        End If
        ' Bitmap.FromFile keeps the file locked while that image lives, so the image is drawn into
        ' a new bitmap and the loaded one is disposed, which frees the file while its picture
        ' stays on screen.
        Dim bImage As Bitmap = Bitmap.FromFile(p_file)
        Dim b As New Bitmap(bImage.Width, bImage.Height)
        Dim qg As Graphics = Graphics.FromImage(b)
        qg.DrawImage(bImage, 0, 0, bImage.Width, bImage.Height)
        bImage.Dispose()
        DoodlePictureBox.Image = b.Clone
        b.Dispose()
        ' The check box is enabled only on this path, where a file was actually found and loaded.
        DoodleFileCheckBox.Enabled = True
    End Sub
    Private Sub RefreshFileList()
        Dim p_dir As String = Environment.GetFolderPath(Environment.SpecialFolder.MyPictures) & "\Viewer保存\落書き"
        ' When the folder is missing, the combo box is left exactly as it was rather than
        ' disabled.
        If Not IO.Directory.Exists(p_dir) Then Exit Sub

        Dim files() As String
        Dim fName As String
        Dim index As Integer
        Try
            ' An empty folder or a failed listing disables the combo box and leaves its old items
            ' in place.
            files = IO.Directory.GetFiles(p_dir)
            If files.Length = 0 Then
                DoodleComboBox.Enabled = False
                Exit Sub
            End If
        Catch ex As Exception
            DoodleComboBox.Enabled = False
            Exit Sub
        End Try
        If (files.Length >= 1) And (CInt(files.Length = DoodleComboBox.Items.Count) = 1) Then
            Dim item As String = DoodleComboBox.Items(0)
            If item = "" Or item = "なし" Then
                DoodleComboBox.Enabled = False
                Exit Sub
            End If
        End If

        ' The current selection is remembered so the same file can be reselected after the list is
        ' rebuilt; with nothing selected, SelectedIndex is -1, the indexed read throws, and the
        ' first item's name is used instead.
        index = DoodleComboBox.SelectedIndex
        Try
            fName = DoodleComboBox.Items(index)
        Catch ex As Exception
            fName = DoodleComboBox.Items(0)
        End Try

        With DoodleComboBox
            ' The list is rebuilt from bare file names without directories, in the order GetFiles
            ' returns them.
            .Items.Clear()

            Dim fItem As String
            For life5 As Integer = 0 To files.Length - 1
                fItem = files(life5)
                fItem = IO.Path.GetFileName(fItem)
                .Items.Add(fItem)
            Next life5

            Dim selected As Boolean = False
            For life5 As Integer = 0 To .Items.Count - 1
                If .Items(life5) = fName Then
                    .SelectedIndex = life5
                    ' Setting the loop variable to 10000 takes it past the upper bound, so the For
                    ' loop stops at the first matching name.
                    life5 = 10000
                    selected = True
                End If
            Next
            If Not selected Then
                ' Falls back to the first file when the previous name no longer exists. Changing
                ' SelectedIndex raises SelectedIndexChanged, which updates AppSettings.DoodleFileName.
                .SelectedIndex = 0
            End If
        End With
    End Sub
    Private Sub OnFileSelectionChanged(ByVal sender As Object, ByVal e As EventArgs) Handles DoodleComboBox.SelectedIndexChanged
        Try
            ' SelectedItem is Nothing when nothing is selected, so ToString throws and the setting
            ' becomes an empty string, which makes LoadSavedImage draw its placeholder.
            AppSettings.DoodleFileName = DoodleComboBox.SelectedItem.ToString
        Catch ex As Exception
            AppSettings.DoodleFileName = ""
        End Try

        ' The preview reloads only while DoodleFileCheckBox is checked; BuildOptionString runs on
        ' every selection change.
        If DoodleFileCheckBox.Checked Then
            LoadSavedImage()
        End If
        BuildOptionString()
    End Sub
    Private Sub OnFirstNoteKeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles MemoTextBox.KeyDown
        ' KeyData equals Keys.Enter only for Enter pressed without modifiers, so Shift+Enter or
        ' Ctrl+Enter adds no sound and no save.
        If e.KeyData = Keys.Enter Then
            My.Computer.Audio.PlaySystemSound(System.Media.SystemSounds.Asterisk)
            SaveNotes()
        End If
    End Sub
    ''' <summary>
    ''' This is wired to MouseLeave, not focus Leave, so every pass of the pointer out of the box
    ''' writes all four files.
    ''' </summary>
    Private Sub OnFirstNoteLeave(ByVal sender As Object, ByVal e As EventArgs) Handles MemoTextBox.MouseLeave
        SaveNotes()
    End Sub
    Private Sub OnFirstNoteTextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles MemoTextBox.TextChanged
        ' While the form is loading, or while SaveNotes or LoadNotes holds _isAccessingNotes,
        ' changes made by code are not saved or counted.
        If _isLoading Then Exit Sub
        If _isAccessingNotes Then Exit Sub
        ' A save happens only when the line count differs from _frameIndex; for example, typing
        ' within a three-line memo saves nothing until a fourth line appears or one is removed.
        Dim cnt As Integer = MemoTextBox.Lines.Length
        ' _frameIndex is shared by all four boxes, so the first edit after switching to a box with
        ' a different line count also saves.
        If cnt <> _frameIndex Then
            _frameIndex = cnt
            SaveNotes()
        End If
        ' The label shows the current length against MaxLength, for example "42 / " followed by
        ' the box's limit.
        MemoLengthLabel.Text = MemoTextBox.Text.Length & " / " & MemoTextBox.MaxLength
    End Sub
    Private Sub OnSecondNoteKeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Memo2TextBox.KeyDown
        If e.KeyData = Keys.Enter Then
            My.Computer.Audio.PlaySystemSound(System.Media.SystemSounds.Asterisk)
            SaveNotes()
        End If
    End Sub
    Private Sub OnSecondNoteLeave(ByVal sender As Object, ByVal e As EventArgs) Handles Memo2TextBox.MouseLeave
        SaveNotes()
    End Sub
    ''' <summary>
    ''' The second box follows the same rules as the first, including the shared _frameIndex, and
    ''' updates the same length label.
    ''' </summary>
    Private Sub OnSecondNoteTextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Memo2TextBox.TextChanged
        If _isLoading Then Exit Sub
        If _isAccessingNotes Then Exit Sub
        Dim cnt As Integer = Memo2TextBox.Lines.Length
        If cnt <> _frameIndex Then
            _frameIndex = cnt
            SaveNotes()
        End If
        MemoLengthLabel.Text = Memo2TextBox.Text.Length & " / " & Memo2TextBox.MaxLength
    End Sub
    Private Sub OnThirdNoteKeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Memo3TextBox.KeyDown
        If e.KeyData = Keys.Enter Then
            My.Computer.Audio.PlaySystemSound(System.Media.SystemSounds.Asterisk)
            SaveNotes()
        End If
    End Sub
    Private Sub OnThirdNoteLeave(ByVal sender As Object, ByVal e As EventArgs) Handles Memo3TextBox.MouseLeave
        SaveNotes()
    End Sub
    ''' <summary>
    ''' The third box follows the same rules, so a line-count change in any box writes all four
    ''' files.
    ''' </summary>
    Private Sub OnThirdNoteTextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Memo3TextBox.TextChanged
        If _isLoading Then Exit Sub
        If _isAccessingNotes Then Exit Sub
        Dim cnt As Integer = Memo3TextBox.Lines.Length
        If cnt <> _frameIndex Then
            _frameIndex = cnt
            SaveNotes()
        End If
        MemoLengthLabel.Text = Memo3TextBox.Text.Length & " / " & Memo3TextBox.MaxLength
    End Sub
    Private Sub OnFourthNoteKeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Memo4TextBox.KeyDown
        If e.KeyData = Keys.Enter Then
            My.Computer.Audio.PlaySystemSound(System.Media.SystemSounds.Asterisk)
            SaveNotes()
        End If
    End Sub
    Private Sub OnFourthNoteLeave(ByVal sender As Object, ByVal e As EventArgs) Handles Memo4TextBox.MouseLeave
        SaveNotes()
    End Sub
    ''' <summary>
    ''' The fourth box follows the same rules as the other three.
    ''' </summary>
    Private Sub OnFourthNoteTextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Memo4TextBox.TextChanged
        If _isLoading Then Exit Sub
        If _isAccessingNotes Then Exit Sub
        Dim cnt As Integer = Memo4TextBox.Lines.Length
        If cnt <> _frameIndex Then
            _frameIndex = cnt
            SaveNotes()
        End If
        MemoLengthLabel.Text = Memo4TextBox.Text.Length & " / " & Memo4TextBox.MaxLength
    End Sub
    ''' <summary>
    ''' The boxes turn yellow and red, and the Refresh calls repaint them at once, because the file
    ''' writes that follow run on the UI thread and would otherwise finish before any repaint.
    ''' </summary>
    Private Sub SaveNotes()
        MemoTextBox.BackColor = Color.Yellow
        MemoTextBox.ForeColor = Color.Red
        Memo2TextBox.BackColor = Color.Yellow
        Memo2TextBox.ForeColor = Color.Red
        Memo3TextBox.BackColor = Color.Yellow
        Memo3TextBox.ForeColor = Color.Red
        Memo4TextBox.BackColor = Color.Yellow
        Memo4TextBox.ForeColor = Color.Red
        MemoLengthLabel.BackColor = Color.Red
        MemoLengthLabel.Refresh()
        MemoTextBox.Refresh()
        ' The flag is held while all four boxes are written to their own files under
        ' AppSettings.DataFolder, whichever box changed.
        _isAccessingNotes = True
        Dim p_file As String = AppSettings.DataFolder & "\" & _commandNotesPath
        IO.File.WriteAllText(p_file, MemoTextBox.Text)
        p_file = AppSettings.DataFolder & "\" & _commandNotes2Path
        IO.File.WriteAllText(p_file, Memo2TextBox.Text)
        p_file = AppSettings.DataFolder & "\" & _commandNotes3Path
        IO.File.WriteAllText(p_file, Memo3TextBox.Text)
        p_file = AppSettings.DataFolder & "\" & _commandNotes4Path
        IO.File.WriteAllText(p_file, Memo4TextBox.Text)
        _isAccessingNotes = False

        ' The colours are reset afterwards, and each box gets back its own fixed tint.
        MemoLengthLabel.ForeColor = DefaultForeColor
        MemoLengthLabel.BackColor = Color.White
        MemoTextBox.BackColor = Color.FromArgb(255, 255, 255, 230)
        MemoTextBox.ForeColor = Color.Black
        Memo2TextBox.BackColor = Color.FromArgb(255, 230, 245, 255)
        Memo2TextBox.ForeColor = Color.Black
        Memo3TextBox.BackColor = Color.FromArgb(255, 255, 230, 230)
        Memo3TextBox.ForeColor = Color.Black
        Memo4TextBox.BackColor = Color.FromArgb(255, 230, 255, 230)
        Memo4TextBox.ForeColor = Color.Black

        MemoLengthLabel.Refresh()
        MemoTextBox.Refresh()
    End Sub
    Private Sub LoadNotes()
        ' Only the fourth file's existence decides between first-run defaults and reading all four
        ' files.
        Dim p_file As String = AppSettings.DataFolder & "\" & _commandNotes4Path
        If Not IO.File.Exists(p_file) Then
            ' On a first run the boxes get default text with one to four leading spaces and blank
            ' lines, and SaveNotes then writes all four files so the next start takes the read
            ' branch.
            MemoTextBox.Text = "このメモ欄１は" & vbCrLf &
                "自由に書き込んで" & vbCrLf &
                "お使い下さい"
            Memo2TextBox.Text = " このメモ欄２は" & vbCrLf & vbCrLf &
                "自由に書き込んで" & vbCrLf &
                "お使い下さい"
            Memo3TextBox.Text = "  このメモ欄３は" & vbCrLf & vbCrLf & vbCrLf &
                "自由に書き込んで" & vbCrLf &
                "お使い下さい"
            Memo4TextBox.Text = "   このメモ欄４は" & vbCrLf & vbCrLf & vbCrLf & vbCrLf &
                "自由に書き込んで" & vbCrLf &
                "お使い下さい"

            SaveNotes()
        Else
            ' Reading happens under _isAccessingNotes, so the TextChanged handlers neither save
            ' nor change _frameIndex while the boxes are being filled.
            _isAccessingNotes = True
            p_file = AppSettings.DataFolder & "\" & _commandNotesPath
            MemoTextBox.Text = IO.File.ReadAllText(p_file)
            p_file = AppSettings.DataFolder & "\" & _commandNotes2Path
            Memo2TextBox.Text = IO.File.ReadAllText(p_file)
            p_file = AppSettings.DataFolder & "\" & _commandNotes3Path
            Memo3TextBox.Text = IO.File.ReadAllText(p_file)
            p_file = AppSettings.DataFolder & "\" & _commandNotes4Path
            Memo4TextBox.Text = IO.File.ReadAllText(p_file)
            _isAccessingNotes = False
        End If
    End Sub
    ''' <summary>
    ''' These check boxes act as buttons: checking opens a folder, then the handler unchecks its
    ''' box. The uncheck raises CheckedChanged again, but Checked is then False, so only the reset
    ''' runs.
    ''' </summary>
    Private Sub OnOpenSaveFolderClick(ByVal sender As Object, ByVal e As EventArgs) Handles ViewerSaveCheckBox.CheckedChanged
        If ViewerSaveCheckBox.Checked Then
            OpenFolder(Environment.GetFolderPath(Environment.SpecialFolder.MyPictures) & "\Viewer保存")
        End If
        ViewerSaveCheckBox.Checked = False
    End Sub
    Private Sub OnOpenMaskFolderClick(ByVal sender As Object, ByVal e As EventArgs) Handles Check6MaskCheckBox.CheckedChanged
        If Check6MaskCheckBox.Checked Then
            OpenFolder(Environment.GetFolderPath(Environment.SpecialFolder.MyPictures) & "\Viewer保存\型マスク")
        End If
        Check6MaskCheckBox.Checked = False
    End Sub
    Private Sub OnOpenChangeFolderClick(ByVal sender As Object, ByVal e As EventArgs) Handles ChangeFolderCheckBox.CheckedChanged
        If ChangeFolderCheckBox.Checked Then
            OpenFolder(Environment.GetFolderPath(Environment.SpecialFolder.MyPictures) & "\Viewer保存\変更")
        End If
        ChangeFolderCheckBox.Checked = False
    End Sub
    Private Sub OnOpenIconsFolderClick(ByVal sender As Object, ByVal e As EventArgs) Handles ShortCutBonusCheckBox.CheckedChanged
        If ShortCutBonusCheckBox.Checked Then
            ' The icon folder is first looked for under a subfolder of the desktop and then
            ' directly on the desktop; if neither exists, nothing opens.
            Dim p_path As String = Environment.GetFolderPath(Environment.SpecialFolder.Desktop) & "\半透明ViewerIcons\短切色々\球状"
            Dim p_path2 As String = Environment.GetFolderPath(Environment.SpecialFolder.Desktop) & "\短切色々\球状"
            If IO.Directory.Exists(p_path) Then
                OpenFolder(p_path)
            ElseIf IO.Directory.Exists(p_path2) Then
                OpenFolder(p_path2)
            End If
        End If
        ShortCutBonusCheckBox.Checked = False
    End Sub
    Private Sub OnOpenStartupPathClick(ByVal sender As Object, ByVal e As EventArgs) Handles ProgramPathCheckBox.CheckedChanged
        If ProgramPathCheckBox.Checked Then
            OpenFolder(Application.StartupPath)
        End If
        ProgramPathCheckBox.Checked = False
    End Sub
    Private Sub OnOpenPicturesClick(ByVal sender As Object, ByVal e As EventArgs) Handles MyPictureCheckBox.CheckedChanged
        If MyPictureCheckBox.Checked Then
            OpenFolder(Environment.GetFolderPath(Environment.SpecialFolder.MyPictures))
        End If
        MyPictureCheckBox.Checked = False
    End Sub
    Private Sub OnOpenDesktopClick(ByVal sender As Object, ByVal e As EventArgs) Handles DesktopCheckBox.CheckedChanged
        If DesktopCheckBox.Checked Then
            OpenFolder(Environment.GetFolderPath(Environment.SpecialFolder.Desktop))
        End If
        DesktopCheckBox.Checked = False
    End Sub
    Private Sub OnOpenStartupFolderClick(ByVal sender As Object, ByVal e As EventArgs) Handles StartupCheckBox.CheckedChanged
        If StartupCheckBox.Checked Then
            OpenFolder(Environment.GetFolderPath(Environment.SpecialFolder.Startup))
        End If
        StartupCheckBox.Checked = False
    End Sub
    ''' <summary>
    ''' Process.Start with a folder path opens it in the shell; a path that does not exist is
    ''' ignored without any message.
    ''' </summary>
    Private Sub OpenFolder(ByVal str As String)
        If IO.Directory.Exists(str) Then
            Process.Start(str)
        End If
    End Sub
    Private Sub OnNoteSwitchClick(ByVal sender As Object, ByVal e As MouseEventArgs) Handles MemoNumberLabel.MouseDown
        ' The click position picks the direction; for example, a 60-wide label clicked at X=20
        ' gives harfX = -10, which goes back one memo, while the right half goes forward. Both
        ' directions wrap around, 4 to 1 and 1 to 4.
        Dim harfX As Integer = CInt(e.X - MemoNumberLabel.Width / 2)
        If harfX >= 0 Then
            _columnCount += 1
            If _columnCount >= 5 Then _columnCount = 1
        Else
            _columnCount -= 1
            If _columnCount <= 0 Then _columnCount = 4
        End If
        UpdateNoteView()
    End Sub
    ''' <summary>
    ''' All boxes are hidden and moved onto the first box's location, so they share one spot and
    ''' only the one _columnCount picks is shown; a value outside 1–4 leaves every box hidden.
    ''' </summary>
    Private Sub UpdateNoteView()
        MemoNumberLabel.Text = "<" & _columnCount & "/4>"
        MemoTextBox.Visible = False
        Memo2TextBox.Visible = False
        Memo3TextBox.Visible = False
        Memo4TextBox.Visible = False
        Memo2TextBox.Location = MemoTextBox.Location
        Memo3TextBox.Location = MemoTextBox.Location
        Memo4TextBox.Location = MemoTextBox.Location
        Select Case _columnCount
            Case 1
                MemoTextBox.Visible = True
                MemoLengthLabel.Text = MemoTextBox.Text.Length & " / " & MemoTextBox.MaxLength
            Case 2
                Memo2TextBox.Visible = True
                MemoLengthLabel.Text = Memo2TextBox.Text.Length & " / " & Memo2TextBox.MaxLength
            Case 3
                Memo3TextBox.Visible = True
                MemoLengthLabel.Text = Memo3TextBox.Text.Length & " / " & Memo3TextBox.MaxLength
            Case 4
                Memo4TextBox.Visible = True
                MemoLengthLabel.Text = Memo4TextBox.Text.Length & " / " & Memo4TextBox.MaxLength
        End Select
    End Sub
    Private Sub OnClearNoteClick(ByVal sender As Object, ByVal e As EventArgs) Handles MemoEraseLabel.Click
        ' Clearing sets the current memo to a single space rather than an empty string, and
        ' SaveNotes then rewrites all four files.
        If MsgBox("このメモをクリアしますか", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            Select Case _columnCount
                Case 1
                    MemoTextBox.Text = " "
                Case 2
                    Memo2TextBox.Text = " "
                Case 3
                    Memo3TextBox.Text = " "
                Case 4
                    Memo4TextBox.Text = " "
            End Select
            SaveNotes()
        End If
    End Sub

    ''' <summary>
    ''' Hover colours give the label a button-like look, since clicks on it are handled in
    ''' OnNoteSwitchClick.
    ''' </summary>
    Private Sub OnNoteLabelEnter(ByVal sender As Object, ByVal e As EventArgs) Handles MemoNumberLabel.MouseEnter
        MemoNumberLabel.BackColor = Color.Yellow
    End Sub

    Private Sub OnNoteLabelLeave(ByVal sender As Object, ByVal e As EventArgs) Handles MemoNumberLabel.MouseLeave
        MemoNumberLabel.BackColor = Color.White
    End Sub
    ''' <summary>
    ''' The clear label gets the same hover treatment in orange, matching its click handler
    ''' OnClearNoteClick.
    ''' </summary>
    Private Sub OnHighlightEnter(ByVal sender As Object, ByVal e As EventArgs) Handles MemoEraseLabel.MouseEnter
        MemoEraseLabel.BackColor = Color.Orange
    End Sub

    Private Sub OnHighlightLeave(ByVal sender As Object, ByVal e As EventArgs) Handles MemoEraseLabel.MouseLeave
        MemoEraseLabel.BackColor = Color.White
    End Sub
End Class
