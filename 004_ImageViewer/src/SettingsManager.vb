' Checks that the decoder and encoder files still match a record kept under the user's
' ApplicationData folder, and starts a WebP reset when they do not. PK.dat holds each file's
' length plus a fixed offset; CopyX.dat holds a timestamp, values for the exe files in the startup
' folder and the values returned by vz for the decoder and encoder paths. Each public check makes
' sure both files and the folder exist, then either creates CopyX on first use or compares it
' through CompareCopyData. A mismatch calls ResetAndRestart. BUSYFILEX names a lock file around
' PK.dat; only CheckSettingsOnStartup sets it, and it is the only path that reaches the size
' helpers.
Imports System.Threading
Imports App.Settings.Core.Imaging2

Public Class SettingsManager

    ''' <summary>
    ''' Number of exe value lines written before the decoder and encoder lines in CopyX and skipped
    ''' again when it is read, so CreateCopyData and CompareCopyData must agree on it.
    ''' </summary>
    Dim maketimeSpan As Integer = 2
    ''' <summary>
    ''' Lock file path; it stays empty until CheckSettingsOnStartup assigns it.
    ''' </summary>
    Dim BUSYFILEX As String


    'os起動時に実行
    Public Sub CheckSettingsOnStartup()
        '二つのdatが存在しない場合は何もしない
        If System.IO.File.Exists(ViewerState.DecoderFullPath) = False Then
            Exit Sub
        End If

        If System.IO.File.Exists(ViewerState.EncoderFullPath) = False Then
            Exit Sub
        End If

        '属性を調べるファイルのパス
        Dim appanens As String = System.Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) + "\Galrero\半透明Viewer_"

        'ローカルアプアルデータ無ければ作成
        If System.IO.Directory.Exists(appanens) Then
        Else
            System.IO.Directory.CreateDirectory(appanens)
        End If
        'ロックファイスを指定
        BUSYFILEX = appanens & "\半透明Viewer設定中Fileアクセス中.dat"
        ' PK.dat is the file CheckSizeData reads and, when missing, creates; Size.dat below is
        ' only checked for its write date.
        Dim vcz As String = appanens & "\半透明ViewerPK.dat"
        Dim vcz0 As String
        Dim b As Boolean = CheckSizeData(vcz)
        ' When the recorded sizes differ or a file is missing, the date check is skipped and CopyX
        ' is compared at once; when the sizes match, the comparison runs only if Size.dat exists
        ' and was last written before today.
        If b = False Then

        Else
            Dim sizex As String = appanens + "\半透明ViewerSize.dat"
            'dat無ければ何もしない
            If System.IO.File.Exists(sizex) = False Then
                Exit Sub
            End If

            '日付が一致するなら何もしない
            Dim d As Date = IO.File.GetLastWriteTime(sizex)
            ' The whole calendar date is compared, so only a file written today counts as today.
            If d.Date = Now.Date Then
                Exit Sub
            End If
        End If
        'copyXが無ければ新たに作成
        vcz0 = appanens & "\半透明ViewerCopyX.dat"
        If System.IO.File.Exists(vcz0) = False Then
            ' First run: CopyX is written from the current state and becomes the reference, with
            ' no comparison in this call.
            CreateCopyData(vcz0)
            Exit Sub
        End If

        '存在する場合はコピー元データと比較
        Dim a As Boolean = CompareCopyData(vcz0)
        If a = False Then
            MsgBox("Webp設定に問題が発生しましたWebPを再設定して下さい")
            '再起動を促す
            ResetAndRestart()
            ' Reached only if ResetAndRestart returns, that is when the setup exe is absent,
            ' because otherwise End has already stopped the process.
            CanvasController.ShutdownApp()
        End If
    End Sub


    '何らかの処理の後に比較
    Public Sub CheckSettingsDaily()
        If System.IO.File.Exists(ViewerState.DecoderFullPath) = False Then
            Exit Sub
        End If

        If System.IO.File.Exists(ViewerState.EncoderFullPath) = False Then
            Exit Sub
        End If

        '属性を調べるファイルのパス
        Dim appanens As String = System.Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) + "\Galrero\半透明Viewer_"

        'ローカルアプアルデータ無ければ作成
        If System.IO.Directory.Exists(appanens) Then
        Else
            System.IO.Directory.CreateDirectory(appanens)
        End If

        ' Unlike the startup check, this one does not compare sizes and only uses the date of
        ' Size.dat to decide whether to compare CopyX.
        Dim vcz As String = appanens + "\半透明ViewerSize.dat"
        'datが存在しない場合は何もしない
        If System.IO.File.Exists(vcz) = False Then
            Exit Sub
        End If

        '日付が一致するなら何もしない
        Dim d As Date = IO.File.GetLastWriteTime(vcz)
        If d.Date = Now.Date Then
            Exit Sub
        End If

        Dim vcz0 As String = appanens & "\半透明ViewerCopyX.dat"
        'copyXが無ければ新たに作成
        If System.IO.File.Exists(vcz0) = False Then
            CreateCopyData(vcz0)
            Exit Sub
        End If

        Dim a As Boolean = CompareCopyData(vcz0)
        ' There is no ShutdownApp call here, so the app keeps running if ResetAndRestart returns.
        If a = False Then
            MsgBox("Web設定に問題が発生しましたWebPを再設定して下さい")
            '再起動を促す
            ResetAndRestart()
        End If
    End Sub


    '有効なコピー元datを作成
    Private Sub CreateCopyData(fe As Object)
        Dim dir As String = System.IO.Path.GetDirectoryName(fe)
        Dim fiz0(200) As String

        Dim fes As String() = IO.Directory.GetFiles(Application.StartupPath())
        Dim cntex As Integer = 0
        Dim fi As Integer
        For fi = 0 To fes.Length - 1
            Dim ext As String = IO.Path.GetExtension(fes(fi))
            'exeが選択された時以外は何もしない
            If ext = "" Then

            Else
                If ext.ToLower = ".exe" Then
                    cntex += 1
                    fiz0(cntex) = fes(fi)
                End If
            End If
        Next
        '配列のサイズを変更
        ReDim Preserve fiz0(cntex)
        ' After the ReDim both arrays have cntex + 1 slots with data in 1..cntex; for example,
        ' three exe files fill indices 1 to 3.
        Dim pgnarr(cntex) As String

        'メインdatファイルからのパスを取得
        For fi = 1 To fiz0.Length - 1
            Dim linez2 As String = ""
            Dim linez3 As String = ""
            ' linez2 and linez3 are declared fresh for each file, so every call starts from empty
            ' strings.
            pgnarr(fi) = CanvasController.vz(fiz0(fi), linez2, linez3)
        Next
        Dim exed As String = ""
        Dim exesaved As String
        Dim linez As String = ""
        Dim linez0 As String = ""
        ' The decoder and encoder values are obtained exactly as in CompareCopyData, so the stored
        ' lines compare equal while nothing has changed.
        exed = CanvasController.vz(ViewerState.DecoderFullPath, linez, linez0)
        linez = ""
        linez0 = ""
        exesaved = CanvasController.vz(ViewerState.EncoderFullPath, linez, linez0)

        Dim fexe As Integer = FreeFile()
        ' Output mode replaces any existing CopyX content.
        FileOpen(fexe, fe, OpenMode.Output)
        Dim pgnasizehi As Integer = Me.maketimeSpan
        Try
            Dim date0 As String = Now()
            ' The timestamp line is read back by CompareCopyData but never compared.
            PrintLine(fexe, date0)
            Dim pgnai As Integer

            ' With fewer than maketimeSpan exe files, empty lines stand in so the decoder and
            ' encoder lines keep their place.
            For pgnai = 1 To pgnasizehi
                If pgnai < pgnarr.Length Then
                    PrintLine(fexe, pgnarr(pgnai))
                Else
                    PrintLine(fexe, "")
                End If

            Next
            PrintLine(fexe, exed)
            PrintLine(fexe, exesaved)
            ' Exe values past maketimeSpan follow the encoder line; with three exe files the
            ' layout is date, exe1, exe2, decoder, encoder, exe3, and with one it is date, exe1,
            ' empty line, decoder, encoder.
            For pgnai = pgnasizehi + 1 To pgnarr.Length - 1
                PrintLine(fexe, pgnarr(pgnai))


            Next
        Catch ex As Exception
            ' A write error only shows a message; the file is still closed below and may hold
            ' fewer lines than CompareCopyData needs.
            MsgBox("error")
        End Try
        FileClose(fexe)
    End Sub

    '有効なコピー元データと書き込みをする場所のデータを比較
    Private Function CompareCopyData(fe As Object) As Boolean

        Dim wyb As Boolean = False
        Dim linez As String = ""
        Dim linez0 As String = ""
        Dim exed As String = ""
        Dim exesaved As String = ""
        exed = CanvasController.vz(ViewerState.DecoderFullPath, linez, linez0)
        linez = ""
        linez0 = ""
        exesaved = CanvasController.vz(ViewerState.EncoderFullPath, linez, linez0)
        Dim fexe As Integer = FreeFile()
        ' The file needs at least maketimeSpan + 3 lines; a shorter one makes LineInput throw.
        Dim pathexex As String = ""
        Dim pathhtmlx As String = ""
        FileOpen(fexe, fe, OpenMode.Input)
        Try
            ' The date line is read only to move past it.
            Dim date1 As String = LineInput(fexe)

            Dim pgnasizehi As Integer = Me.maketimeSpan
            Dim pgnai As Integer
            Dim pgna As String
            ' Skips the maketimeSpan exe lines so that the next two reads land on the decoder and
            ' encoder values.
            For pgnai = 1 To pgnasizehi
                pgna = LineInput(fexe)
            Next

            '次にcopyxの記録されているexeパスとWEBPのパスを読み込む
            pathexex = LineInput(fexe)
            pathhtmlx = LineInput(fexe)
        Finally
            ' Finally closes the file even when LineInput throws, and the exception then reaches
            ' the caller.
            FileClose(fexe)
        End Try
        'データが一致した場合のみ正常
        If exed = pathexex And exesaved = pathhtmlx Then
            ' Both values must match as exact strings; a change in either one returns False.
            wyb = True
        End If

        Return wyb
    End Function


    ''' <summary>
    ''' Deleting both files makes every later check exit at its first test until they exist again.
    ''' If the setup exe is present, it is started and End stops the whole process, so the caller's
    ''' following code runs only when that exe is missing.
    ''' </summary>
    Private Sub ResetAndRestart()
        If System.IO.File.Exists(ViewerState.DecoderFullPath) Then

            System.IO.File.Delete(ViewerState.DecoderFullPath)
        End If
        If System.IO.File.Exists(ViewerState.EncoderFullPath) Then

            System.IO.File.Delete(ViewerState.EncoderFullPath)
        End If

        Dim pathex As String = Application.StartupPath() + "\webp設定.exe"
        If System.IO.File.Exists(pathex) = False Then
            Exit Sub
        End If
        System.Diagnostics.Process.Start(pathex)
        End
    End Sub




    '強制的にwebpを再設定する時に呼ばれる
    Public Sub ShowSettingsStatus()
        'dat無ければ何もしない
        If System.IO.File.Exists(ViewerState.DecoderFullPath) = False Then
            ' This path consults neither sizes nor dates and goes straight to CopyX.
            Exit Sub
        End If

        If System.IO.File.Exists(ViewerState.EncoderFullPath) = False Then
            Exit Sub
        End If

        Dim appanens As String = System.Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) + "\Galrero\半透明Viewer_"

        'ローカルアプアルデータ無ければ作成
        If System.IO.Directory.Exists(appanens) Then
        Else
            System.IO.Directory.CreateDirectory(appanens)
        End If

        Dim vcz0 As String = appanens + "\半透明ViewerCopyX.dat"
        'copyxが無ければ新たに作成
        If System.IO.File.Exists(vcz0) = False Then
            CreateCopyData(vcz0)
            Exit Sub
        End If

        '存在する場合はコピー元データと比較
        Dim ws As Boolean = CompareCopyData(vcz0)
        ws = False
        If ws = False Then
            MsgBox("Web設定に問題が発生しましたWebPを再設定して下さい")
            '再起動を促す
            ResetAndRestart()
            CanvasController.ShutdownApp()
        End If
        MsgBox("正常です")
    End Sub


    '設定の状態を確認する時に呼ばれる
    Public Sub ValidateSettingsStatus()
        'dat無ければ何もしない
        If System.IO.File.Exists(ViewerState.DecoderFullPath) = False Then
            Exit Sub
        End If

        If System.IO.File.Exists(ViewerState.EncoderFullPath) = False Then
            Exit Sub
        End If
        Dim result As Boolean
        Dim appanens As String = System.Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) + "\Galrero\半透明Viewer_"

        'ローカルアプアルデータ無ければ作成
        If System.IO.Directory.Exists(appanens) Then
        Else
            System.IO.Directory.CreateDirectory(appanens)
        End If

        Dim vcz0 As String = appanens + "\半透明ViewerCopyX.dat"
        'copyxが無ければ新たに作成
        If System.IO.File.Exists(vcz0) = False Then
            CreateCopyData(vcz0)
            ' The first call only creates CopyX and returns without showing a status message.
            Exit Sub
        End If

        '存在する場合はコピー元データと比較
        result = CompareCopyData(vcz0)
        ' On a mismatch the same reset path as the startup check is taken.
        If result = False Then
            MsgBox("Web設定に問題が発生しましたWebPを再設定して下さい")
            '再起動を促す
            ResetAndRestart()
            CanvasController.ShutdownApp()
        End If
        MsgBox("正常です")
    End Sub


    'タイムアウト判定
    Private Sub WriteSizeData(fe As Object)
        ' Polls every 20 ms while the lock file exists. After 10 seconds it treats the lock as
        ' stale, deletes it and goes on; Math.Abs also ends the wait if the clock moves backward.
        Dim date1 As Date = Now
        While True
            '以降処理は再起動によってリセットされる
            If System.IO.File.Exists(Me.BUSYFILEX) Then
                '待ち処理
                Threading.Thread.Sleep(20)
                Dim date2 As Date = Now
                Dim sa As Long
                sa = DateDiff(DateInterval.Second, date1, date2)
                If Math.Abs(sa) >= 10 Then
                    '削除
                    System.IO.File.Delete(Me.BUSYFILEX)
                    Exit While
                End If
            Else
                Exit While
            End If
        End While

        ' Takes the lock for the duration of the write and releases it at the end.
        System.IO.File.WriteAllText(Me.BUSYFILEX, "保存中")
        '書き込み処理
        Dim fexe As Integer = FreeFile()
        FileOpen(fexe, fe, OpenMode.Output)
        ' The same offset is added in CheckSizeData, so stored and current values compare
        ' directly; a decoder of 1000 bytes is written as 315159.
        Dim chxi As Long = 314159
        Dim filesiz1 As Long = FileLen(ViewerState.DecoderFullPath) + chxi
        Dim filesiz2 As Long = FileLen(ViewerState.EncoderFullPath) + chxi
        PrintLine(fexe, filesiz1)
        PrintLine(fexe, filesiz2)
        FileClose(fexe)
        '終了処理が終わればデータファイルを削除
        System.IO.File.Delete(Me.BUSYFILEX)
    End Sub


    'timeoutチェック付き
    Private Function CheckSizeData(fe As Object) As Boolean
        ' Returning False sends the startup check directly to the CopyX comparison.
        If System.IO.File.Exists(ViewerState.DecoderFullPath) = False Then
            Return False
        End If

        If System.IO.File.Exists(ViewerState.EncoderFullPath) = False Then
            Return False
        End If
        Dim date1 As Date = Now
        While True
            '以降処理は再起動によってリセットされる
            If System.IO.File.Exists(Me.BUSYFILEX) Then
                '待ち処理
                Threading.Thread.Sleep(20)
                Dim date2 As Date = Now
                Dim sa As Long
                sa = DateDiff(DateInterval.Second, date1, date2)
                If Math.Abs(sa) >= 10 Then
                    '削除
                    System.IO.File.Delete(Me.BUSYFILEX)
                    Exit While
                End If
            Else
                Exit While
            End If
        End While
        System.IO.File.WriteAllText(Me.BUSYFILEX, "保存中")
        'dat無ければ保存
        If System.IO.File.Exists(fe) = False Then
            ' The caller's own lock is released first, since WriteSizeData would otherwise wait 10
            ' seconds for it; the lock is taken again afterwards for the read.
            System.IO.File.Delete(Me.BUSYFILEX)
            WriteSizeData(fe)
            System.IO.File.WriteAllText(Me.BUSYFILEX, "保存中")
        End If

        '読み込み処理
        Dim fexe As Integer = FreeFile()
        ' PK.dat must have at least two lines. Val turns non-numeric text into 0, which never
        ' equals a current value because that is always at least 314159.
        FileOpen(fexe, fe, OpenMode.Input)
        Dim wtz0 As String
        wtz0 = LineInput(fexe)
        Dim filesiz10 As Long = Val(wtz0)
        wtz0 = LineInput(fexe)
        Dim filesiz20 As Long = Val(wtz0)
        FileClose(fexe)

        Dim chxi As Long = 314159
        '対象ファイルのサイズをチェック
        Dim filesiz1 As Long = FileLen(ViewerState.DecoderFullPath) + chxi
        Dim filesiz2 As Long = FileLen(ViewerState.EncoderFullPath) + chxi
        '終了処理が終わればデータファイルを削除
        System.IO.File.Delete(Me.BUSYFILEX)
        'サイズが一致しない場合コピー元データを再生成
        If filesiz1 <> filesiz10 Then
            ' PK.dat is written only when missing, so every later call compares against the sizes
            ' from the first run; any change in length returns False.
            Return False
        End If
        If filesiz2 <> filesiz20 Then
            Return False
        End If

        Return True
    End Function

End Class
