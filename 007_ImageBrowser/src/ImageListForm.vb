' Loads and saves a Unicode text list of image paths and registers each loaded path with MainForm
' through AppState.Entries. ReadListFile replaces the loaded set. AppendListFile adds after the
' current entries, or hands off to ReadListFile when none are loaded. Both readers check the
' header, take the path count from the fourth line and resolve each path before passing it to
' MainForm: they restore a saved prefix to a drive letter or try other folders under the user's
' profile. SaveListFile writes the header, the two counts, the checked paths and END.
' _cancelRequested, set by ForceQuitButton and cleared on load, stops the read loops, and periodic
' DoEvents calls let that click be handled.
Partial Public Class ImageListForm
    ''' <summary>
    ''' When True, and AppState.IsConverting is False, SaveListFile writes each path with its first
    ''' character replaced by _replacementPrefix, so the list no longer names a fixed drive.
    ''' </summary>
    Public _replacePrefix As Boolean = False
    ''' <summary>
    ''' Must stay three characters long: the readers match the first three characters and then drop
    ''' exactly three. For example, a saved "XYZ:\p\a.jpg" read from a list stored on drive D
    ''' becomes "D:\p\a.jpg".
    ''' </summary>
    Public _replacementPrefix As String = "XYZ"
    ''' <summary>
    ''' Starts with two Nothing slots. MPCDesktopGet resizes it to the folders it finds, and leaves
    ''' it unchanged when no folder qualifies.
    ''' </summary>
    Public _desktopFolders(1) As String
    ''' <summary>
    ''' Parent folder of the Desktop, set only by MPCDesktopGet. CheckMyPictureConversion compares
    ''' paths against it.
    ''' </summary>
    Dim strUserFolder As String
    Dim strMyPictures As String = Environment.GetFolderPath(Environment.SpecialFolder.MyPictures)
    ''' <summary>
    ''' Must equal the list's first line exactly, or both readers stop before loading anything.
    ''' </summary>
    Dim strHeaderText As String = "Viewer用画像一覧リスト"
    Dim strHeaderText2 As String = "注意 : (テキストを開いて変更した場合の動作は保証しません)"
    ''' <summary>
    ''' Second value at which a read loop last pumped messages, so the per-line DoEvents runs only
    ''' when the wall-clock second changes.
    ''' </summary>
    Dim lasttimer0 As Integer
    Public _listWriter As IO.StreamWriter
    Public _listReader As IO.StreamReader
    Public _listFilePath As String
    ''' <summary>
    ''' Read by both read loops at the top of each iteration. SaveListFile does not check it.
    ''' </summary>
    Public _cancelRequested As Boolean = False
    Dim LoadAbortInProgress As Boolean = False
    Private Sub FormReadWriteUni_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Clears any cancel left from an earlier run before the form is shown.
        PrepareListForm()
        ' Shows and paints the form and enables the button, then pumps messages so the button can
        ' take clicks once a caller starts a long read.
        Me.Show()
        ForceQuitButton.Refresh()
        ForceQuitButton.Enabled = True
        Application.DoEvents()
    End Sub
    ''' <summary>
    ''' Replaces AppState.Entries with the paths from the list that exist, pass IsNewImagePath and
    ''' are accepted by TryAddImageEntry, numbered from 1. EntryCount is set to how many were kept.
    ''' </summary>
    Public Sub ReadListFile()
        StatusLabel.Text = "一覧読み込み"
        Dim tmstart As System.DateTime = Now
        _listReader = My.Computer.FileSystem.OpenTextFileReader(_listFilePath, System.Text.Encoding.Unicode)
        Dim mm, m2 As String
        ' Drive letter of the list file itself: "D" for "D:\lists\a.txt". A prefixed path is
        ' rebuilt on this drive first.
        mm = Mid(_listFilePath, 1, 1)
        Dim ss As String = ""
        Dim datacnt As Integer = 0
        Try
            ss = _listReader.ReadLine
            ' Header layout: header text, note line, saved entry count, then checked count. Only
            ' the fourth line is kept in ss.
            If ss <> strHeaderText Then GoTo EXITNEW
            ss = _listReader.ReadLine
            ss = _listReader.ReadLine
            ss = _listReader.ReadLine
        Catch ex As Exception
            GoTo EXITNEW
        End Try
        Dim ltotal As Integer = Val(ss)
        ' A count of 0 or 1 loads nothing. SaveListFile never writes fewer than two checked
        ' entries.
        If ltotal <= 1 Then GoTo EXITNEW
        ' Index 0 is left unused. Entries are filled from 1 up to the number accepted.
        ReDim AppState.Entries(ltotal)
        Dim iii As Integer
        For iii = 1 To ltotal
            ' Spins until the clock's millisecond value changes, so each line read takes at least
            ' one clock tick.
            Dim FPSStime As Integer = Now.Millisecond
            While Now.Millisecond = FPSStime
                Dim FPSScnt As Integer = 0
            End While
            If _cancelRequested Then GoTo EXITNEW
            Try
                ss = _listReader.ReadLine
                ' END ends the loop early when the file holds fewer paths than its count says.
                If ss = "END" Then Exit For
                If Len(ss) >= 3 Then
                    If Mid(ss, 1, 3) = _replacementPrefix Then
                        m2 = ss
                        ss = mm + Mid(ss, 4, Len(ss) - 3)
                        If IO.File.Exists(ss) = False Then
                            ' Static, so FindPicListDrive is asked at most once while it keeps
                            ' returning a non-empty root. This copy is separate from the one in
                            ' AppendListFile.
                            Static pictureRoot As String = ""
                            If pictureRoot = "" Then My.Forms.MainForm.FindPicListDrive(pictureRoot)
                            ss = pictureRoot + Mid(m2, 4, Len(m2) - 3)
                        End If
                    End If
                End If
FINDDATA:
                If IO.File.Exists(ss) Then  'file exist
                    ' datacnt rises only for paths accepted here. If TryAddImageEntry then refuses
                    ' a path, the decrement lets the next path reuse the same slot.
                    If My.Forms.MainForm.IsNewImagePath(ss) Then  'directry criteria ok 
                        datacnt += 1
                        AppState.Entries(datacnt).FileName = ss
                        If My.Forms.MainForm.TryAddImageEntry(datacnt, ss, "ソートなし") = False Then
                            datacnt -= 1
                        Else
                            ProgressLabel.Text = "+" + datacnt.ToString + "/" + ltotal.ToString + vbCrLf + ss
                            ProgressLabel.Refresh()
                            Static lastElapsed As Long = -1
                            Dim tmnow As System.DateTime = Now
                            ' Elapsed time as mm：ss. For example, 125 seconds gives Int(125/60) =
                            ' 2 and 125 - 120 = 5, which shows as "02：05". Right keeps only the
                            ' last two digits, so minutes above 99 wrap.
                            Dim tmdiffsecondNow As Long = DateAndTime.DateDiff(DateInterval.Second, tmstart, tmnow)
                            Dim tmMinute As Integer = Int(tmdiffsecondNow / 60)
                            Dim tmSecond As Integer = tmdiffsecondNow - tmMinute * 60
                            Dim TMstr = Microsoft.VisualBasic.Right("00" & tmMinute, 2) + "：" + Microsoft.VisualBasic.Right("00" & tmSecond, 2)
                            ' Relabels only when the whole-second value changes, not on every
                            ' entry.
                            If lastElapsed <> tmdiffsecondNow Then
                                lastElapsed = tmdiffsecondNow
                                TimestampLabel.Text = TMstr
                                TimestampLabel.Refresh()
                            End If
                            ' Pumps messages after the 1st, 11th, 21st… accepted entry, so a
                            ' force-quit click can be seen during fast loads.
                            If datacnt Mod 10 = 1 Then
                                ForceQuitButton.Refresh()
                                Application.DoEvents()
                            End If
                        End If
                    End If
                Else
                    'file no exits
                    Dim sssav = ss
                    ' First fallback toggles the folder named in CheckReplaceOneDrive under the
                    ' profile folder. If the result exists, FINDDATA runs again with it. Because
                    ' the file now exists, this cannot loop.
                    CheckReplaceOneDrive(ss)
                    If IO.File.Exists(ss) Then
                        GoTo FINDDATA
                    End If
                    ' Second fallback starts again from the unchanged path: it only removes that
                    ' folder, then tries the same relative path under each profile subfolder.
                    ss = sssav
                    CheckReplaceOneDrive1(ss)
                    CheckMyPictureConversion(ss)
                    If IO.File.Exists(ss) Then
                        GoTo FINDDATA
                    End If
                End If
                If lasttimer0 <> Now.Second Then
                    lasttimer0 = Now.Second
                    ForceQuitButton.Refresh()
                    Application.DoEvents()
                End If
            Catch ex As Exception
                ' Any exception ends the read. Entries loaded so far are kept by the trim below.
                Exit For
            End Try
        Next
EXITNEW:
        ' Also reached on a bad header or cancel. EntryCount is the count of loaded entries.
        _listReader.Close()
        ' With no entries, one element at index 0 is left.
        ReDim Preserve AppState.Entries(datacnt)  'サイズ変更
        AppState.EntryCount = datacnt
    End Sub
    ''' <summary>
    ''' Adds a list's paths after the EntryCount entries already loaded, using the same resolution
    ''' rules as ReadListFile. The new entries are numbered from cntloadtotalSave + 1.
    ''' </summary>
    Public Sub AppendListFile()
        Dim cntloadtotalSave As Integer = AppState.EntryCount
        Dim z As String
        ' Fills strUserFolder and _desktopFolders before the loop, since CheckMyPictureConversion
        ' depends on them.
        MPCDesktopGet()
        ' With nothing loaded yet, the list is read as a fresh load instead of an append.
        If AppState.EntryCount = 0 Then
            ReadListFile()
            Exit Sub
        End If

        StatusLabel.Text = "一覧読み込み"
        Dim tmstart As System.DateTime = Now
        _listReader = My.Computer.FileSystem.OpenTextFileReader(_listFilePath, System.Text.Encoding.Unicode)
        Dim mm, m2 As String
        mm = Mid(_listFilePath, 1, 1)
        Dim ss As String = ""
        Dim datacnt As Integer = 0
        Try
            ss = _listReader.ReadLine
            If ss <> strHeaderText Then GoTo EXITLOADQA
            ss = _listReader.ReadLine
            ss = _listReader.ReadLine
            ss = _listReader.ReadLine
        Catch ex As Exception
            GoTo EXITLOADQA
        End Try
        Dim ltotal As Integer = Val(ss)
        If ltotal <= 1 Then GoTo EXITLOADQA

        cntloadtotalSave = AppState.EntryCount
        ' Grows the array to hold the old entries plus the list's count. For example, 50 loaded
        ' plus a count of 30 gives indexes up to 80, with the first new entry at 51.
        ReDim Preserve AppState.Entries(cntloadtotalSave + ltotal)  'サイズ変更
        Dim iii As Integer
        For iii = 1 To ltotal
            ' Unlike ReadListFile, there is no per-line busy wait here.
            If _cancelRequested Then GoTo EXITLOADQA
            Try
                ss = _listReader.ReadLine
                If ss = "END" Then Exit For
                If Len(ss) >= 3 Then
                    If Mid(ss, 1, 3) = _replacementPrefix Then
                        m2 = ss
                        ss = mm + Mid(ss, 4, Len(ss) - 3)
                        If IO.File.Exists(ss) = False Then
                            Static pictureRoot As String = ""
                            If pictureRoot = "" Then My.Forms.MainForm.FindPicListDrive(pictureRoot)
                            ss = pictureRoot + Mid(m2, 4, Len(m2) - 3)
                        End If
                    End If
                End If
FINDDATA:
                If IO.File.Exists(ss) Then  'file exist
                    If My.Forms.MainForm.IsNewImagePath(ss) Then  'directry criteria ok 
                        datacnt += 1
                        AppState.Entries(cntloadtotalSave + datacnt).FileName = ss
                        ' Same as in ReadListFile except for the third argument passed to
                        ' TryAddImageEntry.
                        If My.Forms.MainForm.TryAddImageEntry(cntloadtotalSave + datacnt, ss, "ソート") = False Then
                            datacnt -= 1
                        Else
                            ProgressLabel.Text = "+" + datacnt.ToString + "/" + ltotal.ToString + vbCrLf + ss
                            ProgressLabel.Refresh()
                            Static lastElapsed As Long = -1
                            Dim tmnow As System.DateTime = Now
                            Dim tmdiffsecondNow As Long = DateAndTime.DateDiff(DateInterval.Second, tmstart, tmnow)
                            Dim tmMinute As Integer = Int(tmdiffsecondNow / 60)
                            Dim tmSecond As Integer = tmdiffsecondNow - tmMinute * 60
                            Dim TMstr = Microsoft.VisualBasic.Right("00" & tmMinute, 2) + "：" + Microsoft.VisualBasic.Right("00" & tmSecond, 2)
                            If lastElapsed <> tmdiffsecondNow Then
                                lastElapsed = tmdiffsecondNow
                                TimestampLabel.Text = TMstr
                                TimestampLabel.Refresh()
                            End If
                            If datacnt Mod 10 = 1 Then
                                ForceQuitButton.Refresh()
                                Application.DoEvents()
                            End If
                        End If
                    End If
                Else
                    'file no exits
                    z = ss
                    ' z keeps the original path so the second fallback does not start from the
                    ' first one's rewrite.
                    CheckReplaceOneDrive(ss)
                    If IO.File.Exists(ss) Then
                        GoTo FINDDATA
                    End If
                    ss = z
                    CheckReplaceOneDrive1(ss)
                    CheckMyPictureConversion(ss)
                    If IO.File.Exists(ss) Then
                        GoTo FINDDATA
                    End If
                End If
                If lasttimer0 <> Now.Second Then
                    lasttimer0 = Now.Second
                    ForceQuitButton.Refresh()
                    Application.DoEvents()
                End If
            Catch ex As Exception
                Exit For
            End Try
        Next
EXITLOADQA:
        _listReader.Close()
        ' Trims the array to the old count plus the entries accepted from this list.
        ReDim Preserve AppState.Entries(cntloadtotalSave + datacnt)   'サイズ変更
        AppState.EntryCount = cntloadtotalSave + datacnt
    End Sub

    ''' <summary>
    ''' Writes the checked entries whose files exist to _listFilePath in the layout both readers
    ''' expect.
    ''' </summary>
    Public Sub SaveListFile()
        ' Needs at least two loaded entries and two checked ones, so the readers' count test (more
        ' than 1) will pass.
        If AppState.EntryCount <= 1 Then Exit Sub
        'ファイル名指定時の保存
        Dim cntchecked As Integer = 0
        For i0 As Integer = 1 To AppState.EntryCount
            If AppState.Entries(i0).IsChecked Then cntchecked += 1
        Next
        If cntchecked <= 1 Then
            MsgBox("該当ファイルが少なすぎて保存できません")
            Exit Sub
        End If
        ' The file is deleted first because the writer opens in append mode. Without this, old
        ' contents would stay ahead of the new header.
        If IO.File.Exists(_listFilePath) Then IO.File.Delete(_listFilePath)
        Dim tmstart As System.DateTime = Now
        StatusLabel.Text = "一覧保存"
        Dim cntSave As Integer = AppState.EntryCount
        Dim itmp As Integer = 0
        _listWriter = My.Computer.FileSystem.OpenTextFileWriter(_listFilePath, True, System.Text.Encoding.Unicode)
        Try
        _listWriter.WriteLine(strHeaderText)
        _listWriter.WriteLine(strHeaderText2)
        ' Third line is the total entry count. The fourth, the checked count, is what the readers
        ' use as their loop limit.
        _listWriter.WriteLine(cntSave)
        _listWriter.WriteLine(cntchecked)
        Dim i1 As Integer
        For i1 = 1 To cntSave
            Dim s1 = AppState.Entries(i1).FileName
            ' Entries whose file is missing are skipped entirely: they are not written, counted or
            ' shown.
            If IO.File.Exists(s1) Then
                ' While converting, paths are written unchanged even when _replacePrefix is set.
                If AppState.IsConverting = True Then
                ElseIf _replacePrefix Then
                    ' For example, "C:\img\a.jpg" is written as "XYZ:\img\a.jpg".
                    s1 = _replacementPrefix + Mid(s1, 2, Len(s1) - 1)
                End If
                If AppState.Entries(i1).IsChecked Then
                    Try
                        _listWriter.WriteLine(s1)
                        itmp += 1
                    Catch ex As Exception
                        Exit For
                    End Try
                End If
                ProgressLabel.Text = "+" + itmp.ToString + "/" + cntSave.ToString + vbCrLf + s1
                ProgressLabel.Refresh()
                Static lastElapsed As Long = -1
                Dim tmnow As System.DateTime = Now
                Dim tmdiffsecondNow As Long = DateAndTime.DateDiff(DateInterval.Second, tmstart, tmnow)
                Dim tmMinute As Integer = Int(tmdiffsecondNow / 60)
                Dim tmSecond As Integer = tmdiffsecondNow - tmMinute * 60
                Dim TMstr = Microsoft.VisualBasic.Right("00" & tmMinute, 2) + "：" + Microsoft.VisualBasic.Right("00" & tmSecond, 2)
                If lastElapsed <> tmdiffsecondNow Then
                    lastElapsed = tmdiffsecondNow
                    TimestampLabel.Text = TMstr
                    TimestampLabel.Refresh()
                End If
                ' Pumps messages every 20th index, counted over all entries rather than only
                ' written ones.
                If i1 Mod 20 = 0 Then

                    Application.DoEvents()
                End If
            End If
        Next

        ' END lets the readers stop even if the count line is larger than the number of paths.
        _listWriter.WriteLine("END")

        Finally
            _listWriter.Close()
        End Try
        ' itmp falls short when a checked file was missing or a write failed, so the user is
        ' warned.
        If cntchecked <> itmp Then
            MsgBox("保存が正常にできませんでした")
        End If
    End Sub

    Private Sub ForceQuitButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ForceQuitButton.Click
        ' Only sets the flag. Each read loop exits at its next iteration through its exit label,
        ' which closes the reader and trims the entries.
        _cancelRequested = True
        ForceQuitButton.Enabled = True
    End Sub


    Sub CheckReplaceOneDrive(ByRef sc As String) 'OneDriveを対応する
        Dim strOneDrive As String = "OneDrive"
        Dim strDesktop = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
        strDesktop = IO.Path.GetDirectoryName(strDesktop)
        If Len(sc) < Len(strDesktop) Then Exit Sub
        If Mid(sc, 1, Len(strDesktop)) <> strDesktop Then Exit Sub   'not lookup ffolder
        Dim bFind As Boolean
        Dim strRelativePath As String
        strRelativePath = Mid(sc, Len(strDesktop) + 2, Len(sc) - Len(strDesktop) - 1)
        bFind = sc.Contains(strOneDrive)
        If bFind Then
            sc = strDesktop + "\" + Mid(sc, Len(sc) - Len(strRelativePath) + Len(strOneDrive) + 2, Len(strRelativePath) - Len(strOneDrive) - 1)
        Else
            sc = strDesktop + "\" + strOneDrive + "\" + strRelativePath
        End If
    End Sub

    ''' <summary>
    ''' Same test as CheckReplaceOneDrive but removal only. A path without the folder name is
    ''' returned unchanged.
    ''' </summary>
    Sub CheckReplaceOneDrive1(ByRef sc As String) 'OneDriveを対応する
        Dim strOneDrive As String = "OneDrive"
        Dim strDesktop = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
        strDesktop = IO.Path.GetDirectoryName(strDesktop)
        If Len(sc) < Len(strDesktop) Then Exit Sub
        If Mid(sc, 1, Len(strDesktop)) <> strDesktop Then Exit Sub   'not lookup ffolder
        Dim bFind As Boolean
        Dim strRelativePath As String
        strRelativePath = Mid(sc, Len(strDesktop) + 2, Len(sc) - Len(strDesktop) - 1)
        bFind = sc.Contains(strOneDrive)
        If bFind Then
            sc = strDesktop + "\" + Mid(sc, Len(sc) - Len(strRelativePath) + Len(strOneDrive) + 2, Len(strRelativePath) - Len(strOneDrive) - 1)
        End If
    End Sub

    ''' <summary>
    ''' For a drive-C path under strUserFolder, drops the first folder after the profile and tries
    ''' the rest under each folder in _desktopFolders. It takes the first existing candidate not
    ''' already in AppState.Entries, and otherwise leaves Sc unchanged.
    ''' </summary>
    Sub CheckMyPictureConversion(ByRef Sc As String) 'ANOTHER USER 
        If Mid(Sc, 1, 1) <> "C" Then Exit Sub
        If Len(Sc) <= Len(strUserFolder) Then Exit Sub
        If Mid(Sc, 1, Len(strUserFolder)) <> strUserFolder Then Exit Sub   'not lookup ffolder
        Dim cammaRelativeDirectory As String
        Dim slash As Integer
        Dim cMyPicStr As String
        cMyPicStr = Mid(Sc, 1, Len(strUserFolder))
        cammaRelativeDirectory = Mid(Sc, Len(strUserFolder) + 1, Len(Sc) - Len(strUserFolder) + 1 - 1)
        For i1 = Len(cMyPicStr) + 1 + 1 To Len(Sc)
            Dim ss1 As String = Mid(Sc, i1, 1)
            If ss1 = "\" Then
                cammaRelativeDirectory = Mid(Sc, i1 + 1, Len(Sc) - i1)
                ' Forces the loop to end after the first backslash.
                i1 = 100000
            End If
        Next
        For i1 = 0 To _desktopFolders.Length - 1
            Dim scc = _desktopFolders(i1) + "\" + cammaRelativeDirectory
            If IO.File.Exists(scc) Then '短縮  
                Dim bbFind = False
                ' Linear scan of every slot, including index 0, so a path already loaded is not
                ' offered twice.
                For ii1 = 0 To AppState.Entries.Length - 1
                    Dim ss As String = AppState.Entries(ii1).FileName
                    If scc = ss Then
                        bbFind = True
                        ii1 = AppState.Entries.Length - 1
                    End If
                Next
                If bbFind = False Then
                    Sc = scc
                    Exit Sub
                End If
            End If
        Next
        slash = 0
    End Sub
    ''' <summary>
    ''' Sets strUserFolder to the Desktop's parent and rebuilds _desktopFolders from its subfolders,
    ''' in GetDirectories order, skipping the names listed below.
    ''' </summary>
    Sub MPCDesktopGet()
        Dim lPicStr As Integer
        Dim aFolders As String()
        Dim cMyDeskTopDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
        cMyDeskTopDirectory = IO.Path.GetDirectoryName(cMyDeskTopDirectory)
        strUserFolder = cMyDeskTopDirectory

        aFolders = IO.Directory.GetDirectories(cMyDeskTopDirectory)
        lPicStr = -1
        Dim s As String
        Dim i1 As Integer
        For i1 = 0 To aFolders.Length - 1
            s = IO.Path.GetFileName(aFolders(i1))
            If s = "" Then
                Continue For
            ElseIf s = "AppData" Then
                Continue For
            ElseIf s = "Application Data" Then
                Continue For
            ElseIf s = "Cookies" Then
                Continue For
            ElseIf s = "Favorites" Then
                Continue For
            ElseIf s = "Links" Then
                Continue For
            ElseIf s = "Contacts" Then
                Continue For
            ElseIf s = "Favorites" Then
                Continue For
            ElseIf s = "Searches" Then
                Continue For
            ElseIf s = "Saved Games" Then
                Continue For
            End If

            ' Grows the array one slot per kept folder. The first kept folder replaces index 0.
            lPicStr += 1
            ReDim Preserve _desktopFolders(lPicStr)
            _desktopFolders(lPicStr) = aFolders(i1)
        Next

    End Sub

    ''' <summary>
    ''' Clears the labels and any earlier force-quit request before a list is read or written.
    ''' </summary>
    Private Sub PrepareListForm()
        _cancelRequested = False
        StatusLabel.Text = ""
        ProgressLabel.Text = ""
        TimestampLabel.Text = "00：00"
    End Sub
End Class
