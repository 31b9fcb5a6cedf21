' A small Windows Forms setup tool that locates the libwebp dwebp.exe and the cwebp.exe beside it,
' copies both into a per-user data folder, and lets the user test-decode a WebP file with the
' installed copy. The path to dwebp.exe comes either from a file dialog search or from a file
' dropped on PictureBox1. Either path ends in the parameterless SaveFileInfo, which copies the
' programs and writes a check file of SHA-1 based entries. The shared field ifShowWebpViewer
' records the last outcome, and PictureBox1_Paint turns it into a centred, outlined status
' message. CheckFileLength and SaveFileLength keep a second data file of offset file lengths for
' the two copied programs.
Option Explicit On

Imports System.IO

Public Class Form1

    ''' <summary>
    ''' Status values for PictureBox1. Each action sets one of them and then calls
    ''' PictureBox1.Refresh so that PictureBox1_Paint redraws the matching message.
    ''' </summary>
    Public Enum 表示状態
        接続待ち = 0
        設定済み = 1
        読み込み試験済み = 2
        設定削除 = 3
    End Enum

    Private dwebpexeFileName As String = "dwebp.exe"
    Private cwebpexeFileName As String = "cwebp.exe"

    ''' <summary>
    ''' Per-user folder under ApplicationData. It holds the installed dwebp.exe and cwebp.exe copies
    ''' and the OutWebp.png test output, and buttonConfig_Clear_Click deletes it.
    ''' </summary>
    Private dataFolder As String = System.Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Galrero\Webp設定" 'データ保管フォルダ
    Private readmeHtmlFileName As String = "WebP設定方法.html"  'html

    ''' <summary>
    ''' Number of program entries SaveFileInfo writes before the dwebp and cwebp lines in the check
    ''' file.
    ''' </summary>
    Private setumeisyo_version As Integer = 2

    ''' <summary>
    ''' Starts as the installed copy's path. A dialog pick or a drop replaces it with the source
    ''' path, and SaveFileInfo copies it from there. cwebpExeFn is never reassigned, so it always
    ''' names the copy in dataFolder.
    ''' </summary>
    Public dwebpExeFn As String = dataFolder & "\" & dwebpexeFileName  '専用ファイル
    Public cwebpExeFn As String = dataFolder & "\" & cwebpexeFileName

    ''' <summary>
    ''' Drives PictureBox1_Paint. It stays at 接続待ち until a setup, a successful test decode or a
    ''' successful clear changes it.
    ''' </summary>
    Private ifShowWebpViewer As Integer = 表示状態.接続待ち
    Private msgShowFlag As Boolean = False

    ''' <summary>
    ''' The modal StartupForm is shown first, so the readme lookup, drop enabling and the length
    ''' check only run after the user closes it.
    ''' </summary>
    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        'メッセージ表示
        Dim f1 As New StartupForm()
        ' StartupForm is modal, so loading continues only after it is closed.
        f1.ShowDialog()

        ' With the flag False, OpenSetumeisho never ends the program on a missing readme. It
        ' returns its last candidate path, so readmeHtmlFileName always holds a full path after
        ' load, and buttonShowReadme_Click checks whether the file exists.
        Dim showMsgFlag As Boolean = False
        readmeHtmlFileName = OpenSetumeisho(readmeHtmlFileName, showMsgFlag)

        ' Drops are only delivered to PictureBox1 once AllowDrop is set. DragEnter and DragDrop
        ' then do the filtering.
        PictureBox1.AllowDrop = True


        Me.Icon = System.Drawing.Icon.ExtractAssociatedIcon(System.Windows.Forms.Application.ExecutablePath)

        ' The Boolean result is not used here. The call still creates the 半透明Viewer_ folder and,
        ' when both programs exist, writes the length file the first time.
        CheckFileLength("")

    End Sub

    ''' <summary>
    ''' Opens a file dialog near a likely libwebp download folder, then looks for dwebp.exe in this
    ''' order: the picked file itself, its folder, each subfolder, and each sub-subfolder. The first
    ''' match becomes dwebpExeFn and goes to SaveFileInfo.
    ''' </summary>
    Private Sub buttonFolder_Select_Click(sender As Object, e As EventArgs) Handles Buttonフォルダ開く.Click
        'EXEファイル選択

        Dim SelectFolder As String = System.Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
        Dim myMusic As String = System.Environment.GetFolderPath(Environment.SpecialFolder.MyMusic)
        Dim downloadFolder As String = System.IO.Path.GetDirectoryName(myMusic) & "\downloads"

        SelectFolder = downloadFolder

        ' Two libwebp release folder names are tried in turn, and the first one that exists
        ' becomes the start folder.
        Dim checkFolder As String = downloadFolder & "\libwebp-1.6.0-windows-x64"
        If System.IO.Directory.Exists(checkFolder) Then
            SelectFolder = checkFolder
            ' Narrows the start folder further when a same-named folder with a bin folder sits
            ' inside, which is the layout an archive extracted into its own folder produces.
            checkFolder &= "\libwebp-1.6.0-windows-x64\bin"
            If System.IO.Directory.Exists(checkFolder) Then
                SelectFolder = checkFolder
            End If
        Else
            checkFolder = downloadFolder & "\libwebp-1.4.0-windows-x64"
            If System.IO.Directory.Exists(checkFolder) Then
                SelectFolder = checkFolder
                checkFolder &= "\libwebp-1.4.0-windows-x64\bin"
                If System.IO.Directory.Exists(checkFolder) Then
                    SelectFolder = checkFolder
                End If
            End If

        End If

        OpenFileDialog1.InitialDirectory = SelectFolder
        MsgBox("WebP設定用のdwebp.exeファイルを選択して下さい")
        OpenFileDialog1.FileName = dwebpexeFileName
        OpenFileDialog1.Filter = "(*.exe)|*.*"


        If OpenFileDialog1.ShowDialog = DialogResult.Cancel Then Exit Sub

        Dim selectFn As String = OpenFileDialog1.FileName

        ' A pick named dwebp.exe in any letter case is used directly. Any other pick only points
        ' at the folder to search.
        Dim selectFileName As String = System.IO.Path.GetFileName(selectFn)
        If selectFileName.ToLower = dwebpexeFileName Then
            dwebpExeFn = selectFn
            GoTo EndOfProgram
        End If

        Dim dirName As String
        dirName = System.IO.Path.GetDirectoryName(selectFn) '同じフォルダを検索

        Dim fo() As String
        Dim f1 As String
        fo = System.IO.Directory.GetFiles(dirName) '同じフォルダの全てのファイルを取得
        For Each f1 In fo
            selectFileName = System.IO.Path.GetFileName(f1) 'ファイル名だけ取り出し
            If selectFileName.ToLower = dwebpexeFileName Then
                dwebpExeFn = f1
                GoTo EndOfProgram
            End If
        Next

        Dim fdir As String
        fdir = System.IO.Path.GetDirectoryName(selectFn)

        Dim foundFileName As String
        Dim fo2() As String
        Dim final1 As String

        Dim fdir2 As String
        Dim fo22() As String
        Dim final2 As String
        Dim fdir3 As String
        Dim fo23() As String

        Dim fo3() As String
        ' Each subfolder is scanned inside its own Try, so a folder that cannot be read is skipped
        ' instead of stopping the search.
        fo3 = System.IO.Directory.GetDirectories(fdir) 'フォルダだけを抽出
        For Each f1 In fo3
            Try

                fo2 = System.IO.Directory.GetFiles(f1) '同じフォルダの全てのファイルを取得
                For Each final1 In fo2
                    foundFileName = System.IO.Path.GetFileName(final1) 'ファイル名だけ取り出し
                    If foundFileName.ToLower = dwebpexeFileName Then
                        dwebpExeFn = final1
                        GoTo EndOfProgram
                    End If

                Next

            Catch ex As Exception
            End Try
        Next
        '-------隣のフォルダ－－－－－－－－－－－－－－－－－－－－－－－－－－－
        fo3 = System.IO.Directory.GetDirectories(fdir) 'フォルダだけを抽出
        ' Second pass one level deeper: for every subfolder of the picked file's folder, each of
        ' its subfolders is scanned for dwebp.exe.
        For Each fdir2 In fo3
            '-------さらに下のフォルダ－－－－－－－－－－－－－－－－－－－－－－－－－－－
            fo23 = System.IO.Directory.GetDirectories(fdir2) 'フォルダだけを抽出
            For Each fdir3 In fo23
                Try
                    fo22 = System.IO.Directory.GetFiles(fdir3) '同じフォルダの全てのファイルを取得
                    For Each final2 In fo22
                        foundFileName = System.IO.Path.GetFileName(final2) 'ファイル名だけ取り出し
                        If foundFileName.ToLower = dwebpexeFileName Then
                            dwebpExeFn = final2
                            GoTo EndOfProgram
                        End If

                    Next

                Catch ex As Exception
                End Try
            Next
        Next
        ' Reached only when none of the three searches matched, so nothing is copied and the
        ' status stays as it was.
        MsgBox("見つかりませんでした")
        Exit Sub
