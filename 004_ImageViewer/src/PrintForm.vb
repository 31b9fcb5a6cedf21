' Shows a print dialog for the shared overlay image, where the user picks paper size, tray,
' copies, margin and colour tone, can stamp the file name on the image, and prints a single page.
' Choices go into PrintDoc's page settings and into shared OverlayState values; Load restores them
' from OverlayState and FormClosed writes them back. Printing runs from PrintButton to 印刷実行 to
' PrintDoc.Print, which raises PrintPage. PrintPage clones the overlay and turns it to portrait,
' 印刷範囲適用 places it through PrintLayout, and 描き draws it. When the user closes the form and neither
' paste flag is set, the form is hidden and the close is cancelled, so the same instance is used
' again.
Imports System.Drawing.Printing
Imports System.Windows.Forms
Imports System.IO
Imports System.Threading
Imports System.Xml.Serialization
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices

Public Class PrintForm

    ''' <summary>
    ''' Holds the last tray index, not a printer index. The tray handler rebuilds the paper list
    ''' only when the selected index differs from this value.
    ''' </summary>
    Private 前回のプリンタ As Integer = 0
    ''' <summary>
    ''' While this stays False, each place that applies settings also copies the selected tray into
    ''' PaperSource.
    ''' </summary>
    Private メイン処理 As Boolean = False
    Public _isLoading As Boolean = False
    Public _isPrinting As Boolean = False
    ''' <summary>
    ''' Half of ToneBox's font size, taken in Load. The drop-down handlers shrink the font to this
    ''' value and restore it to twice this value.
    ''' </summary>
    Private 色合い文字半分 As Single
    ''' <summary>
    ''' Second fallback paper index, tried in Load after the saved index fails.
    ''' </summary>
    Private 標準位置 As Integer = 0
    ''' <summary>
    ''' Value-type layout calculator. Its Set methods and CalculateResult are called on this field
    ''' directly, so the field itself is updated.
    ''' </summary>
    Public _layout As PrintLayout
    ''' <summary>
    ''' Transparent overlay the size of the preview, holding the outlined file name that
    ''' PreviewPicture's Paint handler draws.
    ''' </summary>
    Private 文字画像 As Bitmap
    ''' <summary>
    ''' The file name as stamped, possibly shortened with "～". PrintPage reuses it so the print
    ''' matches the preview.
    ''' </summary>
    Private 表示ファイル名 As String
    ''' <summary>
    ''' Mirrors ShowFileNameBox. It controls both the preview overlay and the text drawn onto the
    ''' printed bitmap.
    ''' </summary>
    Private 文字追加 As Boolean = False

    Private Sub Form印刷_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        ' Saves paper index, tray index, copies and margin so the next Load can restore them.
        OverlayState.MinFrame = PaperSizeBox.SelectedIndex
        OverlayState.MinStep = TrayBox.SelectedIndex
        OverlayState.MinLevel = CInt(CopiesSpin.Value)
        OverlayState.ZoomFactor = CSng(MarginSpin.Value)

    End Sub
    Private Sub Form印刷_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Only a close started by the user is turned into a hide. Closes for other reasons go
        ' ahead normally.
        If e.CloseReason <> CloseReason.UserClosing Then Exit Sub
        If ViewerState.IsPasteUndone Then
            ViewerState.ViewerWindowInstance._isDialogActive = True
        End If
        If ViewerState.IsPasteSelected Then
            ViewerState.ViewerWindowInstance._isDialogActive = True
        End If

        ' With either paste flag set, the viewer window is hidden and capture shut down, and the
        ' close is not cancelled.
        If ViewerState.IsPasteUndone Or ViewerState.IsPasteSelected Then
            ViewerState.ViewerWindowInstance.Hide()
            Call ViewerState.ViewerWindowInstance.ShutdownCapture()
            Exit Sub
        End If


        OverlayState.IsSuspended = False

        ViewerState.GridStep = 0
        Me.Hide()

        ViewerState.IsAlwaysOnTop = True

        Call ViewerState.CanvasInstance.ShowWindowNormal()

        ' Cancelling keeps the form and its controls alive for the next time it is shown.
        e.Cancel = True
    End Sub
    Private Sub Form印刷_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' GridStep is set to 30 (60 for the Yes/No question) just before each message dialog in
        ' this form and reset to 0 afterwards.
        ViewerState.GridStep = 0

        色合い文字半分 = ToneBox.Font.Size / 2

        ' Runs before the combo boxes are filled from saved state.
        Call 位置変更()

        Call CreateFileNameStamp()

        Try


            ' Setting SelectedIndex raises SelectedIndexChanged, which pushes the paper size and
            ' zero margins into PrintDoc. An index outside the list throws, so a saved index that
            ' no longer exists falls through to 標準位置 and then to 0. An empty list ends in a
            ' message and Close.
            PaperSizeBox.SelectedIndex = OverlayState.MinFrame

        Catch ex As Exception
            Try

                PaperSizeBox.SelectedIndex = 標準位置

            Catch ex2 As Exception

                Try

                    PaperSizeBox.SelectedIndex = 0

                Catch ex3 As Exception

                    ViewerState.GridStep = 30
                    Me.TopMost = False
                    ViewerState.ShowMessageDialog("用紙サイズの設定が異常です")
                    ViewerState.GridStep = 0
                    Me.Close()

                End Try

            End Try

        End Try

        Try
            ' Same fallback as paper size: saved index, then 0, then a message and Close.
            TrayBox.SelectedIndex = OverlayState.MinStep
        Catch ex As Exception

            Try
                TrayBox.SelectedIndex = 0
            Catch ex2 As Exception

                ViewerState.GridStep = 30
                Me.TopMost = False
                ViewerState.ShowMessageDialog("使用可能トレイの設定が異常です")
                ViewerState.GridStep = 0
                Me.Close()

            End Try

        End Try

        Try
            ' A saved value outside the spinner's range throws and is replaced by 1 copy. A bad
            ' margin value becomes 0.
            CopiesSpin.Value = OverlayState.MinLevel
        Catch ex As Exception
            CopiesSpin.Value = 1
        End Try

        Try
            MarginSpin.Value = OverlayState.ZoomFactor
        Catch ex As Exception
            MarginSpin.Value = 0.0
        End Try

        ' Setting this raises the tone handler, so the colour preset and OverlayBitmap are applied
        ' once on load.
        ToneBox.SelectedIndex = 0

        Call プリンタ名と範囲() '印刷範囲をセット
        ' Set only after every control has been restored.
        OverlayState.IsSuspended = True

        ViewerState.GridStep = 0
        If ViewerState.ClickCount = 0 Then
            ViewerState.ShowFirstPanel()
        Else
            Call ViewerState.ShowSecondPanel()
        End If
        CenterOnMainForm() '表示位置の設定

        Me.Show()
        Application.DoEvents()
        ' The form is shown and pumped, and this short pause follows before the loading flag is
        ' cleared.
        Threading.Thread.Sleep(200)

        _isLoading = False
    End Sub


    Public Sub CenterOnMainForm()
        ViewerState.ViewerWindowInstance.UpdateImageDisplay()
        Dim 選択矩形 As ViewerState.RectPair
        Dim 基準矩形 As ViewerState.RectPair
        ' With one entry, index 0 is used for both rectangles. Otherwise the rectangle comes from
        ' RetryCount when IsReady is set, else from ClickCount, while the centring rectangle is
        ' always taken at RetryCount.
        If ViewerState.RectPairs.Count <= 1 Then
            選択矩形 = ViewerState.RectPairs(0)
            基準矩形 = ViewerState.RectPairs(0)
        ElseIf ViewerState.IsReady Then
            選択矩形 = ViewerState.RectPairs(ViewerState.RetryCount)
            基準矩形 = ViewerState.RectPairs(ViewerState.RetryCount)
        Else
            選択矩形 = ViewerState.RectPairs(ViewerState.ClickCount)
            基準矩形 = ViewerState.RectPairs(ViewerState.RetryCount)
        End If
        ' Centres the form on 基準矩形. With ScreenBounds.X 100, ScreenWorkingArea.Width 800 and Me.Width 467: 400 - 233.5 +
        ' 100 = 266.5, which CInt rounds to 266, then SearchHits is added.
        Dim 位置X As Integer = CInt(基準矩形.ScreenWorkingArea.Width / 2 - Me.Width / 2 + 基準矩形.ScreenBounds.X + ViewerState.SearchHits)
        ' Same centring on the vertical axis, without the SearchHits offset.
        Dim 位置Y As Integer = CInt(基準矩形.ScreenWorkingArea.Height / 2 - Me.Height / 2 + 基準矩形.ScreenBounds.Y)
        Me.Location = New Point(位置X, 位置Y)

        ' The viewer window is shown and redrawn only when the two indices differ; otherwise it is
        ' hidden.
        If ViewerState.RetryCount <> ViewerState.ClickCount Then
            ViewerState.IsLayoutWrapped = False
            ViewerState.ViewerWindowInstance.Show()
            ViewerState.ViewerWindowInstance.RedrawPicture()
        Else
            ViewerState.ViewerWindowInstance.Hide()
        End If
    End Sub

    Private Sub Form印刷_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseMove

        Cursor.Show()

    End Sub


    Private Sub 用紙サイズリスト()

        ' Remembered so the same position stays selected after the list is rebuilt. A shorter new
        ' list falls back to index 0.
        Dim 前回用紙サイズ番号 As Integer = PaperSizeBox.SelectedIndex

        PaperSizeBox.Items.Clear()

        PaperSizeBox.DisplayMember = "PaperName"

        Dim i As Integer : i = -1
        Dim 通常用紙 As Integer = 0
        Dim 前回用紙名 As String = ""
        ' Each entry is the PaperSize object itself, so SelectedItem can be cast straight back
        ' into page settings. DisplayMember shows its PaperName.
        For Each ps As System.Drawing.Printing.PaperSize In PrintDoc.PrinterSettings.PaperSizes

            PaperSizeBox.Items.Add(ps)

            i = i + 1
            Dim 現在用紙名 As String = PaperSizeBox.Items(i).kind.ToString

            前回用紙名 = ps.PaperName

        Next ps

        Try

            PaperSizeBox.SelectedIndex = 前回用紙サイズ番号

        Catch ex As Exception

            PaperSizeBox.SelectedIndex = 0

        End Try

    End Sub


    Private Sub 印刷実行()
        _isPrinting = True
        Me.TopMost = False
        If Not (メイン処理) Then
            ' Copies come from OverlayState.MinIndex, which the copies spinner keeps in sync. The
            ' page is forced to portrait because PrintPage rotates landscape images itself.
            PrintDoc.DefaultPageSettings.PaperSource = DirectCast(TrayBox.SelectedItem, System.Drawing.Printing.PaperSource)
        End If

        PrintDoc.DefaultPageSettings.PaperSize = DirectCast(PaperSizeBox.SelectedItem, System.Drawing.Printing.PaperSize)
        PrintDoc.PrinterSettings.Copies = OverlayState.MinIndex
        PrintDoc.DefaultPageSettings.Landscape = False

        ' Print raises PrintPage before it returns, so _isPrinting is True for the whole page
        ' render.
        PrintDoc.Print()


        _isPrinting = False
    End Sub


    Private Sub ComboBox紙サイズ_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles PaperSizeBox.SelectedIndexChanged

        Dim Ya As String = PaperSizeBox.Text
        Dim s1 As Integer = PaperSizeBox.SelectedIndex
        If Not (メイン処理) Then
            PrintDoc.DefaultPageSettings.PaperSource = DirectCast(TrayBox.SelectedItem, System.Drawing.Printing.PaperSource)
        End If

        PrintDoc.DefaultPageSettings.PaperSize = DirectCast(PaperSizeBox.SelectedItem, System.Drawing.Printing.PaperSize)
        Dim ret1 As System.Drawing.Printing.Margins
        ' Margins is a reference object, so it is edited and then assigned back to both the
        ' document and printer defaults. This leaves no margin on either one.
        ret1 = PrintDoc.DefaultPageSettings.Margins
        ret1.Bottom = 0
        ret1.Left = 0
        ret1.Right = 0
        ret1.Top = 0
        PrintDoc.DefaultPageSettings.Margins = ret1
        PrintDoc.PrinterSettings.DefaultPageSettings.Margins = ret1

        プリンタ名と範囲()
    End Sub

    Private Sub ComboBoxトレイ_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TrayBox.SelectedIndexChanged

        Dim current_printer_select As Integer = TrayBox.SelectedIndex
        ' Only a change of tray index rebuilds the paper list, re-applies tray and size to both
        ' setting sets and copies them into the dialog. The margin reset below runs on every
        ' change.
        If current_printer_select <> 前回のプリンタ Then

            Dim pre_paper_name As String = PaperSizeBox.SelectedItem.ToString
            用紙サイズリスト()
            Dim current_paper_name As String = PaperSizeBox.SelectedItem.ToString

            前回のプリンタ = current_printer_select

            Dim current_tray_name As String = TrayBox.SelectedItem.ToString
            If Not (メイン処理) Then
                PrintDoc.DefaultPageSettings.PaperSource = DirectCast(TrayBox.SelectedItem, System.Drawing.Printing.PaperSource)
            End If

            PrintDoc.DefaultPageSettings.PaperSize = DirectCast(PaperSizeBox.SelectedItem, System.Drawing.Printing.PaperSize)
            If Not (メイン処理) Then
                PrintDoc.PrinterSettings.DefaultPageSettings.PaperSource = DirectCast(TrayBox.SelectedItem, System.Drawing.Printing.PaperSource)
            End If

            PrintDoc.PrinterSettings.DefaultPageSettings.PaperSize = DirectCast(PaperSizeBox.SelectedItem, System.Drawing.Printing.PaperSize)

            PrintDialogControl.PrinterSettings = PrintDoc.PrinterSettings

            プリンタ名と範囲()

        End If


        Dim ret1 As System.Drawing.Printing.Margins
        ret1 = PrintDoc.DefaultPageSettings.Margins
        ret1.Bottom = 0
        ret1.Left = 0
        ret1.Right = 0
        ret1.Top = 0
        PrintDoc.DefaultPageSettings.Margins = ret1
        PrintDoc.PrinterSettings.DefaultPageSettings.Margins = ret1

        ' After a real change the dialog holds PrintDoc's own settings, so this copies them back
        ' unchanged. With no change, PrintDoc takes whatever the dialog holds.
        PrintDoc.PrinterSettings = PrintDialogControl.PrinterSettings
        プリンタ名と範囲()
    End Sub


    Private Sub Button印刷_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintButton.Click

        Try

            ' Reading Width throws when OverlayBitmap is Nothing, which sends the user to the
            ' error message instead of printing.
            OverlayState.OverlayBitmap = OverlayState.OverlayBitmap
            Dim 横幅 As Integer : 横幅 = OverlayState.OverlayBitmap.Width

        Catch ex As Exception

            ViewerState.GridStep = 30
            Me.TopMost = False
            ViewerState.ShowMessageDialog("画像がないか、画像の大きさに問題があるか、扱えない画像形式か、なので印刷でできません")
            ViewerState.GridStep = 0

            Exit Sub

        End Try

        ViewerState.GridStep = 0

        ' The form is disabled while printing and for a 2-second pause after it, and is then
        ' re-enabled before the user is asked whether to close.
        Me.Enabled = False

        印刷実行()
        Threading.Thread.Sleep(2000)
        Me.Enabled = True
        Me.TopMost = False

        ViewerState.GridStep = 60
        If ViewerState.ShowMessageDialog("プリンタに画像を送りました" + vbCrLf + "印刷画面を閉じますか？", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            ViewerState.GridStep = 0
            Me.Close()
        End If

        ViewerState.GridStep = 0

    End Sub


    Private Sub NumericUpDown印刷枚数_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopiesSpin.ValueChanged
        ' Kept in OverlayState because 印刷実行 reads copies from there, not from the spinner.
        OverlayState.MinIndex = CInt(CopiesSpin.Value)
    End Sub
    Private Sub NumericUpDown余白_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MarginSpin.ValueChanged

        ' The margin becomes an inset on every edge, in the hundredths-of-an-inch units of
        ' PrintableArea. For example, 2.5 becomes 10. The range label is refreshed to match.
        OverlayState.MinScale = CSng(MarginSpin.Value * 4)
        プリンタ名と範囲()
        Exit Sub

    End Sub
    Private Function 縮め(ByVal n As Single) As Single

        ' Int rounds toward negative infinity, so this cuts to one decimal place: 1169.37 gives
        ' 1169.3 and -0.25 gives -0.3.
        n = Int(n * 10) / 10

        Return n

    End Function

    Public Sub OnLoadImageClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LoadImageButton.Click

        If ViewerState.ClickCount = 0 Then
            Call ViewerState.ShowFirstPanel()
        Else
            Call ViewerState.ShowSecondPanel()
        End If

        ' The first filter entry covers every recognised extension at once. The entries after it
        ' list single formats.
        Dim 前半 As String = "認識拡張子|*.png;*.jpg;*.jpeg;*.bmp;*.tif;*.tiff;*.gif;*.dib;*.jpe;*.jfif;*.wmf;*.emf;*.exif;|"

        OpenFileDialogControl.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.MyPictures)
        OpenFileDialogControl.Filter = 前半 + "JPEG形式|*.jpg;*.jpeg;*.jpe;*.jfif;|PNG形式|*.png;|BMP形式|*.bmp;*.dib;|TIFF形式|*.tiff;*.tif;|GIF形式|*.gif"
        If OpenFileDialogControl.ShowDialog() = Windows.Forms.DialogResult.Cancel Then Exit Sub

        Dim B As System.Drawing.Bitmap
        Dim G As Graphics

        Try
            ' Any load failure falls back to a blank 400×300 bitmap, and so does a file that is
            ' not a Bitmap (a .wmf or .emf loads as a Metafile, so the cast throws). In that case
            ' FilePath is given an error path, so the stamp shows an error name.
            B = DirectCast(Image.FromFile(OpenFileDialogControl.FileName), Bitmap)
            ViewerState.FilePath = OpenFileDialogControl.FileName
        Catch ex As Exception
            B = New Bitmap(400, 300)
            ViewerState.FilePath = "C:\Error\読み込みError"
        End Try

        ' The pixels are copied into a fresh bitmap so that the source image from FromFile can be
        ' disposed, which releases the file.
        OverlayState.OverlayBitmap = New Bitmap(B.Width, B.Height)

        G = Graphics.FromImage(OverlayState.OverlayBitmap)

        '貼り付け
        G.DrawImage(B, 0, 0, B.Width, B.Height)

        'リソースを解放
        B.Dispose()

        ' The preview gets its own clone, so later changes to OverlayBitmap do not alter the
        ' displayed image.
        PreviewPicture.Image = DirectCast(OverlayState.OverlayBitmap.Clone, Image)
    End Sub

    Private Sub PrintDocument1_PrintPage(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDoc.PrintPage

        Dim 印刷範囲 As Rectangle : 印刷範囲 = e.MarginBounds
        Dim 全体範囲 As Rectangle : 全体範囲 = e.PageBounds
        Dim 全体範囲S As Rectangle

        全体範囲S = e.PageBounds
        Dim 横縦 As Boolean = False
        ' A square or wide image counts as landscape. It is rotated 90° below because the page is
        ' always portrait.
        If OverlayState.OverlayBitmap.Width >= OverlayState.OverlayBitmap.Height Then
            横縦 = False
        Else
            横縦 = True
        End If

        ' Works on a clone, so the stamp and the rotation never touch the shared overlay.
        Dim new_bitmap As Bitmap : new_bitmap = DirectCast(OverlayState.OverlayBitmap.Clone, Bitmap)

        If 文字追加 Then

            Dim g As Graphics = Graphics.FromImage(new_bitmap)
            Dim 横幅 As Integer = new_bitmap.Width
            Dim 高さ As Integer = new_bitmap.Height

            ' The font scales with the ratio of bitmap width to preview width, halved. For
            ' example, a 2000 px image, a 400 px preview and a 12 pt label font give 2000/400*12/2
            ' = 30.
            Dim t As Single : t = CSng(new_bitmap.Width / PreviewPicture.Width * ViewerState.LabelFont.Size / 2)

            Dim fb As System.Drawing.Font = New Font(ViewerState.LabelFont.Name, t, FontStyle.Bold)
            Dim siz As SizeF : siz = g.MeasureString(表示ファイル名, fb)

            横幅 = 3
            高さ = CInt(高さ - siz.Height - 4.0F)

            Dim ba As Integer
            ' The whole-number width ratio (5 in the example above) is passed as the last argument
            ' of the outline drawing.
            ba = CInt(Int(new_bitmap.Width / PreviewPicture.Width))

            ViewerState.ViewerWindowInstance.DrawThickTextOutline(g, 表示ファイル名, fb, Brushes.Snow, Brushes.Black, 横幅, 高さ, ba)
        End If

        If 横縦 Then
        Else
            new_bitmap.RotateFlip(RotateFlipType.Rotate90FlipNone)
        End If

        印刷範囲適用(new_bitmap, e.PageBounds)

        Dim yoko As Integer : yoko = 0
        '全体ページサイズ
        If e.PageBounds.Height < 600 Then yoko = 2
        If e.PageBounds.Height > 1000 Then yoko = -2
        ' Two white ellipses are painted first: one over the page area and one shifted a full page
        ' width to the left.
        e.Graphics.FillEllipse(Brushes.White, 0, 0, CInt(e.PageBounds.Width - 1), CInt(e.PageBounds.Height - 1))
        e.Graphics.FillEllipse(Brushes.White, -e.PageBounds.Width, 0, e.PageBounds.Width, CInt(e.PageBounds.Height - 1))

        描き(new_bitmap, e)

        new_bitmap.Dispose()

        ' Only one page is ever produced.
        e.HasMorePages = False

        Exit Sub

    End Sub

    Private Sub 描き(ByRef bitmap1 As Bitmap, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        '拡大過する画像の部分を白抜き
        e.Graphics.FillRectangle(New SolidBrush(Color.White), OverlayState.PosX, OverlayState.PosY, OverlayState.OverlayWidth - OverlayState.PosX, OverlayState.OverlayHeight - OverlayState.PosY)


        '全体塗り潰し
        e.Graphics.FillRectangle(New SolidBrush(Color.White), -10, -10, CInt(bitmap1.Width + 20), CInt(bitmap1.Height + 20))

        If OverlayState.PosX >= 2 Then
            e.Graphics.FillRectangle(New SolidBrush(Color.White), OverlayState.PosX - 1, OverlayState.PosY - 1, OverlayState.OverlayWidth - OverlayState.PosX + 2, OverlayState.OverlayHeight - OverlayState.PosY + 2)
        End If

        '今用意した用紙Bを、使えるエリア全体の矩形にリサイズして描く

        Dim bitmap3 As Bitmap
        bitmap3 = New Bitmap(bitmap1.Width, bitmap1.Height)
        Dim g1 As Graphics : g1 = Graphics.FromImage(bitmap3)

        Dim X As Integer = bitmap1.Width
        Dim Y As Integer = bitmap1.Height

        Dim parent As Rectangle

        Dim ia As Imaging.ImageAttributes = New Imaging.ImageAttributes
        ' A new ColorMatrix is the identity, so ia changes no colours here.
        Dim cm As Imaging.ColorMatrix = New Imaging.ColorMatrix
        'ColorMatrixオブジェクトの作成
        'ImageAttributesの作成
        ia.SetColorMatrix(cm)

        ' OverlayWidth and OverlayHeight hold right and bottom coordinates, so width and height
        ' are found by subtracting PosX and PosY.
        Dim rec As Rectangle = New Rectangle(CInt(OverlayState.PosX), CInt(OverlayState.PosY), CInt(OverlayState.OverlayWidth - OverlayState.PosX), CInt(OverlayState.OverlayHeight - OverlayState.PosY))

        If ViewerState.IsSettingsLocked Then
            ' The background matches PreviewPicture.BackColor in the tone handler. A BorderWidth
            ' other than 0 to 2 leaves bitmap3 transparent under the image.
            Select Case ViewerState.BorderWidth
                Case 0
                    g1.FillRectangle(New SolidBrush(Color.White), 0, 0, bitmap1.Width, bitmap1.Height)
                Case 1
                    g1.FillRectangle(New SolidBrush(Color.Black), 0, 0, bitmap1.Width, bitmap1.Height)
                Case 2
                    g1.FillRectangle(New SolidBrush(Color.LightGray), 0, 0, bitmap1.Width, bitmap1.Height)
            End Select
        Else
            g1.FillRectangle(New SolidBrush(Color.White), 0, 0, bitmap1.Width, bitmap1.Height)
        End If


        parent = New Rectangle(0, 0, bitmap1.Width, bitmap1.Height)
        g1.DrawImage(bitmap1, parent, 0, 0, bitmap1.Width, bitmap1.Height, GraphicsUnit.Pixel, ia)

        ' The composed bitmap is scaled from its full size into rec, so the image stretches to the
        ' rectangle that 印刷範囲適用 computed.
        e.Graphics.DrawImage(bitmap3, rec, 0, 0, bitmap1.Width, bitmap1.Height, GraphicsUnit.Pixel, ia)

    End Sub


    Private Sub 印刷範囲適用(ByRef bet As Bitmap, ByVal ページ範囲 As Rectangle)

        Dim 縮め As Single
        Dim z As System.Drawing.RectangleF

        Dim m As System.Drawing.Printing.PaperSize
        m = Me.PrintDoc.DefaultPageSettings.PaperSize

        z = Me.PrintDoc.DefaultPageSettings.PrintableArea

        縮め = OverlayState.MinScale

        _layout.SetPaperSize(m.Width, m.Height)
        _layout.SetImageSize(bet.Width, bet.Height)
        ' Each margin is the printer's hard margin plus MinScale. For example, paper 827×1169,
        ' PrintableArea (16,16,795,1137) and MinScale 10 give left 26, right 827-795-16+10 = 26,
        ' top 26 and bottom 26.
        _layout.SetMargins(z.X + 縮め, m.Width - z.Width - z.X + 縮め, z.Y + 縮め, m.Height - z.Height - z.Y + 縮め)
        _layout.CalculateResult()

        OverlayState.PosX = _layout._resultLeft
        OverlayState.PosY = _layout._resultTop
        OverlayState.OverlayWidth = _layout._resultRight
        OverlayState.OverlayHeight = _layout._resultBottom

        ' The results are in paper coordinates. Subtracting the printable-area origin turns them
        ' into the coordinates 描き draws with.
        OverlayState.PosX = OverlayState.PosX - z.X
        OverlayState.PosY = OverlayState.PosY - z.Y
        OverlayState.OverlayWidth = OverlayState.OverlayWidth - z.X
        OverlayState.OverlayHeight = OverlayState.OverlayHeight - z.Y


    End Sub

    Private Sub プリンタ選択のリンクボタン(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrinterLink.Click

        Dim 直前のプリンタ名 As String = PrintDoc.DefaultPageSettings.PrinterSettings.PrinterName

        ' The dialog's settings are copied back whether the user confirms or cancels.
        PrintDialogControl.PrinterSettings = PrintDoc.DefaultPageSettings.PrinterSettings

        PrintDialogControl.ShowDialog()

        PrintDoc.PrinterSettings = PrintDialogControl.PrinterSettings
        PrintDoc.DefaultPageSettings.PrinterSettings = PrintDialogControl.PrinterSettings

        OverlayState.MinIndex = PrintDoc.PrinterSettings.Copies
        ' Copies above the spinner's maximum are capped there. Setting Value raises ValueChanged,
        ' which stores MinIndex again.
        If OverlayState.MinIndex >= CopiesSpin.Maximum Then
            OverlayState.MinIndex = CInt(CopiesSpin.Maximum)
        End If
        CopiesSpin.Value = OverlayState.MinIndex

        Dim 直後のプリンタ名 As String = PrintDoc.DefaultPageSettings.PrinterSettings.PrinterName

        If 直前のプリンタ名 <> 直後のプリンタ名 Then

            Call 位置変更()

        End If


        プリンタ名と範囲()

    End Sub

    Private Sub プリンタ名と範囲()

        Dim w As Single
        Dim z As System.Drawing.RectangleF
        Dim m As System.Drawing.Printing.PaperSize

        w = OverlayState.MinScale

        z = Me.PrintDoc.DefaultPageSettings.PrintableArea
        m = Me.PrintDoc.DefaultPageSettings.PaperSize

        PrinterLink.Text = PrintDoc.DefaultPageSettings.PrinterSettings.PrinterName

        ' The paper range runs from the origin to the paper size. The image range is the printable
        ' area inset by MinScale on every side. For example, with z = (16,16,795,1137) and w = 10
        ' it reads (26,26)-(801,1143). A zero X offset picks the same text with plain spaces.
        Dim 前半 As String : 前半 = "用紙印刷範囲 (　 0　,　0　 ) - ( " + 縮め(m.Width).ToString + " , " + 縮め(m.Height).ToString + " )" + vbCrLf

        If z.X = 0 Then 前半 = "用紙印刷範囲 ( 0 , 0 ) - ( " + 縮め(m.Width).ToString + " , " + 縮め(m.Height).ToString + " )" + vbCrLf
        Dim 後半 As String : 後半 = "画像印刷範囲 ( " + 縮め(z.X + w).ToString + " , " + 縮め(z.Y + w).ToString + " ) - ( " + 縮め(z.X + z.Width - w).ToString + " , " + 縮め(z.Y + z.Height - w).ToString + " ) "

        PaperInfoLabel.Text = 前半 + 後半

    End Sub


    Private Sub ComboBox色合い_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToneBox.SelectedIndexChanged

        Dim 選択文字列 As String
        選択文字列 = ToneBox.SelectedItem.ToString

        ' Each tone name calls the matching WatcherInstance handler. A name not listed here
        ' applies nothing new, but the re-render below still runs.
        Select Case 選択文字列
            Case "通常色"
                ViewerState.WatcherInstance.OnOriginalColorsClick(sender, e)
            Case "白黒"
                ViewerState.WatcherInstance.OnNeutralPresetClick(sender, e)
            Case "セピア"
                ViewerState.WatcherInstance.OnMonochromeClick(sender, e)
            Case "色１"
                ViewerState.WatcherInstance.ApplyColorPreset(1)
            Case "色２"
                ViewerState.WatcherInstance.ApplyColorPreset(2)
            Case "色３"
                ViewerState.WatcherInstance.ApplyColorPreset(3)
            Case "色４"
                ViewerState.WatcherInstance.ApplyColorPreset(4)
            Case "色５"
                ViewerState.WatcherInstance.ApplyColorPreset(5)
        End Select

        ViewerState.ViewerWindowInstance.SwapArguments = True
        Dim b As Bitmap
        b = ViewerState.ViewerWindowInstance.RenderPair(ViewerState.ImageHover, ViewerState.ImageDisabled)

        ' Same background mapping as 描き, so the preview matches the printed background.
        If ViewerState.IsSettingsLocked Then
            Select Case ViewerState.BorderWidth
                Case 0
                    PreviewPicture.BackColor = Color.White
                Case 1
                    PreviewPicture.BackColor = Color.Black
                Case 2
                    PreviewPicture.BackColor = Color.LightGray
            End Select
        Else
            PreviewPicture.BackColor = Color.White
        End If

        ' Rebuilt because the preview and the file path may have changed.
        Call CreateFileNameStamp()

        ' With HistoryCursor 0 the effects are applied to ImageHover alone. Otherwise
        ' OverlayBitmap is the rendered pair and the history preview shows the thumbnail. Clones
        ' keep the shared images apart.
        If ViewerState.HistoryCursor = 0 Then
            OverlayState.OverlayBitmap = ViewerState.ViewerWindowInstance.ApplyImageEffects(ViewerState.ImageHover)
            ViewerState.HistoryInstance.PreviewBox.Image = DirectCast(OverlayState.OverlayBitmap.Clone, Image)
        Else
            OverlayState.OverlayBitmap = ViewerState.ViewerWindowInstance.RenderPair(ViewerState.ImageHover, ViewerState.ImageDisabled)
            ViewerState.HistoryInstance.PreviewBox.Image = DirectCast(ViewerState.ViewerWindowInstance.ThumbnailImage.Clone, Image)
        End If
    End Sub

    Private Sub ComboBox色合い_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToneBox.DropDown

        ' Halves the font while the list is open. DropDownClosed sets it back to twice the half,
        ' the size read in Load.
        Me.ToneBox.Font = New Font(Me.ToneBox.Font.Name, Me.色合い文字半分)

    End Sub

    Private Sub ComboBox色合い_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToneBox.DropDownClosed

        Me.ToneBox.Font = New Font(Me.ToneBox.Font.Name, Me.色合い文字半分 * 2)
        Me.ToneBox.Refresh()

    End Sub

    Public Sub CreateFileNameStamp()

        ' The 100×100 bitmap exists only to provide a Graphics for MeasureString. The text is
        ' drawn into 文字画像.
        Dim 作業画像 As Bitmap = New Bitmap(100, 100)
        文字画像 = New Bitmap(PreviewPicture.Width, PreviewPicture.Height)

        Dim png As System.Drawing.Graphics
        Dim gra As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(作業画像)

        Dim stri_name As String : stri_name = System.IO.Path.GetFileNameWithoutExtension(ViewerState.FilePath)
        Dim stri As String = System.IO.Path.GetExtension(ViewerState.FilePath)

        Dim lo As Integer = Len(stri_name)

        ' Names of 10 or more characters are cut to the longest prefix whose text plus "～" stays
        ' under 70% of the preview width; a name that fits stays whole. Setting i to 100000 ends
        ' the loop.
        If Len(stri_name) >= 10 Then

            For i As Integer = 1 To Len(stri_name)
                Dim ch As String : ch = Mid(stri_name, 1, i)

                Dim siu As SizeF : siu = gra.MeasureString(ch + "～", ViewerState.LabelFont)

                If siu.Width >= PreviewPicture.Width * 0.7 Then
                    lo = i - 1 : i = 100000
                End If

            Next

            ' When even the first character is too wide, lo is 0 and only "～" is kept.
            If lo < Len(stri_name) Then stri_name = Mid(stri_name, 1, lo) + "～"
        End If
        ' The extension is appended after shortening, so it is always shown in full.
        stri_name = stri_name + stri


        Dim size As SizeF : size = gra.MeasureString(stri_name, ViewerState.LabelFont)

        png = System.Drawing.Graphics.FromImage(文字画像)

        Dim 横幅 As Integer = 0
        ' The text sits against the bottom-left corner, 2 px above the bottom edge.
        Dim 高さ As Integer = CInt(文字画像.Height - size.Height - 2.0F)

        ' Four Snow copies offset by 1 px in each direction, then Black on top, give the text a
        ' light outline.
        png.DrawString(stri_name, ViewerState.LabelFont, Brushes.Snow, 横幅 - 1, 高さ - 0)
        png.DrawString(stri_name, ViewerState.LabelFont, Brushes.Snow, 横幅 + 1, 高さ - 0)
        png.DrawString(stri_name, ViewerState.LabelFont, Brushes.Snow, 横幅 - 0, 高さ - 1)
        png.DrawString(stri_name, ViewerState.LabelFont, Brushes.Snow, 横幅 - 0, 高さ + 1)

        png.DrawString(stri_name, ViewerState.LabelFont, Brushes.Black, 横幅, 高さ)

        表示ファイル名 = stri_name

    End Sub

    Private Sub PictureBox1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PreviewPicture.Paint

        If 文字追加 Then
            ' The stamp is a separate transparent layer, so turning it on or off never changes the
            ' preview image.
            e.Graphics.DrawImage(文字画像, 0, 0)
        End If

    End Sub


    Partial Public Structure PrintLayout

        ''' <summary>
        ''' Paper size, margins and image size are the inputs. The four _result fields are read
        ''' after CalculateResult as left, top, right and bottom in paper coordinates.
        ''' </summary>
        Public _paperWidth As Single
        Public _paperHeight As Single
        Public _leftMargin As Single
        Public _topMargin As Single
        Public _rightMargin As Single
        Public _bottomMargin As Single
        Public _imageWidth As Single
        Public _imageHeight As Single

        Public _resultLeft As Single
        Public _resultTop As Single
        Public _resultRight As Single
        Public _resultBottom As Single

        Public Sub SetPaperSize(ByVal pw As Single, ByVal ph As Single)
            _paperWidth = pw
            _paperHeight = ph
        End Sub


        Public Sub SetImageSize(ByVal pw As Single, ByVal ph As Single)

            _imageWidth = pw
            _imageHeight = ph

        End Sub


        ''' <summary>
        ''' The argument order is left, right, top, bottom, which differs from the field order.
        ''' </summary>
        Public Sub SetMargins(ByVal pw As Single, ByVal ph As Single, ByVal px As Single, ByVal py As Single)
            _leftMargin = pw
            _rightMargin = ph
            _topMargin = px
            _bottomMargin = py
        End Sub


    End Structure


    Private Sub CheckBoxファイル名表示_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShowFileNameBox.CheckedChanged

        文字追加 = ShowFileNameBox.Checked

        ' Refresh forces a Paint, so the stamp appears or disappears at once. The print picks up
        ' the flag on the next PrintPage.
        PreviewPicture.Refresh()

    End Sub

End Class
