' Presents a checked list of drives as a single-choice picker and lays the window out by a scale
' factor. On load, miti2Nit sets the base size and scale, changeObject places each control from
' fixed base coordinates multiplied by _scale, and the list, buttons and form are then stretched
' to show all items. Selection changes keep one item checked and copy its text to SelectedDrive.
' OK or double-click closes with Confirmed False, and Cancel closes with True. sizo1Nit measures
' the largest client size that fits the screen into dri51Wes and dri52Hes, which changeForm uses
' to cap the scale.
Option Explicit On
Option Strict On


Public Class DriveSelectForm

    ''' <summary>
    ''' Remembers which item should stay checked, so MouseLeave can restore it; it starts at 0 to
    ''' match the item checked on load.
    ''' </summary>
    Private dri0ChecIndex As Integer = 0 'ドライブのチェックボックス の Index
    Public SelectedDrive As String = ""        '選択のドライブ
    ''' <summary>
    ''' Defaults to True, so closing with the window's X leaves it True, the same as Cancel.
    ''' </summary>
    Public Confirmed As Boolean = True  '選択して決定ボタンを押した　または　選択しないでやめるボタンを押した

    '位置 大きさの記録
    Public _baseWidth As Integer       'フォーム 幅
    Public _baseHeight As Integer       'フォーム 高さ
    Public _scale As Single        '現在のフォームの大きさ　倍率
    Public _chromeWidth As Integer
    Public _chromeHeight As Integer

    ''' <summary>
    ''' Largest client width and height that still fit the screen, measured by sizo1Nit and used by
    ''' changeForm as upper bounds.
    ''' </summary>
    Private dri51Wes As Integer      '元のフォームの大きさ
    Private dri52Hes As Integer

    ''' <summary>
    ''' Reentry flag shared by changeForm and changeObject, so a resize triggered while laying out
    ''' does not start a nested layout pass.
    ''' </summary>
    Private dri31Size As Boolean = False   'フォーム全体の大きさが変わる処理

    ''' <summary>
    ''' Base client size at scale 1 for a list showing one item; changeObject hard-codes the same
    ''' 793 by 172.
    ''' </summary>
    Private dri50Wid As Integer = 793      'フォーム 幅【全体の大きさ，項目が 1つだけ】
    Private dri51Hei As Integer = 172      'フォーム 高さ【全体の大きさ，項目が 1つだけ】

    Private Sub DriveSelectForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        '1 xに窓を閉じる

    End Sub

    Private Sub DriveSelectForm_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load

        miti2Nit()         '初期値
        changeObject()     '全部の大きさを変える

        ' Requires at least one item: Items(0) on an empty list throws, so the caller must fill
        ' DriveList before showing the form.
        DriveList.SetItemChecked(dri0ChecIndex, True)

        SelectedDrive = CType(DriveList.Items(0), String)

        '項目がいくつあるか
        Dim iCount As Integer = DriveList.Items.Count

        ' Grows everything by one single-item list height per extra item, e.g. 3 items with a
        ' 38-pixel list gives 76, so the list becomes 114 tall and the buttons and form move down
        ' by 76.
        Dim iHeig0 As Integer = DriveList.Height * (iCount - 1)

        DriveList.Height = DriveList.Height + iHeig0

        'ボタン
        DriveOkButton.Top = DriveOkButton.Top + iHeig0
        CancelButton.Top = CancelButton.Top + iHeig0

        Me.Height = Me.Height + iHeig0

    End Sub


    Private Sub CancelButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CancelButton.Click

        Confirmed = True

        Me.Close()

    End Sub

    Private Sub DriveList_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles DriveList.MouseLeave

        'しおりしちゅうのアイテムが移動後にクリックした時，直らないため
        'この関数がある
        DriveList.SetItemChecked(dri0ChecIndex, True)

    End Sub

    Private Sub DriveList_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles DriveList.DoubleClick

        Confirmed = False

        Me.Close()

    End Sub

    ''' <summary>
    ''' Makes the checked list behave like radio buttons: every item is unchecked, then only the
    ''' selected one is checked and remembered.
    ''' </summary>
    Private Sub Check(ByVal sender As Object, ByVal e As System.EventArgs) Handles DriveList.SelectedIndexChanged


        ' Static flag persists across calls and drops any nested event raised while the checks are
        ' being rewritten.
        Static itemchange As Boolean = False
        If itemchange = True Then Exit Sub
        itemchange = True

        DriveList.Refresh()

        Dim index As Integer '選択している項目のインデックス
        Dim checkStatus As Boolean         '選択項目のチェック状態
        Dim i0cou As Integer

        'CheckedListBoxの選択項目のインデックスと選択項目のチェック状態を取得
        index = DriveList.SelectedIndex

        If index >= 0 Then

            SelectedDrive = CType(DriveList.SelectedItem, String)


            checkStatus = DriveList.GetItemChecked(index)

            dri0ChecIndex = index

            For i0cou = 0 To DriveList.Items.Count - 1


                DriveList.SetItemChecked(i0cou, False)

            Next i0cou

            DriveList.SetItemChecked(index, True)
            DriveList.Refresh()


        End If

        itemchange = False

    End Sub

    Private Sub DriveOkButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles DriveOkButton.Click

        Confirmed = False

        Me.Close()

    End Sub

    Private Sub sizo1Nit()

        Dim sdt As Integer           'スクリーン 幅
        Dim sdh As Integer           'スクリーン 高さ

        Dim fw As Integer, fh As Integer
        Dim c0w As Integer, c0h As Integer
        Dim c0x As Integer, c0y As Integer
        Dim rad As Integer, radH As Integer
        Dim pw As Integer, ph As Integer
        Dim ww As Integer, wh As Integer

        Dim msg As String

        Dim panWCli As Size

        'フォーム 元の大きさ
        panWCli = Me.ClientSize
        _baseWidth = dri50Wid
        _baseHeight = dri51Hei

        ' With command-line arguments, the form is locked to its current outer size at scale 1 and
        ' that client size becomes the limit, skipping the screen measurement below.
        If Command() <> "" Then

            Me.MaximumSize = Me.Size
            Me.MinimumSize = Me.Size

            _scale = 1

            Me.ClientSize = New Size( _
             CInt(dri50Wid * _scale), _
             CInt(dri51Hei * _scale))

            Me.dri51Wes = Me.ClientSize.Width
            Me.dri52Hes = Me.ClientSize.Height

            Exit Sub

        End If


        'この下は最初に追加する時
        Me.WindowState = FormWindowState.Minimized      'フォームを最小化

        Me.Enabled = False                          'フォームの操作を無効にする

        Me.Opacity = 0.01                           'ほとんど透明にする

        Me.Show()                           'フォームを表示する

        Me.Left = 0

        Me.Top = 0

        Application.DoEvents()                              'すぐに画面に反映させる

        System.Threading.Thread.Sleep(500)              '0.5秒 小休止

        Me.WindowState = FormWindowState.Normal     'フォームを元に戻す

        System.Threading.Thread.Sleep(500)              '0.5秒 小休止

        panWCli = Me.ClientSize           'フォーム全体の大きさ 取得

        _baseWidth = dri50Wid     'フォーム全体の大きさ 初期化
        _baseHeight = dri51Hei     'フォーム全体の大きさ 初期化

        Me.ClientSize = CType(New Point(_baseWidth, _baseHeight), Size)
        _scale = 1            '現在のフォームの大きさ　倍率

        'スクリーンの大きさを取得し、フォームの大きさが大きすぎないか調べる
        Dim rec As Rectangle = My.Computer.Screen.WorkingArea
        sdt = rec.Width
        sdh = rec.Height

        '自分のサイズがスクリーン以下になるまで繰り返す
        Do

            Me.MinimumSize = CType(New Point(CInt(Me.Width / 2), CInt(Me.Height / 2)), Size)

            Me.ClientSize = New Size( _
             CInt(dri50Wid * _scale), _
             CInt(dri51Hei * _scale))

            Me.MinimumSize = Me.Size

            'フォームのサイズがスクリーン以下，または最小にするのに失敗したならループ終了
            If Not (Me.Width > sdt Or Me.Height > sdh) OrElse Not (_scale > 0.1) Then Exit Do

            '再度、大きさを小さくしてみる
            _scale = CSng(_scale - 0.05)

        Loop

        Me.ClientSize = New Size( _
            CInt(dri50Wid * _scale), _
            CInt(dri51Hei * _scale))

        c0w = Me.Width
        c0h = Me.Height

        ' Stretches the window to the screen width while keeping its aspect ratio, e.g. 800 by 200
        ' on a 1920-wide area gives 1920 by 480; if that is taller than the area, it fits to the
        ' height instead.
        rad = CInt((c0w / c0w * sdt))
        radH = CInt((c0h / c0w * sdt))

        If radH > sdh Then

            rad = CInt((c0w / c0h * sdh))
            radH = CInt((c0h / c0h * sdh))

        End If

        Me.Size = CType(New Point(rad, radH), Size)
        rad = Me.ClientSize.Width
        radH = Me.ClientSize.Height

        Dim sdw0Max As Integer

        Dim ipan As Integer

        '【4】 枠の -40 から  +80を計算

        sdw0Max = -100

        'フォームが大きくならない縮小率は
        For ipan = -40 To 80 Step 5

            pw = CInt((rad / rad * (rad + ipan)))
            ph = CInt((radH / rad * (rad + ipan)))
            ph = CInt((pw / dri50Wid) * dri51Hei)

            Me.ClientSize = New Size(pw, ph)

            ww = Me.Width
            wh = Me.Height

            'フォームのサイズがスクリーンを超えたなら失敗
            If ww > sdt Or wh > sdh Then

                sdw0Max = ipan - 5

                ipan = 10000

            End If

        Next ipan

        '【5】【4】の終わりの大きさ から より広げる

        'フォームが大きくならない 終わりの縮小率は
        For ipan = sdw0Max To sdw0Max + 6

            pw = CInt((rad / rad * (rad + ipan)))
            ph = CInt((radH / rad * (rad + ipan)))
            ph = CInt((pw / dri50Wid) * dri51Hei)

            Me.ClientSize = New Size(pw, ph)

            ww = Me.Width
            wh = Me.Height

            'フォームのサイズがスクリーン以下なら、枠サイズ＋１シテミル
            'フォームのサイズがスクリーンを超えたなら失敗
            If ww > sdt Or wh > sdh Then

                ipan = 10000

            Else

                fw = ww
                fh = wh
                c0x = pw
                c0y = ph

            End If

        Next ipan

        '実際描画されているフォームの大きさ と 4の最終結果の大きさ
        msg = " cy / cx * wx         " & rad & "," & radH & _
            vbCrLf & "(yy) / (xx + a) * xx  " & pw & "," & ph & _
            vbCrLf & " Me.Width             " & fw & "," & fh & _
            vbCrLf & " c0x c0y              " & c0x & "," & c0y

        ' The largest fitting outer size becomes the maximum size, and its client size becomes the
        ' limit for changeForm.
        Me.MaximumSize = CType(New Point(fw, fh), Size)

        Me.ClientSize = New Size( _
            CInt(dri50Wid * _scale), _
            CInt(dri51Hei * _scale))

        dri51Wes = c0x
        dri52Hes = c0y

        Me.Enabled = True

        Dim X As Integer
        Dim Y As Integer

        ' Centers the window within the working area.
        X = CInt((sdt - Me.Width) / 2)
        Y = CInt((sdh - Me.Height) / 2)

        '位置 サイズを整える
        Me.Location = New Point(X, Y)

        '全部の大きさを変える
        changeObject()

        Me.Opacity = 1

    End Sub

    Private Sub changeForm()

        If Me.WindowState = FormWindowState.Minimized Then Exit Sub

        '再入 ガード
        If dri31Size = True Then Exit Sub
        dri31Size = True

        Dim w As Integer
        Dim h As Integer

        Dim X As Single
        Dim Y As Single

        Dim Lw As Integer
        Dim Lh As Integer

        w = Me.ClientSize.Width
        h = Me.ClientSize.Height

        ' A client size past the measured limit is clamped to that limit before the ratios are
        ' computed.
        If w > dri51Wes Or h > dri52Hes Then
            w = dri51Wes
            h = dri52Hes
        End If

        X = CSng(w / _baseWidth)
        Y = CSng(h / _baseHeight)

        Lw = Math.Abs(Me.ClientSize.Width - _chromeWidth)
        Lh = Math.Abs(Me.ClientSize.Height - _chromeHeight)

        '差が 大きいほうに合わせる
        If Lw >= Lh Then
            _scale = X
        Else
            _scale = Y
        End If

        ' Caps the scale so the scaled base size never exceeds the measured limit in either
        ' direction.
        If _baseWidth * _scale > dri51Wes Then _scale = CSng(dri51Wes / _baseWidth)
        If _baseHeight * _scale > dri52Hes Then _scale = CSng(dri52Hes / _baseHeight)

        Dim w0 As Integer
        Dim h0 As Integer

        w0 = CInt(_baseWidth * _scale)
        h0 = CInt(_baseHeight * _scale)

        '再入 ガード 解除
        dri31Size = False

    End Sub

    Private Sub miti2Nit()

        '初期値
        _baseWidth = 793
        _baseHeight = 172
        _scale = 1

        ' Aligns the dialog's left edge with the main form.
        Me.Left = My.Forms.MainForm.Left

    End Sub

    Private Sub changeObject()

        '再入 ガード
        If dri31Size = True Then Exit Sub
        dri31Size = True

        'カレントフォント取得
        Dim font As Font

        'サイズ
        Me.ClientSize = New Size(CInt(793 * _scale), CInt(172 * _scale))

        'フォーム
        font = New Font(System.Windows.Forms.Control.DefaultFont.Name, CSng(9 * AppState.MinScale * _scale))

        'ぜんたい
        DriveList.Font = New Font("MS UI Gothic", CSng(24 * AppState.MinScale * _scale), FontStyle.Regular, GraphicsUnit.Point, CType(128, Byte))
        DriveList.Location = New Point(CInt(8 * _scale), CInt(56 * _scale))
        ' List height 38 shows one item; Load then adds one such height for each extra item.
        DriveList.Size = New Size(CInt(776 * _scale), CInt(38 * _scale))

        'ボタン
        DriveOkButton.Font = New Font("MS UI Gothic", CSng(20 * AppState.MinScale * _scale), FontStyle.Regular, GraphicsUnit.Point, CType(128, Byte))
        DriveOkButton.Location = New Point(CInt(8 * _scale), CInt(104 * _scale))
        DriveOkButton.Size = New Size(CInt(200 * _scale), CInt(56 * _scale))

        InfoLabel.Font = New Font("MS UI Gothic", CSng(18 * AppState.MinScale * _scale), FontStyle.Regular, GraphicsUnit.Point, CType(128, Byte))
        InfoLabel.Location = New Point(CInt(8 * _scale), CInt(16 * _scale))
        InfoLabel.Size = New Size(CInt(421 * _scale), CInt(24 * _scale))

        'ボタン
        CancelButton.Font = New Font("MS UI Gothic", CSng(20 * AppState.MinScale * _scale), FontStyle.Regular, GraphicsUnit.Point, CType(128, Byte))
        CancelButton.Location = New Point(CInt(224 * _scale), CInt(104 * _scale))
        CancelButton.Size = New Size(CInt(200 * _scale), CInt(56 * _scale))


        '再入 ガード 解除
        dri31Size = False

    End Sub

End Class
