' Shows a timed, top-most notice centered on the screen's working area and closes itself when
' DelayTimer fires, setting CloseRequested first. On load it lays out the controls at scaled
' sizes, offsets the position by circleNow, and grows the form when MessageLabel holds four or
' more carriage returns, then starts the timer. circleNow rises by circleSpeedI in Load and falls
' by the same amount in FormClosing, and the timer interval grows with it.
Namespace AutoLaunchGuide
Public Class LaunchNoticeForm

    ''' <summary>
    ''' Step for circleNow: the position offset, the Y wrap threshold (3 × 24 = 72) and the timer
    ''' increment all scale with it.
    ''' </summary>
    Dim circleSpeedI As Integer = 24
    Dim circleNow As Integer = 0
    Dim DA_Width As Integer
    Dim DA_Height As Integer
    Dim フラグ As Boolean = False
    Dim コントロール長さ倍率 As Single = 1
    Dim スケール As Single = 1

    Private Sub Form通知_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        circleNow = circleNow - circleSpeedI
    End Sub

    Private Sub Form通知_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        DA_Width = My.Computer.Screen.WorkingArea.Width
        DA_Height = My.Computer.Screen.WorkingArea.Height

        Call Data_ReBuild()

        ' Both offsets start from circleNow, and Y is reduced by 72 at most twice, so 96 gives Y =
        ' 24 while X stays 96.
        Dim X As Integer = circleNow
        Dim Y As Integer = circleNow

        '中央に移動
        If Y >= circleSpeedI * 3 Then
            Y = Y - circleSpeedI * 3
        End If
        If Y >= circleSpeedI * 3 Then
            Y = Y - circleSpeedI * 3
        End If
        Me.Location = New System.Drawing.Point((DA_Width / 2) - (Me.Width / 2) + X, _
                                               (DA_Height / 2) - (Me.Height / 2) + Y)

        '行数取得
        Call 行数取得_リサイズ()

        circleNow = circleNow + circleSpeedI
        ' circleNow / circleSpeedI counts the steps taken. With circleNow at 0 before Load it
        ' becomes 1, which adds 500 ms to the designer interval.
        DelayTimer.Interval = DelayTimer.Interval + (circleNow / circleSpeedI) * 500

        ' Holding Shift replaces the computed delay, so the notice closes after 100 ms.
        If My.Computer.Keyboard.ShiftKeyDown Then DelayTimer.Interval = 100

        MessageLabel.Refresh()
        Me.TopMost = True
        Me.Refresh()
        DelayTimer.Enabled = True
        Dim DA As Integer = DelayTimer.Interval

    End Sub
    Private Sub 行数取得_リサイズ()

        Dim B As String = MessageLabel.Text
        '行（二行の行）
        Dim hang_neko As Integer = 0
        ' Counts only vbCr characters, so text broken with a bare vbLf is not counted.
        For i = 1 To Len(B)
            Dim moji = Mid(B, i, 1)
            If moji = vbCr Then
                hang_neko = hang_neko + 1
            End If
        Next

        ' Grows by one measured line height per break beyond two: 5 breaks with a 12 px line add
        ' Int(12 × 3) = 36 px to both the form and MessageLabel.
        If hang_neko >= 4 Then
            Dim Label1Font As Font
            Label1Font = New Font(Windows.Forms.Control.DefaultFont.Name, 9 * スケール * コントロール長さ倍率)
            Dim BMP As New Bitmap(100, 100)
            Dim Graphicsprite As Graphics = Graphics.FromImage(BMP)
            Dim G_font1 As SizeF = Graphicsprite.MeasureString("あ", Label1Font)
            Graphicsprite.Dispose()
            BMP.Dispose()
            Label1Font.Dispose()
            Me.Height = Me.Height + Int(G_font1.Height * (hang_neko - 2))

            MessageLabel.Height = MessageLabel.Height + Int(G_font1.Height * (hang_neko - 2))
            DetailLabel.Visible = False

        End If

    End Sub

    Private Sub DelayTimer_Tick(sender As System.Object, e As System.EventArgs) Handles DelayTimer.Tick

        ' Set before Close so it already reads True while FormClosing runs.
        CloseRequested = True
        Me.Close()

    End Sub

    ''' <summary>
    ''' Lays the form out at its designer sizes times コントロール長さ倍率, with a font of 9 pt ×
    ''' スケール × コントロール長さ倍率 (the same as 012's NotificationForm.初期化). フラグ keeps a nested
    ''' call out.
    ''' </summary>
    Private Sub Data_ReBuild()
        If フラグ Then Exit Sub
        フラグ = True
        Me.ClientSize = New System.Drawing.Size(344.0F * コントロール長さ倍率, 67.0F * コントロール長さ倍率)
        Dim LabelFont As New Font(Windows.Forms.Control.DefaultFont.Name, 9.0F * スケール * コントロール長さ倍率)
        MessageLabel.Location = New System.Drawing.Point(16.0F * コントロール長さ倍率, 8.0F * コントロール長さ倍率)
        MessageLabel.Size = New System.Drawing.Size(312.0F * コントロール長さ倍率, 56.0F * コントロール長さ倍率)
        MessageLabel.Font = LabelFont
        DetailLabel.Location = New System.Drawing.Point(16.0F * コントロール長さ倍率, 88.0F * コントロール長さ倍率)
        DetailLabel.Size = New System.Drawing.Size(312.0F * コントロール長さ倍率, 16.0F * コントロール長さ倍率)
        DetailLabel.Font = LabelFont
        フラグ = False
    End Sub

End Class
End Namespace