EndOfProgram:

        'ファイル情報取得と判定用ファイルの作成
        SaveFileInfo()

    End Sub

    ''' <summary>
    ''' Removes every file in dataFolder and then the folder itself. Success is reported only if
    ''' none of the listed files and not the folder remain afterwards.
    ''' </summary>
    Private Sub buttonConfig_Clear_Click(sender As Object, e As EventArgs) Handles Button設定削除.Click
        If System.IO.Directory.Exists(dataFolder) = False Then Exit Sub

        Dim fileExist As Boolean
        fileExist = False
        Dim files As String() = System.IO.Directory.GetFiles(dataFolder)

        If files.Length >= 1 Then
            For Each delFile As String In files
                Try
                    File.Delete(delFile)
                Catch ex As Exception
                    ' A locked file gets one retry after half a second, and a second failure is
                    ' ignored here. The existence check below catches that case.
                    System.Threading.Thread.Sleep(500)

                    Try
                        File.Delete(delFile)
                    Catch ex2 As Exception

                    End Try
                End Try
            Next

            ' Success is decided by what is still on disk, not by which Delete calls threw.
            For Each delFile As String In files
                If File.Exists(delFile) Then
                    fileExist = True
                End If
            Next
        End If

        ' Directory.Delete without recursion only removes an empty folder, so a leftover subfolder
        ' makes the Exists check below report failure.
        If fileExist = False Then
            Try
                System.IO.Directory.Delete(dataFolder)
            Catch ex As Exception
                System.Threading.Thread.Sleep(500)
                Try
                    System.IO.Directory.Delete(dataFolder)
                Catch ex2 As Exception

                End Try

            End Try

            If System.IO.Directory.Exists(dataFolder) Then
                fileExist = True
            End If
        End If

        If fileExist = True Then
            MsgBox("設定消去に失敗しました")
        Else
            ' Only a complete removal changes the picture to 設定削除. A failure leaves the previous
            ' status drawn.
            ifShowWebpViewer = 表示状態.設定削除
            PictureBox1.Refresh()

            MsgBox("設定消去に成功しました")
        End If

    End Sub

    ''' <summary>
    ''' Decodes a chosen WebP file with the installed dwebp.exe copy, not with dwebpExeFn. The
    ''' button disables itself when that copy is missing.
    ''' </summary>
    Private Sub buttonWebpImage_Load_Click(sender As Object, e As EventArgs) Handles ButtonWebP画像読込.Click
        Dim exeFileName As String = dataFolder & "\" & dwebpexeFileName
        If System.IO.File.Exists(exeFileName) = False Then
            ButtonWebP画像読込.Enabled = False
            Exit Sub
        End If

        OpenFileDialogWebP画像.Filter = "(*.webp)|*.webp"
        If OpenFileDialogWebP画像.ShowDialog = DialogResult.Cancel Then Exit Sub
        Dim InputWebp As String = OpenFileDialogWebP画像.FileName


        ' The decode always writes to this single file, which is overwritten on each test.
        Dim OutputPngFile As String = dataFolder & "\OutWebp.png"

        Dim scmd As String

        Dim quote As String = """"

        'dwebp.exe　と webp　の間にスペースが必要
        scmd = quote & exeFileName & quote & " " & quote & InputWebp & quote & " -o " & quote & OutputPngFile & quote

        Try

            ' The old output is deleted first, so the existence check after the run shows only
            ' this decode's result.
            If System.IO.File.Exists(OutputPngFile) Then System.IO.File.Delete(OutputPngFile)
            ' With Wait set to True, Shell blocks until dwebp exits, so the PNG is complete before
            ' it is read.
            Shell(scmd, AppWinStyle.MinimizedNoFocus, True)

        Catch ex As Exception
            MsgBox("読み込みに失敗しました")
            Exit Sub
        End Try

        'ファイルの存在チェック
        If System.IO.File.Exists(OutputPngFile) = False Then
            MsgBox("読み込みに失敗しました")
            Exit Sub
        End If

        Dim backImg As Bitmap
        Dim newbackImg As Bitmap

        Dim g1 As Graphics
        Try
            'Bitmapオブジェクトの作成（すべて描画する）
            newbackImg = DirectCast(Image.FromFile(OutputPngFile), Bitmap)
            ' Image.FromFile keeps the PNG file open. Drawing it into a new Bitmap and disposing
            ' the loaded one releases the file, so the next test can delete it.
            backImg = New Bitmap(newbackImg.Width, newbackImg.Height)
            'Bitmapオブジェクト作成
            g1 = Graphics.FromImage(backImg)
            g1.DrawImage(newbackImg, 0, 0, newbackImg.Width, newbackImg.Height)
            'オブジェクトを破棄
            newbackImg.Dispose()

            ' PictureBox1 gets a clone, so disposing backImg on the next line leaves the displayed
            ' image intact.
            PictureBox1.Image = DirectCast(backImg.Clone(), Image)
            g1.Dispose()
            backImg.Dispose()

        Catch ex As Exception

            ' On a decode or draw error the box shows a blank 100×100 bitmap, and the status is
            ' not set to 読み込み試験済み.
            PictureBox1.Image = (New Bitmap(100, 100)) '仮の絵
            PictureBox1.Refresh()
            Exit Sub
        End Try
        ifShowWebpViewer = 表示状態.読み込み試験済み
        PictureBox1.Refresh()
    End Sub

    ''' <summary>
    ''' Looks for fname in a fixed series of folders relative to the startup folder and returns the
    ''' first path that exists. For a startup folder C:\A\B the order is C:\A\B\data, C:\A\B, C:\A,
    ''' C:\A\data, C:\A\data\data, C:\, then C:\A\B\説明書, C:\A\説明書, C:\A\B\Exe and C:\A\Exe.
    ''' </summary>
    Public Function OpenSetumeisho(ByVal fname As String, pbShowFlag As Boolean)
        Dim OpenFn As String

        Dim fn1 As String

        fn1 = Application.StartupPath & "\data"
        OpenFn = fn1 & "\" & fname
        If System.IO.File.Exists(OpenFn) Then 'あれば設定済み

        Else
            fn1 = Application.StartupPath
            OpenFn = fn1 & "\" & fname 'フォルダが違う場合の対策
            If System.IO.File.Exists(OpenFn) Then 'あれば設定済み

            Else
                ' From here on, fn1 is the parent of the startup folder, and the next two
                ' candidates append \data once and then twice more.
                fn1 = System.IO.Path.GetDirectoryName(fn1)
                OpenFn = fn1 & "\" & fname 'フォルダが違う場合の対策
                If System.IO.File.Exists(OpenFn) Then 'あれば設定済み

                Else
                    fn1 += "\data"
                    OpenFn = fn1 & "\" & fname 'フォルダが違う場合の対策
                    If System.IO.File.Exists(OpenFn) Then 'あれば設定済み
                    Else
                        fn1 += "\data"
                        OpenFn = fn1 & "\" & fname 'フォルダが違う場合の対策
                        If System.IO.File.Exists(OpenFn) Then 'あれば設定済み
                        Else
                            fn1 = Application.StartupPath
                            ' Two levels up from the startup folder. For C:\A\B this gives C:\.
                            fn1 = System.IO.Path.GetDirectoryName(System.Windows.Forms.Application.StartupPath) '1つ上
                            fn1 = System.IO.Path.GetDirectoryName(fn1) '2つ上
                            OpenFn = fn1 & "\" & fname 'フォルダが違う場合の対策
                            If System.IO.File.Exists(OpenFn) Then 'あれば設定済み
                            Else
                                If System.IO.File.Exists(OpenFn) Then 'あれば設定済み
                                Else
                                    '旧バージョン対応
                                    OpenFn = System.Windows.Forms.Application.StartupPath & "\説明書\" & fname
                                    If System.IO.File.Exists(OpenFn) Then 'あれば設定済み
                                    Else
                                        OpenFn = System.IO.Path.GetDirectoryName(System.Windows.Forms.Application.StartupPath) & "\説明書\" & fname
                                        If System.IO.File.Exists(OpenFn) Then 'あれば設定済み
                                        Else
                                            OpenFn = System.Windows.Forms.Application.StartupPath & "\Exe\" & fname
                                            If System.IO.File.Exists(OpenFn) Then 'あれば設定済み
                                            Else
                                                OpenFn = System.IO.Path.GetDirectoryName(System.Windows.Forms.Application.StartupPath) & "\Exe\" & fname
                                                If System.IO.File.Exists(OpenFn) Then 'あれば設定済み
                                                Else
                                                    ' With no match anywhere, a False flag returns the
                                                    ' last candidate, the parent's Exe path, while True
                                                    ' shows a message and ends the whole application.
                                                    If pbShowFlag = False Then
                                                        '設定方法のファイル名が他の所にある！PPCとか
                                                        Return OpenFn
                                                    Else
                                                        Timer2.Enabled = True
                                                        Dim msg As String
                                                        msg = "「" & fname & "」 が見つかりません"
                                                        MsgBox(msg)
                                                        End
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If

                        End If

                    End If

                End If

            End If

        End If

        Return OpenFn

    End Function

    Private Sub buttonReShowTest_Click(sender As Object, e As EventArgs) Handles Button再表示試験.Click
    End Sub

    ''' <summary>
    ''' Opens the readme found at load by passing its path to Process.Start, and shows the file name
    ''' in a message instead when the file is gone.
    ''' </summary>
    Private Sub buttonShowReadme_Click(sender As Object, e As EventArgs) Handles Button設定方法を見る.Click
        If System.IO.File.Exists(readmeHtmlFileName) = False Then
            MsgBox("「" & System.IO.Path.GetFileName(readmeHtmlFileName) & "」 が見つかりません")
            Exit Sub
        End If
        Process.Start(readmeHtmlFileName)
    End Sub

    ''' <summary>
    ''' Every drag gets the Copy effect. Checking the file type is left to DragDrop.
    ''' </summary>
    Private Sub PictureBox1_DragEnter(sender As Object, e As DragEventArgs) Handles PictureBox1.DragEnter

        'マウスポインタの形を変える
        'どのドラッグアンドドロップが来ても受け入れる場合
        e.Effect = DragDropEffects.Copy
        Exit Sub

    End Sub

    ''' <summary>
    ''' Handles the first dropped path only. A .webp file is test-decoded with the installed dwebp
    ''' copy, a dwebp.exe or cwebp.exe becomes the new source for setup, and anything else is
    ''' rejected with a message.
    ''' </summary>
    Private Sub PictureBox1_DragDrop(sender As Object, e As DragEventArgs) Handles PictureBox1.DragDrop
        'ファイルのパスを取得
        Dim fileName As String() = DirectCast(e.Data.GetData(DataFormats.FileDrop), String())
        If fileName Is Nothing OrElse fileName.Length = 0 Then Exit Sub
        Dim i_plus As String
        Dim extension As String = ""
        ' Appending vbNewLine and then cutting two characters with Mid gives back the original
        ' path. For C:\x.webp, Len is 11 after appending, and Mid(…, 1, 9) is C:\x.webp again.
        i_plus = fileName(0) & vbNewLine
        Dim fullpath As String
        Dim droppedFileName As String

        fullpath = Mid(i_plus, 1, Len(i_plus) - 2)
        Dim fullInstallExeName As String = dataFolder & "\" & dwebpexeFileName
        droppedFileName = System.IO.Path.GetFileName(fullpath)
        extension = System.IO.Path.GetExtension(fullpath) '拡張子

        'ファイル名のチェック
        If extension <> "" AndAlso extension.ToLower = ".webp" Then
        Else
            ' A path with no extension is treated as a folder and refused.
            If extension = "" Then
                MsgBox("フォルダは受け付けません")
                Exit Sub
            Else
                If extension.ToLower = ".exe" Then
                    ' These names are compared with exact case, unlike the lower-cased comparison
                    ' in the dialog search.
                    If droppedFileName = "dwebp.exe" Or droppedFileName = "cwebp.exe" Then
                    Else
                        MsgBox("EXEファイルが違います")
                        Exit Sub
                    End If
                    ' A dropped cwebp.exe stands for the dwebp.exe beside it, as in the file dialog.
                    If droppedFileName = "cwebp.exe" Then fullpath = System.IO.Path.GetDirectoryName(fullpath) & "\" & dwebpexeFileName
                    ' Refuses the installed copy itself, since SaveFileInfo would otherwise copy
                    ' the file onto its own path.
                    If fullpath = fullInstallExeName Then
                        MsgBox("このフォルダのＥＸＥファイルは設定できません")
                        Exit Sub
                    End If
                Else
                    MsgBox("拡張子 " & extension & " は受け付けません")
                    Exit Sub
                End If
            End If

            '読み込みexeファイル名設定
            dwebpExeFn = fullpath

            'ファイル情報取得と判定用ファイルの作成
            SaveFileInfo()
            Exit Sub
        End If

        'WebPファイルの読込試験
        Dim OutputPngFile As String = dataFolder & "\OutWebp.png"
        ' The test decode below follows the same steps as buttonWebpImage_Load_Click, but it does
        ' not check beforehand that the installed dwebp.exe exists. A missing copy leaves no PNG,
        ' and that is reported as a read failure.
        Dim InputWebp As String = fullpath

        Dim scmd As String

        Dim quote As String = """"

        'dwebp.exe　と webp　の間にスペースが必要
        scmd = quote & fullInstallExeName & quote & " " & quote & InputWebp & quote & " -o " & quote & OutputPngFile & quote

        Try

            ' The old output is removed first, so only this run's PNG can pass the existence check
            ' below.
            If System.IO.File.Exists(OutputPngFile) Then System.IO.File.Delete(OutputPngFile)
            Shell(scmd, AppWinStyle.MinimizedNoFocus, True)

        Catch ex As Exception
            MsgBox("読み込みに失敗しました")
            Exit Sub
        End Try

        'ファイルの存在チェック
        If System.IO.File.Exists(OutputPngFile) = False Then
            MsgBox("読み込みに失敗しました")
            Exit Sub
        End If

        Dim backImg As Bitmap
        Dim newbackImg As Bitmap

        Dim g1 As Graphics
        Try
            'Bitmapオブジェクトの作成（すべて描画する）
            newbackImg = DirectCast(Image.FromFile(OutputPngFile), Bitmap)
            backImg = New Bitmap(newbackImg.Width, newbackImg.Height)
            'Bitmapオブジェクト作成
            g1 = Graphics.FromImage(backImg)
            g1.DrawImage(newbackImg, 0, 0, newbackImg.Width, newbackImg.Height)
            'オブジェクトを破棄
            newbackImg.Dispose()

            PictureBox1.Image = DirectCast(backImg.Clone(), Image)
            g1.Dispose()
            backImg.Dispose()

        Catch ex As Exception

            PictureBox1.Image = (New Bitmap(100, 100)) '仮の絵
            PictureBox1.Refresh()
            Exit Sub
        End Try
        ifShowWebpViewer = 表示状態.読み込み試験済み
        PictureBox1.Refresh()

    End Sub


    ''' <summary>
    ''' Draws the status text for ifShowWebpViewer centred in the box. The text is drawn in
    ''' brushColor at small offsets around its position, making a thick outline, and then once in
    ''' brushFontColor on top.
    ''' </summary>
    Private Sub PictureBox1_Paint(sender As Object, e As PaintEventArgs) Handles PictureBox1.Paint

        Dim f1 As Font = Control.DefaultFont
        Dim baseFont As Font = f1
        Dim f1Size As SizeF
        Dim f1message As String

        Dim y_Yoko As Integer = 1
        Dim y_Tate As Integer = 20


        Dim brushColor As Brush = Brushes.Yellow
        Dim brushFontColor As Brush = Brushes.Red

        Dim quote As String = """"

        ' Each case picks a new bold font, the colours and the message. Only 接続待ち and 設定削除 first
        ' fill the background, with white and gray.
        Select Case ifShowWebpViewer

            Case 表示状態.接続待ち
                y_Yoko = 1
                y_Tate = 25 * 60 / 100
                f1message = "ここにファイル" & vbNewLine & vbNewLine & quote & "dwebp.exe" & quote & " を" & vbNewLine & vbNewLine & "ドラッグドロップ"
                f1 = New Font(Control.DefaultFont.Name, 14, FontStyle.Bold)
                e.Graphics.FillRectangle(Brushes.White, 0, 0, 1000, 1000)
            Case 表示状態.設定済み
                y_Yoko = 10
                y_Tate = 30
                f1message = "Webpファイル" & vbNewLine & vbNewLine & " 設定完了"
                f1 = New Font(Control.DefaultFont.Name, 15, FontStyle.Bold)
                brushColor = Brushes.Snow
                brushFontColor = Brushes.Black
            Case 表示状態.読み込み試験済み
                y_Yoko = 5
                y_Tate = 40
                f1message = "ファイル読込試験" & vbNewLine & vbNewLine & "   正常終了"
                f1 = New Font(Control.DefaultFont.Name, 13, FontStyle.Bold)
                brushColor = Brushes.Snow
                brushFontColor = Brushes.Green
            Case 表示状態.設定削除
                e.Graphics.FillRectangle(Brushes.Gray, 0, 0, 1000, 1000)
                y_Yoko = 10
                y_Tate = 30
                f1message = "Webp設定" & vbNewLine & vbNewLine & "削除完了"
                f1 = New Font(Control.DefaultFont.Name, 15, FontStyle.Bold)
                brushColor = Brushes.Snow
                brushFontColor = Brushes.Blue
        End Select

        ' The position set in each case is replaced here. The text is always centred from its
        ' measured size, for example a 200×60 text in a 300×100 box starts at (50, 20).
        f1Size = e.Graphics.MeasureString(f1message, f1)

        y_Yoko = (PictureBox1.Width / 2) - (f1Size.Width / 2)
        y_Tate = (PictureBox1.Height / 2) - (f1Size.Height / 2)

        ' First outline pass: shifts of up to 4 pixels along each axis separately.
        For yoko As Integer = -4 To 4
            e.Graphics.DrawString(f1message, f1, brushColor, y_Yoko + yoko, y_Tate)
            e.Graphics.DrawString(f1message, f1, brushColor, y_Yoko, y_Tate + yoko)
        Next

        ' Second pass fills the 5×5 block of offsets within 2 pixels, so the outline has no gaps
        ' near the text.
        For yoko As Integer = -2 To 2
            For tate As Integer = -2 To 2
                e.Graphics.DrawString(f1message, f1, brushColor, y_Yoko + yoko, y_Tate + tate)
                e.Graphics.DrawString(f1message, f1, brushColor, y_Yoko + yoko, y_Tate + tate)
            Next

        Next


        e.Graphics.DrawString(f1message, f1, brushFontColor, y_Yoko, y_Tate)

        ' Each case creates a new Font, so it is disposed here. The shared default font is kept.
        If f1 IsNot baseFont Then f1.Dispose()


    End Sub

    ''' <summary>
    ''' Writes the lengths of the dwebpExeFn and cwebpExeFn files, each plus the fixed offset in ln,
    ''' as two text lines to 半透明ViewerPK.dat. The sender argument is ignored and replaced with that
    ''' path.
    ''' </summary>
    Private Sub SaveFileLength(ByVal sender As Object)
        Dim ln As Long
        Dim WebpFileLen As Long, cwebFileLen As Long
        Dim SaveFn As Integer
        Dim SaveDir As String = System.Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Galrero\半透明Viewer_"

        If System.IO.Directory.Exists(SaveDir) = False Then
            System.IO.Directory.CreateDirectory(SaveDir)
        End If

        sender = SaveDir & "\半透明ViewerPK.dat"

        SaveFn = FreeFile()
        FileOpen(SaveFn, sender, OpenMode.Output)

        ln = 314159

        ' For a 400000-byte dwebp.exe the stored line is 714159. FileLen throws if either file is
        ' missing.
        WebpFileLen = FileLen(dwebpExeFn) + ln
        cwebFileLen = FileLen(cwebpExeFn) + ln

        PrintLine(SaveFn, WebpFileLen)

        PrintLine(SaveFn, cwebFileLen)

        FileClose(SaveFn)

    End Sub

    ''' <summary>
    ''' Returns True only when both programs exist and their current lengths plus the same offset
    ''' match the two stored lines. A missing program gives False before any file is touched.
    ''' </summary>
    Private Function CheckFileLength(ByVal sender As Object) As Boolean
        If System.IO.File.Exists(dwebpExeFn) = False Then
            Return False
        End If

        If System.IO.File.Exists(cwebpExeFn) = False Then
            Return False
        End If

        Dim ln As Long
        Dim WebpFileLen As Long, cwebFileLen As Long
        Dim savefN As Integer
        Dim Wfilelength As Long, cwfilelength As Long
        Dim rData As String
        Dim SaveDir As String = System.Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Galrero\半透明Viewer_"

        If System.IO.Directory.Exists(SaveDir) = False Then
            System.IO.Directory.CreateDirectory(SaveDir)
        End If

        sender = SaveDir & "\半透明ViewerPK.dat"

        ' On the first check the data file does not exist yet, so it is written from the current
        ' lengths, and this comparison then passes.
        If System.IO.File.Exists(sender) = False Then
            Call SaveFileLength(sender)
        End If

        savefN = FreeFile()

        FileOpen(savefN, sender, OpenMode.Input)

        ' Val reads the leading number on each line, and a missing or non-numeric line reads as 0,
        ' which does not match any real file length plus the offset.
        rData = LineInput(savefN)
        Wfilelength = CLng(Val(rData))

        rData = LineInput(savefN)
        cwfilelength = CLng(Val(rData))

        FileClose(savefN)

        ln = 314159

        WebpFileLen = FileLen(dwebpExeFn) + ln
        cwebFileLen = FileLen(cwebpExeFn) + ln

        If WebpFileLen <> Wfilelength Then
            Return False
        End If

        If cwebFileLen <> cwfilelength Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' The setup: copies dwebpExeFn and the cwebp.exe beside it into dataFolder, where 004 runs them,
    ''' writes the check file that 004's SettingsManager compares (半透明ViewerCopyX.dat) and shows
    ''' 設定完了.
    ''' </summary>
    Private Sub SaveFileInfo()
        ' CreateDirectory does nothing when the folder already exists, so setup can be repeated.
        Dim SaveDir As String = System.Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Galrero\半透明Viewer_"
        System.IO.Directory.CreateDirectory(SaveDir)
        System.IO.Directory.CreateDirectory(dataFolder)
        ' After this copy dwebpExeFn still names the chosen source, and cwebpExeFn names the copy
        ' in dataFolder. The entries written next hash these two paths.
        File.Copy(dwebpExeFn, dataFolder & "\" & dwebpexeFileName, True)
        File.Copy(System.IO.Path.GetDirectoryName(dwebpExeFn) & "\" & cwebpexeFileName, cwebpExeFn, True)
        ' The check file is written only after both copies succeed. A failed File.Copy throws
        ' before this point.
        SaveFileInfo(SaveDir & "\半透明ViewerCopyX.dat")
        ifShowWebpViewer = 表示状態.設定済み
        PictureBox1.Refresh()
    End Sub

    ''' <summary>
    ''' Writes the check file named by sender. It holds a time line and one SHA-1 entry for every
    ''' .exe in the startup folder, with the dwebp and cwebp entries placed among them.
    ''' </summary>
    Private Sub SaveFileInfo(ByVal sender As Object)
        'ファイル情報の保存
        Dim sDD As String
        Dim filecount As Integer
        Dim myPath As String
        Dim ld As String
        Dim Pdate As String
        Dim ifFiles() As String
        Dim sFilePath As String = System.IO.Path.GetDirectoryName(sender)
        Dim SaveFn As Integer

        ' Only the startup folder is scanned, not its subfolders, and the exe check ignores letter
        ' case.
        Dim files As String() = System.IO.Directory.GetFiles(System.Windows.Forms.Application.StartupPath)

        ' The exe paths are stored from index 1 upward, and index 0 stays empty. The array has
        ' room for 200 entries.
        ReDim ifFiles(200)

        filecount = 0

        Dim extension As String
        For Each file As String In files
            extension = System.IO.Path.GetExtension(file) '拡張子
            'ファイル名のチェック
            If extension = "" Then
            Else
                If extension.ToLower = ".exe" Then
                    filecount = filecount + 1
                    ifFiles(filecount) = file

                End If
            End If
        Next

        ' Trims the array to the exe files found, so with three exe files the indexes are 0 to 3.
        ReDim Preserve ifFiles(filecount)

        Dim SSI(filecount) As String

        ' ld is empty on every call, so DayFileinfo always returns a full hash here and never "#".
        For i As Integer = 1 To ifFiles.Length - 1
            ld = ""
            Pdate = ""
            SSI(i) = DayFileinfo(ifFiles(i), ld, Pdate)
        Next

        ' dwebpExeFn is the chosen source and cwebpExeFn is the copy in dataFolder. Both hold the
        ' same program bytes after the copies in SaveFileInfo.
        ld = ""
        Pdate = ""
        myPath = DayFileinfo(dwebpExeFn, ld, Pdate)
        ld = ""
        Pdate = ""
        sDD = DayFileinfo(cwebpExeFn, ld, Pdate)


        SaveFn = FreeFile()
        FileOpen(SaveFn, sender, OpenMode.Output)

        ' The layout is: the time, the first setumeisyo_version program entries, the dwebp and
        ' cwebp lines, then the remaining entries. With 4 exe files and version 2 this gives time,
        ' exe1, exe2, dwebp, cwebp, exe3, exe4. With fewer exe files than the version number,
        ' empty lines stand in, as 004's CreateCopyData writes them, so the dwebp and cwebp lines
        ' keep their place.
        Dim sn As Integer = setumeisyo_version
        ' Now() is turned into text with the current culture's date format.
        Try
            Dim orsw As String = Now()
            PrintLine(SaveFn, orsw)
            For i As Integer = 1 To sn
                If i < SSI.Length Then
                    PrintLine(SaveFn, SSI(i))
                Else
                    PrintLine(SaveFn, "")
                End If
            Next
            PrintLine(SaveFn, myPath)
            PrintLine(SaveFn, sDD)
            For i As Integer = sn + 1 To SSI.Length - 1
                PrintLine(SaveFn, SSI(i))
            Next


        Catch ex As Exception

            ' On a write error a message is shown, and the file is still closed below with
            ' whatever lines were written.
            MsgBox("error")

        End Try

        FileClose(SaveFn)

    End Sub

    ''' <summary>
    ''' Returns a 40-character text made from the SHA-1 of the file's bytes. Through the ByRef Pdate
    ''' it also returns the first eight bytes as hex. When ld is not empty and differs from those
    ''' hex bytes, the result is "#" and no hash is computed.
    ''' </summary>
    Public Function DayFileinfo(ByVal strFilePath As String, ByVal ld As String, ByRef Pdate As String) As String
        ' ファイルのバイナリデータをすべてByte配列に読み込む
        Dim datas As Byte() = System.IO.File.ReadAllBytes(strFilePath)

        Pdate = ""

        ' Files of seven bytes or fewer are padded with zeros to nine bytes, so the eight-byte
        ' loop below always has data. The padded bytes are also what gets hashed.
        If datas.Length <= 7 Then ReDim Preserve datas(8)

        ' Each byte gives two hex digits, for example 0x4D gives "4D" and 0x5 gives "05", so Pdate
        ' is 16 characters.
        For i As Integer = 0 To 7
            Pdate += Microsoft.VisualBasic.Right("00" & Hex(datas(i)), 2)
        Next


        ' An empty ld skips the comparison, which is how SaveFileInfo calls it.
        If ld = "" Then

        Else
            If ld <> Pdate Then
                Return "#"
            End If

        End If

        Dim SHA1Mgr As New System.Security.Cryptography.SHA1CryptoServiceProvider()
        Dim StrHash As String
        Dim HashVal As Byte() = SHA1Mgr.ComputeHash(datas)

        StrHash = ""

        ' Each of the 20 hash bytes adds the last two characters of its decimal text after "00" is
        ' put in front. For example, 171 gives "71" and 5 gives "05".
        For i As Integer = 0 To HashVal.Length - 1
            StrHash = StrHash & Microsoft.VisualBasic.Right("00" & HashVal(i), 2)
        Next
        Return StrHash
    End Function

End Class
