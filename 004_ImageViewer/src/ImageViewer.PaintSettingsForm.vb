' Runs a small tool window for a drawing overlay: it writes the chosen pen colour, pen or text
' size, overlay alpha, text and tool mode into shared DrawingResources fields, then calls
' DrawingResources.Canvas.UpdateDisplay so the canvas shows them. Loading and saving use one
' folder under My Pictures. Loading stretches a chosen PNG over PrimaryBitmap. Saving suggests a
' free numbered name and passes the chosen path through 変更後名称取得. ConfirmDrawing writes
' PrimaryBitmap to a fixed file, clones it into ViewerState, swaps the shared bitmaps for 10x10
' placeholders and starts the CanvasController's SaveWorker; until it has run, closing the form
' only hides it.
Imports System.IO
Imports System.Threading

Public Class PaintSettingsForm
    ''' <summary>
    ''' Folder that every load and save here reads or writes; Load creates it when missing and both
    ''' file dialogs start in it, joined to file names with a "\" separator.
    ''' </summary>
    Dim 保存ディレクトリ文字 As String = Environment.GetFolderPath(Environment.SpecialFolder.MyPictures) + "\Viewer保存\落書き"
    ''' <summary>
    ''' Stays False until ConfirmDrawing finishes; while False, FormClosing turns a close request
    ''' into a hide.
    ''' </summary>
    Dim フォームロード済 As Boolean = False
    ''' <summary>
    ''' Palette picks for red, green, blue and the fourth row's strength. MouseDown stores each as a
    ''' cell's left edge (0, 16, ..., 240), and Paint draws the selection marker at that x, so each
    ''' value is also a pixel offset in the palette.
    ''' </summary>
    Dim 現在描画色赤 As Integer
    Dim 現在描画色緑 As Integer
    Dim 現在描画色青 As Integer
    Dim 現在描画色透明度 As Integer
    ''' <summary>
    ''' Top-left corner of the palette cell under the pointer, snapped to 16 px by MouseMove and
    ''' clamped to x 0..255, y 0..48.
    ''' </summary>
    Dim Mouse座標x As Integer
    Dim Mouse座標y As Integer
    ''' <summary>
    ''' True between MouseEnter and MouseLeave; the hover marker is drawn only while it is set.
    ''' </summary>
    Dim 色パレットにマウス乗ってる As Boolean = False
    ''' <summary>
    ''' Multiplier for every control position, size and font in フォーム位置サイズ調整, taken from
    ''' ViewerState.SelectedIndex / 1280.
    ''' </summary>
    Dim ペンサイズ倍率 As Single = 1
    ''' <summary>
    ''' Set while フォーム位置サイズ調整 runs and cleared again at its end, so it only blocks a call nested
    ''' inside one layout pass.
    ''' </summary>
    Dim フォーム位置サイズ調整済 As Boolean = False
    Sub New()

        InitializeComponent()
    End Sub


    ''' <summary>
    ''' Stamps DrawingResources.Canvas.LastUpdated with the current local time.
    ''' </summary>
    Private Sub 時間を更新()
        DrawingResources.Canvas.LastUpdated = Now


    End Sub


    ''' <summary>
    ''' Before ConfirmDrawing has run, a close request is cancelled and the form is hidden instead,
    ''' with the canvas timer restarted and its display refreshed, so the same instance stays alive;
    ''' after that the close goes ahead.
    ''' </summary>
    Private Sub Form描画メニュー_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing


        If フォームロード済 = False Then
            フォームを消す記憶無し()
            e.Cancel = True
            Exit Sub
        End If

    End Sub

    Private Sub Form描画メニュー_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load


        ViewerState.SecondViewerInstance.Hide()
        ViewerState.ViewerWindowInstance.Hide()
        ViewerState.SecondViewerInstance.Hide()
        ViewerState.ViewerWindowInstance.Hide()

        ' Scale the bar range by the same SelectedIndex / 1280 ratio that the layout uses; e.g.
        ' SelectedIndex 2560 gives Maximum 200 and Value 60. The Value is replaced a few lines
        ' below by DrawingResources.FontSize.
        PenSizeScrollBar.Maximum = 100 * ViewerState.SelectedIndex / 1280
        PenSizeScrollBar.Value = 30 * ViewerState.SelectedIndex / 1280


        ViewerState.ViewerWindowInstance.BuildDrawingLayer()

        Dim Bi As ViewerState.RectPair

        ' Both branches read RectPairs(RetryCount); the first is the RetryCount = 0 case of the
        ' second.
        If ViewerState.RetryCount = 0 Then
            Bi = ViewerState.RectPairs(0)
        Else
            Bi = ViewerState.RectPairs(ViewerState.RetryCount)
        End If

        ' Placed before layout and Show, then placed again after Show, because a form whose
        ' StartPosition is not Manual gets its position from Windows when it first appears.
        Me.Location = New Point(Bi.WindowPosition.X, Bi.WindowPosition.Y)


        ' Load, Save and ConfirmDrawing all read or write this folder, so it is created before any
        ' of them can run.
        If IO.Directory.Exists(保存ディレクトリ文字) = False Then
            IO.Directory.CreateDirectory(保存ディレクトリ文字)
        End If

        フォーム位置サイズ調整()


        現在描画色赤 = DrawingResources.HighlightColor.R
        現在描画色緑 = DrawingResources.HighlightColor.G
        現在描画色青 = DrawingResources.HighlightColor.B
        現在描画色透明度 = 255


        ' The palette picks just above start from the current HighlightColor at full strength 255.
        ' The controls then mirror the shared state: pen size, canvas alpha and text. A scroll bar
        ' accepts only values within its Minimum..Maximum.
        PenSizeScrollBar.Value = DrawingResources.FontSize

        TransparencyScrollBar.Value = DrawingResources.Canvas.AlphaValue
        TextInputBox.Text = DrawingResources.DefaultText
        Me.Show()

        ' Second placement after Show; see the first one above.
        Me.Location = New Point(Bi.WindowPosition.X, Bi.WindowPosition.Y) '移動


    End Sub

    ''' <summary>
    ''' Returns without a dialog when the save folder holds no files of any kind. Otherwise it opens
    ''' the chosen PNG, rotates it to the screen's orientation, stretches it over a new
    ''' PrimaryBitmap of the old size, takes the overlay alpha from the file's top-left pixel, and
    ''' hides the form.
    ''' </summary>
    Private Sub Button読み込み_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LoadButton.Click

        ViewerState.ShowFirstPanel()

        Dim 保存ディレクトリ配列() As String = IO.Directory.GetFiles(保存ディレクトリ文字)

        If 保存ディレクトリ配列.Length <= 0 Then Exit Sub

        Dim ファイル名 As String
        ファイル名 = "落書き1.png"
        FileOpenDialog.InitialDirectory = 保存ディレクトリ文字
        FileOpenDialog.Filter = "(*.png)|*.png"

        If FileOpenDialog.ShowDialog() = Windows.Forms.DialogResult.Cancel Then
            Exit Sub
        End If

        ファイル名 = FileOpenDialog.FileName

        Dim Bi As Bitmap

        ' Image.FromFile throws for a missing or non-image file; a notice is shown and the canvas
        ' is left unchanged.
        Try
            Bi = CType(Image.FromFile(ファイル名), Bitmap)
        Catch ex As Exception
            Try
                Bi.Dispose()
            Catch ex2 As Exception

            End Try

            ViewerState.ShowNotice("画像として読み込めませんでした")
            Exit Sub
        End Try


        ' Alpha of the file's top-left pixel, read before rotation and scaling; after clamping to
        ' 10..200 it becomes the canvas alpha.
        Dim 透明度 As Integer = Bi.GetPixel(0, 0).A


        Dim 半透画像回転有り As Boolean = False

        ' Turns the image so its long side follows the screen's long side. On a wider-than-tall
        ' screen, a portrait or square image is rotated 270° clockwise; otherwise a landscape or
        ' square image is rotated 90°. E.g. on a 1920x1080 screen an 800x1200 image becomes
        ' 1200x800.
        Dim スクリーンサイズ As Rectangle = Global.App.Settings.Core.SystemInfo.Screen.Bounds
        If スクリーンサイズ.Width > スクリーンサイズ.Height Then
            If Bi.Width > Bi.Height Then

            Else
                半透画像回転有り = True
                Bi.RotateFlip(RotateFlipType.Rotate270FlipNone)
            End If
        Else
            If Bi.Width < Bi.Height Then

            Else
                半透画像回転有り = True
                Bi.RotateFlip(RotateFlipType.Rotate90FlipNone)
            End If
        End If


        ' Keeps the current canvas size: the loaded image is stretched to it whatever its own
        ' size, so its aspect ratio is not kept.
        Dim Width As Integer = DrawingResources.PrimaryBitmap.Width
        Dim Height As Integer = DrawingResources.PrimaryBitmap.Height

        DrawingResources.PrimaryBitmap = New Bitmap(Width, Height)


        Dim グラフィック As Graphics = Graphics.FromImage(DrawingResources.PrimaryBitmap)
        グラフィック.DrawImage(Bi, 0, 0, DrawingResources.PrimaryBitmap.Width, DrawingResources.PrimaryBitmap.Height)


        ' Image.FromFile keeps the PNG open until the image is disposed, so the file stays locked
        ' until this line.
        Bi.Dispose()

        Dim Col As Color = DrawingResources.PrimaryBitmap.GetPixel(0, 0)
        Dim 透明度2 As Integer = Col.A

        If 透明度2 > 200 Then 透明度2 = 200
        If 透明度2 < 10 Then 透明度2 = 10

        ' Clamps to 10..200 before storing; e.g. an opaque corner pixel (255) gives 200 and a
        ' fully transparent one (0) gives 10.
        If 透明度 > 200 Then 透明度 = 200
        If 透明度 < 10 Then 透明度 = 10


        DrawingResources.Canvas.AlphaValue = 透明度

        フォームを消す記憶無し()


    End Sub
    ''' <summary>
    ''' Calls 強制再描画, then writes PrimaryBitmap to 落書き0.png in the save folder. Errors from Save are
    ''' caught and ignored, so callers get no sign of a failed write.
    ''' </summary>
    Public Sub SaveTempImage()

        強制再描画()

        Dim 保存名 As String = 保存ディレクトリ文字 + "\落書き0.png"


        Try
            DrawingResources.PrimaryBitmap.Save(保存名)
        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' Suggests the first free name from 落書き1.png to 落書き99.png, or 落書き.png when all 99 exist, and
    ''' lets the user choose a path. The path then goes through 変更後名称取得, which may redirect it to a
    ''' numbered name inside the save folder, before PrimaryBitmap is written there.
    ''' </summary>
    Private Sub Button保存_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveButton.Click

        強制再描画()

        FileSaveDialog.InitialDirectory = 保存ディレクトリ文字
        FileSaveDialog.Filter = "(*.png)|*.png"

        Dim 仮名 As String = ""
        Dim 旧削除ファイル名 As String = ""
        Dim 空き番号有り As Boolean = False

        ' A runs 1..99; e.g. with 落書き1.png and 落書き2.png present, the suggestion is 落書き3.png.
        For A As Integer = 1 To 100 - 1
            仮名 = "落書き" & A & ".png"
            If File.Exists(保存ディレクトリ文字 & "\" & 仮名) Then

            Else
                空き番号有り = True
                Exit For
            End If
        Next

        If 空き番号有り = False Then
            仮名 = "落書き.png"
        End If

        ' The suggested full path is kept so 変更後名称取得 can accept it as is, even though the file may
        ' exist by then.
        FileSaveDialog.FileName = 仮名
        旧削除ファイル名 = 保存ディレクトリ文字 & "\" & 仮名


        If FileSaveDialog.ShowDialog() = Windows.Forms.DialogResult.Cancel Then
            Exit Sub
        End If


        Dim 保存名 As String = FileSaveDialog.FileName


        変更後名称取得(保存名, 旧削除ファイル名)


        ' No Try surrounds this Save, so an error leaves the click handler before the form is
        ' hidden.
        DrawingResources.PrimaryBitmap.Save(保存名)

        フォームを消す記憶無し()

    End Sub

    ''' <summary>
    ''' Only hides the form and restarts the canvas refresh timer; unlike フォームを消す記憶無し it does not
    ''' call UpdateDisplay.
    ''' </summary>
    Private Sub CloseButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseButton.Click
        Me.Hide()
        DrawingResources.Canvas.RefreshTimer.Enabled = True
    End Sub

    Private Sub Button終了_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ConfirmButton.Click
        ConfirmDrawing()
    End Sub

    ''' <summary>
    ''' Order matters here: the drawing is written to 落書き0.png and cloned into
    ''' ViewerState.ImageHover before the shared bitmaps become 10x10 placeholders, so the file and
    ''' the clone keep the drawing. The viewer is then pointed at ViewerState.ExportFolder and the
    ''' background save is started.
    ''' </summary>
    Public Sub ConfirmDrawing()

        強制再描画()

        Dim 保存名 As String = 保存ディレクトリ文字 & "\落書き0.png"


        DrawingResources.PrimaryBitmap.Save(保存名)


        FileState.SavedPath = 保存名
        DrawingResources.Canvas.IsModified = False

        ViewerState.ImageHover = CType(DrawingResources.PrimaryBitmap.Clone, Bitmap)
        ViewerState.IsPointerMoved = True
        ViewerState.LayoutColumns = ViewerState.CurrentIndex
        ViewerState.LayoutRows = ViewerState.TotalCount

        ' Runs while PrimaryBitmap still holds the drawing; the placeholders replace it only after
        ' this call.
        Global.App.Settings.Core.Imaging2.CanvasController.RunCommand("_初期CG作成")

        DrawingResources.PrimaryBitmap = New Bitmap(10, 10)
        DrawingResources.SecondaryBitmap = New Bitmap(10, 10)
        DrawingResources.PreviewBitmap = New Bitmap(10, 10)
        DrawingResources.Canvas.WorkBitmap = New Bitmap(10, 10)
        DrawingResources.Canvas.OverlayBitmap = New Bitmap(10, 10)

        ' Thumbnail paging restarts at page 0, and the thumbnail folder is whatever
        ' Path.GetDirectoryName returns for ExportFolder.
        ViewerState.ViewerWindowInstance.ResetView()
        ViewerState.ThumbnailInstance.PageIndex = 0
        ViewerState.FilePath = ViewerState.ExportFolder
        ViewerState.ThumbnailInstance.FolderPath = Path.GetDirectoryName(ViewerState.FilePath)

        ViewerState.IsExportRecursive = False


        ' BeginSave, PrepareSave and RunWorkerAsync run in this order. RunWorkerAsync throws
        ' InvalidOperationException while the BackgroundWorker is still busy; the catch then
        ' rebuilds the drawing layer, re-enables SaveStartButton, calls ForceQuit with a notice
        ' and calls CompleteSave.
        Try
            ViewerState.ViewerWindowInstance.BeginSave()
            Global.App.Settings.Core.Imaging2.CanvasController.PrepareSave()
            Global.App.Settings.Core.Imaging2.CanvasController.SaveWorker.RunWorkerAsync()

        Catch ex As Exception
            ViewerState.ViewerWindowInstance.BuildDrawingLayer()

            Global.App.Settings.Core.Imaging2.CanvasController.SaveStartButton.Enabled = True
            ViewerState.ForceQuit("落書き画像変更が頻繁なので強制終了します")
            Global.App.Settings.Core.Imaging2.CanvasController.CompleteSave()
        End Try


        ViewerState.IsExportRecursive = False

        フォームロード済 = True
        ' フォームロード済 was set just above, so from now on FormClosing lets a close go through.
        DrawingResources.Canvas.Hide()
        Me.Hide()
    End Sub

    ''' <summary>
    ''' The Visual Basic End statement stops the program at once, without raising form closing
    ''' events.
    ''' </summary>
    Public Sub ExitApplication()

        End

    End Sub

    ''' <summary>
    ''' Shared exit path for loading, saving and cancelled closes. It restarts the canvas refresh
    ''' timer, redraws the canvas, then hides the form without disposing it, so the same instance
    ''' and its control values are reused next time.
    ''' </summary>
    Private Sub フォームを消す記憶無し()

        DrawingResources.Canvas.RefreshTimer.Enabled = True
        DrawingResources.Canvas.UpdateDisplay()
        Me.Hide()

    End Sub
    ''' <summary>
    ''' Maps a click to a palette cell: the row e.Y / 16 picks the channel (0 red, 1 green, 2 blue,
    ''' 3 strength), and the column times 16 gives the value. E.g. a click at (100, 20) gives cell 6
    ''' in row 1, so green becomes 96. A click in the preview strip below counts as row 3.
    ''' </summary>
    Private Sub PictureBox色_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ColorPictureBox.MouseDown

        Dim 色単位x As Integer = Int(e.X / 16)
        Dim 色単位y As Integer = Int(e.Y / 16)

        色単位x = 色単位x * 16

        If 色単位x >= 255 Then 色単位x = 255
        If 色単位x < 0 Then 色単位x = 0


        If 色単位y > 3 Then 色単位y = 3
        If 色単位y < 0 Then 色単位y = 0


        Select Case 色単位y
            Case 0
                現在描画色赤 = 色単位x
            Case 1
                現在描画色緑 = 色単位x
            Case 2
                現在描画色青 = 色単位x
            Case 3
                現在描画色透明度 = 色単位x
        End Select


        Dim R As Integer = 現在描画色赤
        Dim G As Integer = 現在描画色緑
        Dim B As Integer = 現在描画色青
        Dim 階調 As Integer = 現在描画色透明度

        ' The fourth value scales the colour instead of setting alpha: each channel is multiplied
        ' by 階調/255 and the result stays opaque. E.g. red 240 with 階調 128 gives 240*128/255 =
        ' 120.47, stored as 120.
        R = R * 階調 / 255
        If R > 255 Then R = 255
        G = G * 階調 / 255
        If G > 255 Then G = 255
        B = B * 階調 / 255
        If B > 255 Then B = 255

        DrawingResources.HighlightColor = Color.FromArgb(255, R, G, B)

        ' With the text tool active, adding and then removing a character raises TextChanged
        ' twice, which rebuilds PreviewBitmap in the new colour.
        If DrawingResources.ActiveTool = 2 Then
            Dim S As String = TextInputBox.Text
            TextInputBox.Text = S & "."
            TextInputBox.Text = S

        End If

        ColorPictureBox.Refresh()

    End Sub

    ''' <summary>
    ''' Shows the hover marker while the pointer is over the palette.
    ''' </summary>
    Private Sub PictureBox色_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles ColorPictureBox.MouseEnter
        色パレットにマウス乗ってる = True
        ColorPictureBox.Refresh()


    End Sub

    ''' <summary>
    ''' Hides the hover marker; Mouse座標x and Mouse座標y keep their last values.
    ''' </summary>
    Private Sub PictureBox色_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ColorPictureBox.MouseLeave
        色パレットにマウス乗ってる = False
        ColorPictureBox.Refresh()

    End Sub

    ''' <summary>
    ''' Snaps to the cell's top-left corner and keeps it within the palette rows; e.g. e.Y 70 gives
    ''' 64, which is clamped to 48, and e.X 270 gives 256, which is clamped to 255.
    ''' </summary>
    Private Sub PictureBox色_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ColorPictureBox.MouseMove

        Dim mx As Integer = Int(e.X / 16)
        Dim my As Integer = Int(e.Y / 16)
        Mouse座標x = mx * 16
        Mouse座標y = my * 16

        If Mouse座標x < 0 Then Mouse座標x = 0
        If Mouse座標x > 255 Then Mouse座標x = 255
        If Mouse座標y < 0 Then Mouse座標y = 0
        If Mouse座標y > 48 Then Mouse座標y = 48


        ColorPictureBox.Refresh()

    End Sub

    ''' <summary>
    ''' Paints four rows of 16x16 swatches (red, green, blue, grey) and then the selection and hover
    ''' markers. Below them it paints a strip at y 64 that previews the hovered value, the mixed
    ''' colour, the scaled colour and the committed HighlightColor, each with a label.
    ''' </summary>
    Private Sub PictureBox色_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles ColorPictureBox.Paint
        ''パレットである
        Dim for_x As Integer
        Dim px As Integer = 0
        ' px steps 0, 16, ..., 240, then 256 becomes 255 so the last column shows full intensity;
        ' after it px is 271 and the loop ends. That column starts at x 255, so it overlaps the
        ' 240 column by one pixel.
        Do While 1
            If px = 256 Then px = 255
            for_x = px
            Dim for_y As Integer = 0
            Dim Col As Color

            Col = Color.FromArgb(255, px, 0, 0)
            for_y = 0
            Using br As New SolidBrush(Col)
                e.Graphics.FillRectangle(br, for_x, for_y, 16, 16)
            End Using


            Col = Color.FromArgb(255, 0, px, 0)
            for_y = 16
            Using br As New SolidBrush(Col)
                e.Graphics.FillRectangle(br, for_x, for_y, 16, 16)
            End Using


            Col = Color.FromArgb(255, 0, 0, px)
            for_y = 32
            Using br As New SolidBrush(Col)
                e.Graphics.FillRectangle(br, for_x, for_y, 16, 16)
            End Using

            Col = Color.FromArgb(255, px, px, px)

            for_y = 48
            Using br As New SolidBrush(Col)
                e.Graphics.FillRectangle(br, for_x, for_y, 16, 16)
            End Using
            px = px + 16
            If px > 256 Then Exit Do
        Loop

        ' White outlines mark the stored red, green and blue picks, and cyan marks the strength
        ' row.
        Using p As New Pen(Color.White, 2)
            e.Graphics.DrawRectangle(p, 現在描画色赤, 0, 16, 16)
            e.Graphics.DrawRectangle(p, 現在描画色緑, 16, 16, 16)
            e.Graphics.DrawRectangle(p, 現在描画色青, 32, 16, 16)
        End Using
        Using p As New Pen(Color.Cyan, 2)
            e.Graphics.DrawRectangle(p, 現在描画色透明度, 48, 16, 16)
        End Using


        ' The hover ring is cyan on the strength row and white elsewhere, so it matches that row's
        ' marker colour.
        If 色パレットにマウス乗ってる = True Then
            Dim Col As Color = Color.White

            If Mouse座標y >= 48 Then
                Col = Color.Cyan
            End If

            Using p As New Pen(Col, 3)
                e.Graphics.DrawRectangle(p, Mouse座標x + 2, Mouse座標y + 2, 12, 12)
            End Using
            Using p As New Pen(Col, 2)
                e.Graphics.DrawEllipse(p, Mouse座標x + 2, Mouse座標y + 2, 12, 12)
            End Using

        End If


        Dim 赤 As Integer = 現在描画色赤
        Dim 緑 As Integer = 現在描画色緑
        Dim 青 As Integer = 現在描画色青
        Dim 透明度 As Integer = 現在描画色透明度

        ' The hovered row's value replaces the stored one in these copies, for preview only: y 0
        ' is red, 16 green, 32 blue and 48 strength. After the pointer leaves, the last hover
        ' position still drives the preview.
        If Mouse座標y <= 0 Then
            赤 = Mouse座標x
        ElseIf Mouse座標y <= 16 Then
            緑 = Mouse座標x
        ElseIf Mouse座標y <= 32 Then
            青 = Mouse座標x
        ElseIf Mouse座標y <= 48 Then
            透明度 = Mouse座標x
        End If


        ' Five 32-px boxes: each pure channel, then the strength as grey, then the unscaled mix at
        ' x 128.
        Dim Col2 As Color = Color.FromArgb(255, 赤, 0, 0)
        Using br As New SolidBrush(Col2)
            e.Graphics.FillRectangle(br, 0, 64, 32, 32)
        End Using


        Col2 = Color.FromArgb(255, 0, 緑, 0)
        Using br As New SolidBrush(Col2)
            e.Graphics.FillRectangle(br, 32, 64, 32, 32)
        End Using

        Col2 = Color.FromArgb(255, 0, 0, 青)
        Using br As New SolidBrush(Col2)
            e.Graphics.FillRectangle(br, 64, 64, 32, 32)
        End Using

        Col2 = Color.FromArgb(255, 透明度, 透明度, 透明度)
        Using br As New SolidBrush(Col2)
            e.Graphics.FillRectangle(br, 96, 64, 32, 32)
        End Using

        Col2 = Color.FromArgb(255, 赤, 緑, 青)
        Using br As New SolidBrush(Col2)
            e.Graphics.FillRectangle(br, 128, 64, 32, 32)
        End Using

        赤 = 赤 * 透明度 / 255
        If 赤 > 255 Then 赤 = 255
        緑 = 緑 * 透明度 / 255
        If 緑 > 255 Then 緑 = 255
        青 = 青 * 透明度 / 255
        If 青 > 255 Then 青 = 255

        ' Same strength scaling as MouseDown, so this box at x 160 shows what a click would
        ' commit.
        Col2 = Color.FromArgb(255, 赤, 緑, 青)
        Using br As New SolidBrush(Col2)
            e.Graphics.FillRectangle(br, 160, 64, 32, 32)
        End Using


        ' The 80-px box shows the colour actually in use, which the hover preview does not change.
        Using br As New SolidBrush(DrawingResources.HighlightColor)
            e.Graphics.FillRectangle(br, 192, 64, 80, 32)
        End Using
        Dim Font1 As New Font(DefaultFont.Name, 16 * ViewerState.LabelScale)
        Dim size1 As SizeF = e.Graphics.MeasureString("赤", Font1)


        ' Centres a label in a 32-px box; e.g. a 20x24 glyph gives X 6 and Y 4.
        Dim X As Integer = (16 - size1.Width / 2)
        Dim Y As Integer = (16 - size1.Height / 2)

        e.Graphics.DrawString("赤", Font1, Brushes.White, 0 + X, 64 + Y)
        e.Graphics.DrawString("緑", Font1, Brushes.White, 32 + X, 64 + Y)
        e.Graphics.DrawString("青", Font1, Brushes.White, 64 + X, 64 + Y)
        e.Graphics.DrawString("明", Font1, Brushes.LightBlue, 96 + X, 64 + Y)
        ' Four grey copies offset by one pixel give the white label an outline that reads over any
        ' box colour.
        e.Graphics.DrawString("色", Font1, Brushes.Gray, 160 + X + 1, 64 + Y + 0)
        e.Graphics.DrawString("色", Font1, Brushes.Gray, 160 + X - 1, 64 + Y + 0)
        e.Graphics.DrawString("色", Font1, Brushes.Gray, 160 + X + 0, 64 + Y + 1)
        e.Graphics.DrawString("色", Font1, Brushes.Gray, 160 + X + 0, 64 + Y - 1)
        e.Graphics.DrawString("色", Font1, Brushes.White, 160 + X, 64 + Y)


        Dim kotoba As String = "描画色"
        size1 = e.Graphics.MeasureString(kotoba, Font1)
        ' Centres the label in the 80-px HighlightColor box.
        X = (40 - size1.Width / 2)
        e.Graphics.DrawString(kotoba, Font1, Brushes.Gray, 192 + X + 1, 64 + Y + 0)
        e.Graphics.DrawString(kotoba, Font1, Brushes.Gray, 192 + X - 1, 64 + Y + 0)
        e.Graphics.DrawString(kotoba, Font1, Brushes.Gray, 192 + X + 0, 64 + Y + 1)
        e.Graphics.DrawString(kotoba, Font1, Brushes.Gray, 192 + X + 0, 64 + Y - 1)
        e.Graphics.DrawString(kotoba, Font1, Brushes.White, 192 + X, 64 + Y)
        Font1.Dispose()


    End Sub

    ''' <summary>
    ''' CheckedChanged is raised on both checking and unchecking, so this sets ActiveTool to 0 on
    ''' either change. Errors from UpdateDisplay are caught and ignored.
    ''' </summary>
    Private Sub RadioButtonペン_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles PenRadioButton.CheckedChanged
        Try
            DrawingResources.ActiveTool = 0
            DrawingResources.Canvas.UpdateDisplay()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub RadioButton消しゴム_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles EraserRadioButton.CheckedChanged
        Try
            DrawingResources.ActiveTool = 1
            DrawingResources.Canvas.UpdateDisplay()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Raises TextChanged by changing the text and restoring it, so PreviewBitmap is rebuilt before
    ''' the canvas redraws in text mode.
    ''' </summary>
    Private Sub RadioButton文字_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextRadioButton.CheckedChanged
        DrawingResources.ActiveTool = 2
        Try
            If DrawingResources.ActiveTool = 2 Then
                Dim S As String = TextInputBox.Text
                TextInputBox.Text = S & "."
                TextInputBox.Text = S
            End If
            DrawingResources.Canvas.UpdateDisplay()

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Pen width and text size share DrawingResources.FontSize; with the text tool active, the text
    ''' preview is rebuilt at the new size.
    ''' </summary>
    Private Sub HScrollBarペンサイズ_Scroll(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles PenSizeScrollBar.Scroll

        DrawingResources.FontSize = PenSizeScrollBar.Value

        If DrawingResources.ActiveTool = 2 Then
            Dim S As String = TextInputBox.Text
            TextInputBox.Text = S & "."
            TextInputBox.Text = S
        End If

        DrawingResources.Canvas.UpdateDisplay()

    End Sub

    ''' <summary>
    ''' Rebuilds PreviewBitmap, the rendered text the canvas uses in text mode, on every text
    ''' change. A zero LabelScale or FontSize is first raised to 1, because Font throws for a size
    ''' of 0 or less.
    ''' </summary>
    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextInputBox.TextChanged

        DrawingResources.DefaultText = TextInputBox.Text

        If ViewerState.LabelScale = 0 Then
            ViewerState.LabelScale = 1
        End If
        If DrawingResources.FontSize = 0 Then
            DrawingResources.FontSize = 1
        End If
        Dim Col As Color


        ' Point size is FontSize * 3 * LabelScale; e.g. 10 * 3 * 1 gives 30.
        Dim 描画用フォント As New System.Drawing.Font(System.Windows.Forms.Control.DefaultFont.Name, DrawingResources.FontSize * 3 * ViewerState.LabelScale)
        Dim グラ As Drawing.Graphics
        グラ = Drawing.Graphics.FromImage(DrawingResources.PreviewBitmap)
        Dim sz As SizeF = グラ.MeasureString(DrawingResources.DefaultText, 描画用フォント)

        Dim Width, Height As Integer
        ' Adds a 2-px margin on each side; e.g. a measured 100.4 x 45.2 gives a 104 x 49 bitmap.
        ' The outline offsets of up to ±2 stay within that margin.
        Width = sz.Width + 2 + 2
        Height = sz.Height + 2 + 2

        グラ.Dispose()
        ' The bitmap measured above is disposed and replaced with one sized to the text.
        DrawingResources.PreviewBitmap.Dispose()
        DrawingResources.PreviewBitmap = New Bitmap(Width, Height)
        グラ = Drawing.Graphics.FromImage(DrawingResources.PreviewBitmap)

        ' Each pixel starts as white with alpha 2 rather than fully transparent.
        Col = Color.FromArgb(2, 255, 255, 255)

        Dim Y As Integer
        Dim X As Integer
        For X = 0 To Width - 1
            For Y = 0 To Height - 1
                DrawingResources.PreviewBitmap.SetPixel(X, Y, Col)
            Next
        Next

        Dim YY As Integer
        ' YY runs from -2 to 2. White copies shifted along each axis form an outline around the
        ' coloured text, which is drawn last at (2, 2).
        For YY = -2 To 1 + 1
            グラ.DrawString(DrawingResources.DefaultText, 描画用フォント, Brushes.White, 2 + YY, 2)
            グラ.DrawString(DrawingResources.DefaultText, 描画用フォント, Brushes.White, 2, 2 + YY)
        Next
        Using 描画ブラシ As New SolidBrush(DrawingResources.HighlightColor)
            グラ.DrawString(DrawingResources.DefaultText, 描画用フォント, 描画ブラシ, 2, 2)
        End Using
        グラ.Dispose()
        描画用フォント.Dispose()

        Try
            DrawingResources.Canvas.UpdateDisplay()
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Canvas alpha follows the bar directly, and the canvas redraws at once.
    ''' </summary>
    Private Sub HScrollBar透明度_Scroll(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles TransparencyScrollBar.Scroll
        DrawingResources.Canvas.AlphaValue = TransparencyScrollBar.Value
        DrawingResources.Canvas.UpdateDisplay()

    End Sub


    ''' <summary>
    ''' Rewrites the chosen path ByRef into the form 落書き&lt;n&gt;.png inside the save folder. n
    ''' comes from the chosen name's trailing digits and counts up past names already taken. E.g.
    ''' C:\tmp\cat12.png becomes 落書き12.png, or 落書き13.png when 12 exists. With no trailing digits the
    ''' first try is 落書き.png, then 落書き1.png.
    ''' </summary>
    Private Sub 変更後名称取得(ByRef ファイル名 As String, ByVal 消すファイル名 As String)
        '画像ファイル名を規格の名前に揃えている


        Dim 変更前ファイル名 As String = Path.GetFileNameWithoutExtension(ファイル名)
        Dim 変更前拡張ファイル名 As String = Path.GetExtension(ファイル名)


        Dim 変更前数値ファイル名 As String = ""
        Dim 文字位置 As Integer

        ' The suggested path is accepted unchanged.
        If ファイル名 = 消すファイル名 Then
            Exit Sub
        End If

        Dim 変更前フォルダ名 As String = Path.GetDirectoryName(ファイル名)
        Dim 消すフォルダ名 As String = Path.GetDirectoryName(消すファイル名)

        ' An existing file chosen in the suggested folder is overwritten under its own name.
        If 変更前フォルダ名 = 消すフォルダ名 Then
            If File.Exists(ファイル名) Then
                Exit Sub
            End If
        End If


        ' Collects digits from right to left. Setting 文字位置 to 0 ends the Step -1 loop after this
        ' pass, because Next takes it to -1, which is below 1.
        For 文字位置 = Len(変更前ファイル名) To 1 Step -1
            Dim S As String = Mid(変更前ファイル名, 文字位置, 1)
            If "0" <= S And S <= "9" Then
                変更前数値ファイル名 = S & 変更前数値ファイル名
            Else
                文字位置 = 0
            End If
        Next

        ' Val of an empty string is 0, so counting starts from 1 once the bare name is taken.
        Dim i As Integer = Val(変更前数値ファイル名)


        変更前ファイル名 = 変更前ファイル名 & 変更前拡張ファイル名


        Dim 変更後ファイル名 As String
        Dim 変更後フルパスファイル名 As String
        ' Stops at the suggested file, which was free when it was suggested, or at the first name
        ' not found on disk.
        Do While 1

            変更後ファイル名 = "落書き" & 変更前数値ファイル名 & ".png"
            変更後フルパスファイル名 = 保存ディレクトリ文字 & "\" & 変更後ファイル名

            If 消すファイル名 = 変更後フルパスファイル名 Then
                Exit Do
            End If

            If File.Exists(変更後フルパスファイル名) = False Then
                Exit Do
            End If

            i = i + 1
            変更前数値ファイル名 = i.ToString
        Loop


        ' 変更前ファイル名 now includes its extension, so a chosen 落書き5.jpg differs from 落書き5.png and gets
        ' the rename notice.
        If 変更前ファイル名 <> 変更後ファイル名 Then
            ViewerState.ShowNotice(変更前ファイル名 & vbCrLf & vbCrLf & "ファイル名を規格型に修正します" & vbCrLf & vbCrLf & 変更後ファイル名)
        Else

            ' Parsed as (ファイル名 = 変更後フルパスファイル名) = False, which is true when the paths differ, i.e.
            ' only the folder changed.
            If ファイル名 = 変更後フルパスファイル名 = False Then
                ViewerState.ShowNotice(ファイル名 & vbCrLf & vbCrLf & "フォルダの位置を修正します" & vbCrLf & vbCrLf & 変更後フルパスファイル名)
            End If
        End If

        ファイル名 = 変更後フルパスファイル名


    End Sub


    ''' <summary>
    ''' Lays out every control from a 291x302 design scaled by ペンサイズ倍率, and fonts are also scaled by
    ''' ViewerState.LabelScale. E.g. SelectedIndex 1920 gives 1.5 and a client size of 436 x 453,
    ''' since 436.5 rounds to the even 436.
    ''' </summary>
    Private Sub フォーム位置サイズ調整()

        If フォーム位置サイズ調整済 = True Then Exit Sub
        フォーム位置サイズ調整済 = True

        ペンサイズ倍率 = ViewerState.SelectedIndex / 1280


        Me.ClientSize = New Size(291 * ペンサイズ倍率, 302 * ペンサイズ倍率)

        ' One font object is shared by the Load and Save buttons.
        Dim 普通Font As New Font(DefaultFont.Name, 9 * ViewerState.LabelScale * ペンサイズ倍率)

        LoadButton.Location = New Point(8 * ペンサイズ倍率, 8 * ペンサイズ倍率)
        LoadButton.Size = New Size(72 * ペンサイズ倍率, 40 * ペンサイズ倍率)
        LoadButton.Font = 普通Font

        SaveButton.Location = New Point(80 * ペンサイズ倍率, 8 * ペンサイズ倍率)
        SaveButton.Size = New Size(72 * ペンサイズ倍率, 40 * ペンサイズ倍率)
        SaveButton.Font = 普通Font


        CloseButton.Font = New Font("MS UI Gothic", 9 * ViewerState.LabelScale * ペンサイズ倍率, FontStyle.Bold, GraphicsUnit.Point, 128)
        CloseButton.Location = New Point(192 * ペンサイズ倍率, 8 * ペンサイズ倍率)
        CloseButton.Size = New Size(56 * ペンサイズ倍率, 40 * ペンサイズ倍率)


        ConfirmButton.Font = New Font("MS UI Gothic", 15 * ViewerState.LabelScale * ペンサイズ倍率, FontStyle.Bold, GraphicsUnit.Point, 128)
        ConfirmButton.Location = New Point(152 * ペンサイズ倍率, 8 * ペンサイズ倍率)
        ConfirmButton.Size = New Size(40 * ペンサイズ倍率, 40 * ペンサイズ倍率)


        ColorPictureBox.Location = New Point(8 * ペンサイズ倍率, 56 * ペンサイズ倍率)
        ColorPictureBox.Size = New Size(272 * ペンサイズ倍率, 96 * ペンサイズ倍率)


        PenRadioButton.Font = New Font("MS UI Gothic", 12 * ViewerState.LabelScale * ペンサイズ倍率, FontStyle.Regular, GraphicsUnit.Point, 128)
        PenRadioButton.Location = New Point(200 * ペンサイズ倍率, 232 * ペンサイズ倍率)
        PenRadioButton.Size = New Size(51 * ペンサイズ倍率, 20 * ペンサイズ倍率)


        EraserRadioButton.Font = New Font("MS UI Gothic", 12 * ViewerState.LabelScale * ペンサイズ倍率, FontStyle.Regular, GraphicsUnit.Point, 128)
        EraserRadioButton.Location = New Point(200 * ペンサイズ倍率, 256 * ペンサイズ倍率)
        EraserRadioButton.Size = New Size(79 * ペンサイズ倍率, 20 * ペンサイズ倍率)


        TextRadioButton.Font = New Font("MS UI Gothic", 12 * ViewerState.LabelScale * ペンサイズ倍率, FontStyle.Regular, GraphicsUnit.Point, 128)
        TextRadioButton.Location = New Point(200 * ペンサイズ倍率, 280 * ペンサイズ倍率)
        TextRadioButton.Size = New Size(58 * ペンサイズ倍率, 20 * ペンサイズ倍率)


        TextInputBox.Font = New Font("MS UI Gothic", 15 * ViewerState.LabelScale * ペンサイズ倍率, FontStyle.Regular, GraphicsUnit.Point, 128)
        TextInputBox.Location = New Point(8 * ペンサイズ倍率, 160 * ペンサイズ倍率)
        TextInputBox.Size = New Size(272 * ペンサイズ倍率, 64 * ペンサイズ倍率)

        PenSizeScrollBar.Location = New Point(72 * ペンサイズ倍率, 232 * ペンサイズ倍率)
        PenSizeScrollBar.Size = New Size(112 * ペンサイズ倍率, 32 * ペンサイズ倍率)

        TransparencyScrollBar.Location = New Point(72 * ペンサイズ倍率, 272 * ペンサイズ倍率)
        TransparencyScrollBar.Size = New Size(112 * ペンサイズ倍率, 32 * ペンサイズ倍率)

        SizeLabel.Font = New Font("MS UI Gothic", 12 * ViewerState.LabelScale * ペンサイズ倍率, FontStyle.Regular, GraphicsUnit.Point, 128)
        SizeLabel.Location = New Point(8 * ペンサイズ倍率, 240 * ペンサイズ倍率)
        SizeLabel.Size = New Size(46 * ペンサイズ倍率, 16 * ペンサイズ倍率)


        TransparencyLabel.Font = New Font("MS UI Gothic", 12 * ViewerState.LabelScale * ペンサイズ倍率, FontStyle.Regular, GraphicsUnit.Point, 128)
        TransparencyLabel.Location = New Point(8 * ペンサイズ倍率, 280 * ペンサイズ倍率)
        TransparencyLabel.Size = New Size(56 * ペンサイズ倍率, 16 * ペンサイズ倍率)


        ExitButton.Font = New Font("MS UI Gothic", 24 * ViewerState.LabelScale * ペンサイズ倍率, FontStyle.Bold, GraphicsUnit.Point, 128)
        ExitButton.Location = New Point(248 * ペンサイズ倍率, 8 * ペンサイズ倍率)
        ExitButton.Size = New Size(40 * ペンサイズ倍率, 40 * ペンサイズ倍率)

        'フォーム位置サイズ重複実行防止リセット
        フォーム位置サイズ調整済 = False


    End Sub
    ''' <summary>
    ''' Only calls CanvasController.CompleteSave; the form itself is not hidden here.
    ''' </summary>
    Private Sub ExitButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitButton.Click
        Global.App.Settings.Core.Imaging2.CanvasController.CompleteSave()
    End Sub

    ''' <summary>
    ''' The Static flag blocks re-entry while the blink runs. CloseButton flashes three times with
    ''' 20 ms sleeps on the UI thread, about 120 ms in total, during which input is not handled. The
    ''' button is left with a yellow background and red text.
    ''' </summary>
    Private Sub Form_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseLeave

        Static ちらつき無し As Boolean = False
        If ちらつき無し = True Then Exit Sub
        ちらつき無し = True

        Dim q As Integer

        For q = 1 To 3
            Dim B As Button = CloseButton
            B.BackColor = Color.Red
            B.ForeColor = Color.Yellow
            B.Refresh()

            Thread.Sleep(20)

            B.BackColor = Color.Yellow
            B.ForeColor = Color.Red

            Thread.Sleep(20)

            B.Refresh()

            B = Nothing
        Next
        ちらつき無し = False

    End Sub

End Class
