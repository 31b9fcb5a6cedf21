''' <summary>
''' Finds drives that hold a ゴミ箱もどき folder, lets the user pick one, and then hands off to
''' SharedState.Session with SharedState.TrashFolder set to that drive's folder. On load it shows
''' StartupForm, exits after HelpDialog if any command-line argument is given, then calls ドライブ取得処理
''' to fill SharedState.Names, SharedState.DriveEntries and both lists. With exactly one drive it
''' skips the choice and opens the session straight away. DriveList acts as a single-check list, but
''' only a DriveCombo selection moves on.
''' </summary>
Public Class DriveSelectForm

    Private Sub Formドライブ選択_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load


        ' ShowDialog blocks, so the drive scan starts only after StartupForm closes.
        Dim FormWait As New StartupForm
        FormWait.ShowDialog()


        ' Any argument at all shows HelpDialog, and End then stops the whole process.
        If Command() <> "" Then
            Dim Formダイアログのタブ改名 As New HelpDialog
            Formダイアログのタブ改名.ShowDialog()
            EndProgram()
        End If
        Me.Icon = System.Drawing.Icon.ExtractAssociatedIcon(Application.ExecutablePath)


        Call ドライブ取得処理()

        ' With one candidate the form is shown minimized, made borderless, shrunk to 1x1
        ' off-screen and hidden, so the session opens without a visible chooser.
        If Me.DriveCombo.Items.Count = 1 Then
            Dim ドライブ As String = Me.DriveCombo.Items(0)
            Me.WindowState = FormWindowState.Minimized
            Me.Show()
            Application.DoEvents()
            Me.FormBorderStyle = FormBorderStyle.None
            Me.Show()

            Me.Size = New Size(1, 1)
            Me.Location = New Point(-1, -1)
            Me.WindowState = FormWindowState.Normal
            Me.Hide()
            SharedState.TrashFolder = ドライブ & "\" & "ゴミ箱もどき"
            SharedState.Session.Show()

        End If

    End Sub

    Private Sub EndProgram()
        End
    End Sub

    Sub ドライブ取得処理()

        Dim USBの数 As Integer = 0

        ' Entries come as root paths like "E:\", which is why the third character is tested below.
        Dim ドライブ名s() As String = Environment.GetLogicalDrives

        For i As Integer = 0 To ドライブ名s.Length - 1
            Dim ドライブ名 As String = ドライブ名s(i)

            Dim DriveTypeValue As System.IO.DriveType = My.Computer.FileSystem.GetDriveInfo(ドライブ名).DriveType
            If DriveTypeValue.ToString = "CDRom" Then
                Continue For
            End If

            ' Removable drives are counted before the readiness and folder checks, so the count
            ' feeds the "no folder" message even when no drive qualifies.
            If DriveTypeValue.ToString = "Removable" Then
                USBの数 = USBの数 + 1
            End If

            Dim RD As String = ドライブ名s(i)

            If My.Computer.FileSystem.GetDriveInfo(RD).IsReady = False Then
                Continue For
            End If


            Dim elements() As String = System.IO.Directory.GetFileSystemEntries(RD)

            If elements.Length < 1 Then
                Continue For
            End If


            Dim ゴミ箱もどきフォルダ As String = RD & "\" & "ゴミ箱もどき"

            ' For "E:\" the third character is "\", giving "E:\ゴミ箱もどき" instead of a doubled
            ' separator.
            If Mid(RD, 3, 1) = "\" Then
                ゴミ箱もどきフォルダ = RD & "ゴミ箱もどき"
            End If


            If System.IO.Directory.Exists(ゴミ箱もどきフォルダ) = False Then
                Continue For
            End If

            ' Grows Names by one slot: a Nothing array throws and is recreated with one slot, an
            ' empty first slot is reused, and otherwise {"E:\"} becomes two slots with "F:\"
            ' stored last.
            Try
                If SharedState.Names(0) = "" Then
                    ReDim Preserve SharedState.Names(0)
                Else
                    ReDim Preserve SharedState.Names(SharedState.Names.Length)
                End If

            Catch ex As Exception
                ReDim SharedState.Names(0)
            End Try

            SharedState.Names(SharedState.Names.Length - 1) = RD


            Try

            Catch ex As Exception

            End Try


        Next

        ' An empty first slot here means no drive qualified; the timer calls FileListForm.ExitApp
        ' after 5000 ms, and ExitApp is also called directly once the message box closes.
        If SharedState.Names.Length <= 1 Then
            If SharedState.Names(0) = "" Then
                Dim massage As Integer = 0

                RefreshTimer.Interval = 5000


                RefreshTimer.Enabled = True


                If (USBの数) >= 1 Then

                    MsgBox("USBドライブにゴミ箱もどきフォルダがありません")
                Else
                    MsgBox("USBドライブが見つかりません")
                End If


                FileListForm.ExitApp()

            End If
        End If

        '配列を変更
        ReDim SharedState.DriveEntries(SharedState.Names.Length - 1)


        ' Takes the first three characters of the startup path, e.g. "C:\" from "C:\Tools", to
        ' match the format of the Names entries.
        Dim AppDrive As String = Mid(Application.StartupPath, 1, 3)

        For ii As Integer = 0 To SharedState.Names.Length - 1

            'ドライブレター


            Dim ドライブ文字列 As String = SharedState.Names(ii)

            SharedState.DriveEntries(ii).ドライブレター = ドライブ文字列

            If ドライブ文字列 = "" Then Continue For


            'ゴミ箱もどきフォルダ
            Dim ゴミ箱 As String = ドライブ文字列 & "\" & "ゴミ箱もどき"

            If System.IO.Directory.Exists(ゴミ箱) = False Then 'フォルダが存在しない場合
                Continue For
            End If

            Dim ドライブタイプ As System.IO.DriveType = My.Computer.FileSystem.GetDriveInfo(ドライブ文字列).DriveType

            ' The flag is False for the drive the program runs from and True for removable or CD
            ' drives; other drive types keep the default value.
            If ドライブ文字列 = AppDrive Then
                SharedState.DriveEntries(ii).起動済みのドライブ = False

            ElseIf ドライブタイプ.ToString = "Removable" Then
                SharedState.DriveEntries(ii).起動済みのドライブ = True

            ElseIf ドライブタイプ.ToString = "CDRom" Then
                SharedState.DriveEntries(ii).起動済みのドライブ = True

            End If


        Next

        ' Both controls get the same entries in the same order, so an index means the same drive
        ' in each.
        For i As Integer = 0 To SharedState.DriveEntries.Length - 1 '--------------------------------

            Dim ドライブレター As String = SharedState.DriveEntries(i).ドライブレター

            Me.DriveList.Items.Add(ドライブレター)
            Me.DriveCombo.Items.Add(ドライブレター)

        Next
    End Sub

    Private Sub DriveList_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DriveList.MouseUp
        Dim index As Integer = Me.DriveList.SelectedIndex
        If index < 0 Then
            Exit Sub
        End If

        Me.DriveList.SetItemChecked(index, True)
        Me.DriveList.Refresh()
        Exit Sub
    End Sub

    ''' <summary>
    ''' Clears every check and then checks only the selected row, so at most one drive is checked.
    ''' </summary>
    Private Sub DriveList_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DriveList.SelectedIndexChanged
        Dim index As Integer = DriveList.SelectedIndex

        If index < 0 Then
            Exit Sub
        End If
        Dim itemText As String = DriveList.SelectedItem.ToString

        'すべてのチェックを解除する
        For i As Integer = 0 To Me.DriveList.Items.Count - 1 Step 1
            Me.DriveList.SetItemChecked(i, False)
        Next

        Me.DriveList.SetItemChecked(index, True)
        Me.DriveList.Refresh()
    End Sub

    Private Sub RefreshTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RefreshTimer.Tick

        FileListForm.ExitApp()
    End Sub


    ''' <summary>
    ''' Selecting a drive hides this form and opens the session on that drive's ゴミ箱もどき folder.
    ''' </summary>
    Private Sub DriveCombo_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DriveCombo.SelectedIndexChanged
        Dim ドライブ As String = Me.DriveCombo.SelectedItem

        If ドライブ = "" Then
            Exit Sub
        End If

        Me.Hide()
        SharedState.TrashFolder = ドライブ & "\" & "ゴミ箱もどき"
        SharedState.Session.Show()
    End Sub
End Class
