Namespace TranslucentViewer
Public Class TrayForm
    Private Sub TrayForm_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        PictureBox1.AllowDrop = True
        RefreshIcon()

        _baseWidth = Me.Width
        _baseHeight = Me.Height + オプションダイアログの表示分大きくする高さ * 0

        Dim 作業領域 As Rectangle = My.Computer.Screen.WorkingArea

        _screenWidth = 作業領域.Width
        _screenHeight = 作業領域.Height

        トレイ左座標 = Me.Left
        トレイ上座標 = Me.Top

        Dim bmp2 As New Bitmap(30, 30)
        Dim g2 As Graphics = Graphics.FromImage(bmp2)

        Dim sz As SizeF
        Dim x As Integer
        Dim next_size As Integer = 1
        For x = 50 To 1 Step -1
            Dim f As New Font(Control.DefaultFont.Name, x, FontStyle.Bold)
            sz = g2.MeasureString(ButtonClose.Text, f)
            If sz.Width < ButtonClose.Width Then
                ButtonClose.Font = f
                next_size = x
                x = 0
            Else
                f.Dispose()
            End If
        Next x
        g2.Dispose()
        bmp2.Dispose()

        Me.Hide()
    End Sub

    Dim 開始X座標 As Integer
    Dim 開始Y座標 As Integer

    Dim 終了X座標 As Integer
    Dim 終了Y座標 As Integer

    Public _baseWidth As Integer
    Public _baseHeight As Integer
    Public _screenWidth As Integer
    Public _screenHeight As Integer

    Dim zenkai_tray_left As Integer
    Dim zenkai_tray_top As Integer

    Dim クリックの後Dragせずマウスが放された As Boolean
    Dim クリックの後RightButtonにてDragした As Boolean
    Dim クリックの後中間ボタンでDragした As Boolean
    Dim マウスが同じ位置のまま始まった As Boolean
    Dim クリックの後LeftButtonにてDragした As Boolean = False

    Dim トレイ左座標 As Integer
    Dim トレイ上座標 As Integer

    Dim オプションダイアログの表示分大きくする高さ As Integer = 20
    Dim 注目枠の分しょぼく As Integer = 0
    Dim 初期表示 As Boolean = True

    Dim D画像 As Bitmap

    Public _pendingPath As String = ""
    Public _pendingArguments As String = ""
    Public _droppedPath As String
    Public _isImage As Boolean = False
    Public _isFolder As Boolean = False
    Public _commandOptions As String = " /専V/J15/H100/T/B/S=75/F/MSG""@2ニュース時""/CLOCK"
    Public _selectedMenuIndex As Integer = 0
    Public _viewerCaption As String
    Public _isLocked As Boolean = False

    Dim ボタンに注目 As Boolean = False
    Dim 印刷中初期化中 As Boolean = False
    Dim ふくすうきゃくたい As Single = 1
    Dim メニューの文字 As Font

    Private Sub PictureBox1_DragDrop(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles PictureBox1.DragDrop, ButtonClose.DragDrop
        ドラッグドロップ(sender, e)
    End Sub

    Private Sub PictureBox1_DragEnter(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles PictureBox1.DragEnter, ButtonClose.DragEnter
        e.Effect = DragDropEffects.Copy
    End Sub

    Private Sub TrayFormのどこかがダウン(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseDown
        開始X座標 = e.X
        開始Y座標 = e.Y

        終了X座標 = Me.Left * 0 + Me.Width
        終了Y座標 = Me.Top * 0 + Me.Height

        クリックの後Dragせずマウスが放された = False
        クリックの後RightButtonにてDragした = False
        クリックの後中間ボタンでDragした = False
        マウスが同じ位置のまま始まった = False
        クリックの後LeftButtonにてDragした = False
        トレイ左座標 = Me.Left
        トレイ上座標 = Me.Top
    End Sub

    Private Sub Buttonに注目(sender As System.Object, e As System.EventArgs) Handles PictureBox1.MouseEnter
        ButtonClose.Visible = True
    End Sub

    Private Sub Buttonに注目外し(sender As System.Object, e As System.EventArgs) Handles PictureBox1.MouseLeave
        If マウスはトレイの中央にいます Then
            ButtonClose.Visible = False

            PictureBox1.Refresh()
        End If
    End Sub

    Dim マウスはトレイの中央にいます As Boolean = False

    Private Sub PictureBox1_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseMove
        If e.Button = Windows.Forms.MouseButtons.None Then
            Dim マウス移動判定範囲 As Integer = 4
            Dim Px As Integer = e.X
            Dim Py As Integer = e.Y
            If Px <= マウス移動判定範囲 Then
                マウスはトレイの中央にいます = True
            ElseIf Px > PictureBox1.Width - マウス移動判定範囲 Then
                マウスはトレイの中央にいます = True
            ElseIf Py <= マウス移動判定範囲 Then
                マウスはトレイの中央にいます = True
            ElseIf Py > PictureBox1.Height - マウス移動判定範囲 Then
                マウスはトレイの中央にいます = True
            Else
                マウスはトレイの中央にいます = False
            End If
        Else

            Static 変化を見張り前X座標 As Integer = e.X, 変化を見張り前Y座標 As Integer = e.Y
            変化を見張り前X座標 = e.X - 開始X座標
            変化を見張り前Y座標 = e.Y - 開始Y座標

            If e.Button = Windows.Forms.MouseButtons.Left Then
                If 変化を見張り前X座標 <> 開始X座標 Or 変化を見張り前Y座標 <> 開始Y座標 Then
                    クリックの後LeftButtonにてDragした = True
                End If

                If 変化を見張り前X座標 <> 0 Or 変化を見張り前Y座標 <> 0 Then
                    トレイ左座標 = トレイ左座標 + 変化を見張り前X座標
                    トレイ上座標 = トレイ上座標 + 変化を見張り前Y座標
                    Me.Location = New Point(トレイ左座標, トレイ上座標)
                End If
            ElseIf e.Button = Windows.Forms.MouseButtons.Right Then
            End If

        End If
    End Sub


    Private Sub PictureBox1_MouseUp(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseUp
        Dim でく As Integer = e.X
        Dim ちょ As Integer = e.Y
    End Sub

    Public Sub ResolveShortcut(ByVal ショートカットファイル As String, ByRef 参照先 As String, ByRef アイコン場所 As String, ByRef 存在する As Boolean)
        Dim 場所 As String, パス As String
        Dim 区切り位置 As Integer
        Dim WS As Object = CreateObject("WScript.Shell")
        Dim sc As Object, 参照先Obj As Object
        パス = ショートカットファイル
        sc = WS.createshortcut(パス)
        参照先Obj = sc.targetpath
        参照先 = CStr(参照先Obj)
        存在する = False
        If System.IO.File.Exists(参照先) Then
            存在する = True
        ElseIf System.IO.Directory.Exists(参照先) Then
            存在する = True
        End If
        アイコン場所 = sc.Iconlocation.ToString()
        場所 = sc.Iconlocation.ToString()
        If System.Runtime.InteropServices.Marshal.IsComObject(sc) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(sc)
        If System.Runtime.InteropServices.Marshal.IsComObject(WS) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(WS)
        区切り位置 = Len(場所)
        Dim cnt As Integer
        For cnt = Len(場所) To 1 Step -1
            If Mid(場所, cnt, 1) = "," Then
                区切り位置 = cnt - 1
                cnt = 1
            End If
        Next
        場所 = Mid(場所, 1, 区切り位置)
        アイコン場所 = 場所
    End Sub

    Private Sub ドラッグドロップ(sender As Object, e As System.Windows.Forms.DragEventArgs)
        Dim s() As String = e.Data.GetData(DataFormats.FileDrop)
        If s Is Nothing OrElse s.Length = 0 Then Exit Sub
        Dim s十 As String = s(0) & Chr(13) & Chr(10)
        _droppedPath = Mid(s十, 1, Len(s十) - 2)
        Dim w拡張子 As String = System.IO.Path.GetExtension(_droppedPath).ToLower()

        If w拡張子 = ".lnk" Then
            Dim kuubaku As Boolean, Link参照先 As String, Linkアイコン場所 As String

            Call ResolveShortcut(_droppedPath, Link参照先, Linkアイコン場所, kuubaku)
            _droppedPath = Link参照先
        End If

        If System.IO.Directory.Exists(_droppedPath) Then
            _isFolder = True
        Else
            _isFolder = False
        End If

        w拡張子 = System.IO.Path.GetExtension(_droppedPath).ToLower()


        Me.Refresh()


        Dim kakusyu As String = ""
        Dim simeji As String = ""

        If _isImage = True Then
            simeji = w拡張子 + "画像"
            kakusyu = System.IO.Path.GetFileName(_droppedPath)
            simeji = simeji & Chr(13) & Chr(10) & Chr(13) & Chr(10) & kakusyu

        ElseIf _isFolder = True Then
            kakusyu = System.IO.Path.GetFileName(_droppedPath)

            simeji = Chr(13) & Chr(10) & kakusyu
            simeji = simeji & " フォルダ"

        Else
            kakusyu = System.IO.Path.GetFileName(_droppedPath)
            simeji = simeji & Chr(13) & Chr(10) & Chr(13) & Chr(10) & kakusyu

        End If


        Dim マウスのX座標 As Integer = e.X
        Dim マウスのY座標 As Integer = e.Y

        ドロップファイルが指定された実行ファイルを実行して表示する(_droppedPath)


    End Sub

    Private Sub ButtonClose_Click(sender As System.Object, e As System.EventArgs) Handles ButtonClose.Click
        With My.Forms.TrayOptionsForm
            Select Case _selectedMenuIndex
                Case 1
                    .CheckBox1.Checked = False
                Case 2
                    .CheckBox2.Checked = False
                Case 3
                    .CheckBox3.Checked = False
                Case 4
                    .CheckBox4.Checked = False
                Case 5
                    .CheckBox5.Checked = False
                Case 6
                    .CheckBox6.Checked = False
                Case 7
                    .CheckBox7.Checked = False
                Case 8
                    .CheckBox8.Checked = False
            End Select
        End With

        Me.Hide()

    End Sub

    Private Sub PictureBox1_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles PictureBox1.Paint
        Try
            If D画像.Width < 5 Then
                Exit Sub
            End If
        Catch ex As Exception
            'このかたかったらスルー
            Exit Sub
        End Try

        Dim iw As Integer = PictureBox1.Width - 1
        Dim ih As Integer = PictureBox1.Height - 1

        'Creating the pens to draw the border.
        Dim MyPen As Pen = New Pen(System.Drawing.Color.Black)
        Dim MyPen2 As Pen = New Pen(System.Drawing.Color.White)

        Dim w大きさ As Integer = PictureBox1.Width / 4 * 2
        e.Graphics.DrawRectangle(MyPen2, 0, 0, iw, ih)
        e.Graphics.DrawRectangle(MyPen, 1, 1, iw - 2, ih - 2)
        MyPen.Dispose()
        MyPen2.Dispose()


        Dim w左座標 As Integer = (PictureBox1.Width - w大きさ) / 2
        Dim w上座標 As Integer = (PictureBox1.Height - w大きさ) / 2
        e.Graphics.DrawImage(D画像, w左座標, w上座標, w大きさ, w大きさ)

        Dim siz As Single

        siz = 0.10416666666666667 * PictureBox1.Width
        If siz > 10 Then
            siz = 10
        End If
        Dim f As Font
        Dim sz As Single
        Dim vsiz As SizeF
        Dim w描く文字 As String

        Do
            sz = siz * ViewerOptions.TextScale
            f = New Font(" ", sz)
            w描く文字 = _viewerCaption
            If _viewerCaption = "ViewerのコマンドEXEから" Then
                w描く文字 = "Viewコマンド"
            End If
            If Len(w描く文字) >= 8 Then
                w描く文字 = Mid(w描く文字, 1, 8)
            End If
            vsiz = e.Graphics.MeasureString(w描く文字, f)

            If vsiz.Width <= PictureBox1.Width Then
                w左座標 = (PictureBox1.Width - vsiz.Width) / 2
                Exit Do
            ElseIf siz <= 4 Then
                w左座標 = 0
                Exit Do
            Else
                f.Dispose()
                siz = siz - 0.0026041666666666665 * PictureBox1.Width
            End If
        Loop

        w上座標 = PictureBox1.Height - vsiz.Height - 2 - 2

        e.Graphics.DrawString(w描く文字, f, Brushes.White, w左座標 - 1, w上座標 - 0)
        e.Graphics.DrawString(w描く文字, f, Brushes.White, w左座標 + 1, w上座標 - 0)
        e.Graphics.DrawString(w描く文字, f, Brushes.White, w左座標 - 0, w上座標 - 1)
        e.Graphics.DrawString(w描く文字, f, Brushes.White, w左座標 - 0, w上座標 + 1)
        e.Graphics.DrawString(w描く文字, f, Brushes.Black, w左座標, w上座標)
        f.Dispose()

    End Sub

    Public Sub RefreshIcon()
        If System.IO.File.Exists(ViewerOptions.OptionsPath) Then
            D画像 = System.Drawing.Icon.ExtractAssociatedIcon(ViewerOptions.OptionsPath).ToBitmap()
        Else
            D画像 = New Bitmap(32, 32)
        End If
        Me.Show()
        PictureBox1.Refresh()

    End Sub

    Private Sub 状態表示()
        Dim 最大文字数 As Integer = 15

        Dim s As System.Drawing.Font
        Dim ファイ As String

        If System.IO.File.Exists(ViewerOptions.OptionsPath) Then
            ファイ = System.IO.Path.GetFileName(ViewerOptions.OptionsPath)
        Else
            ファイ = "EXEなし"
        End If
        FileNameStringMenuItem.Text = ファイ

        Dim ops As String = _commandOptions
        If ops = "" Then
            ops = "なし"
        End If

        If Len(ops) > 最大文字数 Then
            ops = Mid(ops, 1, 最大文字数) & "～"
        End If
        OptionBeforeStringMenuItem.Text = ops


        s = New Font(Control.DefaultFont.Name, 9 * ViewerOptions.TextScale)
        ContextMenuStrip1.Font = s
        If メニューの文字 IsNot Nothing Then メニューの文字.Dispose()
        メニューの文字 = s


    End Sub

    Private Sub ContextMenuStrip1_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles ContextMenuStrip1.Opening
        状態表示()
    End Sub

    Private Sub ドロップファイルが指定された実行ファイルを実行して表示する(ByVal D選択されたドロップファイル As String)

        PictureBox1.BackColor = Color.Orange
        PictureBox1.Refresh()

        System.Diagnostics.Process.Start(ViewerOptions.OptionsPath, Chr(34) & D選択されたドロップファイル & Chr(34) & " " & _commandOptions)

        System.Threading.Thread.Sleep(200)
        '点滅戻す
        PictureBox1.BackColor = Control.DefaultBackColor
        PictureBox1.Refresh()

    End Sub

    Private Sub ボタンClose_MouseLeave(sender As Object, e As System.EventArgs) Handles ButtonClose.MouseLeave
        If ボタンに注目 Then
            ButtonClose.Visible = False
            PictureBox1.Refresh()
        End If

    End Sub

    Private Sub ボタンClose_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles ButtonClose.MouseMove
        If e.Button = Windows.Forms.MouseButtons.None Then
            Dim マウス移動判定範囲 As Integer = 4
            Dim Px As Integer = e.X
            Dim Py As Integer = e.Y
            If Px > ButtonClose.Width - マウス移動判定範囲 Then
                ボタンに注目 = True
            ElseIf Py <= マウス移動判定範囲 Then
                ボタンに注目 = True
            Else
                ボタンに注目 = False
            End If
        End If
    End Sub

    Public Sub ApplyScale()
        If 印刷中初期化中 = True Then Exit Sub
        印刷中初期化中 = True


        Dim f As Font

        Me.ClientSize = New Size(128 * ふくすうきゃくたい, 128 * ふくすうきゃくたい)
        f = New Font(Control.DefaultFont.Name, 9 * ViewerOptions.TextScale * ふくすうきゃくたい)

        PictureBox1.Location = New Point(0 * ふくすうきゃくたい, 0 * ふくすうきゃくたい)
        PictureBox1.Size = New Size(128 * ふくすうきゃくたい, 128 * ふくすうきゃくたい)

        ContextMenuStrip1.Size = New Size(341 * ふくすうきゃくたい, 202 * ふくすうきゃくたい)

        FileNameMenuItem.Size = New Size(340 * ふくすうきゃくたい, 22 * ふくすうきゃくたい)
        FileNameMenuItem.Font = f
        FileNameStringMenuItem.Size = New Size(340 * ふくすうきゃくたい, 22 * ふくすうきゃくたい)
        FileNameStringMenuItem.Font = f
        OptionBeforeMenuItem.Size = New Size(340 * ふくすうきゃくたい, 22 * ふくすうきゃくたい)
        OptionBeforeMenuItem.Font = f
        OptionBeforeStringMenuItem.Size = New Size(340 * ふくすうきゃくたい, 22 * ふくすうきゃくたい)
        OptionBeforeStringMenuItem.Font = f
        OptionAfterMenuItem.Size = New Size(340 * ふくすうきゃくたい, 22 * ふくすうきゃくたい)
        OptionAfterMenuItem.Font = f
        OptionAfterStringMenuItem.Size = New Size(340 * ふくすうきゃくたい, 22 * ふくすうきゃくたい)
        OptionAfterStringMenuItem.Font = f
        DragDropMenuItem.Size = New Size(340 * ふくすうきゃくたい, 22 * ふくすうきゃくたい)
        DragDropMenuItem.Font = f
        RunAboveMenuItem.Size = New Size(340 * ふくすうきゃくたい, 22 * ふくすうきゃくたい)
        RunAboveMenuItem.Font = f
        RunImmediateMenuItem.Size = New Size(340 * ふくすうきゃくたい, 22 * ふくすうきゃくたい)
        RunImmediateMenuItem.Font = f


        ButtonClose.Font = New System.Drawing.Font("MS UI Gothic", 12.0! * ViewerOptions.TextScale * ふくすうきゃくたい, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))

        ButtonClose.Location = New Point(96 * ふくすうきゃくたい, 0 * ふくすうきゃくたい)
        ButtonClose.Size = New Size(32 * ふくすうきゃくたい, 32 * ふくすうきゃくたい)


        印刷中初期化中 = False
    End Sub

    Private Sub PictureBox1_Click(sender As System.Object, e As System.EventArgs) Handles PictureBox1.Click
        Dim f As DescriptionForm
        Static 未表示 As Boolean = True

        If 未表示 Then
            未表示 = False
            f = New DescriptionForm()

            f.Show()
            f.Location = New Point(Me.Left + 16, Me.Top + 16)
            f.TopMost = True
        End If
    End Sub

    Private Sub OpenMenuMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles OpenMenuMenuItem.Click
        Dim f As TrayOptionsForm = My.Forms.TrayOptionsForm

        f.Show()
        f.ShowInTaskbar = True
        f.WindowState = FormWindowState.Normal
        f.Opacity = 1
        f = Nothing
    End Sub
End Class
End Namespace
