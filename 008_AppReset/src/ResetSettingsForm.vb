''' <summary>
''' Removes the settings files, cache folders, flag files and shortcuts that a viewer program leaves
''' in the user's application-data, Pictures, desktop, Startup, SendTo and System folders. The reset
''' button runs 設定リセット実行, which performs each deletion group only when its checkbox is ticked and
''' runs a fixed set of clean-up steps every time; 全てリセット performs every group without reading any
''' checkbox. Many helpers delete the files in one folder and then remove the folder only when it is
''' empty, so nested folders must be cleared before their parents. After a reset the process is
''' ended with End, either directly or through ResetTimer, and some failures also end it after a
''' message. DeleteAllCheck and the thirteen item checkboxes are kept consistent through TickingAll
''' and CheckBox_All_Check.
''' </summary>
Public Class ResetSettingsForm

    ''' <summary>
    ''' Holds a bare file name; 透かし合成保存設定消去 joins it onto the DragDrop subfolder path before
    ''' deleting the file.
    ''' </summary>
    Public SettingsFileName As String = "透かし合成保存設定.dat"
    ''' <summary>
    ''' Holds the application-data root; 透け紙Changer消去 builds its folder path under it.
    ''' </summary>
    Private FolderPath As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.ApplicationData)
    Public AppMutex As System.Threading.Mutex
    ''' <summary>
    ''' ShortCutリセット sets this when the icons folder cannot be removed. Both resets then end the
    ''' process at once, skipping their remaining steps and their final message.
    ''' </summary>
    Dim ViewerSikyuNem As Boolean = False
    '設定のストレッジ
    Dim ShortCutNum As Object() = {"", "_",
                                  "0_", "0",
                                  "1", "1_",
                                  "2", "2_",
                                  "3", "3_",
                                  "4", "4_",
                                  "5", "5_",
                                  "6", "6_",
                                  "7", "7_",
                                  "8", "8_",
                                  "9", "9_"}

    ''' <summary>
    ''' Cache folder that Viewer保存folda消去 removes along with everything inside it. 設定リセット実行 builds
    ''' the same path so it can clear the thumbnail and flag subfolders first.
    ''' </summary>
    Public ViewerCacheFolder As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.ApplicationData) & "\Galrero\半透明Viewer_"

    ''' <summary>
    ''' True only while CheckBox全部削除_CheckedChanged ticks all the item boxes; see the comment there.
    ''' </summary>
    Dim TickingAll As Boolean = False

    ''' <summary>
    ''' The start check is modal, so the form appears only after it is closed. TestFile.Flag in the
    ''' application-data root is then removed.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim gf1 As New StartupForm
        gf1.ShowDialog()
        TestFileFlag消去()
    End Sub

    ''' <summary>
    ''' Resets every item without reading the checkboxes, then ends the process.
    ''' </summary>
    Private Sub 全てリセット()
        Dim ans As MsgBoxResult
        ' Answering No ends the process with End instead of returning to the form.
        ans = MsgBox("半透明Viewerの設定を全て消去しますか" & vbCrLf _
                & "一度消去したら元には戻せません", MsgBoxStyle.YesNo)
        If ans = MsgBoxResult.No Then
            End
        End If

        ' The leading backslash is needed because DeleteFileToRecycleBin appends the name directly
        ' to the System folder path.
        Dim filename As String = "\びゅう改スクリーンセーバー.scr"
        DeleteFileToRecycleBin(filename)
        TempFlagが残るときに消去()
        ' Deletes the whole cache folder permanently; any failure is caught and ignored inside the
        ' helper.
        Viewer保存folda消去()
        SendToFlag消去()
        StartUp短切削除()
        DragDropGif消去()
        軌跡Folda消去()
        軌跡MyPicture保存のナンバー消す()
        型マスクMyPicture保存のナンバー消す()
        短切削除()
        ' 短切削除, two lines up, must run before this call. It empties the nested folder, and this
        ' step removes the parent folder only when no files or subfolders are left in it.
        Viewer短切短切色々()
        Exeのみの短切削除()

        ' DeleteFileFromAppFolders looks for each name in all three app folders. Unlike the
        ' selective list, this one also includes the startup-OK flag and the memo text files.
        Dim names() As String
        names = New String() {
              "Read画像123.gif", "半透明Viewerダブり位置.dat", "透け紙ChangerF.dat",
              "半透明ViewerF.dat", "半透明ViewerSize.dat", "半透明Viewer設定.dat",
              "Viewer起動時間計測.dat", "Viewerのコマンド保存設定.dat", "半Viewer.dat",
              "SaveButtonCG.png", "Viewer画像CG切り抜き.png", "Viewer画像元型CG切り抜き.png",
              "半透明Viewer色情報.dat", "詳細情報位置.txt", "詳細表示保存設定.dat",
              "Viewer起動OK.Flag",
              "Viewer調査中断.Flag",
              "Viewer不備あり.Flag",
              "Viewerコマンド今のOption.dat",
              "半透明Viewer設定_.dat",
              "軌跡作成中.dat",
              "半透明ViewerReadFolda.dat",
              "オプションData.dat",
              "オプションData一覧.dat",
              "ViewerVersion.dat",
              "メモ.txt",
              "Viewerのコマンド_メモ.txt",
              "Viewerのコマンド_メモ2.txt",
              "Viewerのコマンド_メモ3.txt",
              "Viewerのコマンド_メモ4.txt",
              "",
              "",
              "",
              "",
              "",
              "",
              "",
              "",
              "",
              ""}
        Dim FName As String
        For Each FName In names
            ' Empty entries are skipped, so a blank name is never joined onto a folder path.
            If FName = "" Then
                Continue For
            End If
            DeleteFileFromAppFolders(FName)
        Next FName
        ' Removes desktop links whose target is the viewer executable or one of its suffixed
        ' variants.
        Viewer半透明ViewerEXEOptionないとき削除()
        TempFlagが残るときに削除()
        透け紙Changer消去()
        ShortCutリセット()
        ' ShortCutリセット sets ViewerSikyuNem when its folder could not be removed; in that case the
        ' process ends here without the success message.
        If ViewerSikyuNem = True Then End
        短切り削除_Viewer()
        半透明Viewer保存folda空白たたみ()
        ' The timer is enabled before the modal message so its Tick handler, which calls End, can
        ' end the process while the box is still open.
        ResetTimer.Enabled = True
        MsgBox("半透明Viewerの設定を全てリセットしました")
        End

    End Sub

    ''' <summary>
    ''' Runs the selective reset from ResetButton after the user confirms. Each checkbox guards one
    ''' deletion group. The temp flags, the DragDrop Gif folder, the Exe-only shortcuts, the
    ''' 透け紙Changer folder, one desktop link and the empty-folder pruning run every time. A locked
    ''' file in a folder cleared by Folda_ファイル消す ends the process with a message before any later
    ''' step runs.
    ''' </summary>
    Private Sub 設定リセット実行()

        Dim filename As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.ApplicationData)
        filename = filename & "\Galrero\半透明Viewer_"
        Dim Folder As String
        ' When the cache folder is missing, an empty array is used so the loop does nothing.
        For Each Folder In If(System.IO.Directory.Exists(filename), System.IO.Directory.GetDirectories(filename), New String() {})
            Dim FolderName As String = System.IO.Path.GetFileName(Folder)
            ' Matches subfolders whose first seven characters are the thumbnail prefix and that
            ' have at least two more, e.g. the prefix followed by "01" (nine characters). The
            ' folder named exactly with the prefix is handled next.
            If Len(FolderName) >= 9 AndAlso Mid(FolderName, 1, 7) = "CGサムネイル" Then
                Folda_ファイル消す(Folder)
            End If
        Next Folder
        ' Each Folda_ファイル消す call may end the process if one of its files is locked.
        Folder = filename & "\CGサムネイル"
        Folda_ファイル消す(Folder)

        Folder = filename & "\ViewerFlagTemp"
        Folda_ファイル消す(Folder)
        '消去
        Dim ScreenSaverName As String = "\びゅう改スクリーンセーバー.scr"
        ' Sends the screen saver file in the System folder to the recycle bin.
        If ScreenSaverCheck.Checked = True Then
            DeleteFileToRecycleBin(ScreenSaverName)
        End If

        ' This step runs whatever the checkboxes say.
        TempFlagが残るときに消去()
        If SettingsFolderCheck.Checked = True Then Viewer保存folda消去()

        If SendToFolderCheck.Checked = True Then
            SendToFlag消去()
        End If

        If StartUpFolderCheck.Checked = True Then
            StartUp短切削除()
        End If

        DragDropGif消去()

        ' TrailFolderCheck controls two steps: the trail folder in application data and the trail
        ' data folder under Pictures.
        If TrailFolderCheck.Checked = True Then
            軌跡Folda消去()
        End If

        If TrailFolderCheck.Checked = True Then
            軌跡MyPicture保存のナンバー消す()
        End If

        If MaskFolderCheck.Checked = True Then
            型マスクMyPicture保存のナンバー消す()
        End If

        ' This must run before Viewer短切短切色々. It empties the nested folder so the parent can later
        ' be found empty and removed.
        If SphericalShortcutCheck.Checked = True Then
            短切削除()
        End If

        If SampleShortcut4Check.Checked = True Then
            Viewer短切短切色々()
        End If

        ' This box covers only the startup-OK flag, and the settings list below leaves that flag
        ' out.
        If VerifyInfoCheck.Checked = True Then
            DeleteFileFromAppFolders("Viewer起動OK.Flag")
        End If

        If SettingsFolderCheck.Checked = True Then
            Viewer保存folda消去()
        End If
        ' Always runs. It does nothing when the Exe-only settings file is absent from the
        ' executable's folder.
        Exeのみの短切削除()
        ' Uses the same pattern as 全てリセット: blank entries are skipped and each name is tried in the
        ' three app folders.
        If SettingsFileCheck.Checked = True Then
            Dim names() As String
            names = New String() {
            "Read画像123.gif", "半透明Viewerダブり位置.dat", "透け紙ChangerF.dat",
            "半透明ViewerF.dat", "半透明ViewerSize.dat", "半透明Viewer設定.dat",
            "Viewer起動時間計測.dat", "Viewerのコマンド保存設定.dat", "半Viewer.dat",
            "SaveButtonCG.png", "Viewer画像CG切り抜き.png", "Viewer画像元型CG切り抜き.png",
            "半透明Viewer色情報.dat", "詳細情報位置.txt", "詳細表示保存設定.dat",
            "Viewer調査中断.Flag",
            "Viewer不備あり.Flag",
            "Viewerコマンド今のOption.dat",
            "半透明Viewer設定_.dat",
            "軌跡作成中.dat",
            "半透明ViewerReadFolda.dat",
            "オプションData.dat",
            "オプションData一覧.dat",
            "ViewerVersion.dat",
            "Gif調べない.txt",
            "",
            "",
            "",
            "",
            ""}

            Dim FName As String
            For Each FName In names
                If FName = "" Then
                    Continue For
                End If
                DeleteFileFromAppFolders(FName)
            Next FName

            ' Also removes the marker file of the same name from the Pictures folder; a failed
            ' delete there is ignored.
            Dim Gifない As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.MyPictures) & "\Gif調べない.txt"
            If System.IO.File.Exists(Gifない) = True Then
                Try
                    System.IO.File.Delete(Gifない)
                Catch e As Exception

                End Try
            End If

        End If

        If OptionRemoveCheck.Checked = True Then
            Viewer半透明ViewerEXEOptionないとき削除()
        End If

        ' Repeats the flag-folder clean-up, through its alias, after the other deletions.
        TempFlagが残るときに削除()
        透け紙Changer消去()

        ' If the icons folder is locked, this sets ViewerSikyuNem and the next check ends the
        ' process.
        If SemiTransparentShortcutCheck.Checked = True Then
            ShortCutリセット()
        End If

        If ViewerSikyuNem = True Then End
        短切り削除_Viewer()
        半透明Viewer保存folda空白たたみ()
        ' As in 全てリセット, the timer ends the process even if the box stays open; 終了処理 closes the
        ' form otherwise.
        ResetTimer.Enabled = True
        MsgBox("半透明Viewerの選択項目の設定をリセットしました")
        終了処理()
    End Sub

    ''' <summary>
    ''' Prunes empty folders one level deep under the app-data subfolder. If the root is already
    ''' empty it is removed at once; otherwise each empty direct subfolder is removed and the root
    ''' is checked again. Example: a root holding only an empty DragDrop folder loses DragDrop in
    ''' the loop and is itself deleted on the recheck. A subfolder that contains an empty folder is
    ''' left in place.
    ''' </summary>
    Private Sub 半透明Viewer保存folda空白たたみ()
        Dim Folder As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.ApplicationData) & "\Galrero"
        If System.IO.Directory.Exists(Folder) = False Then Exit Sub

        Dim entries() As String
        entries = System.IO.Directory.GetFileSystemEntries(Folder)

        If entries.Length <= 0 Then
            '空
            Try
                System.IO.Directory.Delete(Folder)
            Catch ex As Exception
            End Try

            Exit Sub
        End If
        Dim subFolder As String
        ' Only direct subfolders are inspected, so an empty folder nested deeper keeps its parent
        ' alive.
        entries = System.IO.Directory.GetDirectories(Folder)

        For Each subFolder In entries
            'サブフォルダ内のファイルの一覧を取得する
            Dim filePaths As String()
            If System.IO.Directory.Exists(subFolder) Then

                filePaths = System.IO.Directory.GetFileSystemEntries(subFolder)

                If filePaths.Length <= 0 Then
                    Try
                        System.IO.Directory.Delete(subFolder)
                    Catch ex As Exception
                        ' A failed delete is not retried; the pause only delays moving on to the
                        ' next folder.
                        System.Threading.Thread.Sleep(100)
                    End Try
                End If
            End If
        Next subFolder

        ' The entries are read again so the root is removed if the loop emptied it.
        entries = System.IO.Directory.GetFileSystemEntries(Folder)

        If entries.Length <= 0 Then
            '空
            Try
                System.IO.Directory.Delete(Folder)
            Catch ex As Exception
                System.Threading.Thread.Sleep(100)
            End Try
        End If

    End Sub

    ''' <summary>
    ''' PCに既にある設定保存を消去用
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub 透かし合成保存設定消去()
        FolderPath = FolderPath & "\Galrero\DragDrop"
        ' Creating the folder when it is missing keeps the entry listing below from failing on a
        ' path that does not exist.
        If System.IO.Directory.Exists(FolderPath) = False Then
            System.IO.Directory.CreateDirectory(FolderPath)
        End If
        SettingsFileName = FolderPath & "\" & SettingsFileName
        If System.IO.File.Exists(SettingsFileName) = True Then
            System.IO.File.Delete(SettingsFileName)
        End If

        Dim subFolder As String
        Dim entries() As String
        entries = System.IO.Directory.GetFileSystemEntries(FolderPath)
        ' If the settings file was the last entry, the DragDrop folder is removed, and then its
        ' parent too if that left the parent empty.
        If entries.Length = 0 Then
            System.IO.Directory.Delete(FolderPath)
            subFolder = System.IO.Path.GetDirectoryName(FolderPath)
            Dim subentries() As String

            subentries = System.IO.Directory.GetFileSystemEntries(subFolder)

            If subentries.Length = 0 Then
                System.IO.Directory.Delete(subFolder)
            End If

        End If
    End Sub

    ''' <summary>
    ''' Removes one fixed-name link from the desktop if it exists.
    ''' </summary>
    Private Sub 短切り削除_Viewer()
        Dim Folder As String

        Folder = System.Environment.GetFolderPath(System.Environment.SpecialFolder.Desktop)
        Folder = Folder & "\設定_リセットの短切.lnk"
        If System.IO.File.Exists(Folder) Then
            System.IO.File.Delete(Folder)
        End If

    End Sub

    ''' <summary>
    ''' Ends the process on the first tick. Both resets enable the timer just before their final
    ''' message.
    ''' </summary>
    Private Sub ResetTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ResetTimer.Tick
        End
    End Sub

    ''' <summary>
    ''' Deletes every file directly in the folder, then removes the folder only when it has no
    ''' subfolders. A file that cannot be deleted is shown by path and the process ends. A missing
    ''' folder returns at once.
    ''' </summary>
    Private Sub Folda_ファイル消す(ByVal Folda_name As String)
        If System.IO.Directory.Exists(Folda_name) = False Then Exit Sub

        Dim i As Integer
        Dim entries() As String
        entries = System.IO.Directory.GetFiles(Folda_name)

        If entries.Length = 0 Then
        Else
            'ファイル消去
            Dim name As String
            For Each name In entries
                If System.IO.File.Exists(name) Then
                    Try
                        '早く消す
                        FileSystem.Kill(name)
                    Catch ex As Exception
                        ' Enabling the timer first lets the process end even if the message box is
                        ' never answered.
                        ResetTimer.Enabled = True
                        MsgBox(name & vbCrLf _
                                     & "このファイルが開いているのでファイルを消去できません")
                        End
                    End Try
                End If
            Next name
        End If

        entries = System.IO.Directory.GetDirectories(Folda_name)
        ' A folder with subfolders stays in place, with its own files already gone.
        If entries.Length >= 1 Then
            Exit Sub
        End If

        '空
        i = 0
        ' Allows up to five delete attempts. Failures one to four sleep one second and retry; the
        ' fifth failure shows the message and ends the process.
        Do
            Try
                '早く消す
                System.IO.Directory.Delete(Folda_name)
            Catch ex As Exception
                i = i + 1
                If i < 5 Then
                    System.Threading.Thread.Sleep(1000)
                    Continue Do
                Else

                    ResetTimer.Enabled = True
                    MsgBox(Folda_name & vbCrLf _
                            & "このフォルダかフォルダ内のファイルが開いているので" _
                            & "フォルダを消去できません")
                    End

                End If
            End Try
            ' Reached after a successful delete, and leaves the loop.
            Exit Do
        Loop
    End Sub

    Private Sub 透け紙Changer消去()
        Dim FolderName As String
        ' Uses the FolderPath field, so the folder is looked up under the application-data root.
        FolderName = FolderPath & "\Galrero\透け紙Changer"
        Folda_ファイル消す(FolderName)
    End Sub

    ''' <summary>
    ''' Deletes the named file from the DragDrop, viewer cache and 透け紙Changer subfolders in turn. A
    ''' folder that does not hold the file is skipped.
    ''' </summary>
    Public Sub DeleteFileFromAppFolders(ByVal file As String)
        Dim i As Integer

        For i = 1 To 3
            Dim k As Integer
            Dim filepath As String
            filepath = System.Environment.GetFolderPath(System.Environment.SpecialFolder.ApplicationData)

            Select Case i
                Case 1
                    filepath = filepath & "\Galrero\DragDrop"
                Case 2
                    filepath = filepath & "\Galrero\半透明Viewer_"

                Case 3
                    filepath = filepath & "\Galrero\透け紙Changer"

            End Select

            ' Each folder gets up to six attempts with 100 ms pauses. On the sixth failure k
            ' reaches 6, the k <= 5 test fails and the loop gives up without reporting anything.
            k = 0
            Do
                Try
                    Dim DeleteName As String = filepath & "\" & file
                    If System.IO.File.Exists(DeleteName) = True Then
                        System.IO.File.Delete(DeleteName)
                    End If
                Catch ex As System.Exception
                    System.Threading.Thread.Sleep(100)
                    k = k + 1
                    If k <= 5 Then
                        Continue Do
                    End If
                End Try
                Exit Do
            Loop
        Next i
    End Sub

    Private Sub Flagファイル削除_Rate()

    End Sub

    ''' <summary>
    ''' Removes the desktop link with the given base name, plus its shortcut and copy variants for
    ''' counters 1 to 9.
    ''' </summary>
    Private Sub Desktop内のショートカット消す(ByVal strFileNames As String)
        Dim n As Integer
        Dim fpathname As String
        Dim fpath As String
        Dim name As String
        Dim DefaultName As String

        fpath = System.Environment.GetFolderPath(System.Environment.SpecialFolder.Desktop) & "\"
        DefaultName = "ステンドグラス8.lnk"

        fpathname = fpath & strFileNames & ".lnk"
        If System.IO.File.Exists(fpathname) Then System.IO.File.Delete(fpathname)

        'ユーザーが複数とした場合　半透明Viewer (2)とか
        For n = 1 To 9
            ' For n = 1 the names carry no counter; from n = 2 on, " (n)" is added. For example, n
            ' = 3 gives "<name> - ショートカット (3).lnk" and "<name> - コピー (3).lnk".
            fpathname = fpath & strFileNames & " - ショートカット"
            If n >= 2 Then
                fpathname = fpathname & " (" & CStr(n) & ")"
            End If
            name = fpathname & ".lnk"
            If System.IO.File.Exists(name) Then System.IO.File.Delete(name)
            ' This is the copy of a shortcut, e.g. "<name> - ショートカット - コピー.lnk".
            name = fpathname & " - コピー.lnk"
            If System.IO.File.Exists(name) Then System.IO.File.Delete(name)

            fpathname = fpath & strFileNames & " - コピー"
            If n >= 2 Then
                fpathname = fpathname & " (" & CStr(n) & ")"
            End If
            name = fpathname & ".lnk"
            If System.IO.File.Exists(name) Then System.IO.File.Delete(name)

        Next n
    End Sub

    ''' <summary>
    ''' Reads two file names from a settings file in the executable's folder and removes their
    ''' "の短切.lnk" links from both the desktop and the Startup folder.
    ''' </summary>
    Private Sub Exeのみの短切削除()
        'Desktop、Startupの短切を削除
        Dim ExeName As String = Nothing
        Dim SKName As String = Nothing
        Dim Name As String
        Dim FName As String
        Dim i As Integer

        FName = "Exeのみ初期設定.dat"
        FName = System.Windows.Forms.Application.StartupPath & "\" & FName
        If System.IO.File.Exists(FName) = False Then Exit Sub
        ' FreeFile supplies an unused file number, and FileClose releases it before any deletion
        ' happens.
        i = FreeFile()
        FileOpen(i, FName, OpenMode.Input)
        'Exe名
        Input(i, ExeName)
        Input(i, SKName)
        FileClose(i)

        ' Drops the last four characters, the extension. For example, "Tool.exe" becomes "Tool",
        ' so the link looked for is "Toolの短切.lnk".
        ExeName = Mid(ExeName, 1, Len(ExeName) - 4)
        SKName = Mid(SKName, 1, Len(SKName) - 4)

        '後ろにの短切がつく
        Name = System.Environment.GetFolderPath(System.Environment.SpecialFolder.Desktop) & "\" & ExeName & "の短切.lnk"
        If System.IO.File.Exists(Name) = True Then
            System.IO.File.Delete(Name)
        End If

        Name = System.Environment.GetFolderPath(System.Environment.SpecialFolder.Startup) & "\" & ExeName & "の短切.lnk"
        If System.IO.File.Exists(Name) = True Then
            System.IO.File.Delete(Name)
        End If

        Name = System.Environment.GetFolderPath(System.Environment.SpecialFolder.Desktop) & "\" & SKName & "の短切.lnk"
        If System.IO.File.Exists(Name) = True Then
            System.IO.File.Delete(Name)
        End If

        Name = System.Environment.GetFolderPath(System.Environment.SpecialFolder.Startup) & "\" & SKName & "の短切.lnk"
        If System.IO.File.Exists(Name) = True Then
            System.IO.File.Delete(Name)
        End If

    End Sub

    ''' <summary>
    ''' Removes fixed-name desktop links and the icons folder on the desktop. Pass 1 clears the 短切色々
    ''' subfolder and pass 2 the icons folder itself; each pass deletes the files first, then the
    ''' folder tree.
    ''' </summary>
    Private Sub ShortCutリセット()

        Dim Folder As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.Desktop)
        Dim Name As String
        Dim Finame As String
        Dim n As Integer
        Dim i As Integer

        Name = Folder & "\半透明Viewer2の短切.lnk"
        If System.IO.File.Exists(Name) = True Then
            System.IO.File.Delete(Name)
        End If

        For i = 1 To 2
            Finame = Folder & "\半透明ViewerIcons"
            If i = 1 Then
                Finame = Finame & "\短切色々"
            End If

            n = 5
            If System.IO.Directory.Exists(Finame) = True Then
                Dim Files() As String = System.IO.Directory.GetFiles(Finame)
                If Files.Length >= 1 Then
                    Dim fileName As String
                    For Each fileName In Files
                        Name = fileName
                        If System.IO.File.Exists(Name) = True Then
                            System.IO.File.Delete(Name)
                        End If
                    Next fileName
                End If
                ' Waits one second after deleting the files, before the recursive folder delete.
                System.Threading.Thread.Sleep(1000)

                Try
                    ' If the folder cannot be removed, this creates a desktop link to the running
                    ' program and asks the user to close the folder and run again. ViewerSikyuNem
                    ' then makes the caller end the process, and the remaining links in this
                    ' method are left in place.
                    System.IO.Directory.Delete(Finame, True)
                Catch ex As Exception
                    '作成
                    Call ShortCut作成(" ", " ")
                    MsgBox("半透明ViewerIcons フォルダを閉じてから再実行して下さい。")
                    System.Threading.Thread.Sleep(3000)
                    ViewerSikyuNem = True

                    Exit Sub
                End Try

            End If
        Next i

        ' The same link is checked again after the folder work.
        Name = Folder & "\半透明Viewer2の短切.lnk"
        If System.IO.File.Exists(Name) = True Then
            System.IO.File.Delete(Name)
        End If

        'びゅう改 初めて使う
        Name = Folder & "\びゅう改 初めて使うの短切.lnk"
        If System.IO.File.Exists(Name) = True Then
            System.IO.File.Delete(Name)
        End If

        'Viewerメニュー
        Name = Folder & "\Viewerメニューの短切.lnk"
        If System.IO.File.Exists(Name) = True Then
            System.IO.File.Delete(Name)
        End If

    End Sub

    ''' <summary>
    ''' Creates a desktop link through WScript.Shell to the running executable, named after it with
    ''' "の短切.lnk". Both parameters are reassigned on entry, so the link's location and target do not
    ''' depend on the arguments. An existing link with that name is left unchanged.
    ''' </summary>
    Private Sub ShortCut作成(ByVal FactPathName As Object, ByVal PathName As Object)
        FactPathName = System.Environment.GetFolderPath(System.Environment.SpecialFolder.Desktop)

        PathName = System.Windows.Forms.Application.ExecutablePath

        Dim f As String
        f = System.IO.Path.GetFileNameWithoutExtension(PathName)

        Dim SM = CreateObject("WScript.Shell", "")
        Dim LinkName As String
        Dim SC
        Dim FolderName As String = CStr(FactPathName)
        LinkName = FolderName & "\" & f & "の短切.lnk"
        If System.IO.File.Exists(LinkName) = True Then
            Exit Sub
        End If
        SC = SM.createshortcut(LinkName)
        With SC
            .targetpath = PathName
            ' Window style 1 opens the target in a normal window.
            .windowstyle = 1
            .description = f & " ShortCut"
            ' The link's working directory is the desktop.
            .WorkingDirectory = FolderName
            .save()
        End With
    End Sub

    ''' <summary>
    ''' Opens an existing .lnk through WScript.Shell and returns its target path, its icon file
    ''' path, and whether the target exists as a file or a folder.
    ''' </summary>
    Public Sub ReadShortcutInfo(ByVal ExeName As String, ByRef GetAppName As String, ByRef GetIconName As String, ByRef FlagEXE存在 As Boolean)

        Dim IconText As String
        Dim SM = CreateObject("WScript.Shell", "")

        Dim link As String

        link = ExeName
        Dim SC = SM.createshortcut(link)
        GetAppName = SC.targetpath
        FlagEXE存在 = False
        If System.IO.File.Exists(GetAppName) = True Then
            FlagEXE存在 = True
        ElseIf System.IO.Directory.Exists(GetAppName) = True Then

            FlagEXE存在 = True
        End If
        ' This value is replaced below by the comma-stripped version.
        GetIconName = SC.Iconlocation.ToString()

        IconText = SC.Iconlocation.ToString()

        ' Keeps the text up to the last comma, which drops the icon index: "C:\x\app.exe,0"
        ' becomes "C:\x\app.exe". Without a comma the whole string is kept. Setting i to 1 ends
        ' the loop after the Next step.
        Dim keptLength As Integer = Len(IconText)
        Dim i As Integer
        For i = Len(IconText) To 1 Step -1
            If Mid(IconText, i, 1) = "," Then
                keptLength = i - 1
                i = 1
            End If
        Next i
        IconText = Mid(IconText, 1, keptLength)
        GetIconName = IconText
    End Sub

    ''' <summary>
    ''' Scans the desktop for .lnk files whose target file name is the viewer base name, followed by
    ''' one of the ShortCutNum suffixes and ".exe", and deletes those links.
    ''' </summary>
    Private Sub Viewer半透明ViewerEXEOptionないとき削除()

        Dim entries() As String
        Dim Folder As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.Desktop)
        entries = System.IO.Directory.GetFiles(Folder)
        Dim filename As String
        Dim FGet As Boolean
        Dim GetApp As String = Nothing
        Dim GetIconEXE As String = Nothing
        Dim suffixIndex As Integer

        For Each filename In entries
            If System.IO.Path.GetExtension(filename).ToLower <> ".lnk" Then
                Continue For
            End If

            ' GetApp and the other outputs are overwritten for each link.
            Call ReadShortcutInfo(filename, GetApp, GetIconEXE, FGet)

            ' 最後の"\"の位置より後ろを取得する
            Dim strFile As String
            strFile = System.IO.Path.GetFileName(GetApp)

            ' 最後の"."の位置より後ろを取得する
            Dim strExt As String
            strExt = System.IO.Path.GetExtension(GetApp)

            ' Targets without an .exe extension, folders included, are ignored.
            If strExt <> "" AndAlso strExt.ToLower = ".exe" Then

                ' ShortCutNum holds 22 suffixes: empty, "_", and each digit 0 to 9 with and
                ' without a trailing "_". The comparison ignores case; a target ending in the
                ' suffix "3_" matches only the entry "3_".
                For suffixIndex = 0 To UBound(ShortCutNum)
                    Dim gatagata As String
                    gatagata = "半透明Viewer" & ShortCutNum(suffixIndex) & ".exe"

                    If strFile.ToLower <> gatagata.ToLower Then
                        Continue For
                    End If

                    '見つけて削除
                    System.IO.File.Delete(filename)
                Next suffixIndex
            End If
        Next filename

    End Sub

    ''' <summary>
    ''' Clears the 短切色々 folder, looked for first directly on the desktop and then under the icons
    ''' folder. Each failed file delete is ignored, and the folder is removed only when no files or
    ''' subfolders remain.
    ''' </summary>
    Private Sub Viewer短切短切色々()
        Dim Folder As String
        Folder = System.Environment.GetFolderPath(System.Environment.SpecialFolder.Desktop)
        Folder = Folder & "\短切色々"
        If System.IO.Directory.Exists(Folder) = False Then
            Folder = System.Environment.GetFolderPath(System.Environment.SpecialFolder.Desktop)
            Folder = Folder & "\半透明ViewerIcons\短切色々"
            If System.IO.Directory.Exists(Folder) = False Then
                Exit Sub
            End If
        End If

        If System.IO.Directory.Exists(Folder) = False Then Exit Sub

        Dim nameFolder() As String
        Dim entries() As String = System.IO.Directory.GetFiles(Folder)

        Dim name As String
        For Each name In entries
            Try
                'すべてのファイルを消して
                System.IO.File.Delete(name)
            Catch e As Exception
            End Try
        Next name
        'すべてのファイルを消したらフォルダを削除
        'ただし空のフォルダでないとき消去しない

        entries = System.IO.Directory.GetFiles(Folder)
        nameFolder = System.IO.Directory.GetDirectories(Folder)

        If entries.Length = 0 And nameFolder.Length = 0 Then
            Try
                System.IO.Directory.Delete(Folder)
            Catch ex As Exception
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Follows the same pattern for the 球状 subfolder of 短切色々. The folder is removed once no files
    ''' remain, and a failed folder delete, such as one caused by a leftover subfolder, is ignored.
    ''' </summary>
    Private Sub 短切削除()
        Dim Folder As String
        Folder = System.Environment.GetFolderPath(System.Environment.SpecialFolder.Desktop)
        Folder = Folder & "\短切色々\球状"
        If System.IO.Directory.Exists(Folder) = False Then
            Folder = System.Environment.GetFolderPath(System.Environment.SpecialFolder.Desktop)
            Folder = Folder & "\半透明ViewerIcons\短切色々\球状"
            If System.IO.Directory.Exists(Folder) = False Then
                Exit Sub
            End If
        End If

        Dim entries() As String

        entries = System.IO.Directory.GetFiles(Folder)
        Dim name As String
        Dim Loaca As Integer
        For Each name In entries

            Try
                'すべてのファイルを消す
                System.IO.File.Delete(name)
            Catch e As Exception
                Loaca = 0
            End Try
        Next name
        entries = System.IO.Directory.GetFiles(Folder)
        If entries.Length <= 0 Then
            Try
                System.IO.Directory.Delete(Folder)
            Catch ex As Exception
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Clears the Gif folder under DragDrop and removes it once it is empty; both file and folder
    ''' failures are ignored.
    ''' </summary>
    Private Sub DragDropGif消去()
        Dim Folder As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.ApplicationData)
        Folder = Folder & "\Galrero\DragDrop\Gif"

        If System.IO.Directory.Exists(Folder) = False Then Exit Sub

        Dim entries() As String = System.IO.Directory.GetFiles(Folder)

        If entries.Length >= 1 Then
            Dim name As String
            For Each name In entries

                Try
                    'すべてのファイルを消す
                    System.IO.File.Delete(name)
                Catch e As Exception
                End Try
            Next name
        End If

        entries = System.IO.Directory.GetFiles(Folder)
        If entries.Length = 0 Then
            Try
                System.IO.Directory.Delete(Folder)
            Catch e As Exception
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Deletes every file in the ViewerFlagTemp folder, retrying each file once after 100 ms, then
    ''' removes the folder if no files remain.
    ''' </summary>
    Private Sub TempFlagが残るときに消去()
        Dim Folder As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.ApplicationData)
        Folder = Folder & "\Galrero\半透明Viewer_\ViewerFlagTemp"
        If System.IO.Directory.Exists(Folder) = False Then Exit Sub
        Dim entries() As String = System.IO.Directory.GetFiles(Folder)
        Dim name As String

        If entries.Length >= 1 Then
            For Each name In entries
                Dim FlagFolda As Boolean = False
