' Manages eight TrayForm windows from one settings form. Each tray holds a caption and a command
' option string, and each is shown or hidden by a checkbox or by the matching tray-menu item. Load
' takes a named mutex, finds the viewer executable, prepares the data folder, creates the trays,
' and then either reads or seeds two line-based files: the caption/option pairs and the option
' list held in ComboBox1. Edits go from the two text boxes into the current tray (カレント番号) through
' 設定, and several flags decide when a confirmation appears or when the list is refreshed. Dropped
' files start the viewer, dropped shortcuts supply options, and a timer picks up option strings
' that another program leaves in the data folder.
Imports System.IO

Namespace TranslucentViewer
Partial Public Class TrayOptionsForm
    Sub New()
        Me.InitializeComponent()
    End Sub

    ''' <summary>
    ''' Nine slots, where index 0 stays empty and indexes 1 to 8 are filled in Form1_Load, so every
    ''' loop in this class runs from 1 to 8.
    ''' </summary>
    Dim 各トレイ(8) As TrayForm
    ''' <summary>
    ''' Set only by the checkbox handlers and the timer; 設定, the text handlers and the list handlers
    ''' all act on the tray at this index.
    ''' </summary>
    Dim カレント番号 As Integer = 1 '配列インデックス（カレント値）
#Region "カレントウインドウ"
    ''' <summary>
    ''' True until the end of Form1_Load; while it is set, ボタント色, the options text handlers and the
    ''' autostart handler return at once, and Load itself runs only while it is True.
    ''' </summary>
    Dim 初期化中 As Boolean = True
    ''' <summary>
    ''' The mutex is named system-wide, so any second process that uses the same name finds it held
    ''' and quits in EnsureSingleInstance.
    ''' </summary>
    Public MutexName As String = "Viewerトレイ2021年03月45日"
    Public SingleInstanceMutex As System.Threading.Mutex
    ''' <summary>
    ''' Set by the 確定 button and cleared by the prompts that call 設定, so that only an explicit
    ''' confirm (or a list-driven edit) refreshes the option list.
    ''' </summary>
    Dim f確定何れか As Boolean = False
    ''' <summary>
    ''' Set when the options text changes after a mouse press in that box, and cleared at the end of
    ''' 設定.
    ''' </summary>
    Dim fリスト上げ As Boolean = False
    ''' <summary>
    ''' True while a checkbox handler runs; ComboBox1_SelectedIndexChanged reads it and then leaves
    ''' the tray name alone.
    ''' </summary>
    Dim 自己作用中 As Boolean = False '同名部品イベント制御用
    ''' <summary>
    ''' Filled by ResolveShortcut with the shortcut's arguments, then parsed by オプション文字列を取り出し into
    ''' 先行オプション.
    ''' </summary>
    Dim 引数 As String = ""
    Dim 先行オプション As String = ""
    ''' <summary>
    ''' Cycled together with 整列モード by Button整列: True stacks the trays in a column, False lays them
    ''' in a row.
    ''' </summary>
    Dim 正方同期 As Boolean = True
    Dim 整列モード As Integer = 0
    ''' <summary>
    ''' True once exit comes from the menu, the button or the timer; FormClosing then skips the
    ''' minimize question and saves.
    ''' </summary>
    Dim f閉じる中 As Boolean = False
    ''' <summary>
    ''' A single double-quote character, used to embed quoted text in the preset option strings.
    ''' </summary>
    Dim 引用符 As String = """"
    ''' <summary>
    ''' Indexes 0 and 1 are empty; from index 2 on, the entries alternate caption and options, so
    ''' tray k's caption sits at 2k and its options at 2k+1, and 前回値設定居 writes indexes 2 to 17.
    ''' </summary>
    Dim 前回値() As Object = {
        "",
        "",
        "セピア透過時計",
        "/表示時間=20/透明度=75/透過/フチぼかし/画面全体/フェードインアウト/セピア/時計標準",
        "フチぼかし",
        "/透明度=50/フチぼかし/大きさ=70/フェードインアウト",
        "デモもどき",
        "/軌跡4/FMIN0/FORM6/MD1/LT250/LLP/MSG" & 引用符 & "@2デモもどき" & 引用符,
        "円ぼかし",
        "/透明度=50/円ぼかし/大きさ=70/フェードインアウト",
        "円ぼかし透過時計",
        "/透明度=50/透過/円ぼかし/大きさ=100/フェードインアウト/時計標準",
        "楕円時計",
        "/表示時間=15/透明度=50/円切抜/大きさ=70/フェードインアウト/時計標準",
        "文字合成",
        "/表示時間=20/透明度=75/透過/フチぼかし/フェードインアウト/文字=" & 引用符 & "@赤@sViewer@\n文字合成" & 引用符,
        "型抜き透過時計",
        "/左上/表示時間=20/透明度=75/透過/フチぼかし/大きさ=30/フェードインアウト/型低40/型6/時計標準"
    }
    ''' <summary>
    ''' The time at which the last timer search began; Timer5秒_Tick compares it with Now.
    ''' </summary>
    Dim timer5秒開始時 As DateTime = Now
    ''' <summary>
    ''' Suppresses the confirmation on MouseLeave and the rename prompt; it is set while a question
    ''' is pending and cleared whenever either text box changes.
    ''' </summary>
    Dim f確認抑止 As Boolean = False
    ''' <summary>
    ''' Marks that the options box was last pressed with the mouse; cleared by 設定.
    ''' </summary>
    Dim fマウス入力 As Boolean = False
#End Region

    ''' <summary>
    ''' WaitOne(0) tries to take the mutex without waiting. If another process holds it, the tray
    ''' icon is removed from the notification area, the handle is closed and End stops the process.
    ''' The instance that wins keeps the mutex in the public field for the rest of its life.
    ''' </summary>
    Public Sub EnsureSingleInstance()
        SingleInstanceMutex = New System.Threading.Mutex(False, MutexName)
        If SingleInstanceMutex.WaitOne(0, False) = False Then
            NotifyIcon1.Visible = False
            NotifyIcon1.Dispose()
            SingleInstanceMutex.Close()
            End
        End If
    End Sub

