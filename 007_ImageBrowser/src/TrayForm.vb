''' <summary>
''' Shows a small drop-target window whose Thumbnail box accepts dragged files, folders or
''' shortcuts. LoadDroppedFile resolves .lnk files through WScript.Shell and classifies the path by
''' extension. List files are handed to MainForm and this form closes; images and folders go to
''' MainForm.OpenPath. Images also get a preview, loaded and rotated by its EXIF-style angle in
''' ImageFileInMarkAndreModel. A left-button drag on the thumbnail moves the window, clamped to the
''' working area by the screen and position fields set in Load and MouseDown. Paint draws a border
''' and either overlay text while the form is disabled or a centred drop hint. Dropped state is
''' shared with other code through AppFlags and AppState.
''' </summary>
Public Class TrayForm
    '参考
    'C#, VB.Net オリジナルウィンドウをマウスドラッグで移動するには
    Dim X1, Y1 As Integer
    ''' <summary>
    ''' DwgSizeWH and LastMoveXY hold the form width and height from Load; they are the extents used
    ''' when clamping the window during a drag.
    ''' </summary>
    Dim LastMoveXY, DwgSizeWH As Integer
    ''' <summary>
    ''' Working-area size captured once in Load; only its width and height are used as the clamp
    ''' limits, not its origin.
    ''' </summary>
    Public _screenWidth, _screenHeight As Integer
    ''' <summary>
    ''' Running window position during a drag, reset to the real position on every MouseDown and
    ''' then moved by each step.
    ''' </summary>
    Public _formLeft, _formTop As Integer
    Dim MouseDownX, MouseDownY As Integer
    Dim ChangeLeft As Boolean
    Dim ChangeWidth As Boolean
    Dim ChangeTop As Boolean
    Dim ChangeHeight As Boolean
    Dim MoveFormFlag As Boolean = False
    '
    Dim ShowButtonHeite As Integer = 20

    Dim JikanCounter As Integer = 0
    Dim JobFlag As Boolean = True ' 処理の繰り返し防止

    Dim FormPointX, FormPointY As Integer ' フォームの移動の値

    ''' <summary>
    ''' The default control font supplies the family name for sizing CloseButton and is used
    ''' directly to draw the overlay text in Paint.
    ''' </summary>
    Dim FormButtonClose As System.Drawing.Font = Control.DefaultFont

    ''' <summary>
    ''' Set by RotateByTag: True only after a 90 or 270 degree turn, i.e. when width and height have
    ''' swapped.
    ''' </summary>
    Public _isRotated As Boolean ' 回転情報

    'トレイに表示する文字
    Public _overlayText As String = ""

    Private Sub TrayForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        'これがないとドラッグアンドドロップできない
        Thumbnail.AllowDrop = True

        'フォームサイズ
        DwgSizeWH = Me.Width
        ' Multiplying by zero adds nothing, so LastMoveXY is just the form height.
        LastMoveXY = Me.Height + (ShowButtonHeite * 0)

        '画面の大きさを求める
        Dim r As Rectangle = My.Computer.Screen.WorkingArea
        _screenWidth = r.Width
        _screenHeight = r.Height

        ' 初期の位置をメモしておく
        _formLeft = Me.Left
        _formTop = Me.Top

        'ButtonCloseのフォントサイズ変更
        '短時間の処理にしたい
        Dim p As New Bitmap(30, 30)
        Dim g As Graphics = Graphics.FromImage(p)
        Dim HaniSize As Integer = 1
        Dim fsize As Integer = 50

        ' Searches downward from 50 pt for the largest bold size whose text width fits
        ' CloseButton; on a fit fsize is set to 0, the decrement makes it -1 and the loop ends.
        ' Example: 50 too wide, 49 fits, so 49 is applied. If nothing fits down to 1 the button
        ' keeps its font. Height is not checked.
        Do
            '最初はデフォルトのフォントで設定
            Dim Font_Setting As Font
            Dim measuredSize As SizeF
            Font_Setting = New Font(FormButtonClose.Name, fsize, FontStyle.Bold)
            measuredSize = g.MeasureString(CloseButton.Text, Font_Setting)
            If measuredSize.Width < CloseButton.Width Then
                CloseButton.Font = Font_Setting
                HaniSize = fsize
                fsize = 0
            Else
                ' Only non-fitting candidates are disposed; the fitting font stays in use by the
                ' button.
                Font_Setting.Dispose()
            End If
            fsize = fsize - 1
        Loop Until fsize < 1
        g.Dispose()
        p.Dispose()

        Thumbnail.Refresh()

    End Sub

    Private Sub Thumbnail_DragDrop(sender As Object, e As DragEventArgs) Handles Thumbnail.DragDrop
        LoadDroppedFile(sender, e)
    End Sub
    Private Sub Thumbnail_DragEnter(sender As Object, e As DragEventArgs) Handles Thumbnail.DragEnter
        '--------------------------------------------------------------------
        ' ドラッグ操作が開始されたら呼び出される
        '--------------------------------------------------------------------
        e.Effect = DragDropEffects.Copy   ' ドロップされたらコピー
    End Sub
    Private Sub Thumbnail_MouseDown(sender As Object, e As MouseEventArgs) Handles Thumbnail.MouseDown

        ' Press point in thumbnail client coordinates; each move is measured against it.
        X1 = e.X
        Y1 = e.Y

        MouseDownX = Me.Left * 0 + Me.Width
        MouseDownY = Me.Top * 0 + Me.Height

        ChangeLeft = False
        ChangeWidth = False
        ChangeTop = False
        ChangeHeight = False
        MoveFormFlag = False

        ' フォームの座標をメモしておく
        _formLeft = Me.Left
        _formTop = Me.Top

    End Sub

    Private Sub Thumbnail_MouseEnter(sender As Object, e As EventArgs) Handles Thumbnail.MouseEnter
    End Sub

    Private Sub Thumbnail_MouseLeave(sender As Object, e As EventArgs) Handles Thumbnail.MouseLeave
    End Sub

    Private Sub Thumbnail_MouseMove(sender As Object, e As MouseEventArgs) Handles Thumbnail.MouseMove

        ' Plain mouse movement without a button is ignored, so only drags move the window.
        If e.Button = MouseButtons.None Then
            Return
        End If

        Static X2 As Integer = e.X
        Static Y2 As Integer = e.Y

        ' Because the window follows the mouse, the cursor stays near the press point in client
        ' coordinates, so e.X - X1 is the step since the last move. Example: press at X1 = 10,
        ' move to e.X = 15, X2 = 5 and the window shifts 5 right, bringing the cursor back to
        ' about 10.
        X2 = e.X - X1
        Y2 = e.Y - Y1

        If e.Button = Windows.Forms.MouseButtons.Left Then
            ' フォーム追従
            If (X2 <> X1) Or (Y2 <> Y1) Then
                MoveFormFlag = True
            End If

            If (X2 <> 0) Or (Y2 <> 0) Then

                ' Keeps the left edge within 0 to screenWidth - width. Example: screen 1920, width
                ' 200, left 1700, step +50 gives 1950 >= 1920, so left becomes 1720.
                If _formLeft + X2 > 0 And _formLeft + X2 + DwgSizeWH < _screenWidth Then
                    _formLeft = _formLeft + X2
                ElseIf _formLeft + X2 <= 0 Then
                    _formLeft = 0
                ElseIf _formLeft + X2 + DwgSizeWH >= _screenWidth Then
                    _formLeft = _screenWidth - DwgSizeWH
                End If

                ' Same clamp vertically, using the form height and working-area height.
                If _formTop + Y2 > 0 And _formTop + Y2 + LastMoveXY < _screenHeight Then
                    _formTop = _formTop + Y2
                ElseIf _formTop + Y2 <= 0 Then
                    _formTop = 0
                ElseIf _formTop + Y2 + LastMoveXY >= _screenHeight Then
                    _formTop = _screenHeight - LastMoveXY
                End If

                ' Location is applied once after both axes are clamped.
                Me.Location = New System.Drawing.Point(_formLeft, _formTop)
            End If


        ElseIf e.Button = Windows.Forms.MouseButtons.Right Then

        End If

    End Sub

    Private Sub Thumbnail_MouseUp(sender As Object, e As MouseEventArgs) Handles Thumbnail.MouseUp
        Dim upX As Integer = e.X
        Dim upY As Integer = e.Y
    End Sub

    ''' <summary>
    ''' Uses late-bound WScript.Shell to read the .lnk target into TargetPath. Mig is True when that
    ''' target exists as a file or folder. IconPath receives the icon location with its trailing
    ''' ",index" removed.
    ''' </summary>
    Public Sub ResolveShortcut(ByVal LinkTargetPathRef As String,
                             ByRef TargetPath As String,
                             ByRef IconPath As String,
                             ByRef Mig As Boolean)
        Dim shell = CreateObject("WScript.Shell")
        Dim lnkPath As String = LinkTargetPathRef
        Dim lnk = shell.createshortcut(lnkPath) 'IWshRuntimeLibrary.IWshShortcut
        Dim lnkTarget = lnk.targetpath
        TargetPath = lnkTarget
        Mig = False
        If IO.File.Exists(TargetPath) Then
            Mig = True
        ElseIf IO.Directory.Exists(TargetPath) Then
            Mig = True
        End If
        IconPath = lnk.Iconlocation.ToString()

        Dim s As String = lnk.Iconlocation.ToString()
        Dim i, r As Integer
        r = Len(s)
        ' Scans from the end for the last comma and sets r to the length before it; setting i to 1
        ' ends the loop. Example: "C:\a\b.exe,0" (12 chars) has its comma at 11, r = 10, giving
        ' "C:\a\b.exe". With no comma the whole string is kept.
        For i = Len(s) To 1 Step -1
            If Mid(s, i, 1) = "," Then
                r = i - 1
                i = 1
            End If
        Next
        s = Mid(s, 1, r)
        IconPath = s

    End Sub
    ''' <summary>
    ''' Handles one drop: resolves a shortcut, marks folder or supported image, then either hands
    ''' list files to MainForm or opens the path there and builds the preview.
    ''' </summary>
    Public Sub LoadDroppedFile(sender As Object, e As DragEventArgs)
        'pictureBox1に画像を読み込ませる
        'AllowDrop プロパティを True にしないと、ドロップが受け入れられない

        Dim Tpath, Ipath As String
        Dim Mig As Boolean


        ' The previous preview is replaced by a blank 16x16 image and disposed before any checks,
        ' so even a rejected drop clears the thumbnail.
        Dim Fbm As New Bitmap(16, 16)  ' 作成する画像の幅と高さ
        Dim oldThumb As Image = Thumbnail.Image
        Thumbnail.Image = Fbm.Clone ' 描画先とするImageオブジェクトを作成する
        Fbm.Dispose()
        If oldThumb IsNot Nothing Then oldThumb.Dispose()
        'フォームにドラッグされていればイベント内容
        Dim filenames As String
        Dim strArray() As String = CType(e.Data.GetData(DataFormats.FileDrop), String())
        ' Drops that carry no file list end here, after the thumbnail has been cleared.
        If strArray Is Nothing OrElse strArray.Length = 0 Then Exit Sub
        ' Only the first dropped path is used; the appended CRLF is cut again below, so filenames2
        ' equals strArray(0).
        filenames = strArray(0) + ControlChars.CrLf
        '↓右から２文字カットする
        Dim filenames2 As String
        filenames2 = Mid(filenames, 1, Len(filenames) - 2)
        '
        'いったんここにパスを入れる
        AppFlags.StoredPath = filenames2

        Dim Extension As String = System.IO.Path.GetExtension(AppFlags.StoredPath).ToLower()
        If Extension = ".lnk" Then
            ' StoredPath becomes whatever target the shortcut reports; Mig is not consulted, so a
            ' missing target simply fails the later checks.
            ResolveShortcut(AppFlags.StoredPath, Tpath, Ipath, Mig)
            AppFlags.StoredPath = Tpath
        End If

        ' IsPaused marks a folder here.
        If IO.Directory.Exists(AppFlags.StoredPath) Then
            AppFlags.IsPaused = True
        Else
            AppFlags.IsPaused = False
        End If

        ' Recomputed from the resolved path. A folder usually has no extension, so it falls to
        ' Case Else, IsActive becomes False and the folder branch below opens it.
        Extension = System.IO.Path.GetExtension(AppFlags.StoredPath).ToLower()
        AppFlags.IsActive = True
        Select Case Extension
            Case ".jpg", ".jpeg", ".jpe", ".jfif"
            Case ".png"
            Case ".bmp", ".dib"
            Case ".tiff", ".tif"
            Case ".gif"
            Case ".wmf"
            Case ".emf"

            Case ".webp"
                ' WebP is accepted only when AppState reports WebP support.
                If AppState.WebpInstalled = False Then AppFlags.IsActive = False

            Case ".exif"
            ' Cases match in order, so a list extension equal to an earlier image extension is
            ' never reached. A list file goes to MainForm and this form closes without a preview.
            Case My.Forms.MainForm.PlistExtension.ToLower, My.Forms.MainForm.GlistExtension.ToLower
                'ビューアのフォームで見る
                Me.Hide()
                My.Forms.MainForm.DroppedPath = AppFlags.StoredPath
                My.Forms.MainForm.HasDroppedPath = True
                My.Forms.MainForm.LoadSelectedList()
                Me.Close()
                Return
            Case Else
                AppFlags.IsActive = False
        End Select

        Me.Refresh()
        Dim ik As String = ""
        Dim FileFolderNameAndSize As String = ""

        If AppFlags.IsActive Then
            FileFolderNameAndSize = Extension & "画像"

            ik = System.IO.Path.GetFileName(AppFlags.StoredPath)
            FileFolderNameAndSize = FileFolderNameAndSize & vbCrLf & vbCrLf & ik
            ' Disabling the form during OpenPath makes Paint show _overlayText instead of the
            ' hint.
            Me.Enabled = False
            '画像の時に処理
            My.Forms.MainForm.OpenPath(AppFlags.StoredPath)
            Me.Enabled = True

        ElseIf AppFlags.IsPaused Then

            ik = System.IO.Path.GetFileName(AppFlags.StoredPath)
            FileFolderNameAndSize = vbCrLf & ik
            FileFolderNameAndSize = FileFolderNameAndSize & " フォルダ"

            'フォルダ！
            Me.Enabled = False
            My.Forms.MainForm.OpenPath(AppFlags.StoredPath)
            Me.Enabled = True

        Else
            ik = System.IO.Path.GetFileName(AppFlags.StoredPath)

            FileFolderNameAndSize = FileFolderNameAndSize & vbCrLf & vbCrLf & ik

            ' Unsupported files that are not folders beep and stop, leaving the blank thumbnail.
            My.Computer.Audio.PlaySystemSound(System.Media.SystemSounds.Beep)
            Exit Sub

        End If

        ' Only images get a preview; folders skip it.
        If AppFlags.IsActive Then
            ImageFileInMarkAndreModel(AppFlags.StoredPath)
        End If

        ' MainForm's picture box gets its context menu once at least one entry exists.
        If AppState.EntryCount >= 1 Then
            My.Forms.MainForm.AllPictureBox.ContextMenuStrip = My.Forms.MainForm.MainContextMenu
        End If

    End Sub
    ''' <summary>
    ''' Loads the image and copies it into a fresh bitmap. It rotates the copy by the angle read
    ''' through AppState.Metadata and swaps it into Thumbnail, disposing the old image. Any load
    ''' failure returns silently, leaving the blank image.
    ''' </summary>
    Private Sub ImageFileInMarkAndreModel(ByVal imgPath As Object)

        Dim bmp As Bitmap
        Dim _bmp1 As Bitmap
        Dim g As Graphics

        Try
            Dim sExt As String = System.IO.Path.GetExtension(CStr(imgPath))
            If sExt = "" Then
                bmp = Image.FromFile(CStr(imgPath))
            Else
                If sExt.ToLower() = ".webp" Then
                    bmp = AppState.LoadImage(CStr(imgPath))
                Else
                    bmp = CType(Image.FromFile(CStr(imgPath)), Bitmap)
                End If
            End If

        Catch ex As Exception
            Return
        End Try

        ' Drawing into a new bitmap makes a copy independent of the loaded image, so bmp can be
        ' disposed and Image.FromFile's lock on the file released.
        _bmp1 = New Bitmap(bmp.Width, bmp.Height)
        g = Graphics.FromImage(_bmp1)
        g.DrawImage(bmp, 0, 0, bmp.Width, bmp.Height)
        g.Dispose()

        ' The angle is passed to RotateBitmap as text, so only 90, 180 and 270 cause a rotation;
        ' other values leave the image unchanged.
        Dim angle As Integer = AppState.Metadata.ReadAngle(CStr(imgPath))

        If angle <> 0 Then
            Dim unrotated As Bitmap = _bmp1
            RotateBitmap(_bmp1, CStr(angle))
            ' RotateBitmap replaces the ByRef reference with a new bitmap; the unrotated copy is
            ' disposed only when that happened.
            If _bmp1 IsNot unrotated Then unrotated.Dispose()
        End If

        bmp.Dispose()
        Dim oldThumb As Image = Thumbnail.Image
        Thumbnail.Image = _bmp1
        If oldThumb IsNot Nothing Then oldThumb.Dispose()

    End Sub

    Private Sub NyaNyaTest()

        Dim Fbm As New Bitmap(200, 200)  ' 作成する画像の幅と高さ
        Dim ClonehHm As Bitmap '宣言だけ
        Dim Fg As Graphics
        Fg = Graphics.FromImage(Fbm)

        Fg.DrawString("あ", New Font(" ", 120), Brushes.Red, 0, 0)

        Thumbnail.Image = Fbm.Clone ' 描画先とするImageオブジェクトを作成する

        ClonehHm = New Bitmap(10, 10)

        ClonehHm = CType(Fbm.Clone, Bitmap)
        ClonehHm.RotateFlip(RotateFlipType.Rotate90FlipNone)
        ClonehHm = CType(Fbm.Clone, Bitmap)
        ClonehHm.RotateFlip(RotateFlipType.Rotate180FlipNone)
        ClonehHm = CType(Fbm.Clone, Bitmap)
        ClonehHm.RotateFlip(RotateFlipType.Rotate270FlipNone)
        ClonehHm = CType(Fbm.Clone, Bitmap)

    End Sub

    ''' <summary>
    ''' Rotates in place by tag: "270" or 右 turns 90 clockwise, "180" or 下 turns 180, and "90" or 左
    ''' turns 270. Any other string leaves degress at 0 and nothing rotates.
    ''' </summary>
    Public Sub RotateByTag(ByRef bmp As Bitmap, ByVal Deg As String)

        _isRotated = False
        Dim degress As Integer = 0
        ' Returns with _isRotated already cleared.
        If Deg = "0" Or Deg = "標準" Then
            Return
        ElseIf Deg = "270" Or Deg = "右" Then
            degress = 90
        End If
        If Deg = "180" Or Deg = "下" Then
            degress = 180
        End If
        If Deg = "90" Or Deg = "左" Then
            degress = 270
        End If

        Select Case degress
            Case 90
                bmp.RotateFlip(RotateFlipType.Rotate90FlipNone)
                _isRotated = True
            Case 180
                bmp.RotateFlip(RotateFlipType.Rotate180FlipNone)
            Case 270
                bmp.RotateFlip(RotateFlipType.Rotate270FlipNone)
                _isRotated = True
        End Select
    End Sub

    ''' <summary>
    ''' Same tag mapping as RotateByTag, but rotates by drawing into a new bitmap with three
    ''' destination points. These points are where the source's upper-left, upper-right and
    ''' lower-left corners land. Example for 90: a 100x50 source gives a 50x100 bitmap, with the
    ''' upper-left at (50,0) and the upper-right at (50,100), a clockwise turn.
    ''' </summary>
    Public Sub RotateBitmap(ByRef bmp As Bitmap, ByVal Deg As String)

        Dim x As Integer = bmp.Width '幅
        Dim y As Integer = bmp.Height '高さ

        '２番目に使う
        Dim Bitmap2 As Bitmap
        Dim ArrayPointP As Point()

        Dim point1 As Point ' 描画位置 1
        Dim point2 As Point ' 描画位置 2
        Dim point3 As Point ' 描画位置 3

        Dim Buffer As Graphics

        Dim degress As Integer = 0
        If Deg = "0" Or Deg = "標準" Then
            Return
        ElseIf Deg = "270" Or Deg = "右" Then
            degress = 90
        End If

        If Deg = "180" Or Deg = "下" Then
            degress = 180
        End If

        If Deg = "90" Or Deg = "左" Then
            degress = 270
        End If

        ' Unrecognised tags return before anything is allocated, so Bitmap2 is always assigned
        ' below.
        If degress = 0 Then Return

        If degress = 90 Then
            '一度Bmpオブジェクトを作成する 
            Bitmap2 = New Bitmap(y, x)
            point1 = New Point(y, 0) ' 描画位置1 
            point2 = New Point(y, x) ' 描画位置2 
            point3 = New Point(0, 0) ' 描画位置3 

        ElseIf degress = 180 Then
            '一度Bmpオブジェクトを作成する 
            Bitmap2 = New Bitmap(x, y)
            point1 = New Point(x, y) ' 描画位置1 
            point2 = New Point(0, y) ' 描画位置2 
            point3 = New Point(x, 0) ' 描画位置3 

        ElseIf degress = 270 Then
            '一度Bmpオブジェクトを作成する 
            Bitmap2 = New Bitmap(y, x)
            point1 = New Point(0, x) ' 描画位置1 
            point2 = New Point(0, 0) ' 描画位置2 
            point3 = New Point(y, x) ' 描画位置3 

        End If

        ArrayPointP = New Point(2) {point1, point2, point3}

        Buffer = Graphics.FromImage(Bitmap2)

        '引っ付けて、サイズを変えるので一度自身の描写が必要
        Buffer.DrawImage(bmp, ArrayPointP)
        Buffer.Dispose()
        ' The caller's variable now points to a clone; the original bitmap is not disposed here
        ' and stays the caller's to release.
        bmp = CType(Bitmap2.Clone, Bitmap)
        Bitmap2.Dispose()

    End Sub

    Private Sub CloseButton_Click(sender As Object, e As EventArgs) Handles CloseButton.Click
        ' MainForm's view is updated before this form closes.
        My.Forms.MainForm.UpdateView()
        Me.Close()
    End Sub

    Private Sub Thumbnail_Paint(sender As Object, e As PaintEventArgs) Handles Thumbnail.Paint
        '--------------------------------------------------------------------
        ' 再描画が必要になったタイミングでコントロールに描画する
        '--------------------------------------------------------------------

        ' 右端、下端
        Dim cntlW As Integer = Thumbnail.Width - 1
        Dim cntlH As Integer = Thumbnail.Height - 1
        '色をそれぞれ黒、白とする
        Dim pnB As New Pen(Color.Black)
        Dim pnW As New Pen(Color.White)

        e.Graphics.DrawRectangle(pnW, 0, 0, cntlW, cntlH)
        e.Graphics.DrawRectangle(pnB, 1, 1, cntlW - 2, cntlH - 2)
        pnW.Dispose()
        pnB.Dispose()

        ' While disabled, the overlay text is placed 4 pixels in from the bottom-right corner.
        If Me.Enabled = False Then
            Dim Sizea As SizeF
            Sizea = e.Graphics.MeasureString(_overlayText, FormButtonClose)
            e.Graphics.DrawString(_overlayText, FormButtonClose,
                         Brushes.Black,
                         Thumbnail.Width - Sizea.Width - 4,
                         Thumbnail.Height - Sizea.Height - 4)

        Else
            Dim guideFont As Font
            Dim Sizea As SizeF
            guideFont = New Font(Control.DefaultFont.Name, 13, FontStyle.Bold)
            Dim guideText As String
            guideText = "ここに画像を" & vbCrLf & "ドラッグドロップ"
            Sizea = e.Graphics.MeasureString(guideText, guideFont)
            '中央に寄せる
            cntlW = CInt((cntlW - Sizea.Width) / 2)
            cntlH = CInt((cntlH - Sizea.Height) / 2)

            'テキスト表示
            e.Graphics.DrawString(guideText, guideFont, Brushes.White, cntlW - 1, cntlH - 0)
            e.Graphics.DrawString(guideText, guideFont, Brushes.White, cntlW + 1, cntlH - 0)
            e.Graphics.DrawString(guideText, guideFont, Brushes.White, cntlW - 0, cntlH - 1)
            e.Graphics.DrawString(guideText, guideFont, Brushes.White, cntlW - 0, cntlH + 1)
            e.Graphics.DrawString(guideText, guideFont, Brushes.Black, cntlW, cntlH)
            guideFont.Dispose()
        End If

    End Sub
End Class
