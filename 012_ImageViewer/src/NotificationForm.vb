''' <summary>
''' A small always-on-top notice that places itself at the centre of the screen's working area, lays
''' out its labels, grows when its message has four or more line breaks, and closes itself when
''' CloseTimer ticks. NowTop and NowTrack are instance fields that start at 0 and 24. Load therefore
''' applies no offset, then raises NowTop to 24, which adds 500 ms to the timer's designer interval.
''' ShowProgress lets outside code rewrite the message with a progress percentage while the form is
''' shown.
''' </summary>
Public Class NotificationForm

    Private Sub フォームClose(ByVal Sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        NowTop -= NowTrack
    End Sub

    Public Sub New()
        MyBase.New()

        InitializeComponent()

    End Sub

    Dim NowTrack As Integer = 24
    Dim NowTop As Integer = 0
    Private Sub フォームロード(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim ScreenSize As System.Drawing.Rectangle = My.Computer.Screen.WorkingArea

        ModiX = ScreenSize.Width
        ModiY = ScreenSize.Height
        初期化()

        Dim pX2 As Integer = NowTop

        '展開方向を調節

        Dim ModifyY As Integer = NowTop
        ' Each subtraction of 72 (three steps of 24) brings the vertical offset back down, so the
        ' notice moves only a few steps away from the centre.
        If ModifyY >= NowTrack * 3 Then
            ModifyY -= NowTrack * 3
        End If
        If ModifyY >= NowTrack * 3 Then
            ModifyY -= NowTrack * 3
        End If
        Me.Location = New Point( _
            ModiX / 2 - Me.Width / 2 + pX2, _
            ModiY / 2 - Me.Height / 2 + ModifyY)
        ラベルのサイズ調節()
        NowTop += NowTrack
        CloseTimer.Interval += (NowTop / NowTrack) * 500
        ' Holding Shift while the form loads cuts the display time to 100 ms, whatever interval
        ' was worked out above.
        If My.Computer.Keyboard.ShiftKeyDown Then
            CloseTimer.Interval = 100
        End If
        MessageLabel.Refresh()
        Me.TopMost = True
        Me.Refresh()

        '表示後の処理2

        Dim NIT As Integer = CloseTimer.Interval
        CloseTimer.Start()

        Me.Enabled = True
    End Sub

    Private Sub ラベルのサイズ調節()
        '行判定
        Dim L1 As String
        L1 = Me.MessageLabel.Text
        Dim eG As Integer = 0
        Dim i As Integer = 1
        Dim HL As String
        ' Counts carriage returns only, so the count rises by one per CR LF line break.
        Do While i <= Len(L1)
            HL = Mid(L1, i, 1)
            If HL = Chr(13) Then
                eG += 1
            End If
            i += 1
        Loop

        'ビット変換で大きさを計算
        If eG >= 4 Then

            Dim from As System.Drawing.Font
            from = New Font(System.Windows.Forms.Control.DefaultFont.Name, 9.0F * YY * Percent0)
            Dim bt As System.Drawing.Bitmap
            bt = New Bitmap(100, 100)
            Dim g As System.Drawing.Graphics
            g = Graphics.FromImage(bt)

            Dim lsize As SizeF
            lsize = g.MeasureString("あ", from)
            g.Dispose()
            bt.Dispose()
            from.Dispose()

            Me.Height += Int(lsize.Height * (eG - 2))
            Me.MessageLabel.Height += Int(lsize.Height * (eG - 2))

            Me.DetailLabel.Visible = False

        End If

    End Sub

    ''' <summary>
    ''' Sets Dismissed before disposing, so code that holds a reference can see that the notice is
    ''' gone.
    ''' </summary>
    Private Sub タイマー_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseTimer.Tick
        Dismissed = True

        Dispose()

    End Sub
    Dim 初期化されましたか As Boolean = False
    Dim ModiX As Integer
    Dim ModiY As Integer
    Dim YY As Single = 1
    Dim Percent0 As Single = 1

    ''' <summary>
    ''' The flag is set back to False at the end, so it blocks only a call made while layout is
    ''' running. Every later call lays the form out again at 344x67 times Percent0.
    ''' </summary>
    Private Sub 初期化()
        If 初期化されましたか Then Exit Sub
        初期化されましたか = True
        Me.ClientSize = New System.Drawing.Size(344.0F * Percent0, 67.0F * Percent0)
        Dim from As System.Drawing.Font
        from = New Font(System.Windows.Forms.Control.DefaultFont.Name, 9.0F * YY * Percent0)
        MessageLabel.Location = New System.Drawing.Point(16.0F * Percent0, 8.0F * Percent0)
        MessageLabel.Size = New System.Drawing.Size(312.0F * Percent0, 56.0F * Percent0)
        MessageLabel.Font = from
        DetailLabel.Location = New System.Drawing.Point(16.0F * Percent0, 88.0F * Percent0)
        DetailLabel.Size = New System.Drawing.Size(312.0F * Percent0, 16.0F * Percent0)
        DetailLabel.Font = from
        初期化されましたか = False
    End Sub

    Public Dismissed As Boolean = False

    ''' <summary>
    ''' Rounds the share of 160 down to a multiple of 3 and caps it at 100. For example, OpenCount
    ''' 50 gives 31.25 and shows "30%", while 164 gives 102.5, rounded to 102 and capped to "100%".
    ''' </summary>
    Public Sub ShowProgress()
        Dim Step1Percent As Integer = 3
        Dim ProgressPercent As Integer = CInt(Int(MainForm.OpenCount / 160 * 100 / Step1Percent) * Step1Percent)
        If ProgressPercent > 100 Then ProgressPercent = 100
        Dim PercentString As String = ProgressPercent.ToString & "%"
        MessageLabel.Text = "短切生成中" & " " & PercentString
        MessageLabel.Refresh()

    End Sub


End Class
