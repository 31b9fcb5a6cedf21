' Edits small key=value command scripts saved as .outope files in a settings folder under My
' Pictures, and passes a script on by writing it to one shared command file in a work folder under
' application data. That command file is treated as a one-slot mailbox: sending polls every 100 ms
' and writes only after any earlier command file has disappeared, and gives up after about five or
' six seconds. When the process gets a command-line argument, Load forwards that .outope file the
' same way and then ends the process. On a normal start it creates the settings folder, renames
' .dat files, writes the default scripts if the initial-settings file is missing, and fills the
' file list. The parser reads the command file back into the editor, turns its keys into initial
' values where a negative value means "not given", and derives the display size, a centred window
' position, the angle and the alpha.
Namespace ExternalControl
Public Class ExternalOperationForm
    '初期設定
    Private 外部操作拡張子 As String = ".outope"  '　拡張子
    ''' <summary>
    ''' Load, the parser and the command-line path each add the work folder in front of this name
    ''' while it still starts with "V", so the bare name becomes a full path there.
    ''' </summary>
    Private コマンドファイル名 As String = "Viewer外部操作" & 外部操作拡張子
    Private 実行パス As String = Application.StartupPath() '　exeの実行パス
    Private 作業ファイル用 As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Galrero\DragDrop" '　作業用ファイルのフォルダ
    ''' <summary>
    ''' These negative defaults mark a value as not given; the parser outputs and applies only
    ''' values that are 0 or more.
    ''' </summary>
    Private 初期値X座標 As Integer = -50
    Private 初期値Y座標 As Integer = -50
    Private 初期値透過 As Integer = -100
    Private 初期値角度 As Integer = -360
    Private 初期値サイズ As Integer = -100
    Private 初期値デスクトップサイズ As Integer = -70
    Private 初期値ファイル名全対象か As Boolean = False
    ''' <summary>
    ''' Command() returns the process's argument string; when it is non-empty, Load takes the
    ''' forward-and-exit path instead of setting up the editor.
    ''' </summary>
    Private コマンドラインの文字列 As String = Command()
    Private 外部操作設定用の文字列 As String = Environment.GetFolderPath(Environment.SpecialFolder.MyPictures) & "\Viewer保存\" & "外部操作" & "設定"

    ''' <summary>
    ''' Save and the .dat migration set this flag; when it is true, FormClosing opens the settings
    ''' folder with Process.Start.
    ''' </summary>
    Private 設定フォルダ表示 As Boolean = False
    ''' <summary>
    ''' The size calculations in the parser use this bitmap's Width and Height, so CGsize=150 gives
    ''' 10*150/100 = 15 pixels on each side.
    ''' </summary>
    Private 画像 As Bitmap = New System.Drawing.Bitmap(10, 10)
    Private 表示幅 As Integer
    Private 表示高さ As Integer
    Public _stretchFixedX As Boolean = False
    Public _stretchFixedY As Boolean = False
    Public _centered As Boolean = False
    Public _tiled As Boolean = False
    Public _rotated As Boolean = False
    Public _flipped As Boolean = False
    Private 現在の変数デスクトップ幅 As Integer
    Private 現在の変数デスクトップ高さ As Integer
    Public _screenWidth As Integer
    Public _screenHeight As Integer
    Public _windowLeft As Integer
    Public _windowTop As Integer
    Public _angle As Integer
    Public _alpha As Integer
    Private 対象ファイル名 As String
    Private 拡張子文字列 As Object = "" & 外部操作拡張子

    Private Sub Form外部操作_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        If 設定フォルダ表示 Then
            System.Diagnostics.Process.Start(外部操作設定用の文字列)
        End If
    End Sub
    Private Sub Form外部操作_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' Because this is always True, the startup check dialog opens modally before either start
        ' path, including the command-line one.
        Dim 案内表示 As Boolean = True
        If 案内表示 Then
            Dim 案内 As New StartupCheckForm()
            案内.ShowDialog()
        End If

        ' The command-line path returns before the folder is created and before the list is
        ' filled, because コマンドラインから ends the process.
        If Not コマンドラインの文字列 = "" Then
            コマンドラインから()
            Exit Sub
        End If

        'フォルダーがないため作成
        If Not System.IO.Directory.Exists(外部操作設定用の文字列) Then
            System.IO.Directory.CreateDirectory(外部操作設定用の文字列)
        End If
        古い拡張子修正()


        If Mid(コマンドファイル名, 1, 1) = "V" Then
            コマンドファイル名 = 作業ファイル用 & "\" & コマンドファイル名
        End If

        Dim 初期設定確認 As Boolean = True
        If 初期設定確認 Then
            ' When 0初期設定.outope is missing, 書き込み writes all the default scripts and the editor
            ' stays empty; otherwise the editor shows that file's text.
            Dim 初期設定ファイル As String = 外部操作設定用の文字列 & "\" & "0初期設定" & 外部操作拡張子
            If Not System.IO.File.Exists(初期設定ファイル) Then
                書き込み()
            Else
                TextBoxEdit.Text = System.IO.File.ReadAllText(初期設定ファイル)
            End If
        End If

        ファイル設定()

        ' These steps clear any selection and leave the caret at the end of the loaded text.
        TextBoxEdit.SelectionStart = 0
        TextBoxEdit.SelectionLength = 0
        TextBoxEdit.SelectionStart = TextBoxEdit.TextLength

        '選択をデフォルトにする
        CommandComboBox.SelectedIndex = 0
        ' Index 0 is the header entry that ファイル設定 adds; its path does not exist, so the selection
        ' handler does nothing for it.
        FileComboBox.SelectedIndex = 0

        SeparatorLabel.BackColor = Control.DefaultBackColor

        Me.Icon = System.Drawing.Icon.ExtractAssociatedIcon(System.Windows.Forms.Application.ExecutablePath)
    End Sub
    ''' <summary>
    ''' Walks the default-script array: a blank entry marks the next entry as a file name, and the
    ''' following entries are joined with CRLF until "END". "END" is added without a line break and
    ''' the file is written, overwriting any file with that name. "終了" stops the walk.
    ''' </summary>
    Private Sub 書き込み()
        Dim 行文字列 As String = ""
        Dim 区切り As Boolean = False
        Dim ファイル名 As String = ""
        Dim 内容 As String
        For i As Integer = 0 To 設定内容_ArrayBond.Length - 1
            行文字列 = 設定内容_ArrayBond(i)
            If 行文字列 = "終了" Then
                Exit For
            End If

            If 行文字列 = "" Then
                区切り = True
            Else
                If 区切り Then
                    区切り = False
                    ファイル名 = 行文字列
                    内容 = ""
                Else
                    If 行文字列 = "END" Then
                        内容 = 内容 & 行文字列
                        Dim 保存先 As String = 外部操作設定用の文字列 & "\" & ファイル名
                        System.IO.File.WriteAllText(保存先, 内容)
                    Else
                        内容 = 内容 & 行文字列 & vbCrLf
                    End If
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Entries starting with // or ' are written out as they are; the parser lowercases
    ''' "//Kakudo=90" to the key "//kakudo", which matches no Case, so such lines have no effect.
    ''' </summary>
    Dim 設定内容_ArrayBond As String() = {
    "",
    "0初期設定" & 外部操作拡張子,
    "file=AllFile",
        "X=50",
    "Y=50",
        "Opacity=100",
        "'Touka=50",
        "Kakudo=0",
        "CGsize=100",
        "//DesktopSize=50",
        "Clock=off",
        "Color=Normal",
    "END",
    "",
    "1強制終了" & 外部操作拡張子,
    "file=AllFile",
        "//file=picture1.jpg",
        "//file=Move",
        "'file=Clock",
        "Close",
    "END",
    "",
    "2透過" & 外部操作拡張子,
    "file=AllFile",
        "X=50",
    "Y=50",
        "Touka=50",
        "//Touka=30",
        "//Opacity=30",
        "Kakudo=0",
    "DesktopSize=90",
    "END",
    "",
    "3斜め" & 外部操作拡張子,
    "file=AllFile",
    "X=30",
    "Y=30",
    "Opacity=50",
    "CGsize=150",
    "Kakudo=30",
    "//Kakudo=90",
    "//Kakudo=270",
    "//Kakudo=320",
    "END",
    "",
    "4時計" & 外部操作拡張子,
    "file=AllFile",
    "//file=Picture1.jpg",
    "//file=Touka",
    "Clock=on",
    "//Clock=off",
    "END",
    "",
    "5色変化" & 外部操作拡張子,
    "file=AllFile",
    "//file=Clock",
    "//file=touka",
    "//Color=Normal",
    "//Color=Gray",
    "Color=Sepia",
    "END",
    "",
    "6最大化" & 外部操作拡張子,
    "file=AllFile",
    "X=50",
    "Y=50",
    "//Opacity=100",
    "'Touka=50",
    "//Kakudo=0",
    "//CGsize=100",
    "DesktopSize=100",
    "Clock=off",
    "//Color=Normal",
    "END",
    "", "", "", "", "", "", "", "", "", "", "", "", "終了"}
    ''' <summary>
    ''' 倍率 is the text zoom, kept between 1 and 3; 倍率残り is the step the next resize click adds, set
    ''' from the pointer position over ResizeButton.
    ''' </summary>
    Private 倍率 As Single = 1
    Private 大小表示 As Boolean = False
    Private 倍率残り As Single = 0
    ''' <summary>
    ''' The command file is parsed only while it is fresh: its last write time must be less than 5
    ''' seconds away from now in either direction. For example, a file written 3 s ago is read, and
    ''' one written 7 s ago is deleted without being parsed.
    ''' </summary>
    Private Sub 解析()
        If Mid(コマンドファイル名, 1, 1) = "V" Then
            コマンドファイル名 = 作業ファイル用 & "\" & コマンドファイル名
        End If
        If IO.File.Exists(コマンドファイル名) = False Then
            Exit Sub
        End If
        Dim 更新日時 As Date = IO.File.GetLastWriteTime(コマンドファイル名) '更新日時
        Dim 時間差 As Long = DateDiff(DateInterval.Second, 更新日時, Now)  '時間差を秒取得
        If Math.Abs(時間差) >= 5 Then '時間差の絶対値が5秒以上なら削除して終了
            System.IO.File.Delete(コマンドファイル名)
            Exit Sub
        End If

        ' The file text replaces the editor contents, and the loop reads TextBoxEdit.Lines, so the
        ' parser works on the editor and not on the file directly.
        TextBoxEdit.Text = System.IO.File.ReadAllText(コマンドファイル名)
        Dim 行 As String
        For i As Integer = 0 To TextBoxEdit.Lines.Length - 1
            行 = TextBoxEdit.Lines(i)
            ' Lowercasing makes both keys and values case-insensitive; "end" stops the scan, and
            ' "close" ends the process right away.
            If Not 行 = "" Then 行 = 行.ToLower
            If 行 = "end" Then Exit For
            If 行 = "close" Then
                終了時処理()
            End If
            ' The line is split at its first "=": "opacity=80" gives position 8, key "opacity" and
            ' value "80". Lines without "=" are skipped. A non-numeric value makes CInt throw.
            Dim 位置 As Integer = InStr(行, "=", CompareMethod.Text)
            If 位置 < 1 Then Continue For
            Dim キー As String = Mid(行, 1, 位置 - 1)
            Dim 値 = Mid(行, 位置 + 1, Len(行) - 位置)
            Select Case キー
                Case "x"
                    初期値X座標 = CInt(値)
                Case "y"
                    初期値Y座標 = CInt(値)
                Case "opacity"
                    初期値透過 = CInt(値)
                Case "kakudo"
                    初期値角度 = CInt(値)
                Case "cgsize"
                    初期値サイズ = CInt(値)
                Case "desktopsize"
                    初期値デスクトップサイズ = CInt(値)
                ' "allfile" turns on applying the values; any other value must match the file-name
                ' part of 対象ファイル名, ignoring case. When 対象ファイル名 is empty, no name can match.
                Case "file"
                    If 値 = "allfile" Then
                        初期値ファイル名全対象か = True
                    Else
                        If Not 対象ファイル名 = "" Then
                            Dim ファイル名 As String = IO.Path.GetFileName(対象ファイル名)
                            If Not ファイル名 = "" Then
                                If Not 値 = "" Then
                                    If 値.ToLower = ファイル名.ToLower Then
                                        初期値ファイル名全対象か = True
                                    End If
                                End If
                            End If
                        End If
                    End If
            End Select
        Next
        ' Without an "allfile" line or a matching file line, the values read are not applied.
        If 初期値ファイル名全対象か = False Then Exit Sub

        Dim コマンド文 As String = ""

        If 0 <= 初期値X座標 Then
            コマンド文 = コマンド文 & "X座標" & "　" & 初期値X座標 & vbCrLf
        End If
        If 0 <= 初期値Y座標 Then
            コマンド文 = コマンド文 & "Y座標" & "　" & 初期値Y座標 & vbCrLf
        End If
        If 0 <= 初期値透過 Then
            コマンド文 = コマンド文 & "透明度" & "　" & 初期値透過 & vbCrLf
        End If
        If 0 <= 初期値角度 Then
            コマンド文 = コマンド文 & "角度" & "　" & 初期値角度 & vbCrLf
        End If
        If 0 <= 初期値サイズ Then
            コマンド文 = コマンド文 & "ＣＧサイズ" & "　" & 初期値サイズ & vbCrLf
        End If
        If 0 <= 初期値デスクトップサイズ Then
            コマンド文 = コマンド文 & "デスクトップサイズ" & "　" & 初期値デスクトップサイズ & vbCrLf
        End If

        ' CGsize takes priority over DesktopSize. With DesktopSize=90 on a screen 1920 wide, the
        ' width is (1920-24)*90/100 = 1706.4, stored as 1706, and the height keeps the image's
        ' aspect ratio.
        If 0 <= 初期値サイズ Then
            _stretchFixedX = False
            _stretchFixedY = False
            _centered = False
            _tiled = False
            _rotated = False
            _flipped = False
            表示幅 = 画像.Width * 初期値サイズ / 100
            表示高さ = 画像.Height * 初期値サイズ / 100

        ElseIf 0 <= 初期値デスクトップサイズ Then
            _stretchFixedX = False
            _stretchFixedY = False
            _centered = False
            _tiled = False
            _rotated = False
            _flipped = False
            現在の変数デスクトップ幅 = _screenWidth
            現在の変数デスクトップ高さ = _screenHeight

            表示幅 = (現在の変数デスクトップ幅 - ((16 + 8))) * 初期値デスクトップサイズ / 100 '少し小さくする
            表示高さ = 画像.Height / 画像.Width * 表示幅

        End If


        ' Only whether X or Y was given matters here; the window is always centred. On a 1920x1080
        ' screen with 1706x1706, left = 960-853 = 107 and top = 540-853 = -313.
        If 0 <= 初期値X座標 Or 0 <= 初期値Y座標 Then
            Dim 中心X As Integer = _screenWidth / 2
            Dim 中心Y As Integer = _screenHeight / 2
            _windowLeft = 中心X - (表示幅 / 2)
            _windowTop = 中心Y - (表示高さ / 2)
        End If

        If 0 <= 初期値角度 Then
            _angle = 初期値角度
        End If
        If 0 <= 初期値透過 Then
            ' Converts a percentage to a 0–255 alpha; for example, 50 gives 127.5, which the
            ' Integer conversion rounds to 128.
            _alpha = 初期値透過 / 100 * 255
        End If
    End Sub

    ''' <summary>
    ''' End stops the process at once, so no later code runs, including the FormClosing handler.
    ''' </summary>
    Private Sub 終了時処理()
        End
    End Sub

    Private Sub ParseLoadButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ParseLoadButton.Click
        解析()
    End Sub
    ''' <summary>
    ''' Appends the selected command as a new editor line, keeping only the text before the first
    ''' space. An item with no space is appended whole.
    ''' </summary>
    Private Sub SetButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SetButton.Click
        Dim 項目 As String
        Dim 位置 As Integer
        項目 = CommandComboBox.SelectedItem.ToString '選択されている項目
        位置 = InStr(項目, " ", CompareMethod.Text) '何文字目に見つかるか
        If Not 位置 < 1 Then
            項目 = Mid(項目, 1, 位置 - 1)
        End If
        Me.TextBoxEdit.Text = Me.TextBoxEdit.Text & vbCrLf & 項目
        Me.TextBoxEdit.SelectionStart = Me.TextBoxEdit.TextLength
        Me.TextBoxEdit.ScrollToCaret()
        Me.TextBoxEdit.Focus()
    End Sub
    ''' <summary>
    ''' Suggests the first free 外部操作N.outope name, starting at 1; if 外部操作1 and 外部操作2 exist, it
    ''' proposes 外部操作3.
    ''' </summary>
    Private Sub SaveButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SaveButton.Click

        Me.SaveDialog.InitialDirectory = 外部操作設定用の文字列
        Me.SaveDialog.Filter = "outope形式|*.outope;"
        Dim 基本名 As String = "外部操作"
        Dim 番号 = 0
        Dim 候補 As String
        Do
            番号 = 番号 + 1
            候補 = 外部操作設定用の文字列 & "\" & 基本名 & CStr(番号) & 外部操作拡張子
            If System.IO.File.Exists(候補) Then
                '存在する時
            Else
                '存在しない時
                Exit Do
            End If
        Loop
        Me.SaveDialog.FileName = "外部操作" & CStr(番号) & 外部操作拡張子
        If Me.SaveDialog.ShowDialog() = System.Windows.Forms.DialogResult.Cancel Then
            Exit Sub
        End If
        Dim 保存ファイル As String
        保存ファイル = Me.SaveDialog.FileName

        ' After saving, the list is rebuilt and the saved name is selected. Selecting it reloads
        ' the text through FileComboBox_SelectedIndexChanged and, if InstantCheckBox is checked,
        ' also sends it. Setting i to 10000 ends the loop after the first match.
        System.IO.File.WriteAllText(保存ファイル, TextBoxEdit.Text)
        設定フォルダ表示 = True
        ファイル設定()
        Dim 保存名 As String
        保存名 = System.IO.Path.GetFileName(保存ファイル)
        Dim 項目 As String
        For i As Integer = 0 To FileComboBox.Items.Count - 1 Step 1
            項目 = CStr(FileComboBox.Items(i))
            If 項目 = 保存名 Then
                FileComboBox.SelectedIndex = i
                i = 10000
            End If
        Next
    End Sub
    ''' <summary>
    ''' Suggests the same first unused name as Save, so the user has to pick an existing file; the
    ''' file's text only replaces the editor contents.
    ''' </summary>
    Private Sub LoadButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles LoadButton.Click
        Me.OpenDialog.InitialDirectory = 外部操作設定用の文字列
        Me.OpenDialog.Filter = "outope形式|*.outope;"
        Dim 基本名 As String = "外部操作"
        Dim 番号 = 0
        Dim 候補 As String
        Do
            番号 = 番号 + 1
            候補 = 外部操作設定用の文字列 & "\" & 基本名 & CStr(番号) & 外部操作拡張子
            If System.IO.File.Exists(候補) Then '存在する時
            Else
                Exit Do
            End If
        Loop
        Me.OpenDialog.FileName = "外部操作" & CStr(番号) & 外部操作拡張子
        If Me.OpenDialog.ShowDialog() = System.Windows.Forms.DialogResult.Cancel Then
            Exit Sub
        End If
        Dim 読込ファイル As String
        読込ファイル = Me.OpenDialog.FileName
        Me.TextBoxEdit.Text = System.IO.File.ReadAllText(読込ファイル)
    End Sub

    ''' <summary>
    ''' The list font grows to 15 while the list is open and drops to 12 whenever index 2 is
    ''' selected.
    ''' </summary>
    Private Sub CommandComboBox_DropDown(ByVal sender As Object, ByVal e As EventArgs) Handles CommandComboBox.DropDown
        CommandComboBox.Font = New Font(CommandComboBox.Font.Name, 15)
    End Sub
    Private Sub CommandComboBox_DropDownClosed(ByVal sender As Object, ByVal e As EventArgs) Handles CommandComboBox.DropDownClosed
        If CommandComboBox.SelectedIndex = 2 Then
            CommandComboBox.Font = New Font(CommandComboBox.Font.Name, 12)
        Else
        End If
    End Sub
    Private Sub CommandComboBox_MouseEnter(ByVal sender As Object, ByVal e As EventArgs) Handles CommandComboBox.MouseEnter
        If CommandComboBox.SelectedIndex = 2 Then
            CommandComboBox.Font = New Font(CommandComboBox.Font.Name, 12)
        Else
        End If
    End Sub
    Private Sub CommandComboBox_MouseLeave(ByVal sender As Object, ByVal e As EventArgs) Handles CommandComboBox.MouseLeave
        If CommandComboBox.SelectedIndex = 2 Then
            CommandComboBox.Font = New Font(CommandComboBox.Font.Name, 12)
        Else
        End If
    End Sub

    Private Sub CommandComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CommandComboBox.SelectedIndexChanged
        If CommandComboBox.SelectedIndex = 2 Then
            CommandComboBox.Font = New Font(CommandComboBox.Font.Name, 12)
        Else
            CommandComboBox.Font = New Font(CommandComboBox.Font.Name, 15)
        End If
        ' Index 0 disables SetButton. Any other choice flashes SetButton yellow three times, which
        ' blocks the UI thread for about 600 ms.
        If CommandComboBox.SelectedIndex = 0 Then
            SetButton.Enabled = False
        Else
            SetButton.Enabled = True
            Dim 回数 As Integer
            For 回数 = 1 To 3
                SetButton.BackColor = Color.Yellow : SetButton.Refresh() : System.Threading.Thread.Sleep(100)
                SetButton.BackColor = Control.DefaultBackColor : SetButton.Refresh() : System.Threading.Thread.Sleep(100)
            Next
        End If
    End Sub

    ''' <summary>
    ''' When a command file is already waiting, this polls every 100 ms while the counter, which
    ''' starts at 5000, is 0 or more, about 51 checks or roughly 5 s. On timeout it shows the
    ''' failure in red, beeps and returns without writing.
    ''' </summary>
    Private Sub SendButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SendButton.Click
        If System.IO.File.Exists(コマンドファイル名) = False Then
        Else
            SendingLabel.Text = "実行依頼中"
            SendingLabel.Enabled = True
            SendingLabel.Visible = True
            SendingLabel.Refresh()
            ' DoEvents lets the status label paint before the blocking sleep loop starts.
            Application.DoEvents()
            Dim 待ち時間 As Integer
            Dim 送信可 As Boolean = False
            待ち時間 = 5000
            Do Until 待ち時間 < 0
                待ち時間 = 待ち時間 - 100
                System.Threading.Thread.Sleep(100)
                If System.IO.File.Exists(コマンドファイル名) = False Then
                    送信可 = True
                    Exit Do
                End If
            Loop
            If 送信可 Then
            Else
                SendingLabel.ForeColor = Color.Red
                SendingLabel.Text = "実行依頼失敗"
                SendingLabel.Refresh()
                Application.DoEvents()
                My.Computer.Audio.PlaySystemSound(System.Media.SystemSounds.Beep)
                System.Threading.Thread.Sleep(500)
                SendingLabel.ForeColor = Control.DefaultForeColor

                SendingLabel.Visible = False
                Exit Sub
            End If
        End If
        SendingLabel.Visible = False

        SendingLabel.Visible = False
        ' The write happens either when no command file existed or once the earlier one has
        ' disappeared.
        System.IO.File.WriteAllText(コマンドファイル名, TextBoxEdit.Text)
    End Sub
    ''' <summary>
    ''' Lists every file in the settings folder, whatever its extension, after a header item at
    ''' index 0; the list is disabled when the folder holds no files.
    ''' </summary>
    Private Sub ファイル設定()
        FileComboBox.Items.Clear() '全行削除
        FileComboBox.Items.Add("外部操作ファイル一覧")
        Dim ファイル一覧 As String()
        ファイル一覧 = System.IO.Directory.GetFiles(外部操作設定用の文字列)

        If ファイル一覧.Length <= 0 Then
            FileComboBox.Enabled = False
        Else
            FileComboBox.Enabled = True
            For i As Integer = 0 To ファイル一覧.Length - 1 Step 1
                Dim パス As String
                Dim 名前 As String

                パス = ファイル一覧(i)

                名前 = System.IO.Path.GetFileName(パス)
                FileComboBox.Items.Add(名前)
            Next
        End If

    End Sub

    ''' <summary>
    ''' Selecting an existing file loads it into the editor. The header item's path does not exist,
    ''' so it changes nothing.
    ''' </summary>
    Private Sub FileComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles FileComboBox.SelectedIndexChanged

        Dim パス As String
        Dim 名前 As String
        名前 = FileComboBox.SelectedItem.ToString
        パス = 外部操作設定用の文字列 & "\" & 名前
        If System.IO.File.Exists(パス) Then '存在する時
            DeleteButton.Enabled = True
            TextBoxEdit.Text = System.IO.File.ReadAllText(パス)
            '即フラグチェック
            If InstantCheckBox.Checked Then
                ' Instant send uses the same wait as SendButton but with a 6000 ms counter. It
                ' hides the list while waiting and, on timeout, unchecks InstantCheckBox.
                If System.IO.File.Exists(コマンドファイル名) = False Then
                Else
                    FileComboBox.Visible = False
                    FileComboBox.Refresh()
                    WaitingLabel.Text = "実行依頼中"
                    WaitingLabel.Enabled = True
                    WaitingLabel.Visible = True
                    WaitingLabel.Refresh()
                    InstantCheckBox.Enabled = False
                    InstantCheckBox.Refresh()
                    Application.DoEvents()
                    Dim 待ち時間 As Integer
                    Dim 送信可 As Boolean = False
                    待ち時間 = 6000
                    Do Until 待ち時間 < 0
                        待ち時間 = 待ち時間 - 100 '100ミリ秒ずつ
                        System.Threading.Thread.Sleep(100)
                        If System.IO.File.Exists(コマンドファイル名) = False Then
                            送信可 = True
                            Exit Do
                        End If
                    Loop
                    If 送信可 Then
                    Else
                        WaitingLabel.ForeColor = Color.Red
                        WaitingLabel.Text = "実行依頼失敗"
                        WaitingLabel.Refresh()
                        Application.DoEvents()
                        InstantCheckBox.Enabled = False
                        InstantCheckBox.Refresh()
                        My.Computer.Audio.PlaySystemSound(System.Media.SystemSounds.Beep)
                        System.Threading.Thread.Sleep(500)
                        WaitingLabel.ForeColor = Control.DefaultForeColor
                        InstantCheckBox.Checked = False
                        InstantCheckBox.Enabled = True
                        InstantCheckBox.Refresh()
                        FileComboBox.Visible = True
                        FileComboBox.Enabled = True
                        FileComboBox.Refresh()
                        WaitingLabel.Visible = False
                        Exit Sub
                    End If
                End If
                InstantCheckBox.Enabled = True
                InstantCheckBox.Refresh()
                FileComboBox.Visible = True
                FileComboBox.Enabled = True
                FileComboBox.Refresh()
                WaitingLabel.Visible = False
                WaitingLabel.Visible = False
                System.IO.File.WriteAllText(コマンドファイル名, TextBoxEdit.Text)
            End If
        End If
    End Sub
    ''' <summary>
    ''' The static values persist between clicks. The first click records the original width and
    ''' shrinks the form so its client area ends at OutputTextBox's right edge; the next click
    ''' restores the width.
    ''' </summary>
    Private Sub ArrowLabel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ArrowLabel.Click
        Static 幅表示 As Boolean = False
        Static 元の幅 As Integer = Width
        If 幅表示 = False Then
            幅表示 = True
            Width = Width - (ClientSize.Width - OutputTextBox.Left - OutputTextBox.Width)
            ArrowLabel.Text = "←"
        Else
            幅表示 = False
            Width = 元の幅
            ArrowLabel.Text = "→"
        End If
    End Sub
    ''' <summary>
    ''' The step is added, 倍率 is clamped to 1–3, and the fonts are set to 倍率 times the OutputTextBox
    ''' size recorded on the first click. For example, 9 pt at 1.2 gives 10.8 pt. Above 2, the form
    ''' widens to include TextBoxEdit.
    ''' </summary>
    Private Sub ResizeButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ResizeButton.Click
        Static 文字残り As Integer = CInt(OutputTextBox.Font.Size)
        倍率 = 倍率 + 倍率残り
        If 3 <= 倍率 Then
            倍率 = 3
        End If
        If 倍率 <= 1 Then
            倍率 = 1
        End If
        Dim 枠幅 As Integer
        枠幅 = Width - (ClientSize.Width)

        If 2 < 倍率 Then
            Width = ResizeButton.Width + ResizeButton.Left + TextBoxEdit.Width + 枠幅
            OutputTextBox.Width = SeparatorLabel.Width + TextBoxEdit.Width
            HelpTextBox.Width = OutputTextBox.Width
        Else
            Width = ResizeButton.Width + ResizeButton.Left + 枠幅
            OutputTextBox.Width = SeparatorLabel.Width
            HelpTextBox.Width = OutputTextBox.Width
        End If

        OutputTextBox.Font = New System.Drawing.Font(OutputTextBox.Font.Name, 倍率 * 文字残り, System.Drawing.FontStyle.Regular)
        HelpTextBox.Font = New System.Drawing.Font(HelpTextBox.Font.Name, 倍率 * 文字残り, System.Drawing.FontStyle.Bold)
        OutputTextBox.Refresh()
        HelpTextBox.Refresh()
    End Sub
    ''' <summary>
    ''' The button is split into quarters; with a width of 100, x&lt;25 gives -0.2, x&lt;50 gives
    ''' -0.1, x&lt;75 gives +0.1, and anything else gives +0.2.
    ''' </summary>
    Private Sub ResizeButton_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ResizeButton.MouseMove
        Dim X位置 As Integer
        X位置 = e.X

        If ResizeButton.Width / 2 <= X位置 Then
            大小表示 = True
        Else
            大小表示 = False
        End If

        Dim ボタン幅 As Integer
        ボタン幅 = ResizeButton.Width
        Dim 無効 As Boolean = False
        If 無効 Then
        ElseIf X位置 < ボタン幅 / 4 * 1 Then
            倍率残り = -0.2F
        ElseIf X位置 < ボタン幅 / 4 * 2 Then
            倍率残り = -0.1F
        ElseIf X位置 < ボタン幅 / 4 * 3 Then
            倍率残り = 0.1F
        ElseIf X位置 < ボタン幅 / 4 * 4 Then
            倍率残り = 0.2F
        Else
            倍率残り = 0.2F
        End If
    End Sub

    ''' <summary>
    ''' Removes one trailing and one leading double quote, so "C:\a.outope" in quotes becomes
    ''' C:\a.outope. An argument with an empty or different extension (compared ignoring case) ends
    ''' the process.
    ''' </summary>
    Private Sub コマンドラインから()
        Dim 拡張子 As String
        Dim パス As String
        Dim 内容 As String

        パス = コマンドラインの文字列
        If Mid(パス, Len(パス), 1) = """" Then
            パス = Mid(パス, 1, Len(パス) - 1)
        End If

        If Mid(パス, 1, 1) = """" Then
            パス = Mid(パス, 2, Len(パス) - 1)
        End If

        拡張子 = System.IO.Path.GetExtension(パス)

        If 拡張子 = "" Then
            終了時処理()
        End If
        If Not 拡張子.ToLower = 外部操作拡張子 Then
            終了時処理()
        End If

        If Mid(コマンドファイル名, 1, 1) = "V" Then
            コマンドファイル名 = 作業ファイル用 & "\" & コマンドファイル名
        End If
        内容 = System.IO.File.ReadAllText(パス)
        ' The same mailbox wait with a 6000 ms counter; on timeout a message box appears and the
        ' process ends without writing.
        If System.IO.File.Exists(コマンドファイル名) = False Then
        Else
            SendingLabel.Text = "実行依頼中"
            SendingLabel.Enabled = True
            SendingLabel.Visible = True
            SendingLabel.Refresh()
            Application.DoEvents()
            Dim 待ち時間 As Integer
            Dim 送信可 As Boolean = False
            待ち時間 = 6000
            Do Until 待ち時間 < 0
                待ち時間 = 待ち時間 - 100
                System.Threading.Thread.Sleep(100)
                If System.IO.File.Exists(コマンドファイル名) = False Then
                    送信可 = True
                    Exit Do
                End If
            Loop
            If 送信可 Then
            Else
                MsgBox("実行依頼失敗")
                終了時処理()
            End If
        End If
        System.IO.File.WriteAllText(コマンドファイル名, 内容)
        終了時処理()
    End Sub

    ''' <summary>
    ''' If any .dat file exists, it shows a notice once and renames every .dat file to .outope. On a
    ''' name clash it tries base.outope, then base2, base3 and so on; failed moves are ignored.
    ''' </summary>
    Private Sub 古い拡張子修正()
        Dim 古い拡張子あり As Boolean = False
        Dim ファイル一覧 As String()
        ファイル一覧 = System.IO.Directory.GetFiles(外部操作設定用の文字列)

        For i As Integer = 0 To ファイル一覧.Length - 1
            Dim 拡張子 As String
            拡張子 = System.IO.Path.GetExtension(ファイル一覧(i))
            If Not 拡張子 = "" Then '拡張子あり
                If 拡張子.ToLower = ".dat" Then
                    古い拡張子あり = True
                End If
            End If
        Next
        If Not 古い拡張子あり Then Exit Sub
        MsgBox("古い拡張子のファイルを更新します")
        設定フォルダ表示 = True
        For j As Integer = 0 To ファイル一覧.Length - 1
            Dim 拡張子 As String
            拡張子 = System.IO.Path.GetExtension(ファイル一覧(j))
            If Not 拡張子 = "" Then
                If 拡張子.ToLower = ".dat" Then
                    Dim 番号文字 As String = ""
                    Dim 番号 As Integer = 1
                    Dim 基本名 As String
                    Dim 新しいパス As String
                    基本名 = System.IO.Path.GetFileNameWithoutExtension(ファイル一覧(j))
                    Do
                        新しいパス = 外部操作設定用の文字列 & "\" & 基本名 & 番号文字 & 外部操作拡張子
                        If System.IO.File.Exists(新しいパス) Then '存在する時
                            番号 = 番号 + 1
                            番号文字 = 番号.ToString
                        Else
                            Exit Do '存在しない時
                        End If
                    Loop
                    Try
                        System.IO.File.Move(ファイル一覧(j), 新しいパス)
                    Catch ex As Exception
                    End Try

                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' The header item, or a file that has since vanished, only disables the button. After a
    ''' confirmed delete, the list is rebuilt and reset to the header, and the editor is cleared.
    ''' </summary>
    Private Sub DeleteButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles DeleteButton.Click
        Dim パス As String
        Dim 名前 As String
        名前 = FileComboBox.SelectedItem.ToString
        パス = 外部操作設定用の文字列 & "\" & 名前
        If Not System.IO.File.Exists(パス) Then
            DeleteButton.Enabled = False
            Exit Sub
        End If
        If MsgBox(名前 & " を削除しますか", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
            Exit Sub
        Else
            System.IO.File.Delete(パス)
            ファイル設定()
            FileComboBox.SelectedIndex = 0
            TextBoxEdit.Text = ""
        End If


    End Sub
End Class
End Namespace