#Region "閉時の関数"
    ''' <summary>
    ''' Unless 閉じずに最小化 was bypassed by f閉じる中, the user may choose to minimize instead, which cancels
    ''' the close. Otherwise both files are saved before the icon is disposed.
    ''' </summary>
    Private Sub Form1_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        If f閉じる中 = False Then
            If 閉じずに最小化() = True Then
                Me.WindowState = FormWindowState.Minimized
                e.Cancel = True
                Exit Sub
            End If
        End If

        ' A failed save is swallowed, so the window still closes and the icon is still disposed.
        Try
            トレイ設定保存()
            オプション一覧保存()
        Catch ex As Exception

        End Try
        NotifyIcon1.Dispose()
    End Sub

    ''' <summary>
    ''' Asked when the window is closed other than by 終了: True keeps the program running, minimized.
    ''' </summary>
    Private Function 閉じずに最小化() As Boolean
        Return MsgBox("終了せずに最小化しますか", MsgBoxStyle.YesNo) = MsgBoxResult.Yes
    End Function
#End Region

#Region "LOADイベント"

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Mono raises Load again when ShowInTaskbar recreates the window (on minimizing): the start runs once, as on Windows.
        If Not 初期化中 Then Exit Sub
        ' Runs first, so that a second copy exits before any dialog or file access takes place.
        EnsureSingleInstance()

        Dim f4 As System.Drawing.Font
        Dim f5 As New StartupCheckForm
        f5.ShowDialog()

        ｆプロセス対象探索()
        フォルダ準備()
        TextBoxオプション.Text = ""
        NotifyIcon1.Icon = System.Drawing.Icon.ExtractAssociatedIcon(System.Windows.Forms.Application.ExecutablePath)
        CheckBox9離時確定.Checked = True
        CheckBox選択時即確定.Checked = True
        ' Autostart is on exactly when the startup shortcut exists; because 初期化中 is still True,
        ' setting the checkbox here neither creates nor deletes that shortcut.
        If スタートアップ設定中() Then
            ViewerOptions.AutoStart = True
        Else
            ViewerOptions.AutoStart = False '未設定
        End If
        CheckBox自動起動.Checked = ViewerOptions.AutoStart
        ' Each tray is placed on a four-column grid with a 130-pixel pitch; for i = 6, x = (5 Mod
        ' 4)*130+16 = 146 and y = Int(5/4)*130+16 = 146.
        For i As Integer = 1 To 8
            Dim x%, y%
            x = ((i - 1) Mod 4) * 130 + 16 : y = Int((i - 1) / 4) * 130 + 16
            Dim tray As New TrayForm()
            ' Shown once so that its window is created, then hidden until its checkbox is ticked.
            tray.Show()
            tray._selectedMenuIndex = i
            ' A default only; トレイ設定読込 below replaces the caption with the saved one.
            tray._viewerCaption = "トレイ_" & i

            tray.Location = New Point(x, y)
            tray.ButtonClose.Visible = False
            tray.Hide()
            各トレイ(i) = tray
        Next

#Region "オプション初期化設定保存"
        ' If either file is missing, the data file is first seeded with the 前回値 pairs and read
        ' into the trays, and the list is then rebuilt from the trays' options plus the built-in
        ' presets and saved.
        If File.Exists(ViewerOptions.OptionsListFileName) = False Or File.Exists(ViewerOptions.OptionsDataFileName) = False Then
            前回値設定居() '設定がない場合初期設定
            トレイ設定読込()
            ComboBox1.Items.Clear()
            オプション一覧更新()
            初期オプション表示()
            オプション一覧保存()
        Else
            オプション一覧読込()
            トレイ設定読込()
        End If
#End Region
        ' Gives 128-pixel trays through 整列, since 8/2*32 = 128.
        TrackBar1.Value = 8
        整列()
        オプションをフォームに表示()
        オプション一覧更新()
        Panel一覧.BackColor = Panel1.DefaultBackColor
        Panel1.BackColor = Panel1.DefaultBackColor
        Label_CheckEnter領域.BackColor = Panel1.DefaultBackColor
        Label一覧表示スイッチ.BackColor = Panel1.DefaultBackColor
#Region "マウスオーバー用フォント"
        ' A bold copy of the menu font for the two main menu entries.
        f4 = New System.Drawing.Font(ContextMenuStrip1.Font, System.Drawing.FontStyle.Bold)
        設定開くToolStripMenuItem.Font = f4
        ToolStripMenuItem終了.Font = f4
#End Region
        初期化中 = False
        For i As Integer = 1 To 8
            各トレイ(i).Opacity = 0.9
        Next
        ' The form is shown almost transparent, pending messages are processed, and only then is
        ' it made opaque.
        Me.Opacity = 0.01
        Me.Location = New Point(154, 152)
        CheckBox1.Checked = True
        CheckBox2.Checked = True
        CheckBox3.Checked = True
        Me.Opacity = 0.01
        Me.Show()
        Me.Opacity = 0.01
        System.Windows.Forms.Application.DoEvents()
        Me.Opacity = 0.01
        Me.Opacity = 1
    End Sub
#End Region

#Region "文字倍率"
    ''' <summary>
    ''' Measures the width of "■" at 80 points on a scratch bitmap and sets TextScale to 156.35416
    ''' divided by that width. A width of 160 gives a scale of about 0.977, so a 9-point default
    ''' font becomes an 8.8-point ViewerOptions.DefaultFont.
    ''' </summary>
    Private Sub フォントサイズ作成()
        Dim SS1 As SizeF
        Dim atxy As New Bitmap(96, 96)
        Dim D2, D3 As Single

        Dim bunri As Graphics = Graphics.FromImage(atxy)

        SS1 = bunri.MeasureString("■", New Font(" ", 80))
        Dim D1 As Single = 156.3542 '  ボタンの高さ
        D2 = 156.35416 '  ボタンの高さ
        D3 = SS1.Width

        ViewerOptions.TextScale = D2 / D3
        D3 = System.Windows.Forms.Control.DefaultFont.Size * ViewerOptions.TextScale

        ViewerOptions.DefaultFont = New Font(System.Windows.Forms.Control.DefaultFont.Name, D3)
    End Sub
#End Region

#Region "８チェックボックス"
    ''' <summary>
    ''' The eight handlers differ only in their number: each makes its tray current and passes its
    ''' checked state to ボタント色, with 自己作用中 set for the duration of the call.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        自己作用中 = True
        カレント番号 = 1
        ボタント色(カレント番号, CheckBox1.Checked)
        自己作用中 = False
    End Sub

    Private Sub CheckBox2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox2.CheckedChanged
        自己作用中 = True
        カレント番号 = 2
        ボタント色(カレント番号, CheckBox2.Checked)
        自己作用中 = False
    End Sub

    Private Sub CheckBox3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox3.CheckedChanged
        自己作用中 = True
        カレント番号 = 3
        ボタント色(カレント番号, CheckBox3.Checked)
        自己作用中 = False
    End Sub

    Private Sub CheckBox4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox4.CheckedChanged
        自己作用中 = True
        カレント番号 = 4
        ボタント色(カレント番号, CheckBox4.Checked)
        自己作用中 = False
    End Sub

    Private Sub CheckBox5_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox5.CheckedChanged
        自己作用中 = True
        カレント番号 = 5
        ボタント色(カレント番号, CheckBox5.Checked)
        自己作用中 = False
    End Sub

    Private Sub CheckBox6_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox6.CheckedChanged
        自己作用中 = True
        カレント番号 = 6
        ボタント色(カレント番号, CheckBox6.Checked)
        自己作用中 = False
    End Sub

    Private Sub CheckBox7_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox7.CheckedChanged
        自己作用中 = True
        カレント番号 = 7
        ボタント色(カレント番号, CheckBox7.Checked)
        自己作用中 = False
    End Sub

    Private Sub CheckBox8_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox8.CheckedChanged
        自己作用中 = True
        カレント番号 = 8
        ボタント色(カレント番号, CheckBox8.Checked)
        自己作用中 = False
    End Sub
#End Region


    ''' <summary>
    ''' Ticked shows the tray on top and locks it, while unticked hides and unlocks it. Either way,
    ''' the tray's caption and options are loaded into the text boxes and the checkbox captions are
    ''' redrawn. Only locked trays get the leave-confirmation in TextBoxオプション_MouseLeave.
    ''' </summary>
    Private Sub ボタント色(ByVal ix As Integer, ByVal b色 As Boolean)
        If 初期化中 Then Exit Sub
        Dim ii As TrayForm = 各トレイ(ix)
        If b色 = False Then
            ii.Hide()
            ii._isLocked = False
            TextBoxName.Text = 各トレイ(ix)._viewerCaption
            TextBoxオプション.Text = ii._commandOptions
            オプションをフォームに表示()
        Else
            ii.Show()
            ii._isLocked = True
            ii.TopMost = True
            TextBoxName.Text = 各トレイ(ix)._viewerCaption
            TextBoxオプション.Text = ii._commandOptions
            オプションをフォームに表示()
            ' Set after the text assignments, whose TextChanged handlers enable 確定, so that a
            ' freshly shown tray starts with nothing to confirm.
            Button確定.Enabled = False
        End If
        ii = Nothing
    End Sub

