Public Class LoadingForm
    '初期化
    Sub New()
        ' この呼び出しは、Windows フォーム デザイナに必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
    End Sub
    Private Sub FormPrint_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        TopMost = True
        Me.Top = 0
        Me.Left = 0
        Call CenterOnScreen()
    End Sub

    Sub RefreshStatus()
        Me.Text = SharedState.LinkTrackingTitle & " " & SharedState.ProgressCount & " " & SharedState.PendingPath
        MessageLabel.Text = SharedState.SearchText & vbCrLf & SharedState.FilterText
    End Sub

    Private Sub RefreshTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RefreshTimer.Tick
        RefreshStatus()
    End Sub

    ''' <summary>
    ''' Shows the current progress texts at once, between the timer's refreshes.
    ''' </summary>
    Sub UpdateDisplay()
        RefreshStatus()
    End Sub

    ''' <summary>
    ''' Centres the window again and shows the texts of the new task right after Show.
    ''' </summary>
    Sub ResetDisplay()
        CenterOnScreen()
        RefreshStatus()
    End Sub

    Sub CenterOnScreen()
        Dim s_area As Rectangle
        s_area = My.Computer.Screen.WorkingArea
        ' "/" gives a Double that is rounded when assigned to Integer, e.g. (1920 - 369) / 2 =
        ' 775.5 becomes 776.
        Dim w As Integer = (s_area.Width - Me.Width) / 2
        Dim h As Integer = (s_area.Height - Me.Height) / 2
        Me.Left = w
        Me.Top = h
    End Sub


    ''' <summary>
    ''' End stops the whole process at once, without running form closing events.
    ''' </summary>
    Private Sub ExitButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitButton.Click
        End
    End Sub
End Class
