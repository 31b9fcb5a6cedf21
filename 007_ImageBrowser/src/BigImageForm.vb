''' <summary>
''' Shows AppState.ViewerBitmap in a viewer window that the user can drag, size to the image, fade
''' in and out, and overlay with file details. Painting depends on AppState.QualityLevel: at level 1
''' the PictureBox shows its own clone of the bitmap; at any other level the Paint handler scales
''' the bitmap itself, using ComputeAspectFit and MainForm.SetInterpolationMode. The mouse handlers
''' share the press position and the current position. They use them to tell a click, which steps
''' CGBigType through overlay levels 0 to 6, from a drag, which moves the window inside bounds taken
''' from AppState or the screen. A 140x140 hot zone at the top-right corner shows an icon, and
''' pressing there closes the window; a close by the user only hides the form. BigTimer advances
''' MainForm's animation and repaints when MainForm raises HasNewFrame.
''' </summary>
Public Class BigImageForm

    ''' <summary>
    ''' Pixel size of the source image. The overlay percentage and FitWindowToImage divide by these,
    ''' so they must be set before either runs.
    ''' </summary>
    Public OriginalWidth As Integer
    Public OriginalHeight As Integer

    ''' <summary>
    ''' Metadata strings and the byte count shown in the overlay. Each appears only once CGBigType
    ''' reaches its level.
    ''' </summary>
    Public CreatedAt As String
    Public ModifiedAt As String
    Public Rating As String
    Public FileSize As Integer
    Public FolderName As String

    ''' <summary>
    ''' First overlay line, shown at every level from 1 up. FileSizeLabel follows the formatted byte
    ''' count at level 3.
    ''' </summary>
    Public BaseText As String
    Public FileSizeLabel As String

    ''' <summary>
    ''' Press point in PictureBox coordinates, used as the drag anchor. MouseMove subtracts it from
    ''' the cursor to get the move offset.
    ''' </summary>
    Private MovePcode As Integer
    Private MovePcodeZ As Integer

    Private DownWindowWidth As Integer
    Private DownWindowHeight As Integer

    ''' <summary>
    ''' Outer window width and height, refreshed on load and resize. The drag clamps subtract them
    ''' so that the right and bottom edges stay inside their bounds.
    ''' </summary>
    Private AppDeatop右 As Integer
    Private AppDeatop下 As Integer

    ''' <summary>
    ''' Working area of the primary screen captured at load. It is the right and bottom bound for a
    ''' compact-layout drag.
    ''' </summary>
    Public _screenWidth As Integer
    Public _screenHeight As Integer

    Private RDown座標X As Integer
    Private RDown座標Y As Integer

    Private Oomae As Boolean
    Private DragFlagA As Boolean
    Private DragFlagB As Boolean
    Private DragFlagC As Boolean
    Private SanDai As Boolean = False

    ''' <summary>
    ''' Target window position during a drag. It is seeded from the form at press time and at load,
    ''' then moved and clamped by MouseMove.
    ''' </summary>
    Public _windowLeft As Integer
    Public _windowTop As Integer

    ''' <summary>
    ''' Cleared when the user closes the window, which only hides it.
    ''' </summary>
    Public Shown As Boolean = False
    Public TopMostEnabled As Boolean = True

    ''' <summary>
    ''' Overlay detail level, 0 to 6, where 0 draws no text. Clicks step it, InfoMenuItem jumps to
    ''' 6, and sizing changes reset it to 0.
    ''' </summary>
    Private CGBigType As Integer = 5
    ''' <summary>
    ''' Two-deep history of CGBigType, shifted at each press that lands within 10 pixels of the
    ''' previous press.
    ''' </summary>
    Private XY褒めて下しあ2 As Integer = 5
    Private XY褒めて下しあ3 As Integer = 5

    ''' <summary>
    ''' Press position as e.X/e.Y plus the window's Left/Top. A negative value means no press is
    ''' recorded, so MouseMove seeds it again on its first left-button move.
    ''' </summary>
    Private MouseDown座標X As Integer = -1000
    Private MouseDown座標Y As Integer = -1000

    ''' <summary>
    ''' Latest cursor position in the same coordinates as the press. The press-to-latest Manhattan
    ''' distance decides whether a gesture counts as a click.
    ''' </summary>
    Private MouseUp座標X As Integer = -1000
    Private MouseUp座標Y As Integer = -1000

    ''' <summary>
    ''' True while the cursor is in the top-right hot zone. Paint draws the close icon from it, and
    ''' MouseDown closes the window when it is set.
    ''' </summary>
    Private AppMonocYtoR As Boolean = False
    ''' <summary>
    ''' Hot-zone state at the last repaint, so MouseMove repaints only when the state changes.
    ''' </summary>
    Private AppMonazG As Boolean = False
    ''' <summary>
    ''' True when the last press moved less than 10 pixels. Click cycles the overlay only then, so a
    ''' drag does not change it.
    ''' </summary>
    Private FormBig区間清掃 As Boolean = False

    ''' <summary>
    ''' Raised only for the length of a BigTimer tick.
    ''' </summary>
    Public _isLoading As Boolean = False

    ''' <summary>
    ''' Placeholder the PictureBox receives at every quality level except 1, where Paint draws the
    ''' real image itself.
    ''' </summary>
    Private BigCGGazoBitmapS As New System.Drawing.Bitmap(10, 10)

    ''' <summary>
    ''' Quality-name line appended to the level-6 overlay for animated images. 品質_切り替え sets it.
    ''' </summary>
    Private 画像品質DEBUG As String = ""

    Private Sub BigImageForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Other close reasons fall through and the form closes normally.
        If e.CloseReason <> CloseReason.UserClosing Then Exit Sub
        ' FadeOut leaves opacity at 0.0625, so the next FadeIn animates again.
        FadeOut()

        Me.Hide()
        Shown = False

        BigTimer.Enabled = False
        MainForm.LaunchViewerCheckBox.Checked = False

        ' Cancelling keeps the form instance alive for reuse, hidden, with its timer stopped and
        ' MainForm's checkbox cleared.
        e.Cancel = True
    End Sub

    Private Sub BigImageForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Near-invisible start; FadeIn animates only while opacity is 0.1 or lower.
        Me.Opacity = 0.001

        CGBigType = 0

        CorrectionMenuItem.Checked = AppState.IsEnabled

        Me.TopMost = TopMostEnabled

        BigPictureBox.Width = Me.ClientSize.Width
        BigPictureBox.Height = Me.ClientSize.Height


        ContextMenu.Font = MainForm.ContextMenuStrip1.Font

        ' Outer size used by the drag clamps. The Resize handler keeps it current.
        AppDeatop右 = Me.Width
        AppDeatop下 = Me.Height


        Dim deskT As Rectangle
        ' My.Computer.Screen is the primary screen; FitWindowToImage uses the screen chosen in
        ' MainForm instead.
        deskT = My.Computer.Screen.WorkingArea
        _screenWidth = deskT.Width
        _screenHeight = deskT.Height


        _windowLeft = Me.Left
        _windowTop = Me.Top


        ' AppState.QualityNames indices 1 to 8 match QualityLevel values 1 to 8.
        NormalQualityItem.Text = AppState.QualityNames(1)

        MosaicQualityItem.Text = AppState.QualityNames(2)

        LowQualityItem.Text = AppState.QualityNames(3)

        HighQualityItem.Text = AppState.QualityNames(4)

        ShrinkHq1Item.Text = AppState.QualityNames(7)

        ShrinkHq2Item.Text = AppState.QualityNames(8)

        EnlargeHq1Item.Text = AppState.QualityNames(5)

        EnlargeHq2Item.Text = AppState.QualityNames(6)

    End Sub

    Private Sub BigImageForm_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize

        ' Keeps the PictureBox filling the client area, because Paint and the hot-zone test use
        ' its size as the view size.
        BigPictureBox.Width = Me.ClientSize.Width
        BigPictureBox.Height = Me.ClientSize.Height
        AppDeatop右 = Me.Width
        AppDeatop下 = Me.Height

    End Sub


    Private Sub BigImageForm_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeEnd


    End Sub

    Private Sub BigPictureBox_Click(sender As Object, e As System.EventArgs) Handles BigPictureBox.Click

        ' A press that moved 10 pixels or more counts as a drag, and the overlay stays as it is.
        If FormBig区間清掃 = False Then
            Return
        End If

        ' Cycles 0,1,…,6 and then back to 0; for example, a click at 6 gives 7, which wraps to 0.
        CGBigType = CGBigType + 1
        If CGBigType >= 7 Then
            CGBigType = 0
        End If

        RefreshPreview()

    End Sub


    Private Sub BigPictureBox_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles BigPictureBox.MouseDown

        ' Down and up start equal, so the gesture distance is 0 until the mouse moves.
        MouseDown座標X = e.X + Me.Left
        MouseDown座標Y = e.Y + Me.Top

        MouseUp座標X = e.X + Me.Left
        MouseUp座標Y = e.Y + Me.Top

        RefreshPreview()

        ' Statics are initialised on the first press only. After that they hold the previous press
        ' point for the 10-pixel repeat test below.
        Static Zengara抜き座標X As Integer = e.X
        Static Zengara抜き座標Y As Integer = e.Y

        Dim Zengara移動距離 As Integer
        Zengara移動距離 = Math.Abs(Zengara抜き座標X - e.X) + Math.Abs(Zengara抜き座標Y - e.Y)

        If Zengara移動距離 < 10 Then

            XY褒めて下しあ3 = XY褒めて下しあ2
            XY褒めて下しあ2 = CGBigType
        End If

        Zengara抜き座標X = e.X
        Zengara抜き座標Y = e.Y


        ' The window moves with the cursor, so the cursor stays near this anchor and e.X minus it
        ' is the per-move offset.
        MovePcode = e.X
        MovePcodeZ = e.Y

        ' Multiplying Left and Top by zero leaves just the window width and height.
        DownWindowWidth = Me.Left * 0 + Me.Width
        DownWindowHeight = Me.Top * 0 + Me.Height

        Oomae = False
        DragFlagA = False
        DragFlagB = False
        DragFlagC = False
        SanDai = False

        ' Restarts the drag from the window's actual position.
        _windowLeft = Me.Left
        _windowTop = Me.Top

        If AppMonocYtoR = True Then

            ' A press in the hot zone swaps in a blank bitmap and closes the form. Close raises
            ' FormClosing, whose handler fades the window out and hides it.
            BigPictureBox.Image = New System.Drawing.Bitmap(100, 100)

            Me.Close()
        End If



    End Sub

    Private Sub BigPictureBox_MouseLeave(sender As Object, e As System.EventArgs) Handles BigPictureBox.MouseLeave

        ' Clearing the flag and repainting removes the hot-zone icon once the cursor leaves the
        ' box.
        AppMonocYtoR = False

        RefreshPreview()
    End Sub

    Private Sub BigPictureBox_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles BigPictureBox.MouseMove


        ' With no button held, MouseMove only tracks the hot zone; the dragging code below needs a
        ' button.
        If e.Button = Windows.Forms.MouseButtons.None Then


            Dim マウス座標X = e.X
            Dim マウス座標Y = e.Y


            ' The hot zone is the 140x140 square at the top-right corner. Repainting happens only
            ' when entering or leaving it and AppState.IsAnimated is false, not on every move.
            If マウス座標X > BigPictureBox.Width - 140 And マウス座標Y < 140 Then

                AppMonocYtoR = True

            Else
                AppMonocYtoR = False
            End If


            If AppState.IsAnimated = False Then
                If AppMonazG <> AppMonocYtoR Then
                    AppMonazG = AppMonocYtoR
                    RefreshPreview()
                End If


            End If

        End If

        If e.Button = Windows.Forms.MouseButtons.None Then
            Return
        End If

        Static uX As Integer = e.X
        Static uY As Integer = e.Y

        ' Example: pressing at (50,30) and moving to (58,27) gives uX = 8 and uY = -3, so the
        ' window shifts 8 right and 3 up.
        uX = e.X - MovePcode
        uY = e.Y - MovePcodeZ


        '左クリックの場合
        If e.Button = Windows.Forms.MouseButtons.Left Then


            ' After MouseUp resets the press point to -10000, the first left-button move records a
            ' fresh one.
            If MouseDown座標X < 0 And MouseDown座標Y < 0 Then

                MouseDown座標X = e.X + Me.Left
                MouseDown座標Y = e.Y + Me.Top

            End If

            MouseUp座標X = e.X + Me.Left
            MouseUp座標Y = e.Y + Me.Top

            Dim Zengara移動距離 As Integer
            Zengara移動距離 = Math.Abs(MouseDown座標X - MouseUp座標X) + Math.Abs(MouseDown座標Y - MouseUp座標Y)

            ' The Manhattan distance from press to cursor decides whether the gesture is a click,
            ' with the same test as MouseUp.
            If Zengara移動距離 < 10 Then

                FormBig区間清掃 = True
            Else

                FormBig区間清掃 = False
            End If


            If uX <> MovePcode Or uY <> MovePcodeZ Then
                SanDai = True
            End If


            ' In this mode the window is kept between AppState.WindowWidth/Height and that plus
            ' OffsetX/OffsetY.
            If AppState.IsLoading = True Then


                If uX <> 0 Or uY <> 0 Then
                    ' Example: WindowWidth 100, OffsetX 1000, window width 300, left 750. A move
                    ' of +20 gives 770, which passes; a move of +60 gives 810+300 >= 1100, which
                    ' snaps the left edge to 800.
                    If Me._windowLeft + uX <= AppState.WindowWidth Then
                        _windowLeft = 0 + AppState.WindowWidth

                    ElseIf Me._windowLeft + uX + AppDeatop右 >= AppState.WindowWidth + AppState.OffsetX Then

                        _windowLeft = 0 - AppDeatop右 + AppState.WindowWidth + AppState.OffsetX

                    ElseIf Me._windowLeft + uX > AppState.WindowWidth And Me._windowLeft + uX + AppDeatop右 < AppState.WindowWidth + AppState.OffsetX Then

                        _windowLeft = Me._windowLeft + uX

                    End If

                    If Me._windowTop + uY <= AppState.WindowHeight Then
                        _windowTop = 0 + AppState.WindowHeight

                    ElseIf Me._windowTop + uY + AppDeatop下 >= AppState.WindowHeight + AppState.OffsetY Then

                        _windowTop = 0 - AppDeatop下 + AppState.WindowHeight + AppState.OffsetY

                    ElseIf Me._windowTop + uY > AppState.WindowHeight And Me._windowTop + uY + AppDeatop下 < AppState.WindowHeight + AppState.OffsetY Then

                        _windowTop = Me._windowTop + uY

                    End If


                    Me.Location = New Point(_windowLeft, _windowTop)
                    Me.Location = New Point(_windowLeft, _windowTop)


                End If
            Else
                ' A drag outside compact layout does not move the window.
                If MainForm.IsCompactLayout = True Then


                    If uX <> 0 Or uY <> 0 Then
                        ' A left edge at or within ItemWidth of the screen edge snaps to 0. For
                        ' example, with ItemWidth 20, a new left of 15 becomes 0.
                        If Me._windowLeft + uX <= AppState.ItemWidth Then
                            _windowLeft = 0

                        ElseIf Me._windowLeft + uX + AppDeatop右 >= _screenWidth Then

                            ' Keeps the right edge on the primary screen's working-area width.
                            _windowLeft = _screenWidth - AppDeatop右


                        ElseIf Me._windowLeft + uX > AppState.ItemWidth And Me._windowLeft + uX + AppDeatop右 < _screenWidth Then

                            _windowLeft = Me._windowLeft + uX

                        End If

                        ' The same snapping vertically, with ItemHeight and the working-area
                        ' height.
                        If Me._windowTop + uY <= AppState.ItemHeight Then
                            _windowTop = 0

                        ElseIf Me._windowTop + uY + AppDeatop下 >= _screenHeight Then


                            _windowTop = _screenHeight - AppDeatop下

                        ElseIf Me._windowTop + uY > AppState.ItemHeight And Me._windowTop + uY + AppDeatop下 < _screenHeight Then

                            _windowTop = Me._windowTop + uY

                        End If

                        Me.Location = New Point(_windowLeft, _windowTop)

                    End If
                End If
            End If


        ElseIf e.Button = Windows.Forms.MouseButtons.Right Then



        End If

    End Sub

    Private Sub BigPictureBox_MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles BigPictureBox.MouseUp

        Dim Zengara移動距離 As Integer
        ' Uses the last position recorded by MouseDown or MouseMove, not the release point in e.
        Zengara移動距離 = Math.Abs(MouseDown座標X - MouseUp座標X) + Math.Abs(MouseDown座標Y - MouseUp座標Y)

        If Zengara移動距離 < 10 Then

            FormBig区間清掃 = True
        Else

            FormBig区間清掃 = False
        End If

        ' The sentinel tells MouseMove to record a new press point.
        MouseDown座標X = -10000
        MouseDown座標Y = -10000
    End Sub

    Private Sub BigPictureBox_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles BigPictureBox.Paint


        Try

            ' At level 1 the PictureBox draws its own Image in Zoom mode, so only the frame is
            ' added. Other levels draw ViewerBitmap here after MainForm's shadow draw with
            ' the current QualityLevel.
            If AppState.QualityLevel = 1 Then
                表示品質_標準(e.Graphics)
            Else
                表示品質_通常(e.Graphics)
            End If


            ' Frame around the whole view area, drawn at every quality level.
            e.Graphics.DrawRectangle(Pens.Gray, 0, 0, BigPictureBox.Width, BigPictureBox.Height)

            If AppMonocYtoR = True Then

                ' The 40x40 icon sits in the box's top-right corner, inside the 140x140 hot zone
                ' that MouseMove tests.
                Dim 付いて下座標X2 As Integer = BigPictureBox.Width - 40
                Dim 付いて下座標Y2 As Integer = 0


                e.Graphics.FillRectangle(Brushes.Orange, 付いて下座標X2, 付いて下座標Y2, 40, 40)
                e.Graphics.DrawImage(AppState.UnreadableBitmap, 付いて下座標X2, 付いて下座標Y2, 40, 40)

            End If


            ' Level 0 shows only the image, the frame and the optional icon.
            If CGBigType = 0 Then
                Return
            End If

            Dim 比率X As Single
            Dim 比率Y As Single
            Dim 比率 As Single


            比率X = Int((BigPictureBox.Width / OriginalWidth * 10 * 100)) / 10
            比率Y = Int((BigPictureBox.Height / OriginalHeight * 10 * 100)) / 10

            比率 = 100

            ' Whichever axis limits the fit gives the percentage. For example, a 800x600 box
            ' showing a 1600x800 image is width-limited: 800/1600*1000 = 500, then /10 = 50.0%.
            If (BigPictureBox.Width / BigPictureBox.Height) <= (OriginalWidth / OriginalHeight) Then

                比率 = 比率X
            Else

                比率 = 比率Y
            End If


            ' Percent to multiple, with one decimal cut off: 50.0 becomes Int(5)/10 = 0.5, and
            ' 123.4 becomes Int(12.34)/10 = 1.2.
            Dim 比率1 As Single
            比率1 = Int(比率 / 10) / 10


            Dim 表示品質 As String

            If CGBigType >= 1 Then

                表示品質 = BaseText

            End If


            ' Each level keeps all the lines of the levels below it and adds its own, separated by
            ' blank lines.
            If CGBigType >= 2 Then
                表示品質 = 表示品質 + vbNewLine + vbNewLine
                表示品質 = 表示品質 + "元型サイズ  ( " & OriginalWidth & " × " & OriginalHeight & " )  " & 比率 & " %  約 " & 比率1 & "倍"

            End If


            If CGBigType >= 3 Then
                表示品質 = 表示品質 + vbNewLine + vbNewLine
                表示品質 = 表示品質 + "ファイルサイズ   " & Format(FileSize, "#,#") & " Bytes  約 " & FileSizeLabel

            End If


            If CGBigType >= 4 Then
                表示品質 = 表示品質 + vbNewLine + vbNewLine
                表示品質 = 表示品質 + "作成日時  " & CreatedAt
                表示品質 = 表示品質 + vbNewLine + vbNewLine
                表示品質 = 表示品質 + "更新日時  " & ModifiedAt

            End If


            If CGBigType >= 5 Then
                表示品質 = 表示品質 + vbNewLine + vbNewLine
                表示品質 = 表示品質 + "フォルダ名 : " & FolderName

            End If


            If CGBigType >= 6 Then
                ' The level-6 lines are added only while MainForm reports an animated image;
                ' otherwise level 6 shows the same text as level 5.
                If MainForm.IsAnimated = True Then
                    表示品質 = 表示品質 + vbNewLine + vbNewLine
                    表示品質 = 表示品質 + "フレーム数　" & MainForm.FrameCount & " 枚"

                    表示品質 = 表示品質 + vbNewLine + vbNewLine
                    表示品質 = 表示品質 + "再生秒数　" & AppState.AnimationSeconds & " 秒"

                    表示品質 = 表示品質 + vbNewLine + vbNewLine
                    表示品質 = 表示品質 + 画像品質DEBUG

                End If


            End If

            ' The font size follows AppState.MinScale, so the overlay grows with the display
            ' scale.
            Dim rect3 As New Font(Control.DefaultFont.Name, CSng(15 * AppState.MinScale), FontStyle.Bold)
            Dim B As System.Drawing.Brush = New System.Drawing.SolidBrush(Color.White)


            Dim X座標 As Integer = 2
            Dim Y座標 As Integer = 2

            ' Nine white copies offset by up to 1 pixel, plus four at 2 pixels, make a halo so
            ' that the black text drawn last reads over any image.
            For ox = -1 To 1
                For oy = -1 To 1
                    e.Graphics.DrawString(表示品質, rect3, B, X座標 - ox, Y座標 - oy)

                Next
            Next

            e.Graphics.DrawString(表示品質, rect3, B, X座標 - 2, Y座標 - 0)
            e.Graphics.DrawString(表示品質, rect3, B, X座標 + 2, Y座標 - 0)
            e.Graphics.DrawString(表示品質, rect3, B, X座標 - 0, Y座標 - 2)

            e.Graphics.DrawString(表示品質, rect3, B, X座標 - 0, Y座標 + 2)

            Dim brush1 As New SolidBrush(Color.Black)

            e.Graphics.DrawString(表示品質, rect3, brush1, X座標 - 0, Y座標 - 0)


            ' Levels 5 and 6 also show the rating line below the text.
            If CGBigType <= 4 Then
                Return
            End If


            '評価を表示
            表示品質 = 表示品質 + vbNewLine + "#"

            'フォントに関する情報を取得するSizeFを複数個取得
            Dim f3 As SizeF = e.Graphics.MeasureString(表示品質, rect3)

            ' Measuring the text plus one more line "#" puts the rating one line below the last
            ' overlay line.
            X座標 = X座標 + (f3.Width * 0)
            Y座標 = Y座標 + f3.Height

            表示品質 = Rating
            ' "_" marks an unrated file; it shows a placeholder text in black on a white halo
            ' instead of yellow on red.
            If 表示品質 = "_" Then

                表示品質 = "評価なし"
            End If
            Dim brush3 As New SolidBrush(Color.Red)

            If Rating = "_" Then
                brush3 = New SolidBrush(Color.White)
            End If

            For ox = -1 To 1
                For oy = -1 To 1
                    e.Graphics.DrawString(表示品質, rect3, brush3, X座標 - ox, Y座標 - oy)

                Next
            Next

            e.Graphics.DrawString(表示品質, rect3, brush3, X座標 - 2, Y座標 - 0)
            e.Graphics.DrawString(表示品質, rect3, brush3, X座標 + 2, Y座標 - 0)
            e.Graphics.DrawString(表示品質, rect3, brush3, X座標 - 0, Y座標 - 2)

            e.Graphics.DrawString(表示品質, rect3, brush3, X座標 - 0, Y座標 + 2)

            Dim brush2 As New SolidBrush(Color.Yellow)

            If Rating = "_" Then
                brush2 = New SolidBrush(Color.Black)
            End If

            e.Graphics.DrawString(表示品質, rect3, brush2, X座標 - 0, Y座標 - 0)

        Catch ex As Exception

        End Try

    End Sub

    Public Sub FadeIn()

        ' A window that is already visible only gets full opacity.
        If Me.Opacity > 0.1 Then

        Else


            ' Repaints before showing, so the fade reveals the current image and overlay.
            Call RefreshPreview()


            ' Sixteen steps, from 1/256 to 241/256, each 10 ms, block the UI thread for about 160
            ' ms before opacity is set to 1.
            For Fadein As Integer = 1 To 256 Step 16

                Dim p4 As Single
                p4 = Fadein / 256
                Me.Opacity = p4

                Threading.Thread.Sleep(10)

            Next
        End If
        Me.Opacity = 1


    End Sub

    Public Sub FadeOut()

        ' An already faded window returns at once, so repeated closes skip the animation.
        If Me.Opacity <= 0.1 Then
            Return
        End If

        Call RefreshPreview()

        ' Steps from 256/256 down to 16/256 and stops there without reaching 0. The window stays
        ' slightly visible until the caller hides it.
        For Fadein As Integer = 256 To 1 Step -16

            Dim p4 As Single
            p4 = Fadein / 256
            Me.Opacity = p4

            Threading.Thread.Sleep(10)

        Next

    End Sub

    Private Sub OriginalSizeMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles OriginalSizeMenuItem.Click

        MainForm.ShowOriginalSizeCheckBox.Checked = True

        OriginalSizeMenuItem.Checked = True
        BigDisplayItem.Checked = False

        ' Compact layout is the mode in which a drag moves the window while AppState.IsLoading is
        ' false.
        MainForm.IsCompactLayout = True

    End Sub

    Public Sub FitWindowToImage()

        ' Static guard that makes a nested call return at once while a fit is in progress.
        Static ダブルクリック中 As Boolean = False

        Dim スクリーン As Screen

        Dim sizer1 As Int32 '今回の引数のサイズ
        Dim sizer2 As Int32 '今回の引数のサイズ

        Dim newPicBox幅 As Int32
        Dim newPicBox高さ As Int32

        Dim ダブルクリック前 As Rectangle


        If ダブルクリック中 = True Then

            Return
        Else
            ダブルクリック中 = True
        End If

        スクリーン = CType(MainForm.MultiDisplayComboBox.Items(AppState.SelectedIndex), Screen)

        ダブルクリック前 = スクリーン.WorkingArea ' ★Screenのクラス情報から、スクリーン範囲を収得。
        '' 新しい既定のスクリーンサイズに合わせて開くウインドウのサイズも変える。
        Dim 元型幅 As Integer = Me.Width
        Dim 元型高さ As Integer = Me.Height

        sizer1 = ClientSize.Width
        sizer2 = ClientSize.Height

        Dim 前回のボーダーサイズ幅 As Integer

        Dim 前回のボーダーサイズ高さ As Integer

        前回のボーダーサイズ幅 = 元型幅 - sizer1

        前回のボーダーサイズ高さ = 元型高さ - sizer2

        newPicBox幅 = OriginalWidth
        newPicBox高さ = OriginalHeight

        ' Only when AppState.IsLoading is false does the fit leave room for MainForm; the
        ' screen-edge limits below apply in both cases.
        If AppState.IsLoading = True Then

        Else
            '画面比率による幅優先の挙動

            If ダブルクリック前.Width >= ダブルクリック前.Height Then

                ' Example: image 2000x1000, work area 1920x1080, MainForm 400 wide, border 16x39.
                ' The width limit is 1920-400-16 = 1504, so the size becomes 1504x752; 752 stays
                ' under 1080-39, so the height is kept.
                If newPicBox幅 >= ダブルクリック前.Width - MainForm.Width - 前回のボーダーサイズ幅 Then

                    newPicBox幅 = ダブルクリック前.Width - MainForm.Width - 前回のボーダーサイズ幅


                    newPicBox高さ = (newPicBox幅 / OriginalWidth * OriginalHeight)
                End If

                If newPicBox高さ >= ダブルクリック前.Height - 前回のボーダーサイズ高さ Then

                    ' (H - border)/OriginalHeight*OriginalHeight is just the available height; the
                    ' width gets the same scale.
                    newPicBox高さ = (ダブルクリック前.Height - 前回のボーダーサイズ高さ) / OriginalHeight * OriginalHeight

                    newPicBox幅 = (ダブルクリック前.Height - 前回のボーダーサイズ高さ) / OriginalHeight * OriginalWidth
                End If
            Else
                '画面比率による高さ優先の挙動

                If newPicBox高さ >= ダブルクリック前.Height - MainForm.Height - 前回のボーダーサイズ高さ Then

                    newPicBox高さ = ダブルクリック前.Height - MainForm.Height - 前回のボーダーサイズ高さ

                    newPicBox幅 = newPicBox高さ / OriginalHeight * OriginalWidth
                End If

                If newPicBox幅 >= ダブルクリック前.Width - 前回のボーダーサイズ幅 Then

                    newPicBox幅 = (ダブルクリック前.Width - 前回のボーダーサイズ幅) / OriginalWidth * OriginalWidth


                    newPicBox高さ = (ダブルクリック前.Width - 前回のボーダーサイズ幅) / OriginalWidth * OriginalHeight
                End If
            End If

        End If


        ' Final limits against the full working area, each scaling both sides so that the aspect
        ' ratio is kept.
        If newPicBox幅 + 前回のボーダーサイズ幅 >= ダブルクリック前.Width Then

            newPicBox幅 = OriginalWidth / OriginalWidth * (ダブルクリック前.Width - 前回のボーダーサイズ幅)

            newPicBox高さ = OriginalHeight / OriginalWidth * (ダブルクリック前.Width - 前回のボーダーサイズ幅)
        End If
        '同じく高さ
        If newPicBox高さ + 前回のボーダーサイズ高さ >= ダブルクリック前.Height Then

            newPicBox幅 = OriginalWidth / OriginalHeight * (ダブルクリック前.Height - 前回のボーダーサイズ高さ)

            newPicBox高さ = OriginalHeight / OriginalHeight * (ダブルクリック前.Height - 前回のボーダーサイズ高さ)
        End If


        Me.ClientSize = New System.Drawing.Size(newPicBox幅, newPicBox高さ)


        Dim sizerT1 As Int32 '今回の引数のサイズ
        Dim sizerT2 As Int32 '今回の引数のサイズ

        ' Windows may not grant the requested client size, so the size it actually applied is read
        ' back.
        sizerT1 = ClientSize.Width
        sizerT2 = ClientSize.Height


        If newPicBox幅 <> sizerT1 Or newPicBox高さ <> sizerT2 Then


            ' Whichever side was changed drives a recompute of the other from the aspect ratio
            ' before the size is set again.
            If newPicBox幅 <> sizerT1 Then

                newPicBox幅 = OriginalWidth / OriginalWidth * sizerT1

                newPicBox高さ = OriginalHeight / OriginalWidth * sizerT1
            Else

                newPicBox幅 = OriginalWidth / OriginalHeight * sizerT2

                newPicBox高さ = OriginalHeight / OriginalHeight * sizerT2
            End If

        End If
        Me.ClientSize = New System.Drawing.Size(newPicBox幅, newPicBox高さ)

        ' Resizing resets the overlay to 0, so the text is hidden.
        CGBigType = 0

        BigPictureBox.Refresh()

        ダブルクリック中 = False


    End Sub


    Private Sub BigDisplayItem_Click(sender As System.Object, e As System.EventArgs) Handles BigDisplayItem.Click

        MainForm.ShowOriginalSizeCheckBox.Checked = False

        OriginalSizeMenuItem.Checked = False
        BigDisplayItem.Checked = True
        MainForm.IsCompactLayout = False


        CGBigType = 0

        If AppState.IsLoading = True Then

            ' The window object held in AppState.BigImageWindow is maximized in loading mode and
            ' restored to normal size otherwise.
            AppState.BigImageWindow.WindowState = FormWindowState.Maximized
        Else


            AppState.BigImageWindow.WindowState = FormWindowState.Normal

        End If


    End Sub

    Private Sub InfoMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles InfoMenuItem.Click

        ' Jumps straight to the fullest overlay level.
        CGBigType = 6
        RefreshPreview()
    End Sub


    Private Sub BigTimer_Tick(sender As System.Object, e As System.EventArgs) Handles BigTimer.Tick

        ' Raises MainForm.IsLocked and marks the tick active before advancing the animation.
        MainForm.IsLocked = True
        _isLoading = True

        MainForm.TickAnimation()


        ' Runs once per raise of MainForm's flag, which is cleared below. At level 1 the box gets
        ' its own clone of ViewerBitmap to scale; otherwise it only repaints.
        If MainForm.HasNewFrame = True Then


            If AppState.QualityLevel = 1 Then


                ' Level 1 gives the box its own clone, so the PictureBox can scale it without
                ' sharing ViewerBitmap.
                BigPictureBox.Image = CType(AppState.ViewerBitmap.Clone, Image)
            Else
                RefreshPreview()
            End If

            MainForm.HasNewFrame = False
        End If

        _isLoading = False


    End Sub

    Private Sub ContextMenu_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles ContextMenu.Opening

        ' Syncs the check with the current setting each time the menu opens.
        TopMostMenuItem.Checked = TopMostEnabled

    End Sub

    Private Sub TopMostMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles TopMostMenuItem.Click
        ' The new state is the opposite of the check that ContextMenu_Opening set from
        ' TopMostEnabled.
        TopMostEnabled = Not TopMostMenuItem.Checked

        Me.TopMost = TopMostEnabled

        Me.Refresh()
    End Sub


    ''' <summary>
    ''' Draws ViewerBitmap scaled to fit the box, centred with letterbox margins, under the
    ''' interpolation MainForm picks for the current QualityLevel.
    ''' </summary>
    Private Sub 表示品質_通常(ByRef g As Drawing.Graphics)

        Dim Mx As Integer

        Dim My_ As Integer

        Dim 元画像X1 As Integer = 0

        Dim 元画像X2 As Integer = BigPictureBox.Width

        Dim Hx, Rx As Integer

        Dim 元画像Y1 As Integer = 0

        Dim 元画像Y2 As Integer = BigPictureBox.Height

        Dim Hy, Ry As Integer


        Mx = AppState.ViewerBitmap.Width
        My_ = AppState.ViewerBitmap.Height


        ' Mapping the source corners (0,0) and (Mx,My) gives the top-left and bottom-right of the
        ' fitted image. The Integer variables receive the Single results through ByRef.
        ComputeAspectFit(0, 0, Hx, Hy, 元画像X2, 元画像Y2, Mx, My_)

        ComputeAspectFit(Mx, My_, Rx, Ry, 元画像X2, 元画像Y2, Mx, My_)


        MainForm.SetInterpolationMode(g, AppState.QualityLevel)


        ' The drawn size comes from the corner difference, so rounding shows in at most a 1-pixel
        ' edge.
        g.DrawImage(AppState.ViewerBitmap, Hx, Hy, (Rx - Hx), (Ry - Hy))
        g.DrawRectangle(Pens.Gray, Hx, Hy, (Rx - Hx - 1), (Ry - Hy - 1))


    End Sub

    ''' <summary>
    ''' Level 1 only frames the fitted area, because the PictureBox draws the image itself.
    ''' </summary>
    Private Sub 表示品質_標準(ByRef g As Drawing.Graphics)

        Dim Mx As Integer

        Dim My As Integer

        Dim 元画像X1 As Integer = 0

        Dim 元画像X2 As Integer = BigPictureBox.Width

        Dim Hx, Rx As Integer

        Dim 元画像Y1 As Integer = 0

        Dim 元画像Y2 As Integer = BigPictureBox.Height

        Dim Hy, Ry As Integer


        Mx = AppState.ViewerBitmap.Width
        My = AppState.ViewerBitmap.Height


        ComputeAspectFit(0, 0, Hx, Hy, 元画像X2, 元画像Y2, Mx, My)

        ComputeAspectFit(Mx, My, Rx, Ry, 元画像X2, 元画像Y2, Mx, My)


        g.DrawRectangle(Pens.Gray, Hx, Hy, (Rx - Hx - 1), (Ry - Hy - 1))


    End Sub

    ''' <summary>
    ''' Maps a point in source-image coordinates into a box of size 補完範囲X by 補完範囲Y, where the whole
    ''' image is scaled to fit and centred. The outputs are truncated to whole pixels.
    ''' </summary>
    Public Sub ComputeAspectFit(ByVal 送り元_左上隅X As Single, ByVal 送り元_左上隅Y As Single, ByRef 補完_左上隅X As Single, ByRef 補完_左上隅Y As Single, ByVal 補完範囲X As Single, ByVal 補完範囲Y As Single, ByVal 送り元_幅 As Single, ByVal 送り元_高さ As Single)

        ' When a size is zero, the outputs are left unwritten and keep the caller's values, which
        ' are 0 for the callers here.
        If 送り元_幅 = 0 Or 送り元_高さ = 0 Or 補完範囲X = 0 Or 補完範囲Y = 0 Then
            Return
        End If

        Dim 補完xEVM比率 As Single
        Dim 補完YEVM比率 As Single

        Dim 補完X_最終座標 As Single
        Dim 補完Y_最終座標 As Single

        Dim 補完画像拡大率X As Single
        Dim 補完画像拡大率Y As Single

        補完X_最終座標 = 送り元_左上隅X
        補完Y_最終座標 = 送り元_左上隅Y


        補完xEVM比率 = 補完範囲X / 補完範囲Y
        補完YEVM比率 = 送り元_幅 / 送り元_高さ

        ' A box no wider in aspect than the image means width limits the fit: the scale is
        ' boxW/srcW and the vertical slack is centred. Example: box 800x600, image 1600x800. The
        ' offset is (1200-800)/2 = 200 source units, so (0,0) maps to (0,100) and (1600,800) maps
        ' to (800,500).
        If 補完xEVM比率 <= 補完YEVM比率 Then

            補完Y_最終座標 = 補完Y_最終座標 + ((補完範囲Y / 補完範囲X * 送り元_幅) - 送り元_高さ) / 2


            補完画像拡大率X = ((補完X_最終座標 / 送り元_幅) * 補完範囲X)
            補完画像拡大率Y = ((補完Y_最終座標 / 送り元_幅) * 補完範囲X)
        Else

            補完X_最終座標 = 補完X_最終座標 + ((補完範囲X / 補完範囲Y * 送り元_高さ) - 送り元_幅) / 2


            補完画像拡大率X = ((補完X_最終座標 / 送り元_高さ) * 補完範囲Y)
            補完画像拡大率Y = ((補完Y_最終座標 / 送り元_高さ) * 補完範囲Y)
        End If

        補完_左上隅X = Int(補完画像拡大率X)
        補完_左上隅Y = Int(補完画像拡大率Y)

    End Sub

    ''' <summary>
    ''' Each quality item sets its level, and 品質_切り替え then updates the checks, the box image and the
    ''' overlay's quality line.
    ''' </summary>
    Public Sub HandleNormalQualityClick(sender As System.Object, e As System.EventArgs) Handles NormalQualityItem.Click
        AppState.QualityLevel = 1
        Call 品質_切り替え()

    End Sub

    Private Sub 品質_モザイク_Click(sender As System.Object, e As System.EventArgs) Handles MosaicQualityItem.Click
        AppState.QualityLevel = 2
        Call 品質_切り替え()

    End Sub

    Private Sub 品質_低品質_Click(sender As System.Object, e As System.EventArgs) Handles LowQualityItem.Click
        AppState.QualityLevel = 3
        Call 品質_切り替え()

    End Sub

    Private Sub 品質_高品質_Click(sender As System.Object, e As System.EventArgs) Handles HighQualityItem.Click
        AppState.QualityLevel = 4
        Call 品質_切り替え()

    End Sub

    Private Sub 品質_拡大用高品質1_Click(sender As System.Object, e As System.EventArgs) Handles EnlargeHq1Item.Click
        AppState.QualityLevel = 5
        Call 品質_切り替え()

    End Sub

    Private Sub 品質_拡大用高品質2_Click(sender As System.Object, e As System.EventArgs) Handles EnlargeHq2Item.Click
        AppState.QualityLevel = 6
        Call 品質_切り替え()

    End Sub

    Private Sub 品質_縮小用高品質1_Click(sender As System.Object, e As System.EventArgs) Handles ShrinkHq1Item.Click
        AppState.QualityLevel = 7
        Call 品質_切り替え()

    End Sub

    Private Sub 品質_縮小用高品質2_Click(sender As System.Object, e As System.EventArgs) Handles ShrinkHq2Item.Click
        AppState.QualityLevel = 8
        Call 品質_切り替え()

    End Sub

    ''' <summary>
    ''' Clears every quality check, then checks the one for QualityLevel. An unknown level checks
    ''' Normal without changing QualityLevel.
    ''' </summary>
    Private Sub 品質_切り替え()

        ShrinkHq2Item.Checked = False
        ShrinkHq1Item.Checked = False
        HighQualityItem.Checked = False
        LowQualityItem.Checked = False
        EnlargeHq1Item.Checked = False
        EnlargeHq2Item.Checked = False
        NormalQualityItem.Checked = False
        MosaicQualityItem.Checked = False

        Select Case AppState.QualityLevel

            Case 1
                NormalQualityItem.Checked = True

            Case 2
                MosaicQualityItem.Checked = True

            Case 4
                HighQualityItem.Checked = True

            Case 3
                LowQualityItem.Checked = True

            Case 5
                EnlargeHq1Item.Checked = True

            Case 6
                EnlargeHq2Item.Checked = True

            Case 7
                ShrinkHq1Item.Checked = True

            Case 8
                ShrinkHq2Item.Checked = True

            Case Else
                NormalQualityItem.Checked = True

        End Select

        ' Outside level 1 the Paint handler draws the image itself, so the box only needs the
        ' small blank bitmap; at level 1 the box shows its own clone of ViewerBitmap.
        If AppState.QualityLevel = 1 Then
            BigPictureBox.Image = CType(AppState.ViewerBitmap.Clone, Image)
        Else
            BigPictureBox.Image = CType(BigCGGazoBitmapS.Clone, Image)
        End If

        画像品質DEBUG = "画像品質 : " & AppState.QualityNames(AppState.QualityLevel)


    End Sub

    Public Sub RefreshPreview()

        Try

            ' The If body is empty. Reading the size throws when the box has no image, and only
            ' that path changes anything, by giving the box a 10x10 bitmap.
            If BigPictureBox.Image.Width <= 9 Or BigPictureBox.Image.Height <= 9 Then

            End If

        Catch ex As Exception

            BigPictureBox.Image = New System.Drawing.Bitmap(10, 10).Clone

        End Try

        Try

            ' Refresh repaints at once, so the Paint handler has run before this returns.
            BigPictureBox.Refresh()

        Catch ex As Exception

            ' If the repaint throws, a clone of AppState.UnreadableBitmap is put in its place.
            BigPictureBox.Image = AppState.UnreadableBitmap.Clone

        End Try
    End Sub

    Public Sub ClearCachedImage()

        ' Swaps the shared bitmap for a 10x10 one, so later paints in this and any other form show
        ' a tiny blank image instead of the previous picture.
        AppState.ViewerBitmap = New System.Drawing.Bitmap(10, 10)

    End Sub
End Class