#Region "ドラッグドロップイベント"
    ''' <summary>
    ''' Both the options box and Panel1 accept drops as copies.
    ''' </summary>
    Private Sub Form1_DragEnter(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles TextBoxオプション.DragEnter, Panel1.DragEnter
        e.Effect = DragDropEffects.Copy
    End Sub
    Private Sub FormMain_DragDrop2(ByVal sender As System.Object, ByVal sw As System.Windows.Forms.DragEventArgs) Handles TextBoxオプション.DragDrop, Panel1.DragDrop
        Dim 表示対象ディレクトリ As Boolean = False
        Dim 元表示対象パス As String = ""
        Dim kakutyousi As String
        Dim 表示対象パス2 As String

        Dim aFiles As String()
        aFiles = sw.Data.GetData(DataFormats.FileDrop)
        ' Only the first dropped path is used; appending vbCrLf and then cutting two characters
        ' leaves that path unchanged.
        If aFiles Is Nothing OrElse aFiles.Length = 0 Then Exit Sub
        表示対象パス2 = aFiles(0) & vbCrLf

        元表示対象パス = Mid(表示対象パス2, 1, Len(表示対象パス2) - 2)
        kakutyousi = System.IO.Path.GetExtension(元表示対象パス).ToLower()
        ' A shortcut is not opened: its file name becomes the tray name and its arguments become
        ' the option text. When leave-confirmation is on and those options are not yet listed, the
        ' user is asked whether to add them, and オプション一覧更新 then adds the text box's value.
        If kakutyousi = ".lnk" Then
            Dim Linkアイコン場所 As String
            Dim 既ファイル判定 As Boolean
            Dim Link参照先 As String
            ResolveShortcut(元表示対象パス, Link参照先, Linkアイコン場所, 既ファイル判定)
            Dim fM As String
            fM = 先行するオプションを抽出(元表示対象パス)
            If fM <> "" Then
                TextBoxName.Text = fM
            End If
            If 先行オプション <> "" Then
                TextBoxオプション.Text = 先行オプション
            End If
            ' Set after the text assignments (which clear it), so that the mouse leaving the box
            ' while the question is open does not raise a second prompt.
            f確認抑止 = True
            If ViewerOptions.ConfirmOnLeave Then
                If 先行オプション <> "" Then
                    If 先行コマンドオプション一覧にあるか(先行オプション) = False Then
                        If MsgBox("Linkからオプションを抽出しました" & vbCrLf & "追加しますか", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                            オプション一覧更新()
                        End If
                    End If
                End If
            End If
            f確認抑止 = False
            Exit Sub
        End If
        If System.IO.Directory.Exists(元表示対象パス) Then
            表示対象ディレクトリ = True
        Else
            表示対象ディレクトリ = False
        End If
        kakutyousi = System.IO.Path.GetExtension(元表示対象パス).ToLower()
        Me.Refresh()
        ' Any other path starts the viewer with the quoted path followed by the current options;
        ' for example, dropping C:\a b.jpg with "/透過" passes "C:\a b.jpg" /透過.
        Process.Start(ViewerOptions.OptionsPath, """" & 元表示対象パス & """ " & TextBoxオプション.Text)
    End Sub
    Private Sub FormMain_DragDrop3(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles TextBoxオプション.DragDrop, Panel1.DragDrop
    End Sub
#End Region

#Region "ショートカットの情報を取得処理"
    ''' <summary>
    ''' Uses the WScript.Shell COM object to read TargetPath, Arguments and IconLocation. F既ファイル判定
    ''' is True when the target exists as either a file or a folder. The icon location loses its
    ''' trailing ",index", so "C:\x\app.exe,0" becomes "C:\x\app.exe", and a location without a
    ''' comma is kept whole. As a side effect, it sets 引数 and 先行オプション.
    ''' </summary>
    Public Sub ResolveShortcut(ByVal Fパス As String, ByRef Fs参照先 As String, ByRef Fsアイコン場所 As String, ByRef F既ファイル判定 As Boolean)
        Dim buf As String
        Dim le As Integer
        Dim oShell As Object = CreateObject("WScript.Shell")
        Dim oShortcut, targ As Object
        Dim リンクパス As String = Fパス
        Dim li As Integer
        oShortcut = oShell.createshortcut(リンクパス)

        targ = oShortcut.targetpath '対象

        引数 = oShortcut.arguments ' 引数

        Fs参照先 = targ
        F既ファイル判定 = False
        If System.IO.File.Exists(Fs参照先) Then
            F既ファイル判定 = True
        Else
            If Directory.Exists(Fs参照先) Then
                F既ファイル判定 = True
            End If
        End If
        Fsアイコン場所 = oShortcut.Iconlocation.ToString()

        buf = oShortcut.Iconlocation.ToString()
        le = Len(buf)
        ' Scanning backwards finds the last comma first; setting li to 1 ends the loop there.
        For li = Len(buf) To 1 Step -1
            If Mid(buf, li, 1) = "," Then
                le = li - 1
                li = 1
            End If
        Next
        buf = Mid(buf, 1, le)
        Fsアイコン場所 = buf
        ' Empty arguments clear 先行オプション, so the options of an earlier shortcut do not carry over.
        If 引数 <> "" Then
            オプション文字列を取り出し()
        Else
            先行オプション = ""
        End If
    End Sub

#End Region
#Region "オプション文字列を取り出し"
    ''' <summary>
    ''' When the arguments start with a quote, the options begin just after the closing quote, and
    ''' leading spaces are then dropped. For example, "a.jpg" /透過 has its closing quote at position
    ''' 7, so the text from position 8 is " /透過", which becomes "/透過". Without a closing quote, or
    ''' without an opening one, the whole string is kept.
    ''' </summary>
    Private Sub オプション文字列を取り出し()
        Dim ri As Integer
        ri = -1
        Dim buf As String

        If Mid(引数, 1, 1) = """" Then
            For i As Integer = 2 To Len(引数)
                Dim st As String = Mid(引数, i, 1)
                If st = """" Then
                    ri = i + 1
                    i = 100000
                End If
            Next
        End If
        If ri = -1 Then
            先行オプション = 引数
        Else
            先行オプション = Mid(引数, ri, Len(引数) - ri + 1)
        End If

        buf = Mid(先行オプション, 1, 1)
        Do While buf = " "
            先行オプション = Strings.Right(先行オプション, Len(先行オプション) - 1)
            buf = Mid(先行オプション, 1, 1)
        Loop
    End Sub
#End Region

#Region "全体決定"
    ''' <summary>
    ''' Setting the flag makes 設定 always refresh the option list for an explicit confirm.
    ''' </summary>
    Private Sub 全体決定(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button確定.Click
        f確定何れか = True
        設定()
    End Sub

    ''' <summary>
    ''' Copies the two text boxes into the current tray; an empty name becomes "名前なし" followed by
    ''' the tray number. It is called from the 確定 button, the leave and rename prompts, list
    ''' selection when ConfirmOnSelect is on, and the timer. The list is refreshed only after an
    ''' explicit confirm or a list-driven edit.
    ''' </summary>
    Private Sub 設定()
        If TextBoxName.Text = "" Then TextBoxName.Text = "名前なし" & CStr(カレント番号)
        Dim I As TrayForm = 各トレイ(カレント番号)

        I._commandOptions = TextBoxオプション.Text
        I._viewerCaption = TextBoxName.Text
        I.Refresh()
        ' Disabled after the name assignment above, whose TextChanged handler enables it again.
        Button確定.Enabled = False
        I = Nothing
        オプションをフォームに表示()

        '一覧更新
        If f確定何れか Or fリスト上げ Then
            オプション一覧更新()
        End If
        fマウス入力 = False
        fリスト上げ = False
    End Sub
#End Region

#Region "tb名前TXT"
    ''' <summary>
    ''' Drops every CR and LF; for example, "ab" CR LF "cd" becomes "abcd". This keeps each caption
    ''' and option string on one line of the data file, which its line-pair format needs.
    ''' </summary>
    Private Sub TextBoxName_T空白変換(ByRef BBB As String)
        Dim bf As String = ""
        For i As Integer = 1 To Len(BBB)
            Dim s As String = Mid(BBB, i, 1)
            If s = Chr(13) Or s = Chr(10) Then Continue For
            bf = bf & s
        Next i
        BBB = bf
    End Sub

    Private Sub TextBoxName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxName.TextChanged
        ' Passing TextBoxName.Text ByRef writes the property back after the call, which raises
        ' TextChanged again; this flag ends that nested call.
        Static 処理中 As Boolean = False
        If 処理中 = True Then Exit Sub
        処理中 = True
        TextBoxName_T空白変換(TextBoxName.Text)

        処理中 = False
        Button確定.Enabled = True

        f確認抑止 = False
    End Sub
#End Region


#Region "tbオプションTXT"
    ''' <summary>
    ''' Ignored during setup. Line breaks are removed under the same re-entry guard as the name box.
    ''' Both buttons are enabled unless the text equals the current tray's stored options, in which
    ''' case there is nothing to confirm or exclude.
    ''' </summary>
    Private Sub TextBoxオプション_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxオプション.TextChanged
        If 初期化中 Then Exit Sub
        Static 処理中 As Boolean = False
        If 処理中 = True Then Exit Sub

        処理中 = True

        TextBoxName_T空白変換(TextBoxオプション.Text)

        If fマウス入力 Then
            fリスト上げ = True
        End If
        処理中 = False
        Button確定.Enabled = True
        Button一覧から除外.Enabled = True
        f確認抑止 = False
        If 各トレイ(カレント番号)._commandOptions = TextBoxオプション.Text Then
            Button確定.Enabled = False
            Button一覧から除外.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Runs only after setup, with leave-confirmation on, no question pending and a non-empty box.
    ''' Text made only of spaces is cleared. Otherwise, if the text differs from a locked tray's
    ''' options, the user is asked to confirm. On Yes, the name is reset to "トレイ_n" unless the edit
    ''' came from the list.
    ''' </summary>
    Private Sub TextBoxオプション_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxオプション.MouseLeave
        If 初期化中 Then Exit Sub
        If f確認抑止 Then Exit Sub
        If Not ViewerOptions.ConfirmOnLeave Then Exit Sub
        If TextBoxオプション.Text = "" Then Exit Sub
        Static 処理中 As Boolean = False
        If 処理中 = True Then Exit Sub
        処理中 = True
        If オプション文字入力中です(TextBoxオプション.Text) Then
            TextBoxオプション.Text = ""
            処理中 = False
            Exit Sub
        End If
        If 各トレイ(カレント番号)._commandOptions <> TextBoxオプション.Text Then
            ' Set before the question, so that moving the mouse off again does not ask again until
            ' the text changes.
            f確認抑止 = True
            If 各トレイ(カレント番号)._isLocked Then
                If MsgBox("テキストの内容が変更されていますが、確定しますか", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                    If Not fリスト上げ Then
                        TextBoxName.Text = "トレイ_" & カレント番号
                    End If
                    f確定何れか = False
                    設定()
                    Button一覧から除外.Enabled = False
                End If
            End If
        End If
        処理中 = False
    End Sub
#End Region
    Private Function オプション文字入力中です(ByVal t As String) As Boolean
        If t = "" Then Return True
        For i As Integer = 1 To Len(t)
            Dim mm As String = Mid(t, i, 1)
            If mm = " " Or mm = "　" Then Continue For
            Return False
        Next

        Return True

    End Function

    ''' <summary>
    ''' Takes the file name without its extension. When it starts with "半", the Mid statement
    ''' overwrites the first six characters and the next line drops them, so those six characters go
    ''' whatever they were. A trailing "の短切" is also cut: "半オプション透過の短切" becomes "透過".
    ''' </summary>
    Private Function 先行するオプションを抽出(ByVal パス As String) As String
        Dim buf As String = System.IO.Path.GetFileNameWithoutExtension(パス)
        If Mid(buf, 1, 1) = "半" Then
            Mid(buf, 1, 6) = "半オプション"
            buf = Strings.Right(buf, Len(buf) - 6)
        End If
        If Strings.Right(buf, 3) = "の短切" Then
            buf = Mid(buf, 1, Len(buf) - 3)
        End If
        Return buf
    End Function

    ''' <summary>
    ''' Every checkbox and menu item takes its tray's caption, only the current tray's checkbox
    ''' turns yellow, and each menu check mirrors its checkbox.
    ''' </summary>
    Private Sub オプションをフォームに表示() '実はこれ起動時も実行しないとダメ

        CheckBox1.Text = 各トレイ(1)._viewerCaption
        CheckBox2.Text = 各トレイ(2)._viewerCaption
        CheckBox3.Text = 各トレイ(3)._viewerCaption
        CheckBox4.Text = 各トレイ(4)._viewerCaption
        CheckBox5.Text = 各トレイ(5)._viewerCaption
        CheckBox6.Text = 各トレイ(6)._viewerCaption
        CheckBox7.Text = 各トレイ(7)._viewerCaption
        CheckBox8.Text = 各トレイ(8)._viewerCaption
        CheckBox1.BackColor = Panel1.DefaultBackColor
        CheckBox2.BackColor = Panel1.DefaultBackColor
        CheckBox3.BackColor = Panel1.DefaultBackColor
        CheckBox4.BackColor = Panel1.DefaultBackColor
        CheckBox5.BackColor = Panel1.DefaultBackColor
        CheckBox6.BackColor = Panel1.DefaultBackColor
        CheckBox7.BackColor = Panel1.DefaultBackColor
        CheckBox8.BackColor = Panel1.DefaultBackColor
        Dim C As Color
        C = Color.Yellow
        Select Case カレント番号
            Case 1
                CheckBox1.BackColor = C
            Case 2
                CheckBox2.BackColor = C
            Case 3
                CheckBox3.BackColor = C
            Case 4
                CheckBox4.BackColor = C
            Case 5
                CheckBox5.BackColor = C
            Case 6
                CheckBox6.BackColor = C
            Case 7
                CheckBox7.BackColor = C
            Case 8
                CheckBox8.BackColor = C
        End Select
        CheckBox1.Refresh()
        CheckBox2.Refresh()
        CheckBox3.Refresh()
        CheckBox4.Refresh()
        CheckBox5.Refresh()
        CheckBox6.Refresh()
        CheckBox7.Refresh()
        CheckBox8.Refresh()
        Check1ToolStripMenuItem.Text = 各トレイ(1)._viewerCaption
        Check2ToolStripMenuItem.Text = 各トレイ(2)._viewerCaption
        Check3ToolStripMenuItem.Text = 各トレイ(3)._viewerCaption
        Check4ToolStripMenuItem.Text = 各トレイ(4)._viewerCaption
        Check5ToolStripMenuItem.Text = 各トレイ(5)._viewerCaption
        Check6ToolStripMenuItem.Text = 各トレイ(6)._viewerCaption
        Check7ToolStripMenuItem.Text = 各トレイ(7)._viewerCaption
        Check8ToolStripMenuItem.Text = 各トレイ(8)._viewerCaption
        Check1ToolStripMenuItem.Checked = CheckBox1.Checked
        Check2ToolStripMenuItem.Checked = CheckBox2.Checked
        Check3ToolStripMenuItem.Checked = CheckBox3.Checked
        Check4ToolStripMenuItem.Checked = CheckBox4.Checked
        Check5ToolStripMenuItem.Checked = CheckBox5.Checked
        Check6ToolStripMenuItem.Checked = CheckBox6.Checked
        Check7ToolStripMenuItem.Checked = CheckBox7.Checked
        Check8ToolStripMenuItem.Checked = CheckBox8.Checked
    End Sub

    ''' <summary>
    ''' Writes 16 lines, a caption line then an options line for trays 1 to 8; FileClose without
    ''' arguments closes every file opened through FileOpen.
    ''' </summary>
    Private Sub トレイ設定保存()
        If IO.Directory.Exists(ViewerOptions.ViewerDataFolder) = False Then
            IO.Directory.CreateDirectory(ViewerOptions.ViewerDataFolder)
        End If
        Dim P3 As String = CStr(FreeFile())

        FileOpen(P3, ViewerOptions.OptionsDataFileName, OpenMode.Output)
        For i As Integer = 1 To 8
            PrintLine(P3, 各トレイ(i)._viewerCaption)
            PrintLine(P3, 各トレイ(i)._commandOptions)
        Next i
        FileClose()

    End Sub

    ''' <summary>
    ''' Reads the same 16-line layout, which is written both by トレイ設定保存 and by 前回値設定居.
    ''' </summary>
    Private Sub トレイ設定読込()
        Dim P3 As String = CStr(FreeFile())
        FileOpen(P3, ViewerOptions.OptionsDataFileName, OpenMode.Input)
        For i As Integer = 1 To 8
            各トレイ(i)._viewerCaption = LineInput(P3)
            各トレイ(i)._commandOptions = LineInput(P3)
        Next i

        FileClose()
    End Sub

    ''' <summary>
    ''' One item per line, in the list's sorted order.
    ''' </summary>
    Private Sub オプション一覧保存()
        If IO.Directory.Exists(ViewerOptions.ViewerDataFolder) = False Then
            IO.Directory.CreateDirectory(ViewerOptions.ViewerDataFolder)
        End If
        Dim P3 As String = CStr(FreeFile())
        FileOpen(P3, ViewerOptions.OptionsListFileName, OpenMode.Output)

        For i As Integer = 0 To ComboBox1.Items.Count - 1
            PrintLine(P3, ComboBox1.Items(i))
        Next
        FileClose()
    End Sub
    ''' <summary>
    ''' Adds lines until LineInput throws at the end of the file; any exception ends the read with
    ''' the lines gathered so far kept.
    ''' </summary>
    Private Sub オプション一覧読込()
        Dim P3 As String = CStr(FreeFile())
        FileOpen(P3, ViewerOptions.OptionsListFileName, OpenMode.Input)
        Do
            Try
                Dim b As String = LineInput(P3)
                ComboBox1.Items.Add(b)
            Catch ex As Exception
                Exit Do
            End Try
        Loop
        FileClose()

    End Sub

#Region "サイズ変更"
    Private Sub TrackBar1_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TrackBar1.Scroll
        整列()
    End Sub
#End Region
    ''' <summary>
    ''' Sets every tray to a square of TrackBar1.Value/2*32 pixels, so a value of 5 gives 80 and a
    ''' value of 8 gives 128. It also records that side as the base size that Button整列 lays out
    ''' with, and right-aligns the close button.
    ''' </summary>
    Private Sub 整列()
        Dim 横 As Integer

        横 = TrackBar1.Value / 2 * 32
        For i As Integer = 1 To 8
            各トレイ(i).ApplyScale()
            With 各トレイ(i)
                .Size = New Size(横, 横)
                各トレイ(i)._baseWidth = 横
                各トレイ(i)._baseHeight = 横
                各トレイ(i).ButtonClose.Left = 横 - 各トレイ(i).ButtonClose.Width
                各トレイ(i).PictureBox1.Size = New Size(横, 横)

            End With
        Next i

    End Sub

    ''' <summary>
    ''' Each click moves the mode through the cycle 0, 2, 3, 1, 0. Modes 2 and 3 put the trays in a
    ''' column at the left or right edge, while modes 0 and 1 put them in a row along the top or
    ''' bottom. All eight boxes are then ticked, which shows every tray.
    ''' </summary>
    Private Sub Button整列_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button整列.Click
        Select Case 整列モード
            Case 0
                整列モード = 2
                正方同期 = True
            Case 2
                整列モード = 3
                正方同期 = True
            Case 3
                整列モード = 1
                正方同期 = False
            Case 1
                整列モード = 0
                正方同期 = False
        End Select


        Dim ummm As Integer
        Dim umm2, umm3, umm4, ue, wysM As Integer
        Dim ne As Integer
        Dim b As Rectangle

        b = My.Computer.Screen.WorkingArea
        Dim wys As Short
        ue = b.Width : wys = b.Height
        Dim wu As Integer = ue - 64
        If wu > 各トレイ(1)._baseWidth * 8 Then wu = 各トレイ(1)._baseWidth * 8 + 64
        Dim ws As Integer = wys - 64
        If ws > 各トレイ(1)._baseHeight * 8 Then
            ws = 各トレイ(1)._baseHeight * 8
        End If

        ne = 各トレイ(1)._baseHeight
        wysM = ne + 8
        umm4 = ne + 8
        umm2 = 0
        ' When eight trays are taller than the working area, umm2 is the overlap per tray; for a
        ' 600-pixel height and 128-pixel trays, it is (1024-600)/8 = 53.
        If ne * 8 > wys Then
            umm2 = (ne * 8 - wys) / 8
        End If
        ummm = 0
        If ne * 8 > ue Then
            ummm = (ne * 8 - ue) / 8
        End If

        ' The vertical pitch is the area height divided by 8 when the trays overflow, and tray
        ' height plus 8 otherwise; ws is eight pitches.
        If ne * 8 > wys Then
            wysM = wys / 8
        ElseIf wysM >= ne + 8 Then
            wysM = ne + 8
        ElseIf wysM >= ne + 0 Then
            wysM = ne + 0
        End If
        ws = wysM * 8
        ' The same choice for the horizontal pitch; on a 1920-pixel width, 128-pixel trays get a
        ' pitch of 136, so wu = 1088.
        If ne * 8 > ue Then
            umm4 = ue / 8
        ElseIf umm4 >= ne + 8 Then
            umm4 = ne + 8
        ElseIf wysM >= ne + 0 Then
            umm4 = ne + 0
        End If
        wu = umm4 * 8
        CheckBox1.Checked = True
        CheckBox2.Checked = True
        CheckBox3.Checked = True
        CheckBox4.Checked = True
        CheckBox5.Checked = True
        CheckBox6.Checked = True
        CheckBox7.Checked = True
        CheckBox8.Checked = True
        ' Tray i is moved back i-1 pitches and then pulled back by i-1 sevenths of the overlap.
        ' For the column case above, tray 8 gets y = 75*7 - 53 = 472, whose bottom edge lands
        ' exactly at 600. In the row case, tray 8 sits at x = 136*7 = 952.
        For i As Integer = 8 To 1 Step -1
            If i = 8 Then
                umm3 = 0
            End If
            Dim w = 0
            Dim u = 0

            Select Case 整列モード
                Case 0
                    u = 0
                Case 2
                    w = 0
                Case 3
                    w = ue - ne
                Case 1
                    u = wys - ne
            End Select

            If 正方同期 Then
                u = ws / 8 * (i - 1)
                u = ws / 8 * (i - 1) - umm2 * (i - 1) / 7
            Else
                w = wu / 8 * (i - 1) - ummm * (i - 1) / 7
            End If
            Dim C = ne + u
            With 各トレイ(i)
                .Location = New Point(w, u)
                各トレイ(i).ButtonClose.Visible = False

                各トレイ(i).TopMost = True
            End With
        Next i

    End Sub

    ''' <summary>
    ''' Adds each non-empty option string from trays 1 to 8, and then from the text box (pass 9),
    ''' that is not already an exact item. If anything was added, it selects the item equal to the
    ''' text box value, because buf ends holding that value. The selection raises
    ''' SelectedIndexChanged.
    ''' </summary>
    Private Sub オプション一覧更新()
        ComboBox1.Sorted = True
        Dim f追加 As Boolean = False
        Dim buf As String = ""
        Dim f有 As Boolean
        Dim j As Integer
        Dim item As String
        Dim 番号, k As Integer
        For i As Integer = 1 To 9
            If i = 9 Then
                buf = TextBoxオプション.Text
            Else
                buf = 各トレイ(i)._commandOptions
            End If
            If buf <> "" Then
                f有 = False
                If ComboBox1.Items.Count > 0 Then
                    For j = 0 To ComboBox1.Items.Count - 1
                        item = ComboBox1.Items(j)
                        If buf = item Then
                            f有 = True
                            ' Setting j past the end stops the duplicate search at the first
                            ' match.
                            j = 10000
                        End If
                    Next
                End If
                If Not f有 Then
                    ComboBox1.Items.Add(buf)
                    f追加 = True
                End If
            End If
        Next
        If f追加 Then
            番号 = 0
            For k = 0 To ComboBox1.Items.Count - 1
                item = ComboBox1.Items(k)
                If buf = item Then
                    ComboBox1.SelectedIndex = k
                    Exit Sub
                End If
            Next
        End If
    End Sub

#Region "先行コマンドオプション一覧にあるか"
    ''' <summary>
    ''' Empty text gives False; when a match is found, the item is also selected, which raises
    ''' SelectedIndexChanged.
    ''' </summary>
    Private Function 先行コマンドオプション一覧にあるか(ByVal オプション As String) As Boolean
        If オプション = "" Then Return False
        If オプション <> "" Then
            Dim f有 As Boolean
            Dim 位置 As Integer = 0
            f有 = False
            If ComboBox1.Items.Count > 0 Then
                For i As Integer = 0 To ComboBox1.Items.Count - 1
                    Dim st As String = ComboBox1.Items(i)
                    If オプション = st Then
                        f有 = True
                        位置 = i
                        i = 10000
                    End If
                Next
            End If
            If f有 Then
                ComboBox1.SelectedIndex = 位置
            End If
            Return f有
        End If
        Return False
    End Function
#End Region

    Private Sub ComboBox1_DropDown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.DropDown
    End Sub

    Private Sub ComboBox1_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.MouseEnter
    End Sub

    ''' <summary>
    ''' Selecting the text already in the box only disables 除外. Otherwise the first tray holding the
    ''' chosen options is looked for. When none holds them, the text is loaded, the name is reset
    ''' unless a checkbox handler is running, and it is confirmed at once if ConfirmOnSelect is on.
    ''' When another tray holds them, the user is asked before they are copied into the current
    ''' tray, which is then shown and ticked.
    ''' </summary>
    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        Dim w1 As String = ComboBox1.SelectedItem
        Dim hh As String
        Dim w2 As String = TextBoxオプション.Text
        If w2 = w1 Then
            Button一覧から除外.Enabled = False
        Else
            Button一覧から除外.Enabled = True

            Dim bf As Integer = -1
            Dim ii As Integer = 1

            Do
                Dim ww11 As String = 各トレイ(ii)._commandOptions
                If ww11 = w1 Then
                    bf = ii
                    ' Setting ii to 10000 ends the Do loop after the first tray that matches.
                    ii = 10000
                End If
                ii = ii + 1
            Loop Until ii > 8

            hh = ""

            If bf < 0 Then
                TextBoxオプション.Text = w1
                If 自己作用中 = False Then
                    TextBoxName.Text = "トレイ_" & カレント番号
                    各トレイ(カレント番号)._viewerCaption = "トレイ_" & カレント番号
                End If
                If ViewerOptions.ConfirmOnSelect = True Then
                    設定()
                End If

            Else
                ' For the current tray itself, the text is loaded without asking.
                If カレント番号 = bf Then
                    hh = "選択中のトレイに同一内容のオプションが存在しますが変更しますか"
                    TextBoxオプション.Text = w1
                Else

                    hh = "トレイ番号 [" & CStr(bf) & "] 「" & 各トレイ(bf)._viewerCaption & "」のトレイに同一内容のオプションが存在しますが変更しますか "

                    If MsgBox(hh, MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                        TextBoxオプション.Text = w1
                        TextBoxName.Text = "トレイ_" & カレント番号
                        各トレイ(カレント番号)._viewerCaption = "トレイ_" & カレント番号
                        各トレイ(カレント番号)._commandOptions = w1
                        ボタント色(カレント番号, True)
                        Select Case カレント番号
                            Case 1
                                CheckBox1.Checked = True
                            Case 2
                                CheckBox2.Checked = True
                            Case 3
                                CheckBox3.Checked = True
                            Case 4
                                CheckBox4.Checked = True
                            Case 5
                                CheckBox5.Checked = True
                            Case 6
                                CheckBox6.Checked = True
                            Case 7
                                CheckBox7.Checked = True
                            Case 8
                                CheckBox8.Checked = True
                        End Select
                    End If


                End If
            End If

        End If
    End Sub
    ''' <summary>
    ''' Removes the selected item; with ConfirmOnSelect off, it does nothing while any tray still
    ''' uses that string, and with it on, it removes the item regardless.
    ''' </summary>
    Private Sub Button一覧から除外_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button一覧から除外.Click
        Dim i As Integer
        Dim s As String
        s = ComboBox1.SelectedItem

        If s = "" Then Exit Sub

        If ViewerOptions.ConfirmOnSelect = False Then

            For i = 1 To 8
                Dim ss = 各トレイ(i)._commandOptions

                If s = ss Then
                    Exit Sub
                End If
            Next i
        End If
        i = ComboBox1.SelectedIndex
        ComboBox1.Items.Remove(s)
    End Sub

#Region "すべてクリア"
    ''' <summary>
    ''' Rebuilds the list from the trays and the text box, then appends the built-in presets.
    ''' </summary>
    Private Sub Button一覧リセット_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button一覧リセット.Click
        ComboBox1.Items.Clear() '全てクリア
        オプション一覧更新()
        初期オプション表示()
    End Sub
#End Region

#Region "MENUCLICK関数達"
    ''' <summary>
    ''' Each menu item flips its checkbox, so menu and checkbox share the same handler path.
    ''' </summary>
    Private Sub Check1ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Check1ToolStripMenuItem.Click
        CheckBox1.Checked = Not CheckBox1.Checked
    End Sub
    Private Sub Check2ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Check2ToolStripMenuItem.Click
        CheckBox2.Checked = Not CheckBox2.Checked
    End Sub
    Private Sub Check3ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Check3ToolStripMenuItem.Click
        CheckBox3.Checked = Not CheckBox3.Checked
    End Sub
    Private Sub Check4ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Check4ToolStripMenuItem.Click
        CheckBox4.Checked = Not CheckBox4.Checked
    End Sub
    Private Sub Check5ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Check5ToolStripMenuItem.Click
        CheckBox5.Checked = Not CheckBox5.Checked
    End Sub
    Private Sub Check6ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Check6ToolStripMenuItem.Click
        CheckBox6.Checked = Not CheckBox6.Checked
    End Sub
    Private Sub Check7ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Check7ToolStripMenuItem.Click
        CheckBox7.Checked = Not CheckBox7.Checked
    End Sub
    Private Sub Check8ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Check8ToolStripMenuItem.Click
        CheckBox8.Checked = Not CheckBox8.Checked
    End Sub

    ''' <summary>
    ''' Brings the window back from the tray icon; the taskbar entry is restored because minimizing
    ''' removes it.
    ''' </summary>
    Private Sub 設定開くToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 設定開くToolStripMenuItem.Click

        Me.Show()
        ShowInTaskbar = True ' それ以前に タスクバーに表示される
        Me.WindowState = FormWindowState.Normal
        Me.Opacity = 1
    End Sub

    ''' <summary>
    ''' A minimized settings window lives only in the notification area.
    ''' </summary>
    Private Sub Form1_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.SizeChanged
        If Me.WindowState = FormWindowState.Minimized Then ShowInTaskbar = False
    End Sub

    ''' <summary>
    ''' Looks for the viewer in this order: the startup folder, then a fixed vendor folder under
    ''' Program Files, the same path without a trailing " (…)" suffix, and the path with " (x86)"
    ''' added. The last three calls repeat the startup folder with no base name. Without a match, it
    ''' reports and ends the process. For "C:\Program Files (x86)", "(" is at position 18, so the
    ''' left 16 characters give "C:\Program Files".
    ''' </summary>
    Private Sub ｆプロセス対象探索()
        Dim buf4 As String = System.Windows.Forms.Application.StartupPath
        Dim buf8 As String
        Dim 文字 As String = ""

        文字 = f図りサブルーチン(buf4, "半透明Viewer")
        If 文字 <> "" Then GoTo 入り口
        buf8 = System.IO.Path.GetFileName(buf4)
        Dim buf7 As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.ProgramFiles)
        文字 = f図りサブルーチン(buf7 & "\Galrero\半透明Viewer", "半透明Viewer")
        If 文字 <> "" Then GoTo 入り口

        If Strings.Right(buf7, 1) = ")" Then
            Dim b2 As Integer = InStr(buf7, "(")
            If b2 > 5 Then
                Dim b3 As String = Strings.Left(buf7, b2 - 2)
                文字 = f図りサブルーチン(b3 & "\Galrero\半透明Viewer", "半透明Viewer")
                If 文字 <> "" Then GoTo 入り口
            End If

        End If
        buf7 = buf7 & " (x86)"
        文字 = f図りサブルーチン(buf7 & "\Galrero\半透明Viewer", "半透明Viewer")
        If 文字 <> "" Then GoTo 入り口

        buf8 = System.IO.Path.GetFileName(buf4)
        If buf8 = "EXE色々" Then
            文字 = f図りサブルーチン(buf4, "")
            If 文字 <> "" Then GoTo 入り口
        End If
        If buf8.ToLower = "半透明Viewer".ToLower Then
            文字 = f図りサブルーチン(buf4, "")
            If 文字 <> "" Then GoTo 入り口
        End If
        文字 = f図りサブルーチン(buf4, "")
        If 文字 <> "" Then GoTo 入り口

入り口:
        If File.Exists(文字) Then
            ViewerOptions.OptionsPath = 文字
        Else
            MsgBox("「半透明Viewer.exe」が見つからないので" & vbCrLf & "「Viewer用トレイ表示」を実行できません")
            End
        End If
    End Sub

#Region "ばしょを図る"
    ''' <summary>
    ''' Tries d1\d2 followed by each suffix in fu and then the same suffix with "_" added. For
    ''' 半透明Viewer, the order is 半透明Viewer.exe, 半透明Viewer_.exe, 半透明Viewer0.exe, 半透明Viewer0_.exe, and
    ''' so on through the digits. The first file that exists is returned, and "" is returned when
    ''' none does.
    ''' </summary>
    Private Function f図りサブルーチン(ByVal d1 As String, ByVal d2 As String) As String
        Dim fu As String = " 01234567890"
        Dim i As Integer
        Dim B As String
        Dim j As Integer
        Dim buf2 As String
        For i = 1 To Len(fu)
            B = Mid(fu, i, 1)
            If B = " " Then B = ""
            For j = 1 To 2
                If j = 2 Then
                    B = B & "_"
                End If
                buf2 = d1 & "\" & d2 & B & ".exe"
                If File.Exists(buf2) Then
                    Return buf2
                End If
            Next
        Next i
        Return ""
    End Function
#End Region
#End Region
    Private Sub ToolStripMenuItem終了_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem終了.Click
        ' The flag makes FormClosing save and close without asking.
        f閉じる中 = True
        Me.Close()
    End Sub
#Region "スタートアップ"

    ''' <summary>
    ''' Ignored during setup; otherwise it creates or deletes the shortcut in the user's Startup
    ''' folder to match the box.
    ''' </summary>
    Private Sub CheckBox自動起動_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CheckBox自動起動.CheckedChanged
        If 初期化中 Then Exit Sub
        ViewerOptions.AutoStart = CheckBox自動起動.Checked
        If ViewerOptions.AutoStart Then
            CreateStartupShortcut()
        Else
            スタートアップ解除()
        End If


        Dim bx As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.Startup)

    End Sub
    ''' <summary>
    ''' Names the shortcut after the executable file without its extension plus "の短切.lnk", so
    ''' Tray.exe gives Tray の短切.lnk in the Startup folder. An existing shortcut is left as it is.
    ''' Otherwise one is saved that targets this executable with window style 7 (minimized) and the
    ''' Startup folder as its working directory.
    ''' </summary>
    Public Sub CreateStartupShortcut()
        Dim Cx As String = System.Windows.Forms.Application.ExecutablePath
        Cx = System.Windows.Forms.Application.ExecutablePath

        Dim ff, lpTo As String
        Dim nn As Integer
        Dim oShell, 短切 As Object
        Dim shellスタートアップ As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.Startup)
        nn = Len(Cx) - Len(System.Windows.Forms.Application.StartupPath)
        ff = Mid(Cx, Len(System.Windows.Forms.Application.StartupPath) + 2, nn - 1)

        ff = System.IO.Path.GetFileNameWithoutExtension(Cx)

        oShell = CreateObject("WScript.Shell")
        Dim 短切保存先 As String = shellスタートアップ

        lpTo = 短切保存先 & "\" & ff & "の短切.lnk"

        If System.IO.File.Exists(lpTo) Then
            '既存の短切
        Else
            短切 = oShell.createshortcut(lpTo)
            With 短切
                .targetpath = Cx
                .windowstyle = 7
                .description = ff & " ShortCut"
                .WorkingDirectory = 短切保存先
                .save()
            End With
        End If
    End Sub
    ''' <summary>
    ''' Builds the name from ViewerOptions.ExecutablePath, as スタートアップ設定中 does; the three shortcut
    ''' routines agree only while that path has the same file name as Application.ExecutablePath.
    ''' </summary>
    Public Sub スタートアップ解除()
        Dim lpFrom, lpTo As String
        Dim Cx As String = System.Windows.Forms.Application.ExecutablePath
        Cx = ViewerOptions.ExecutablePath
        Dim shellスタートアップ As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.Startup)

        lpFrom = System.IO.Path.GetFileName(Cx)
        lpFrom = System.IO.Path.GetFileNameWithoutExtension(Cx)

        Dim shell As String = shellスタートアップ
        lpTo = shellスタートアップ & "\" & lpFrom & "の短切.lnk"
        If System.IO.File.Exists(lpTo) Then
            System.IO.File.Delete(lpTo)
        End If
    End Sub
    ''' <summary>
    ''' True exactly when the shortcut named as in スタートアップ解除 exists.
    ''' </summary>
    Public Function スタートアップ設定中() As Boolean

        Dim ff As Boolean
        Dim ff2, shell2 As String
        Dim Cx As String = System.Windows.Forms.Application.ExecutablePath
        Cx = ViewerOptions.ExecutablePath
        Dim shell As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.Startup)
        ff2 = System.IO.Path.GetFileNameWithoutExtension(Cx)

        shell2 = shell + "\" & ff2 & "の短切.lnk"

        If System.IO.File.Exists(shell2) Then
            ff = True
        Else
            ff = False
        End If

        Return ff
    End Function
