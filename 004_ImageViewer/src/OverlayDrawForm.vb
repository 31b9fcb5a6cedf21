' Runs a transparent layered overlay over one of the viewer's panel rectangles, where the mouse
' draws pen strokes, erases, or places a stamp. BeginSession hides the viewer windows and sizes
' the form and canvas to the selected rectangle. It builds the bitmaps through SetupDrawingStyle,
' then renders once and glides the cursor onto the form. The mouse handlers paint into
' DrawingResources.PrimaryBitmap and call RenderOverlay. RenderOverlay composes that bitmap with
' blinking labels, the start banner and the tool outline into SecondaryBitmap, and hands it to
' ShowLayeredBitmap for UpdateLayeredWindow. TickTimer pins the form in place and ends the session
' on idle timeout or on a clipboard change.
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices

Public Class OverlayDrawForm
    '設定
    Dim paintSettings As New PaintSettingsForm
    ''' <summary>
    ''' Shadows hides Form.Opacity. RenderOverlay uses Opacity / 255 as an alpha multiplier, so 200
    ''' keeps about 78% of each pixel's alpha.
    ''' </summary>
    Public Shadows Opacity As Integer = 200 '透明度 0～255 =0で透明 =255で白くだけ描画される
    ''' <summary>
    ''' Read only in CreateParams, which runs when the window handle is created.
    ''' </summary>
    Private mouseTransparent As Boolean = False 'True=マウス操作を透過する
    ''' <summary>
    ''' Used by ShrinkBitmap: 0.75 turns an 800x600 bitmap into 600x450.
    ''' </summary>
    Private shrinkRatio As Single = 0.75 '透過中の拡大率
    ''' <summary>
    ''' Overwritten several times by BeginSession from the selected area's size.
    ''' </summary>
    Private centerX As Integer = 600
    Private centerY As Integer = 400
    ''' <summary>
    ''' Canvas-relative mouse position from the last MouseMove. RenderOverlay draws the tool outline
    ''' here, and MouseDown places the stamp here rather than at the click point.
    ''' </summary>
    Private cursorX As Integer '描画中のカーソルの座標
    Private cursorY As Integer
    'プロパティ又は公開する変数
    Public LastActivity As DateTime = Now '最後に描画(マウスが動いた)された時刻
    ''' <summary>
    ''' Filled nearly transparent in SetupDrawingStyle and stretched over the whole canvas as the
    ''' last layer of every RenderOverlay.
    ''' </summary>
    Public OverlayBitmap As New Bitmap(100, 100) 'ペイント１の時の表示遅延用一時保管面
    ''' <summary>
    ''' Set in SetupDrawingStyle as a copy of the blank canvas with large centred text and a red
    ''' frame.
    ''' </summary>
    Public BannerBitmap As Bitmap '落書き用のレイヤー
    Private startTime As DateTime '落書き開始時間
    ''' <summary>
    ''' Set True by BeginSession and False when the clipboard changes; TickTimer skips the timeout
    ''' and clipboard checks while it is False.
    ''' </summary>
    Public IsActive As Boolean = False 'この変数がtrue時に毎秒「描画していますか？」をチェック、３０秒間描画が行われていないときに自動で落書き終了
    ''' <summary>
    ''' Location recorded by BeginSession; TickTimer moves the form back here on every tick.
    ''' </summary>
    Private fixedLocation As Point 'フォームの固定位置
    '定数
    Public Const PenMode As Byte = 0
    Public Const EraserMode As Byte = 1
    Public Const StampMode As Int32 = 2
    '一時変数
    Private lastX As Integer
    ''' <summary>
    ''' lastX/lastY are the start of the next pen segment. prevX/prevY detect whether that point
    ''' changed. mouseX/mouseY hold the screen cursor position polled by TickTimer.
    ''' </summary>
    Private lastY, prevX, prevY, mouseX As Integer
    Private mouseY As Integer
    ''' <summary>
    ''' The check is strictly greater, so the session ends once 31 whole seconds have passed without
    ''' activity.
    ''' </summary>
    Private timeoutSeconds As Integer = 30

    ''' <summary>
    ''' These GDI and user32 imports are used only by ShowLayeredBitmap.
    ''' </summary>
    Declare Auto Function GetDC Lib "user32.dll" (ByVal p0 As IntPtr) As IntPtr
    Declare Auto Function CreateCompatibleDC Lib "gdi32.dll" (ByVal p0 As IntPtr) As IntPtr
    Declare Auto Function SelectObject Lib "gdi32.dll" (ByVal p0 As IntPtr, ByVal p1 As IntPtr) As IntPtr
    Declare Auto Function ReleaseDC Lib "user32.dll" (ByVal p0 As IntPtr, ByVal p1 As IntPtr) As Integer
    Declare Auto Function DeleteObject Lib "gdi32.dll" (ByVal p0 As IntPtr) As Integer
    Declare Auto Function DeleteDC Lib "gdi32.dll" (ByVal p0 As IntPtr) As Integer
    ''' <summary>
    ''' Arguments, in order: window, destination DC, screen position, size, source DC, source
    ''' origin, colour key, blend and flags.
    ''' </summary>
    Declare Auto Function UpdateLayeredWindow Lib "user32.dll" ( _
                                    ByVal p0 As IntPtr, _
                                    ByVal p1 As IntPtr, _
                                    <[In]()> ByRef p2 As Point, _
                                    <[In]()> ByRef p3 As Size, _
                                    ByVal p4 As IntPtr, _
                                    <[In]()> ByRef p5 As Point, _
                                    ByVal p6 As Int32, _
                                    <[In]()> ByRef p7 As BlendFunction, _
                                    ByVal p8 As Int32) As Integer


    ''' <summary>
    ''' Sequential layout with Pack 1 keeps the four bytes in the order of the native BLENDFUNCTION
    ''' passed by reference.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Public Structure BlendFunction
        Public BlendOp As Byte
        Public BlendFlags As Byte
        Public SourceConstantAlpha As Byte
        Public AlphaFormat As Byte
    End Structure


    Public Sub New()
        Call InitializeComponent() 'VBのフォーム初期化
    End Sub

    ''' <summary>
    ''' The first Load starts the session; BeginSession is public, so it can be run again on the
    ''' same form.
    ''' </summary>
    Private Sub Form画面_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call BeginSession()
    End Sub
    Public Sub BeginSession()
        ' A Static local in an instance method lives per form instance, so the notice is shown
        ' once per instance.
        Static messageShown As Boolean = False
        If Not messageShown Then
            messageShown = True
            Call ViewerState.ShowInformation("落書きを開始します" & vbCrLf & "落書き画面はセキュリティソフトに強制終了させられる可能性があるので" & vbCrLf & "気をつけて使用してください")
        End If

        ViewerState.ViewerWindowInstance.Hide()
        ViewerState.SecondViewerInstance.Hide()
        ' Reset and IsChanged(True) run before TickTimer starts polling IsChanged(False), which
        ' ends the session when it returns True.
        ViewerState.ClipboardInstance.Reset()
        ViewerState.ClipboardInstance.IsChanged(True)
        '------------------------------
        Dim area As Rectangle
        ' ClickCount indexes RectPairs: 0 selects the first panel's rectangle, and any other value
        ' shows the second panel.
        Dim pair As ViewerState.RectPair = ViewerState.RectPairs(ViewerState.ClickCount)
        area.Width = pair.Bounds.Width
        area.Height = pair.Bounds.Height
        '------------------------------

        If ViewerState.ClickCount = 0 Then
            Call ViewerState.ShowFirstPanel()
        Else
            Call ViewerState.ShowSecondPanel()
        End If

        '------------------------------
        centerX = area.Width / 2
        centerY = area.Height / 2

        ' Must run before the next block, because it creates the PrimaryBitmap read there.
        Call SetupDrawingStyle() '描画スタイルを指定する

        '------------------------------

        centerX = area.Width - DrawingResources.PrimaryBitmap.Width / 2
        centerY = area.Height - DrawingResources.PrimaryBitmap.Height / 2

        ' The * 0 terms cancel the half-size offset, so Left = centerX + Bounds.X; the Location
        ' set below replaces it anyway.
        Left = centerX - (DrawingResources.PrimaryBitmap.Width / 2) * 0 + pair.Bounds.X
        Top = centerY - (DrawingResources.PrimaryBitmap.Height / 2) * 0 + pair.Bounds.Y
        Canvas.Width = DrawingResources.PrimaryBitmap.Width
        Canvas.Height = DrawingResources.PrimaryBitmap.Height
        'ピクチャーボックスのサイズを指定する
        '------------------------------
        centerX = area.Width / 2
        centerY = area.Height / 2
        ' The final placement is the rectangle's top-left with the canvas covering it entirely;
        ' fixedLocation keeps it there.
        Location = New Point(pair.Bounds.X, pair.Bounds.Y)
        Canvas.Size = New Size(area.Width, area.Height)
        fixedLocation = Location

        '------------------------------
        Canvas.Enabled = True '描画許可
        '------------------------------
        startTime = Now
        LastActivity = Now
        IsActive = True
        '------------------------------
        Call RenderOverlay() '描画する
        Call MoveToCursor()
        '------------------------------
    End Sub
    ''' <summary>
    ''' Glides the system cursor from its current position to a target point in steps + 1 moves 10
    ''' ms apart, blocking the UI thread meanwhile.
    ''' </summary>
    Public Sub MoveToCursor()
        Dim startX As Integer = Cursor.Position.X
        Dim startY As Integer = Cursor.Position.Y
        ' SelectedIndex and PreviousIndex serve here, and in RenderOverlay, as the horizontal and
        ' vertical extent.
        Dim formCenterX As Integer = Location.X + ViewerState.SelectedIndex / 2
        Dim formCenterY As Integer = Location.Y + ViewerState.PreviousIndex / 2
        ' Only horizontal distance sets the step count; a purely vertical move is treated as
        ' distance 1.
        Dim distance As Integer = Math.Abs(formCenterX - startX)
        Dim steps As Integer
        If distance = 0 Then distance = 1
        'ミリ秒　40=8fps 20=16fps 16=24fps 10=48fps 5=80fps 4=100fps 3=133fps 2=200fps 1=500fps
        steps = 80 '移動に掛かるミリ秒数。カーソルの速度に応じて決定。
        ' Distance 1000 gives 1000 / 1000 * 60 * 0.5 = 30 steps, about 310 ms. Distance 10 gives
        ' 0.3, which rounds to 0 and is forced to 1 below.
        steps = distance / 1000 * 60 * 0.5
        If steps = 0 Then steps = 1
        Dim i, x, y As Integer
        ' Linear interpolation from start (i = 0) to target (i = steps): with 30 steps, i = 15
        ' lands on the midpoint.
        For i = 0 To steps 'イージングを作る
            x = (formCenterX * i + (startX * (steps - i))) / steps
            y = (formCenterY * i + startY * (steps - i)) / steps
            Call ViewerState.MoveCursorTo(x, y)
            System.Threading.Thread.Sleep(10)
        Next

    End Sub
    ''' <summary>
    ''' Returns a new bitmap scaled by shrinkRatio; the source is left unchanged.
    ''' </summary>
    Private Function ShrinkBitmap(ByVal source As Bitmap) As Bitmap
        '画面描画用
        '画像を縮小する
        Dim newWidth As Integer = source.Width * shrinkRatio
        Dim newHeight As Integer = source.Height * shrinkRatio
        ShrinkBitmap = New Bitmap(newWidth, newHeight)
        Dim g As Graphics
        g = Graphics.FromImage(ShrinkBitmap)
        g.DrawImage(source, 0, 0, newWidth, newHeight)
    End Function
    ''' <summary>
    ''' Shows the bitmap's per-pixel alpha as the whole window content, bypassing normal WinForms
    ''' painting.
    ''' </summary>
    Public Sub ShowLayeredBitmap(ByVal bmp As Bitmap)
        Dim screenDc As IntPtr = IntPtr.Zero
        Dim memDc As IntPtr = IntPtr.Zero
        Dim hBitmap As IntPtr = IntPtr.Zero
        Dim oldBitmap As IntPtr = IntPtr.Zero
        Try
            screenDc = GetDC(IntPtr.Zero)
            memDc = CreateCompatibleDC(screenDc)
            ' GetHbitmap makes a separate GDI bitmap, which the Finally block deletes.
            hBitmap = bmp.GetHbitmap(Color.FromArgb(0))
            oldBitmap = SelectObject(memDc, hBitmap)
            Dim blend As BlendFunction = New BlendFunction()
            blend.BlendOp = 0
            blend.BlendFlags = 0
            ' Opacity * 0 always yields 255, so visible transparency comes only from per-pixel
            ' alpha prepared in RenderOverlay.
            blend.SourceConstantAlpha = Opacity * 0 + 255 '透過の適用率
            '0～255　
            blend.AlphaFormat = 1 'AC_SRC_ALPHA
            ' Sizing the form first makes the Width and Height passed below match the bitmap.
            Me.Size = New Size(bmp.Width, bmp.Height) '偉いうのかAPIを使用すると縮小できない？
            ' Flag &H2 is ULW_ALPHA; the window is drawn at its current Left/Top.
            UpdateLayeredWindow(
            Me.Handle, screenDc, New Point(Me.Left, Me.Top),
            New Size(Me.Width, Me.Height), memDc, New Point(0, 0), 0, blend, &H2)
        Finally
            ' The old bitmap is selected back into memDc before hBitmap is deleted, since a bitmap
            ' still selected into a DC cannot be deleted.
            If screenDc <> IntPtr.Zero Then
                ReleaseDC(IntPtr.Zero, screenDc)
            End If
            If hBitmap <> IntPtr.Zero Then
                SelectObject(memDc, oldBitmap)
                DeleteObject(hBitmap)
            End If
            If memDc <> IntPtr.Zero Then
                DeleteDC(memDc)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Read by WinForms whenever the window handle is created.
    ''' </summary>
    Protected Overrides ReadOnly Property CreateParams() As CreateParams
        Get
            Dim cp As CreateParams = MyBase.CreateParams
            If mouseTransparent = True Then
                cp.ExStyle = cp.ExStyle Or &H20 'マウス操作を透過する WS_EX_TRANSPARENT
            Else
                cp.ExStyle = cp.ExStyle And Not &H20 'マウス操作を透過しない WS_EX_TRANSPARENT
            End If
            ' WS_EX_LAYERED, which UpdateLayeredWindow requires.
            cp.ExStyle = cp.ExStyle Or &H80000 'これが透過設定
            If FormBorderStyle <> System.Windows.Forms.FormBorderStyle.None Then
                cp.Style = cp.Style And Not &H800000 '- WS_BORDER
                cp.Style = cp.Style And Not &H400000 '- WS_DLGFRAME
                cp.Style = cp.Style And Not &H40000 '- WS_SIZEBOX
            End If
            Return cp
        End Get
    End Property
    ''' <summary>
    ''' Resets the tool defaults and replaces both shared bitmaps with new ones at the selected
    ''' rectangle's size.
    ''' </summary>
    Private Sub SetupDrawingStyle()
        Dim textSize As Integer = 180 * ViewerState.LabelScale '文字の大きさ
        ' The brush radius scales with SelectedIndex: 1280 gives 30 and 1920 gives 45. Pen strokes
        ' are twice this wide.
        DrawingResources.FontSize = 30 * ViewerState.SelectedIndex / 1280 '筆の大きさ
        DrawingResources.HighlightColor = Color.SkyBlue '筆色
        DrawingResources.ActiveTool = 0 '筆の形

        Dim g As Graphics
        Dim areaWidth, areaHeight As Integer ' サイズ
        Dim pair As ViewerState.RectPair = ViewerState.RectPairs(ViewerState.ClickCount)
        areaWidth = pair.Bounds.Width
        areaHeight = pair.Bounds.Height
        DrawingResources.PrimaryBitmap = New Bitmap(areaWidth, areaHeight)
        DrawingResources.SecondaryBitmap = New Bitmap(areaWidth, areaHeight)
        g = Graphics.FromImage(DrawingResources.PrimaryBitmap) '描画元

        ' Alpha 2 instead of 0 keeps every canvas pixel non-transparent, since fully transparent
        ' pixels of a per-pixel-alpha layered window do not receive mouse input. After
        ' RenderOverlay's 200/255 scaling, it is still about 1.
        Dim backBrush As New SolidBrush(Color.FromArgb(2, 0, 0, 0)) '黒0が描画されない
        g.FillRectangle(backBrush, 0, 0, DrawingResources.PrimaryBitmap.Width, DrawingResources.PrimaryBitmap.Height) '消しゴムなど背景を透明に
        ' Clone returns Object; the banner starts as a copy of the filled background.
        BannerBitmap = DrawingResources.PrimaryBitmap.Clone
        g = Graphics.FromImage(BannerBitmap)
        Dim textBrush As New SolidBrush(Color.FromArgb(250, 255, 0, 0))
        Dim framePen As New Pen(Color.FromArgb(50, 255, 0, 0), 40)
        Dim measured As SizeF = g.MeasureString("落書き", New Font(Control.DefaultFont.Name, textSize))
        g.DrawString("落書き", New Font(Control.DefaultFont.Name, textSize), textBrush, areaWidth / 2 - measured.Width / 2, areaHeight / 2 - measured.Height / 2)
        g.DrawRectangle(framePen, 0, 0, areaWidth, areaHeight)
        ' OverlayBitmap gets the same near-transparent fill, so stretching it over the canvas adds
        ' almost nothing visible.
        g = Graphics.FromImage(OverlayBitmap)
        g.FillRectangle(backBrush, 0, 0, OverlayBitmap.Width, OverlayBitmap.Height)

    End Sub
    ''' <summary>
    ''' A right click opens the settings dialog near the click point. Any other button paints a dot
    ''' with the pen tool, or the stamp with tool 2.
    ''' </summary>
    Private Sub Canvas_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Canvas.MouseDown
        lastX = e.X
        lastY = e.Y
        If e.Button = Windows.Forms.MouseButtons.Right Then '右クリックならやめる
            Canvas.Enabled = False '右クリックの描画禁止
            Dim area As Rectangle = ViewerState.RectPairs(ViewerState.ClickCount).Bounds
            Dim pair As ViewerState.RectPair
            Call ViewerState.ShowWaitCursor()

            ' Clamps so the dialog fits in the rectangle: with width 1280 and a 300-wide dialog, a
            ' click at x = 1100 becomes 980.
            If lastX < 0 Then lastX = 0
            If lastY < 0 Then lastY = 0
            If lastX > area.Width - paintSettings.Width Then lastX = Canvas.Width - paintSettings.Width
            If lastY > area.Height - paintSettings.Height Then lastY = Canvas.Height - paintSettings.Height
            pair = ViewerState.RectPairs(ViewerState.ClickCount)
            paintSettings.Location = New Point(lastX + pair.Bounds.X, lastY + pair.Bounds.Y)
            paintSettings.ShowDialog()
            Call ViewerState.ShowNormalCursor()
        Else
            '最後のマウス描画受信日時を更新する
            '新しく描画する際は描画するデータを引き継ぎながら描画する
            Dim g As Graphics
            g = Graphics.FromImage(DrawingResources.PrimaryBitmap)
            ' The pen dot of radius FontSize leaves a mark even when the button is released
            ' without moving.
            If DrawingResources.ActiveTool = 0 Then
                g.FillEllipse(New SolidBrush(DrawingResources.HighlightColor), lastX - DrawingResources.FontSize, lastY - DrawingResources.FontSize, DrawingResources.FontSize * 2, DrawingResources.FontSize * 2)
            ElseIf DrawingResources.ActiveTool = 2 Then
                g.DrawImage(DrawingResources.PreviewBitmap, cursorX, cursorY)
            End If
            LastActivity = Now
        End If
    End Sub
    Private Sub Canvas_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Canvas.MouseMove
        If e.Button = Windows.Forms.MouseButtons.Right Then Exit Sub
        Dim x As Integer = e.X
        Dim y As Integer = e.Y
        cursorX = x '描画中のカーソルの座標を範囲変数へ
        cursorY = y
        ' LastActivity changes only when lastX/lastY differ from the values seen on the previous
        ' move.
        If (lastX <> prevX) Or (lastY <> prevY) Then
            prevX = lastX
            prevY = lastY
            LastActivity = Now '最後に描画(マウスが動いた)された時刻
        End If

        ' With no button held, only the stroke start and the tool outline follow the cursor.
        If e.Button = Windows.Forms.MouseButtons.None Then
            lastX = x
            lastY = y
            Call RenderOverlay()
        ElseIf e.Button = Windows.Forms.MouseButtons.Left Then
            If DrawingResources.ActiveTool = 0 Then
                '描画
                Dim g As Graphics
                g = Graphics.FromImage(DrawingResources.PrimaryBitmap)
                '←② |描画する、元(Graphics)を指定する
                Using strokePen As New Pen(DrawingResources.HighlightColor, DrawingResources.FontSize + DrawingResources.FontSize)
                    g.DrawLine(strokePen, lastX, lastY, x, y) '線を書く
                End Using
                Using dotBrush As New SolidBrush(DrawingResources.HighlightColor)
                    g.FillEllipse(dotBrush, x - DrawingResources.FontSize, y - DrawingResources.FontSize, DrawingResources.FontSize * 2, DrawingResources.FontSize * 2) 'マウスポインター辺りに〇を描く。
                End Using
                g.Dispose()
                Call RenderOverlay()
                ' Updated after rendering, so the next segment starts where this one ended.
                lastX = x 'lastX = X
                lastY = y 'lastY = Y
            ElseIf DrawingResources.ActiveTool = 1 Then
                '消しゴムツール
                If x < 0 Then x = 0
                If x > DrawingResources.PrimaryBitmap.Width - 1 Then x = DrawingResources.PrimaryBitmap.Width - 1
                If y < 0 Then y = 0
                If y > DrawingResources.PrimaryBitmap.Height - 1 Then y = DrawingResources.PrimaryBitmap.Height - 1

                Dim x1 As Integer = x - DrawingResources.FontSize * 2 '消しゴム範囲
                Dim y1 As Integer = y - DrawingResources.FontSize * 2
                Dim x2 As Integer = x + DrawingResources.FontSize * 2
                Dim y2 As Integer = y + DrawingResources.FontSize * 2
                If x1 < 0 Then x1 = 0
                If x2 > DrawingResources.PrimaryBitmap.Width - 1 Then x2 = DrawingResources.PrimaryBitmap.Width - 1
                If y1 < 0 Then y1 = 0
                If y2 > DrawingResources.PrimaryBitmap.Height - 1 Then y2 = DrawingResources.PrimaryBitmap.Height - 1

                ' Erasing writes the same alpha-2 black used for the blank canvas, so erased areas
                ' stay clickable. With FontSize 30, each move sets 121 x 121 = 14641 pixels.
                Dim eraseColor As Color = Color.FromArgb(2, 0, 0, 0)
                Dim px, py As Integer
                For px = x1 To x2 '消しゴム範囲内の画素を置き換える
                    For py = y1 To y2
                        DrawingResources.PrimaryBitmap.SetPixel(px, py, eraseColor)
                    Next
                Next
                Call RenderOverlay()
            ElseIf DrawingResources.ActiveTool = 2 Then
            End If

        End If
    End Sub
    ''' <summary>
    ''' Rebuilds SecondaryBitmap from scratch on each call, then pushes it to the screen;
    ''' PrimaryBitmap itself is never altered here.
    ''' </summary>
    Public Sub RenderOverlay()
        Dim textSize As SizeF
        '描画
        If DrawingResources.SecondaryBitmap IsNot Nothing Then DrawingResources.SecondaryBitmap.Dispose()
        DrawingResources.SecondaryBitmap = New Bitmap(DrawingResources.PrimaryBitmap.Width, DrawingResources.PrimaryBitmap.Height)
        Dim g As Graphics
        g = Graphics.FromImage(DrawingResources.SecondaryBitmap)
        Dim ColorMatrix1 As New ColorMatrix()
        ' Matrix33 scales alpha only: with Opacity 200, an opaque stroke pixel 255 is drawn at
        ' about 200.
        ColorMatrix1.Matrix33 = Opacity / 255
        Dim ImgAttr As New ImageAttributes()
        ImgAttr.SetColorMatrix(ColorMatrix1)
        Dim rect As New Rectangle(0, 0, DrawingResources.PrimaryBitmap.Width, DrawingResources.PrimaryBitmap.Height)
        g.DrawImage(DrawingResources.PrimaryBitmap, rect, 0, 0, DrawingResources.PrimaryBitmap.Width, DrawingResources.PrimaryBitmap.Height, GraphicsUnit.Pixel, ImgAttr)
        ImgAttr.Dispose()
        ' Now.Second And 3 cycles 0 to 3, one step per second. Phase 0 hides the label, giving a
        ' blink; phases 1, 2 and 3 draw it white, red and yellow.
        Dim phase As Integer = Now.Second And 3
        If phase <> 0 Then
            Dim labelFontSize As Integer = 20 * ViewerState.LabelScale
            Dim label As String = "落書き中"
            Dim labelFont As New Font(Control.DefaultFont.Name, labelFontSize)
            textSize = g.MeasureString(label, labelFont)
            Dim textWidth As Integer = textSize.Width
            Dim textHeight As Integer = textSize.Height
            Dim margin As Integer = 15
            Dim labelBrush As New SolidBrush(Color.FromArgb(150, 255, 255, 255))
            If phase = 2 Then
                labelBrush.Dispose()
                labelBrush = New SolidBrush(Color.FromArgb(150, 255, 0, 0))
            ElseIf phase = 3 Then
                labelBrush.Dispose()
                labelBrush = New SolidBrush(Color.FromArgb(150, 255, 255, 0))
            End If
            g.DrawString(label, labelFont, labelBrush, 0 + margin, 0 + margin) '左上
            ' Corner positions come from SelectedIndex and PreviousIndex, with each label's own
            ' measured size and the margin subtracted.
            g.DrawString(label, labelFont, labelBrush, ViewerState.SelectedIndex - textSize.Width - margin, ViewerState.PreviousIndex - textSize.Height - margin) '右下
            g.DrawString(label, labelFont, labelBrush, 0 + margin, ViewerState.PreviousIndex - textSize.Height - margin) '左下
            g.DrawString(label, labelFont, labelBrush, ViewerState.SelectedIndex - textSize.Width - margin, 0 + margin) '右上
            labelBrush.Dispose()
            labelFont.Dispose()
        End If

        '----落書き開始10秒以内なら落書き真ん中に表示-----
        If DateAdd(DateInterval.Second, 10, startTime) > Now Then
            '文字の大きさ
            Dim bannerFontSize As Integer = 180 * ViewerState.LabelScale
            Dim area As Rectangle = ViewerState.RectPairs(ViewerState.ClickCount).Bounds
            Dim bannerBrush As New SolidBrush(Color.FromArgb(100, 255, 0, 0))
            Dim bannerPen As New Pen(Color.FromArgb(100, 255, 0, 0), 20)
            Dim bannerFont As New Font(Control.DefaultFont.Name, bannerFontSize)
            Dim bannerSize As SizeF = g.MeasureString("落書き", bannerFont)
            g.DrawString("落書き", bannerFont, bannerBrush, area.Width / 2 - bannerSize.Width / 2, area.Height / 2 - bannerSize.Height / 2)
            g.DrawRectangle(bannerPen, 0, 0, DrawingResources.PrimaryBitmap.Width, DrawingResources.PrimaryBitmap.Height)
            bannerFont.Dispose()
            bannerBrush.Dispose()
            bannerPen.Dispose()
        End If
        '------筆跡表示、消しゴム範囲を表示する-----
        If DrawingResources.ActiveTool = 0 Then '筆先を表示する
            Using outlinePen As New Pen(Color.Black, 4), innerPen As New Pen(Color.White, 2)
                g.DrawEllipse(outlinePen, cursorX - DrawingResources.FontSize, cursorY - DrawingResources.FontSize, DrawingResources.FontSize * 2, DrawingResources.FontSize * 2)
                g.DrawEllipse(innerPen, cursorX - DrawingResources.FontSize, cursorY - DrawingResources.FontSize, DrawingResources.FontSize * 2, DrawingResources.FontSize * 2)
            End Using
        ElseIf DrawingResources.ActiveTool = 1 Then ' 消しゴム範囲を表示する
            Using outlinePen As New Pen(Color.Black, 4), innerPen As New Pen(Color.White, 2)
                g.DrawRectangle(outlinePen, cursorX - DrawingResources.FontSize * 2, cursorY - DrawingResources.FontSize * 2, DrawingResources.FontSize * 4, DrawingResources.FontSize * 4)
                g.DrawRectangle(innerPen, cursorX - DrawingResources.FontSize * 2, cursorY - DrawingResources.FontSize * 2, DrawingResources.FontSize * 4, DrawingResources.FontSize * 4)
            End Using
        ElseIf DrawingResources.ActiveTool = 2 Then
            g.DrawImage(DrawingResources.PreviewBitmap, cursorX, cursorY)
        End If

        '画面の更新
        g.DrawImage(OverlayBitmap, 0, 0, DrawingResources.PrimaryBitmap.Width, DrawingResources.PrimaryBitmap.Height)
        g.Dispose()

        '描画する。
        Call ShowLayeredBitmap(DrawingResources.SecondaryBitmap)
    End Sub
    ''' <summary>
    ''' Each tick polls cursor movement, pins the form in place, and checks the idle timeout and the
    ''' clipboard while IsActive holds.
    ''' </summary>
    Private Sub TickTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TickTimer.Tick
        Dim x, y As Integer


        '-------------------マウスが動いたかをチェックする。
        x = Cursor.Position.X
        y = Cursor.Position.Y
        ' The screen cursor is polled, so movement anywhere on screen, even outside the canvas,
        ' counts as activity.
        If (x <> mouseX) Or (y <> mouseY) Then ''マウスが動く限りは
            mouseX = x
            mouseY = y
            LastActivity = Now '最後のマウス描画受信日時を更新する
        End If

        '------------------------
        If Location <> fixedLocation Then Location = fixedLocation '勝手に移動するな
        '------------------------
        Dim elapsed As Long
        If IsActive = True Then
            ' The elapsed time is in whole seconds; Math.Abs keeps a backward clock change from
            ' giving a negative value.
            elapsed = DateDiff(DateInterval.Second, LastActivity, Now)
            elapsed = Math.Abs(elapsed)
            If elapsed > timeoutSeconds Then '動きが検出できないときは制限時間経過とみなし
                '現在描画中の場合
                Static firstTime As Boolean = True
                If firstTime = True Then '一回だけ処理
                    firstTime = False
                    paintSettings.SaveTempImage()
                    App.Settings.Core.Imaging2.CanvasController.UpdateTimer.Enabled = True
                    Call ViewerState.ShowWarning("長時間未操作なので強制終了します")
                    paintSettings.ExitApplication()
                End If
            End If
            ' A clipboard change ends the session: clearing IsActive stops these checks, then mode
            ' 1 is set and ConfirmDrawing runs.
            If ViewerState.ClipboardInstance.IsChanged(False) Then
                Call ViewerState.ClipboardInstance.Reset()
                IsActive = False
                App.Settings.Core.Imaging2.CanvasController.SetMode(1)
                paintSettings.ConfirmDrawing()
            End If
        End If
    End Sub

End Class