' The GoTo jumps back here for the single retry. FlagFolda is set before the jump, so a second
' failure moves on to the next file; its Dim resets it to False for each new file.
Loading:
                Try
                    'すべてのファイルを消す
                    System.IO.File.Delete(name)
                Catch e As Exception
                    System.Threading.Thread.Sleep(100)
                    If FlagFolda = False Then
                        FlagFolda = True
                        GoTo Loading
                    End If
                End Try
            Next name
        End If

        entries = System.IO.Directory.GetFiles(Folder)
        If entries.Length = 0 Then
            Try
                System.IO.Directory.Delete(Folder)
            Catch e As Exception
            End Try
        End If
    End Sub

    ' The same step under the name its later callers use.
    Private Sub TempFlagが残るときに削除()
        TempFlagが残るときに消去()
    End Sub

    ''' <summary>
    ''' Clears the trail folder under application data and removes it once it has no files.
    ''' </summary>
    Private Sub 軌跡Folda消去()
        Dim Folder As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.ApplicationData)
        Folder = Folder & "\Galrero\Viewer軌跡"
        If System.IO.Directory.Exists(Folder) = False Then Exit Sub

        Dim entries() As String = System.IO.Directory.GetFiles(Folder)
        Dim name As String
        If entries.Length >= 1 Then
            For Each name In entries

                Try
                    'すべてのファイルを消す
                    System.IO.File.Delete(name)
                Catch e As Exception
                End Try
            Next name
        End If

        entries = System.IO.Directory.GetFiles(Folder)
        If entries.Length = 0 Then
            Try
                System.IO.Directory.Delete(Folder)
            Catch e As Exception
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Clears the trail data folder under Pictures and removes it once it has no files; failures
    ''' are ignored.
    ''' </summary>
    Private Sub 軌跡MyPicture保存のナンバー消す()
        Dim Folder As String
        Folder = System.Environment.GetFolderPath(System.Environment.SpecialFolder.MyPictures)
        Folder = Folder & "\Viewer保存\軌跡data"
        If System.IO.Directory.Exists(Folder) = False Then Exit Sub

        Dim entries() As String = System.IO.Directory.GetFiles(Folder)
        Dim name As String
        If entries.Length >= 1 Then
            For Each name In entries

                Try
                    'すべてのファイルを消す
                    System.IO.File.Delete(name)
                Catch e As Exception
                End Try
            Next name
        End If

        entries = System.IO.Directory.GetFiles(Folder)
        If entries.Length = 0 Then
            Try
                System.IO.Directory.Delete(Folder)
            Catch e As Exception
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Clears the mask folder under Pictures and removes it once it has no files; failures are
    ''' ignored.
    ''' </summary>
    Private Sub 型マスクMyPicture保存のナンバー消す()
        Dim Folder As String
        Folder = System.Environment.GetFolderPath(System.Environment.SpecialFolder.MyPictures)
        Folder = Folder & "\Viewer保存\型マスク"
        If System.IO.Directory.Exists(Folder) = False Then Exit Sub

        Dim entries() As String = System.IO.Directory.GetFiles(Folder)
        Dim name As String
        If entries.Length >= 1 Then
            For Each name In entries

                Try
                    'すべてのファイルを消す
                    System.IO.File.Delete(name)
                Catch e As Exception
                End Try
            Next name
        End If

        entries = System.IO.Directory.GetFiles(Folder)
        If entries.Length = 0 Then
            Try
                System.IO.Directory.Delete(Folder)
            Catch e As Exception
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Deletes Startup-folder links whose target .exe name starts with the viewer base name,
    ''' compared in lower case, so suffixed variants match too. Names shorter than the base name are
    ''' skipped before Mid, so only real prefixes are compared.
    ''' </summary>
    Private Sub StartUp短切削除()
        Dim filename As String

        filename = System.Environment.GetFolderPath(System.Environment.SpecialFolder.Startup)
        Dim entries() As String = System.IO.Directory.GetFiles(filename)

        Dim file As String
        For Each file In entries
            Dim GetApp As String = ""
            Dim GetIconEXE As String = ""
            Dim FGet As Boolean = False
            Dim Maegata_探す As String = "半透明Viewer".ToLower
            Dim extension As String = System.IO.Path.GetExtension(file).ToLower()
            If extension = ".lnk" Then
                Call ReadShortcutInfo(file, GetApp, GetIconEXE, FGet)
                If System.IO.File.Exists(file) = True Then
                    Dim strFile As String
                    strFile = System.IO.Path.GetFileNameWithoutExtension(GetApp).ToLower
                    Dim kakuatoko As String
                    kakuatoko = System.IO.Path.GetExtension(GetApp).ToLower

                    If kakuatoko = ".exe" Then

                        '長さがMaegata_探す以上のとき比べる
                        If Len(strFile) >= Len(Maegata_探す) Then

                            If Mid(strFile, 1, Len(Maegata_探す)) = Maegata_探す Then
                                '消去
                                System.IO.File.Delete(file)

                            End If

                        End If

                    End If

                End If
            End If
        Next file

    End Sub

    ''' <summary>
    ''' Applies the same prefix test to links in the SendTo folder; here a failed delete is caught
    ''' and the scan continues.
    ''' </summary>
    Private Sub SendToFlag消去()
        Dim filename As String

        filename = System.Environment.GetFolderPath(System.Environment.SpecialFolder.SendTo)
        Dim entries() As String = System.IO.Directory.GetFiles(filename)

        Dim file As String
        For Each file In entries
            Dim GetApp As String = ""
            Dim GetIconEXE As String = ""
            Dim FGet As Boolean = False
            Dim Maegata_探す As String = "半透明Viewer".ToLower
            Dim extension As String = System.IO.Path.GetExtension(file).ToLower()
            If extension = ".lnk" Then
                Call ReadShortcutInfo(file, GetApp, GetIconEXE, FGet)
                If System.IO.File.Exists(file) = True Then

                    Dim strFile As String
                    strFile = System.IO.Path.GetFileNameWithoutExtension(GetApp).ToLower
                    Dim kakuatoko As String
                    kakuatoko = System.IO.Path.GetExtension(GetApp).ToLower

                    If kakuatoko = ".exe" Then
                        If Len(strFile) >= Len(Maegata_探す) Then

                            If Mid(strFile, 1, Len(Maegata_探す)) = Maegata_探す Then
                                Try
                                    '消去
                                    System.IO.File.Delete(file)
                                Catch ex As Exception

                                End Try

                            End If

                        End If
                    End If

                End If
            End If
        Next file

    End Sub

    ''' <summary>
    ''' Deletes the viewer cache folder tree permanently, showing only error dialogs; any exception
    ''' is swallowed.
    ''' </summary>
    Private Sub Viewer保存folda消去()
        Try
            If System.IO.Directory.Exists(ViewerCacheFolder) = True Then
                '消去
                My.Computer.FileSystem.DeleteDirectory(ViewerCacheFolder,
                                                       Microsoft.VisualBasic.FileIO.UIOption.OnlyErrorDialogs,
                                                       Microsoft.VisualBasic.FileIO.RecycleOption.DeletePermanently)
            End If
        Catch ex As System.Exception
            Dim i As Integer = 0
        End Try
    End Sub

    ''' <summary>
    ''' Sends a file from the System folder to the recycle bin with all dialogs shown, retrying once
    ''' on failure. The name must begin with a backslash because it is appended directly to the
    ''' folder path.
    ''' </summary>
    Private Sub DeleteFileToRecycleBin(ByVal filename As String)
        Dim FlagRetry As Boolean
        Dim SystemFolder As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.System)
        Dim DeleteName As String = SystemFolder & filename
        FlagRetry = False
        Do
            Try
                If System.IO.File.Exists(DeleteName) = True Then
                    RecycleBin.DeleteFile(DeleteName,
                                                      Microsoft.VisualBasic.FileIO.UIOption.AllDialogs,
                                                      Microsoft.VisualBasic.FileIO.RecycleOption.SendToRecycleBin)
                End If
            Catch ex As System.Exception
                ' The first failure retries once; a second failure falls through to Exit Do.
                If FlagRetry = False Then
                    FlagRetry = True
                    Continue Do
                End If
            End Try
            Exit Do
        Loop
    End Sub

    Private Sub TestFileFlag消去()
        Dim appDataFolder As String
        appDataFolder = System.Environment.GetFolderPath(System.Environment.SpecialFolder.ApplicationData)
        Dim FlagFile As String = appDataFolder & "\TestFile.Flag"
        If System.IO.File.Exists(FlagFile) = True Then
            System.IO.File.Delete(FlagFile)
        End If
    End Sub

    Private Sub 色々リセット()

    End Sub

    ''' <summary>
    ''' Only ticking is handled here: unticking DeleteAllCheck leaves the item boxes as they are.
    ''' </summary>
    Private Sub CheckBox全部削除_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteAllCheck.CheckedChanged
        If DeleteAllCheck.Checked = True Then
            ' TickingAll holds off CheckBox_All_Check while the boxes are ticked one by one. Without
            ' it, the first CheckedChanged would find the other boxes still clear and untick
            ' DeleteAllCheck partway through.
            TickingAll = True
            SemiTransparentShortcutCheck.Checked = True
            SampleShortcutCheck.Checked = True
            OptionRemoveCheck.Checked = True
            SampleShortcut4Check.Checked = True
            SphericalShortcutCheck.Checked = True
            TrailFolderCheck.Checked = True
            MaskFolderCheck.Checked = True
            StartUpFolderCheck.Checked = True
            SendToFolderCheck.Checked = True
            ScreenSaverCheck.Checked = True
            VerifyInfoCheck.Checked = True
            SettingsFileCheck.Checked = True
            SettingsFolderCheck.Checked = True
            TickingAll = False
        End If
    End Sub

    ''' <summary>
    ''' Asks for confirmation first; answering No returns to the form with nothing deleted.
    ''' </summary>
    Private Sub Button1_リセット実行_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ResetButton.Click
        If MsgBox("半透明Viewerの設定を全て消去しますか" & vbCrLf _
                & "一度消去したら元には戻せません", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
            Exit Sub
        End If
        Call 設定リセット実行()
    End Sub

    ''' <summary>
    ''' Clears DeleteAllCheck when any of the thirteen item boxes is clear; it never ticks
    ''' DeleteAllCheck when all of them are set. Clearing it raises DeleteAllCheck's CheckedChanged
    ''' event, which does nothing for an unticked box.
    ''' </summary>
    Private Sub CheckBox_All_Check()

        If TickingAll = True Then Exit Sub
        Dim allChecked As Boolean = True
        If SemiTransparentShortcutCheck.Checked = False Then
            allChecked = False
        End If
        If SampleShortcutCheck.Checked = False Then
            allChecked = False
        End If
        If OptionRemoveCheck.Checked = False Then
            allChecked = False
        End If
        If SampleShortcut4Check.Checked = False Then
            allChecked = False
        End If
        If SphericalShortcutCheck.Checked = False Then
            allChecked = False
        End If
        If TrailFolderCheck.Checked = False Then
            allChecked = False
        End If
        If MaskFolderCheck.Checked = False Then
            allChecked = False
        End If

        If StartUpFolderCheck.Checked = False Then
            allChecked = False
        End If
        If SendToFolderCheck.Checked = False Then
            allChecked = False
        End If
        If ScreenSaverCheck.Checked = False Then
            allChecked = False
        End If

        If VerifyInfoCheck.Checked = False Then
            allChecked = False
        End If
        If SettingsFileCheck.Checked = False Then
            allChecked = False
        End If
        If SettingsFolderCheck.Checked = False Then
            allChecked = False
        End If

        If allChecked = False Then
            DeleteAllCheck.Checked = False
        End If
    End Sub

    ''' <summary>
    ''' Each item box's handler only runs the consistency check.
    ''' </summary>
    Private Sub CheckBox1_半透明短切削除_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SemiTransparentShortcutCheck.CheckedChanged
        CheckBox_All_Check()

    End Sub

    Private Sub CheckBox2_Sample短切削除_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SampleShortcutCheck.CheckedChanged
        CheckBox_All_Check()

    End Sub

    Private Sub CheckBox3_半オプション消去_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptionRemoveCheck.CheckedChanged
        CheckBox_All_Check()

    End Sub

    Private Sub CheckBox4_Sample短切削除_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SampleShortcut4Check.CheckedChanged
        CheckBox_All_Check()

    End Sub

    Private Sub CheckBox5_Sample球状短切削除_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SphericalShortcutCheck.CheckedChanged
        CheckBox_All_Check()

    End Sub

    Private Sub CheckBox6_軌跡Folda_MyPicture消去_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TrailFolderCheck.CheckedChanged
        CheckBox_All_Check()

    End Sub

    Private Sub CheckBox_型マスクFolda_MyPicture消去_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MaskFolderCheck.CheckedChanged
        CheckBox_All_Check()

    End Sub

    Private Sub CheckBox8_StartUpFoldaから削除_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StartUpFolderCheck.CheckedChanged
        CheckBox_All_Check()

    End Sub

    Private Sub CheckBox9_SendTopFoldaから削除_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SendToFolderCheck.CheckedChanged
        CheckBox_All_Check()

    End Sub

    Private Sub CheckBox10_スクリーンセーバーName_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ScreenSaverCheck.CheckedChanged
        CheckBox_All_Check()

    End Sub

    Private Sub CheckBox1動作確認情報削除_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VerifyInfoCheck.CheckedChanged
        CheckBox_All_Check()

    End Sub

    Private Sub CheckBox11保存設定削除_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SettingsFileCheck.CheckedChanged
        CheckBox_All_Check()

    End Sub

    Private Sub CheckBox12保存設定フォルダ全削除_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SettingsFolderCheck.CheckedChanged
        CheckBox_All_Check()

    End Sub

    Private Sub Button1_未実行終了_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitButton.Click
        終了処理()

    End Sub

    ''' <summary>
    ''' Closes the form, then ends the process with End.
    ''' </summary>
    Private Sub 終了処理()
        Me.Close()
        End
    End Sub
End Class