#End Region
#Region "ボタン関数"
    Private Sub Button終了_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button終了.Click
        f閉じる中 = True
        Me.Close()
    End Sub
#End Region
#Region "フォルダ－"

    ''' <summary>
    ''' Prefixes both file names with the data folder, so it must run exactly once, before any read
    ''' or write.
    ''' </summary>
    Private Sub フォルダ準備()
        If IO.Directory.Exists(ViewerOptions.ViewerDataFolder) = False Then
            IO.Directory.CreateDirectory(ViewerOptions.ViewerDataFolder)
        End If

        ViewerOptions.OptionsDataFileName = ViewerOptions.ViewerDataFolder & "\" & ViewerOptions.OptionsDataFileName
        ViewerOptions.OptionsListFileName = ViewerOptions.ViewerDataFolder & "\" & ViewerOptions.OptionsListFileName
    End Sub
#End Region
#Region "前回値設定居の使用"
    ''' <summary>
    ''' Rewrites the data file from 前回値, loads it into the trays, adds those options to the list and
    ''' saves the list. Ticking and then unticking all eight boxes pushes each tray through ボタント色,
    ''' and the last tick leaves tray 1 current and shown.
    ''' </summary>
    Private Sub Button初期値_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button初期値.Click
        Dim i As Integer = カレント番号
        前回値設定居()
        トレイ設定読込()
        オプション一覧更新()
        オプション一覧保存()
        CheckBox1.Checked = True
        CheckBox2.Checked = True
        CheckBox3.Checked = True
        CheckBox4.Checked = True
        CheckBox5.Checked = True
        CheckBox6.Checked = True
        CheckBox7.Checked = True
        CheckBox8.Checked = True
        CheckBox1.Checked = False
        CheckBox2.Checked = False
        CheckBox3.Checked = False
        CheckBox4.Checked = False
        CheckBox5.Checked = False
        CheckBox6.Checked = False
        CheckBox7.Checked = False
        CheckBox8.Checked = False
        CheckBox1.Checked = True
    End Sub
    ''' <summary>
    ''' Pass i writes 前回値(i+1), so pass 1 writes "セピア透過時計" and pass 2 writes its options.
    ''' </summary>
    Private Sub 前回値設定居()
        Dim buf As String
        Dim P3 As Integer = FreeFile()
        FileOpen(P3, ViewerOptions.OptionsDataFileName, OpenMode.Output)
        For i As Integer = 1 To 16
            buf = CStr(前回値(i + 1))
            PrintLine(P3, buf)
        Next i
        FileClose()

    End Sub
