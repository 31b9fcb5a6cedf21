Public Class TrashRestoreForm
    Dim folder_name As String = Application.StartupPath & "\ゴミ箱もどき"
    '初期化
    Sub New()
        ' この呼び出しは、Windows フォーム デザイナに必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
    End Sub

    ''' <summary>
    ''' Runs at load so every later move into the holding folder has a target folder.
    ''' </summary>
    Sub EnsureTrashFolder()
        If Not IO.Directory.Exists(folder_name) Then
            IO.Directory.CreateDirectory(folder_name)
        End If
    End Sub
    ''' <summary>
    ''' Folds the full path into one file name: "\" becomes "￥", ":" becomes "：", and an existing
    ''' "￥" or "：" is doubled. Example: "C:\a\b.txt" becomes "C：￥a￥b.txt_". A "\" followed by "\"
    ''' or "￥" also gets a lone "：", so "\￥" ("￥：￥￥") and "￥\" ("￥￥￥") differ; in a name written
    ''' without it, "￥：￥" would stand for "\:\", which no Windows path holds.
    ''' </summary>
    Sub MoveToTrash(ByVal path As String)
        Dim StrPath As String = ""          'ちょっと加工した文字列
        Dim StrPath_Moto As String = ""     '元の文字列
        Dim i As Integer = 1
        For i = 1 To Len(path)
            StrPath_Moto = Mid(path, i, 1)
            If StrPath_Moto = "\" Then
                StrPath_Moto = "￥"
                If Mid(path, i + 1, 1) = "\" Or Mid(path, i + 1, 1) = "￥" Then StrPath_Moto = "￥："
            ElseIf StrPath_Moto = ":" Then
                StrPath_Moto = "："
            ElseIf StrPath_Moto = "￥" Then
                StrPath_Moto = "￥￥"
            ElseIf StrPath_Moto = "：" Then
                StrPath_Moto = "：："
            End If
            StrPath = StrPath & StrPath_Moto
        Next i
        ' RestoreFromTrash strips this trailing "_", so both sides must change together.
        StrPath = folder_name & "\" & StrPath & "_"
        ' A file trashed again from the same path replaces the older copy kept under that name.
        If IO.File.Exists(StrPath) Then IO.File.Delete(StrPath)
        IO.File.Move(path, StrPath) 'ファイルを移動させる（リネームの場合は別名）
    End Sub

    ''' <summary>
    ''' Reverses MoveToTrash and moves the file back to the decoded name, which must be the full
    ''' original path.
    ''' </summary>
    Sub RestoreFromTrash(ByVal path As String)
        Dim FileName As String = System.IO.Path.GetFileName(path) '末尾のファイル名のみ
        If Microsoft.VisualBasic.Right(FileName, 1) = "_" Then FileName = Mid(FileName, 1, Len(FileName) - 1) '末尾に「_」付けてるので抜く
        Dim StrPath As String = ""          'ちょっと加工した文字列
        Dim StrPath_Moto As String = ""     '元の文字列
        Dim StrPath_2 As String = ""        'ちょっと加工新型

        Dim i As Integer = 1
        For i = 1 To Len(FileName)
            StrPath_Moto = Mid(FileName, i, 1)
            If StrPath_Moto = "￥" Then
                ' The added space lets Mid return two characters at the last position, so a final
                ' lone mark still decodes.
                StrPath_2 = Mid((FileName & " "), i, 2)
                If StrPath_2 = "￥￥" Then
                    ' Skips the second mark of the doubled pair; VB honours a change to i inside
                    ' For.
                    StrPath_Moto = "￥" : i += 1
                Else
                    StrPath_Moto = "\"
                End If
            ElseIf StrPath_Moto = "：" Then
                StrPath_2 = Mid((FileName & " "), i, 2)
                If StrPath_2 = "：：" Then
                    StrPath_Moto = "：" : i += 1
                ElseIf Mid(" " & FileName, i, 3) = "￥：￥" Then
                    StrPath_Moto = ""   ' the mark MoveToTrash puts after a "\" that a "\" or "￥" follows
                Else
                    StrPath_Moto = ":"
                End If
            End If
            StrPath = StrPath & StrPath_Moto
        Next i
        IO.File.Move(path, StrPath) 'ファイルを移動させる（リネームの場合は別名）
    End Sub
    Sub TrashFolderContents(ByVal folderPath As String)
        ' Only files directly in the folder are moved; subfolders are not walked.
        Dim flist As String() = IO.Directory.GetFiles(folderPath) 'ファイルのリスト設定
        Dim i As Integer
        Dim tx As String

        For i = 0 To flist.Length - 1
            tx = flist(i)
            MoveToTrash(tx)
        Next
    End Sub
    Sub RestoreAllFiles()
        ' Every file in the holding folder is decoded, so any other file placed there is moved to
        ' wherever its name decodes.
        Dim flist As String() = IO.Directory.GetFiles(folder_name) 'ファイルのリスト設定
        Dim i As Integer
        Dim tx As String

        For i = 0 To flist.Length - 1
            tx = flist(i)
            Try
                RestoreFromTrash(tx)
            Catch ex As IO.IOException
                ' The file stays in the holding folder; the rest are still restored.
            End Try
        Next
    End Sub
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call EnsureTrashFolder()
    End Sub

    Private Sub SaveButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveButton.Click
        'ファイルを開くダイアログを表示する前に、
        'カレントディレクトリを変更する
        SaveFileDialog.InitialDirectory = System.Windows.Forms.Application.StartupPath
        'ダイアログを表示する
        If SaveFileDialog.ShowDialog() = System.Windows.Forms.DialogResult.Cancel Then
            '何もせずに終了する
            Return

        Else
            'ファイル名に加工して保存
            Dim fname As String = SaveFileDialog.FileName
            MoveToTrash(fname)
        End If
    End Sub

    Private Sub RestoreButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RestoreButton.Click
        'ファイルを開くダイアログを表示する前に、
        'カレントディレクトリを変更する
        RestoreFileDialog.InitialDirectory = folder_name
        'ダイアログを表示する
        If RestoreFileDialog.ShowDialog() = System.Windows.Forms.DialogResult.Cancel Then
            'キャンセルされた
            Return
        End If

        'ファイル名を復元
        Dim fname As String = RestoreFileDialog.FileName
        RestoreFromTrash(fname)
    End Sub

    Private Sub SaveFolderButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveFolderButton.Click
        'デスクトップを開いた状態で開く
        Dim docPath As String = System.Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
        FolderDialog.InitialDirectory = docPath
        If FolderDialog.ShowDialog() = System.Windows.Forms.DialogResult.Cancel Then
            'キャンセルされた
            Return
        End If
        ' The dialog picks a file, and its containing folder is what gets emptied.
        Dim fname As String = FolderDialog.FileName
        Dim Dirname As String = System.IO.Path.GetDirectoryName(fname)
        TrashFolderContents(Dirname)
    End Sub

    Private Sub RestoreAllButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RestoreAllButton.Click
        RestoreAllFiles()
    End Sub

End Class
