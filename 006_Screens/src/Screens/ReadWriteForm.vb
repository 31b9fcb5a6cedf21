' Writes the in-memory picture list to a UTF-16 text file and rewrites picture paths that lie
' under the user profile folder, which the code takes to be the parent of the Desktop folder.
' SaveListFile loops over PictureEntries from AppState and updates the progress and elapsed-time
' labels. It pumps messages every 20 entries, so a ForceQuitButton click can set _quitRequested
' and end the loop early. The path helpers add or remove a OneDrive segment, or move a path into
' one of the profile subfolders that 直上の場所検索 collects into _folderList; that method must run
' before 置換元CX, which reads both 直上の場所 and _folderList.
Namespace Screens
Public Class ReadWriteForm
    Public _useDisplayPrefix As Boolean = False
    Public _displayPrefix As String = "XYZ"
    Public _folderList(1) As String
    Private 直上の場所 As String
    Private 画像フォルダ As String = System.Environment.GetFolderPath(Environment.SpecialFolder.MyPictures)
    Private 読込保存ユニーク全角 As String = "Viewer用画像一覧リスト"
    Private 読込保存ユニーク補足 As String = "注意 : (テキストを開いて変更した場合の動作は保証しません)"
    Private 読込位置 As Integer
    Public _listWriter As System.IO.StreamWriter
    Public _listReader As System.IO.StreamReader
    Public _listFilePath As String
    Public _quitRequested As Boolean = False
    Private 読込中 As Boolean = False

    ''' <summary>
    ''' Shows the form and pumps messages at once, so it is painted and the quit button is clickable
    ''' before any save work begins.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Show()

        ForceQuitButton.Refresh()
        ForceQuitButton.Enabled = True

        System.Windows.Forms.Application.DoEvents()
    End Sub


    Public Sub SaveListFile()
        ' With zero or one picture the method returns before touching the file, so any existing
        ' list stays as it was.
        If PictureCount <= 1 Then Exit Sub

        Dim 現在数 As Integer = 0

        ' The writer below opens in append mode, so the old file is deleted first to start the
        ' list fresh.
        If System.IO.File.Exists(_listFilePath) = True Then
            System.IO.File.Delete(_listFilePath)
        End If

        Dim 開始時刻 As Date = Now

        StatusLabel.Text = "一覧保存"
        Dim 全体数 As Integer = PictureCount
        _listWriter = My.Computer.FileSystem.OpenTextFileWriter(_listFilePath, True, System.Text.Encoding.Unicode)
        ' The header is two fixed marker lines, then the total count twice; the second expression
        ' cancels to 全体数, so 250 pictures writes 250 and 250.
        _listWriter.WriteLine(読込保存ユニーク全角)
        _listWriter.WriteLine(読込保存ユニーク補足)

        _listWriter.WriteLine(全体数)
        _listWriter.WriteLine(現在数 - 現在数 + 全体数 * 1)
        Dim 書込数 As Integer = 0
        ' Entries whose file no longer exists are skipped, so the header count can be larger than
        ' the number of path lines written before END.
        For カウント = 1 To 全体数
            Dim 元URL入 As String = (PictureEntries(カウント).FilePath)

            If System.IO.File.Exists(元URL入) Then
                ' Replaces the first character with _displayPrefix: C:\pics\a.jpg with XYZ becomes
                ' XYZ:\pics\a.jpg.
                If _useDisplayPrefix = True Then
                    元URL入 = _displayPrefix & Mid(元URL入, 2, Len(元URL入) - 1)
                End If
                Try
                    _listWriter.WriteLine(元URL入)
                    書込数 = 書込数 + 1
                Catch ex As Exception
                    ' A failed write closes the file and passes the error on to the caller.
                    _listWriter.Close()
                    Throw
                End Try

                ProgressLabel.Text = "+" & 書込数 & "/" & 全体数 & vbCrLf & 元URL入
                ProgressLabel.Refresh()

                ' Static keeps the last shown second across iterations and across calls, so the
                ' elapsed label is redrawn only when the whole-second count changes.
                Static 表示秒前回 As Long = -1

                Dim 現在時刻 As Date = Now
                Dim 表示秒 As Long = DateDiff(DateInterval.Second, 開始時刻, 現在時刻)
                ' For example, 125 seconds gives 2 minutes and 5 seconds, shown as 02：05; from 100
                ' minutes on, only the last two minute digits show.
                Dim 表示分 As Integer = Int(表示秒 / 60)
                Dim 表示秒剰余数 As Integer = 表示秒 - (表示分 * 60)

                Dim 表示時間 As String = Microsoft.VisualBasic.Right("00" & 表示分, 2) & "：" & Microsoft.VisualBasic.Right("00" & 表示秒剰余数, 2)

                If 表示秒前回 <> 表示秒 Then
                    表示秒前回 = 表示秒
                    ElapsedLabel.Text = 表示時間
                    ElapsedLabel.Refresh()
                End If

                ' Messages are pumped only on existing entries whose index is a multiple of 20;
                ' after a quit request the loop stops, but END is still written and the file
                ' closed.
                If カウント Mod 20 = 0 Then
                    System.Windows.Forms.Application.DoEvents()
                    If _quitRequested Then Exit For
                End If
            End If
        Next
        _listWriter.WriteLine("END")
        _listWriter.Close()
    End Sub


    Private Sub Button強制終了_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ForceQuitButton.Click
        _quitRequested = True
        ' Only the flag is set here; SaveListFile notices it at its next 20-entry check.
        ForceQuitButton.Enabled = True
    End Sub

    Private Sub 置換ONEDRIVE(ByRef 元URL入 As String)
        Dim 置換文字列1 As String = "OneDrive"

        Dim パス指定 As String = System.Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
        パス指定 = System.IO.Path.GetDirectoryName(パス指定)

        If Len(元URL入) < Len(パス指定) Then Exit Sub
        If Mid(元URL入, 1, Len(パス指定)) <> パス指定 Then Exit Sub

        Dim パスより右 As String = Mid(元URL入, Len(パス指定) + 2, Len(元URL入) - Len(パス指定) - 1)
        Dim 上有 As Boolean = 元URL入.Contains(置換文字列1)

        If 上有 Then
            元URL入 = パス指定 & "\" & Mid(元URL入, Len(元URL入) - Len(パスより右) + Len(置換文字列1) + 2, Len(パスより右) - Len(置換文字列1) - 1)
        Else
            元URL入 = パス指定 & "\" & 置換文字列1 & "\" & パスより右
        End If

    End Sub

    ''' <summary>
    ''' Uses the same test and removal as 置換ONEDRIVE, but paths without OneDrive are left as they
    ''' are, so it only ever strips the segment.
    ''' </summary>
    Private Sub 置換元OFF(ByRef 元URL入 As String)
        Dim 置換文字列1 As String = "OneDrive"

        Dim パス指定 As String = System.Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
        パス指定 = System.IO.Path.GetDirectoryName(パス指定)

        If Len(元URL入) < Len(パス指定) Then Exit Sub
        If Mid(元URL入, 1, Len(パス指定)) <> パス指定 Then Exit Sub

        Dim パスより右 As String = Mid(元URL入, Len(パス指定) + 2, Len(元URL入) - Len(パス指定) - 1)
        Dim 上有 As Boolean = 元URL入.Contains(置換文字列1)

        If 上有 Then
            元URL入 = パス指定 & "\" & Mid(元URL入, Len(元URL入) - Len(パスより右) + Len(置換文字列1) + 2, Len(パスより右) - Len(置換文字列1) - 1)
        End If
    End Sub

    ''' <summary>
    ''' Applies only to paths that start with C, are longer than 直上の場所 and begin with it.
    ''' </summary>
    Private Sub 置換元CX(ByRef 元URL入 As String)
        If (Mid(元URL入, 1, 1) <> "C") Then Exit Sub
        If Len(元URL入) <= Len(直上の場所) Then Exit Sub
        If Mid(元URL入, 1, Len(直上の場所)) <> 直上の場所 Then Exit Sub

        Dim 現地先置換元 As String = Mid(元URL入, 1, Len(直上の場所))
        Dim 式 As String
        Dim 入字数 As Integer
        式 = Mid(元URL入, Len(直上の場所) + 1, Len(元URL入) - Len(直上の場所) + 1 - 1)
        For 字数計算 = Len(現地先置換元) + 2 To Len(元URL入)
            Dim 文字数 As String = Mid(元URL入, 字数計算, 1)
            If 文字数 = "\" Then
                式 = Mid(元URL入, 字数計算 + 1, Len(元URL入) - 字数計算)
                字数計算 = 100000
            End If
        Next
        ' Tries each collected profile subfolder in order and takes the first candidate that
        ' exists as a file and is not already the FilePath of any PictureEntries item; if none
        ' qualifies, the path is left unchanged.
        For カウント = 0 To UBound(_folderList)
            Dim 置換先URL As String = _folderList(カウント) & "\" & 式
            If System.IO.File.Exists(置換先URL) Then
                Dim 存在フラグ As Boolean = False
                For 存在カウント = 0 To UBound(PictureEntries)
                    Dim 存在URL As String = PictureEntries(存在カウント).FilePath
                    If (置換先URL = 存在URL) Then
                        存在フラグ = True
                        存在カウント = UBound(PictureEntries)
                    End If
                Next
                If 存在フラグ = False Then
                    元URL入 = 置換先URL
                    Exit Sub
                End If
            End If
        Next

        入字数 = 0
    End Sub

    Private Sub 直上の場所検索()
        Dim 直上の場所 As String
        Dim 下連 As String()

        直上の場所 = System.Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
        直上の場所 = System.IO.Path.GetDirectoryName(直上の場所)
        ' The local variable shadows the field, so the result is copied to the field explicitly.
        Me.直上の場所 = 直上の場所

        ' Starts at -1 so the first kept folder lands at index 0; ReDim Preserve sizes _folderList
        ' to one slot per kept folder, overwriting earlier contents from index 0.
        Dim カウント As Integer = -1
        下連 = System.IO.Directory.GetDirectories(直上の場所)
        For 下カウント = 0 To UBound(下連)

            Dim フォルダ名 As String = System.IO.Path.GetFileName(下連(下カウント))
            ' The listed system folders are skipped so that 置換元CX never uses them as relocation
            ' targets.
            If フォルダ名 = "" Then
                Continue For
            End If
            If フォルダ名 = "AppData" Then
                Continue For
            End If
            If フォルダ名 = "Application Data" Then
                Continue For
            End If
            If フォルダ名 = "Cookies" Then
                Continue For
            End If

            If フォルダ名 = "Favorites" Then
                Continue For
            End If
            If フォルダ名 = "Links" Then
                Continue For
            End If
            If フォルダ名 = "Contacts" Then
                Continue For
            End If
            If フォルダ名 = "Favorites" Then
                Continue For
            End If
            If フォルダ名 = "Searches" Then
                Continue For
            End If
            If フォルダ名 = "Saved Games" Then
                Continue For
            End If
            カウント = カウント + 1
            ReDim Preserve _folderList(カウント)
            _folderList(カウント) = 下連(下カウント)
        Next 下カウント
    End Sub

    Private Sub 終了()
        ' End stops the whole process right after closing, not just this form.
        Me.Close()
        End

    End Sub

End Class
End Namespace