#End Region
    ''' <summary>
    ''' Opens the manual with the shell from the first place it exists: the parent folder's 説明書,
    ''' then the startup folder's 説明書, then the startup folder itself. If none exists, the button is
    ''' disabled.
    ''' </summary>
    Private Sub Button説明_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button説明.Click
        Dim buf1 As String
        Dim buf2 As String
        buf1 = "※半透明Viewerのオプション一覧_説明書.txt"
        buf2 = System.IO.Path.GetDirectoryName(System.Windows.Forms.Application.StartupPath) & "\説明書\" & buf1
        If File.Exists(buf2) Then
            GoTo あこm
        End If

        buf2 = System.Windows.Forms.Application.StartupPath & "\説明書\" & buf1
        If File.Exists(buf2) Then
            GoTo あこm
        End If

        buf2 = System.Windows.Forms.Application.StartupPath & "\" & buf1
        If File.Exists(buf2) Then
            GoTo あこm
        End If
        Button説明.Enabled = False
        Exit Sub
あこm:
        System.Diagnostics.Process.Start(buf2)
    End Sub

#Region "タイマー"
    Private Sub Timer5秒_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer5秒.Tick
        Dim i As Long
        ' More than 60 seconds since the last search began, for example 65, closes the program
        ' without the minimize question.
        i = DateDiff(DateInterval.Second, Now, timer5秒開始時)

        If Math.Abs(i) > 60 Then
            f閉じる中 = True
            Me.Close()
        End If

        ' MsgBox in the search keeps processing messages, so ticks arrive during it; this flag
        ' makes them return.
        Static 検索中 As Boolean = False
        If 検索中 = True Then Exit Sub
        検索中 = True
        timer5秒開始時 = Now
        app_timerコマンドオプション検索()
        検索中 = False
    End Sub
#End Region
#Region "timer5秒の中身"
    ''' <summary>
    ''' Reads the first line of a file left in the data folder. If no tray and no list item holds
    ''' that string, the form comes forward and asks whether to add it. On Yes, it goes into tray 1
    ''' with a fixed name through 設定.
    ''' </summary>
    Private Sub app_timerコマンドオプション検索()
        Dim tempコマンドオプションファイル As String = ViewerOptions.ViewerDataFolderDirect & "\Viewerコマンド今のOption.dat"
        If IO.File.Exists(tempコマンドオプションファイル) Then
            Dim f一覧 As Boolean
            Dim buf As String
            Dim px As Integer = FreeFile()
            ' A file that 012's Viewerコマンド設定 has made but not yet written, or still holds,
            ' is left for the next tick.
            Try
                FileOpen(px, tempコマンドオプションファイル, OpenMode.Input)
                buf = LineInput(px)
            Catch ex As Exception
                FileClose(px)
                Exit Sub
            End Try
            Dim i, j As Integer
            Dim b4 As String
            FileClose(px)
            f一覧 = False

            If f一覧 = False Then
                For i = 1 To 8
                    If buf = 各トレイ(i)._commandOptions Then
                        f一覧 = True
                        ' Setting i to 10 ends the tray search at the first match.
                        i = 10
                    End If
                Next
            End If
            If f一覧 = False Then
                For j = 0 To ComboBox1.Items.Count - 1
                    If buf = ComboBox1.Items(j) Then
                        f一覧 = True
                        j = 100000
                    End If
                Next
            End If
            If f一覧 = False Then
                Me.Enabled = True
                Me.BringToFront()
                Me.TopMost = True
                If Me.WindowState = FormWindowState.Normal Then Me.WindowState = FormWindowState.Minimized
                b4 = "新しいコマンドオプションが見つかりました" & vbCrLf & "追加しますか"
                If MsgBox(b4, MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                    カレント番号 = 1
                    TextBoxName.Text = "ViewerのコマンドEXEから"
                    TextBoxオプション.Text = buf
                    設定()
                End If
            End If

            Me.TopMost = False
            Threading.Thread.Sleep(500)
            ' The file is deleted whatever the answer, so each string written there prompts at
            ' most once.
            IO.File.Delete(tempコマンドオプションファイル)
        End If
    End Sub
#End Region


    ''' <summary>
    ''' Appends the presets, followed by an empty string, without checking for duplicates, unlike
    ''' オプション一覧更新.
    ''' </summary>
    Private Sub 初期オプション表示()
        Dim buf() As String
        Dim i As Integer
        Dim buf2 As String
        buf = {
                "/軌跡1/軌跡時間比1000/大きさ50",
                "/軌跡2/FMIN0/FORM6/MD1/LT150/LLP/S50/MSG" & 引用符 & "@2デモもどき" & 引用符 & "",
                "/角度15/時計標準/透過",
                "/軌跡5/FMIN0/FORM6/MD2/LLP/MSG" & 引用符 & "@2ジグザグ" & 引用符 & "",
                "/軌跡2/軌跡時間比40/大きさ50/型=8",
                "/表示時間=15/透明度=50/透過/フチぼかし/大きさ=30/フェードインアウト/X=20/Y=20/時計標準",
                "/軌跡1/軌跡時間比500/大きさ50",
                "/軌跡2/フチぼかし/大きさ=70/文字透明度=50/文字=" & 引用符 & "@赤回転" & 引用符,
                "/軌跡7/軌跡時間比500/軌跡繰返2/透明度=50/フチぼかし",
                "/軌跡8/軌跡時間比200/軌跡繰返3/透明度=50/フチぼかし/大きさ=80/セピア",
                "/軌跡8/軌跡時間比400/軌跡繰返3/円ぼかし/大きさ=70",
                "/軌跡5/軌跡時間比200/軌跡繰返2/透明度=50/大きさ=70/型=6",
                "/軌跡5/軌跡時間比200/軌跡繰返2/透明度=50/大きさ=70/円切抜",
                "/軌跡6/軌跡時間比400/軌跡繰返秒20/透明度=50/円切抜/大きさ=70/白黒",
                "/軌跡6/軌跡時間比400/軌跡繰返2/透明度=50/大きさ=70/白黒",
                "/型=11/軌跡8/軌跡時間比300/軌跡繰返/等円/大きさ=70/型低=60",
                "/型=2/軌跡6/軌跡時間比200/軌跡繰返秒15/等円/大きさ=50/型低=60",
                "/型=4/軌跡7/軌跡繰返3/等円/大きさ=30/型低=50",
                "/型=3/軌跡5/軌跡繰返3/正方形/大きさ=30/型低=0",
                "/型=10/軌跡5/軌跡時間比90/軌跡繰返秒20/等円/大きさ=50/型低=40",
                "/型=3/軌跡4/軌跡繰返2/正方形/大きさ=50/型低=0",
                "/型=7/軌跡2/軌跡繰返2/等円/大きさ=50/型低=40",
                "/型=8/軌跡1/軌跡繰返2/大きさ=50/型低=0",
                "/型=12/軌跡5/軌跡時間比90/軌跡繰返秒20/等円/大きさ=50/型低=40",
                "/型=14/軌跡6/軌跡時間比200/軌跡繰返秒15/等円/大きさ=50/型低=60",
                "/型=18/軌跡8/軌跡時間比300/軌跡繰返/等円/大きさ=70/型低=40",
                "/型=0/軌跡4/軌跡繰返2/等円/大きさ=50/型低=40",
                "/型=0/軌跡7/軌跡繰返3/軌跡時間比150/等円/大きさ=30/型低=50",
                ""
            }

        For i = 0 To buf.Length - 1
            buf2 = buf(i)
            ComboBox1.Items.Add(buf2)
        Next
    End Sub


    ''' <summary>
    ''' When the typed name matches neither the current tray's caption nor any tray's caption, it
    ''' shows the old and new names and offers to rename the current tray. f確認抑止 keeps it to one
    ''' offer until the name text changes.
    ''' </summary>
    Private Sub Label_CheckEnter領域_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label_CheckEnter領域.MouseMove
        Dim h, KA, hh As String
        Dim a As Integer
        Static fM As Boolean = False

        If fM = True Then Exit Sub
        If f確認抑止 = True Then Exit Sub
        fM = True
        KA = TextBoxName.Text
        If 各トレイ(カレント番号)._viewerCaption = KA Then fM = False : Exit Sub

        For a = 1 To 8
            If 各トレイ(a)._viewerCaption = KA Then
                fM = False : Exit Sub
            End If
        Next
        hh = 各トレイ(カレント番号)._viewerCaption & vbCrLf & KA
        MsgBox(hh)
        f確認抑止 = True
        h = "トレイ" & CStr(カレント番号) & "の名前を変更しますか"
        If MsgBox(h, MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            f確定何れか = False
            設定()
        End If

        fM = False
    End Sub

    ''' <summary>
    ''' Empties the list without adding anything back.
    ''' </summary>
    Private Sub Button消しtest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button消しtest.Click
        ComboBox1.Items.Clear()
    End Sub

#Region "一覧サムネイル"
    ''' <summary>
    ''' Fills the eight labels with the trays' options and places the panel at Panel1, shifted right
    ''' by the widest checkbox but never past Panel1's left edge; the panel stays visible only while
    ''' the mouse is over the switch label.
    ''' </summary>
    Private Sub Label一覧表示スイッチ_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label一覧表示スイッチ.MouseEnter
        Dim HYO As String
        Dim b1 As Integer = 0
        Dim b2 As Integer = 0

        HYO = ""
        For i As Integer = 1 To 8
            HYO = 各トレイ(i)._commandOptions
            Select Case i
                Case 1
                    Labelopt1.Text = HYO
                    b2 = CheckBox1.Width
                Case 2
                    Labelopt2.Text = HYO
                    b2 = CheckBox2.Width
                Case 3
                    Labelopt3.Text = HYO
                    b2 = CheckBox3.Width
                Case 4
                    Labelopt4.Text = HYO
                    b2 = CheckBox4.Width
                Case 5
                    Labelopt5.Text = HYO
                    b2 = CheckBox5.Width
                Case 6
                    Labelopt6.Text = HYO
                    b2 = CheckBox6.Width
                Case 7
                    Labelopt7.Text = HYO
                    b2 = CheckBox7.Width
                Case 8
                    Labelopt8.Text = HYO
                    b2 = CheckBox8.Width
            End Select
            If b2 > b1 Then b1 = b2
        Next i

        Panel一覧.Font = New Font(ViewerOptions.DefaultFont.Name, 9)

        Panel一覧.Location = Panel1.Location
        Panel一覧.Left = CheckBox1.Left + b1

        If Panel一覧.Left > Panel1.Left Then Panel一覧.Left = Panel1.Left

        Panel一覧.Show()
    End Sub
    Private Sub Label一覧表示スイッチ_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label一覧表示スイッチ.MouseLeave
        Panel一覧.Hide()
    End Sub
#End Region

    ''' <summary>
    ''' Load ticks this box and the next one, so both ViewerOptions flags start True.
    ''' </summary>
    Private Sub 五離時確定チェック(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox9離時確定.CheckedChanged
        ViewerOptions.ConfirmOnLeave = CheckBox9離時確定.Checked
    End Sub

    Private Sub 五選択等即確定チェック(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox選択時即確定.CheckedChanged
        ViewerOptions.ConfirmOnSelect = CheckBox選択時即確定.Checked
    End Sub

    ''' <summary>
    ''' Marks that the next text change comes from a mouse-driven edit, which TextChanged turns into
    ''' fリスト上げ.
    ''' </summary>
    Private Sub TextBoxオプション_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TextBoxオプション.MouseDown
        fマウス入力 = True
    End Sub


#Region "ペイントイベント"
    ''' <summary>
    ''' Draws a faint light line along the top and a faint dark line along the bottom, both at alpha
    ''' 40; the width and height come from Labelopt1 whichever label is being painted.
    ''' </summary>
    Private Sub Panel_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Labelopt1.Paint, Labelopt2.Paint, Labelopt3.Paint, Labelopt4.Paint, Labelopt5.Paint, Labelopt6.Paint, Labelopt7.Paint, Labelopt8.Paint
        Dim 上 As Integer = 0
        e.Graphics.DrawLine(New Pen(Color.FromArgb(40, 200, 200, 200)), 0, 上, Labelopt1.Width, 上)
        上 = Labelopt1.Height - 1
        e.Graphics.DrawLine(New Pen(Color.FromArgb(40, 100, 100, 100)), 0, 上, Labelopt1.Width, 上)
    End Sub
#End Region

    Public Enum PresetKind
        Preset0 = 0
        Preset1 = 1
        Preset2 = 2
        Preset3 = 3
    End Enum

End Class
End Namespace
