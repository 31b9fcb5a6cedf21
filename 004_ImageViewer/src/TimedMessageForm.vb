''' <summary>
''' The message host behind ViewerState.ShowMessage. ShowMessage queues the message here and then
''' waits in the hidden modal ExitTimerForm, which closes once MessageResult is no longer Abort.
''' This window itself stays hidden: on its next timer tick it shows the message as a modal box
''' (above ExitTimerForm, so it can be answered) with the buttons of the MsgBoxStyle. The button
''' pressed becomes Result and MessageResult.
''' </summary>
Public Class TimedMessageForm
    Inherits Form

    Public Result As MsgBoxResult = MsgBoxResult.Ok
    Public MessageResult As MsgBoxResult = MsgBoxResult.Ok

    Private _message As String = ""
    Private _prompt As String = "半透明Viewer"
    Private _style As MsgBoxStyle = MsgBoxStyle.OkOnly
    Private _box As MessageBoxForm
    Private WithEvents _showTimer As New Timer With {.Interval = 50}

    Public Sub New()
        Text = "半透明Viewer"
        ShowInTaskbar = False
        FormBorderStyle = FormBorderStyle.None
        StartPosition = FormStartPosition.Manual
        Location = New Point(-2000, -2000)
        Size = New Size(1, 1)
    End Sub

    ''' <summary>
    ''' True while a message waits for its answer.
    ''' </summary>
    Public ReadOnly Property IsOpen As Boolean
        Get
            Return MessageResult = MsgBoxResult.Abort
        End Get
    End Property

    ''' <summary>
    ''' The text of the message now waiting ("" when none).
    ''' </summary>
    Public ReadOnly Property PendingMessage As String
        Get
            If IsOpen Then Return _message
            Return ""
        End Get
    End Property

    Public Sub QueueMessage(ByVal message As String, ByVal style As MsgBoxStyle)
        QueueMessageWithPrompt(message, style, "半透明Viewer")
    End Sub

    Public Sub QueueInfoMessage(ByVal message As String)
        QueueMessage(message, MsgBoxStyle.OkOnly)
    End Sub

    Public Sub QueueMessageWithPrompt(ByVal message As String, ByVal style As MsgBoxStyle, ByVal prompt As String)
        _message = message
        _style = style
        _prompt = prompt
        Result = MsgBoxResult.Abort
        MessageResult = MsgBoxResult.Abort
        _showTimer.Start()
    End Sub

    ''' <summary>
    ''' The answer, as a click on its button gives it.
    ''' </summary>
    Public Sub Answer(ByVal value As MsgBoxResult)
        _showTimer.Stop()
        Result = value
        MessageResult = value
        If _box IsNot Nothing AndAlso Not _box.IsDisposed Then _box.Close()
    End Sub

    Private Sub ShowPendingMessage(ByVal sender As Object, ByVal e As EventArgs) Handles _showTimer.Tick
        _showTimer.Stop()
        If Not IsOpen OrElse _box IsNot Nothing Then Exit Sub
        _box = New MessageBoxForm(_message, _prompt, _style)
        Try
            _box.ShowDialog()
            If IsOpen Then
                Result = _box.Chosen
                MessageResult = _box.Chosen
            End If
        Finally
            _box.Dispose()
            _box = Nothing
        End Try
    End Sub

    Protected Overrides Sub SetVisibleCore(ByVal value As Boolean)
        ' The host never shows itself; the message box does.
        MyBase.SetVisibleCore(False)
    End Sub

    ''' <summary>
    ''' The box of one message: its text and the buttons of its MsgBoxStyle.
    ''' </summary>
    Private Class MessageBoxForm
        Inherits Form

        Public Chosen As MsgBoxResult
        Private ReadOnly _messageLabel As New Label

        Public Sub New(ByVal message As String, ByVal prompt As String, ByVal style As MsgBoxStyle)
            Text = prompt
            FormBorderStyle = FormBorderStyle.FixedDialog
            MaximizeBox = False
            MinimizeBox = False
            ShowInTaskbar = False
            TopMost = True
            StartPosition = FormStartPosition.CenterScreen
            _messageLabel.AutoSize = True
            _messageLabel.MaximumSize = New Size(600, 0)
            _messageLabel.Location = New Point(16, 16)
            _messageLabel.Text = message
            Controls.Add(_messageLabel)
            Select Case style And 7
                Case MsgBoxStyle.OkCancel
                    AddButtons("キャンセル", MsgBoxResult.Cancel, "OK", MsgBoxResult.Ok)
                Case MsgBoxStyle.AbortRetryIgnore
                    AddButtons("無視", MsgBoxResult.Ignore, "再試行", MsgBoxResult.Retry, "中止", MsgBoxResult.Abort)
                Case MsgBoxStyle.YesNoCancel
                    AddButtons("キャンセル", MsgBoxResult.Cancel, "いいえ", MsgBoxResult.No, "はい", MsgBoxResult.Yes)
                Case MsgBoxStyle.YesNo
                    AddButtons("いいえ", MsgBoxResult.No, "はい", MsgBoxResult.Yes)
                Case MsgBoxStyle.RetryCancel
                    AddButtons("キャンセル", MsgBoxResult.Cancel, "再試行", MsgBoxResult.Retry)
                Case Else
                    AddButtons("OK", MsgBoxResult.Ok)
            End Select
            ' Closing by the frame answers like the first button added (Cancel/No/OK).
            Chosen = CType(Buttons(0).Tag, MsgBoxResult)
            Dim labelSize As Size = _messageLabel.GetPreferredSize(New Size(600, 0))
            Dim width As Integer = Math.Max(Math.Max(labelSize.Width, Buttons.Count * 96) + 32, 240)
            Dim top As Integer = labelSize.Height + 32
            ' The buttons stand right to left in the order added, so the first is at the right.
            For i As Integer = 0 To Buttons.Count - 1
                Buttons(i).SetBounds(width - 16 - 88 - i * 96, top, 88, 28)
                Controls.Add(Buttons(i))
            Next
            AcceptButton = Buttons(Buttons.Count - 1)
            ClientSize = New Size(width, top + 28 + 16)
        End Sub

        ''' <summary>
        ''' The buttons of the box, right to left.
        ''' </summary>
        Public ReadOnly Buttons As New List(Of Button)

        Private Sub AddButtons(ByVal ParamArray captionsAndResults() As Object)
            For i As Integer = 0 To captionsAndResults.Length - 1 Step 2
                Dim button As New Button
                Dim value As MsgBoxResult = CType(captionsAndResults(i + 1), MsgBoxResult)
                button.Text = CStr(captionsAndResults(i))
                button.Tag = value
                AddHandler button.Click, Sub()
                                             Chosen = value
                                             Close()
                                         End Sub
                Buttons.Add(button)
            Next
        End Sub
    End Class

End Class
