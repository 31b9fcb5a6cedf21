''' <summary>
''' A settings window that reads and writes shared values in ViewerState and positions itself over
''' the viewer's capture area. Each speed radio button writes a fixed multiplier to
''' ViewerState.CursorScale, and every one except StopRadio also clears IsCaptureStopped on the
''' viewer window. The check box mirrors IsCursorVisibleFlag. SyncFromState pushes state back into
''' the controls while IsUpdating is set on the viewer window, then calls PositionNearCapture. A
''' user close only hides the form, so the same instance can be shown and resynced later.
''' </summary>
Public Class AnimationSettingsForm

    Private Sub FrameSkipCheckBox_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FrameSkipCheckBox.CheckedChanged
        ' The check box value is copied straight into the flag, with no other effect.
        ViewerState.IsCursorVisibleFlag = FrameSkipCheckBox.Checked
    End Sub

    Private Sub Speed1xRadio_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Speed1xRadio.CheckedChanged
        ' The handler does not test Checked, so it also runs when this button becomes unchecked.
        ViewerState.CursorScale = 1

        '----------------------------------停止ボタンを押してた場合
        ViewerState.ViewerWindowInstance.IsCaptureStopped = False
    End Sub

    Private Sub Speed2xRadio_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Speed2xRadio.CheckedChanged
        ViewerState.CursorScale = 0.5

        '----------------------------------停止ボタンを押してた場合
        ViewerState.ViewerWindowInstance.IsCaptureStopped = False
    End Sub

    Private Sub Speed14xRadio_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Speed14xRadio.CheckedChanged
        ViewerState.CursorScale = 4

        '----------------------------------停止ボタンを押してた場合
        ViewerState.ViewerWindowInstance.IsCaptureStopped = False
    End Sub

    Private Sub Speed12xRadio_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Speed12xRadio.CheckedChanged
        ViewerState.CursorScale = 2

        '----------------------------------停止ボタンを押してた場合
        ViewerState.ViewerWindowInstance.IsCaptureStopped = False
    End Sub

    Private Sub Speed4xRadio_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Speed4xRadio.CheckedChanged
        ViewerState.CursorScale = 0.25

        ViewerState.ViewerWindowInstance.IsCaptureStopped = False
    End Sub

    Private Sub Speed34xRadio_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Speed34xRadio.CheckedChanged
        ViewerState.CursorScale = 4 / 3

        ViewerState.ViewerWindowInstance.IsCaptureStopped = False
    End Sub

    Private Sub Speed15xRadio_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Speed15xRadio.CheckedChanged
        ViewerState.CursorScale = 2 / 3

        ViewerState.ViewerWindowInstance.IsCaptureStopped = False
    End Sub

    Private Sub StopRadio_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StopRadio.CheckedChanged

        ' Writing 0 leaves IsCaptureStopped as it is, unlike the other speed handlers.
        ViewerState.CursorScale = 0
    End Sub

    Private Sub AnimationSettingsForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Only a user-initiated close is intercepted; any other close reason lets the form close
        ' normally.
        If e.CloseReason <> CloseReason.UserClosing Then Exit Sub
        ViewerState.SavedTopMost = ViewerState.ViewerWindowInstance.TopMostEnabled
        ViewerState.ViewerWindowInstance.TopMost = ViewerState.SavedTopMost

        ViewerState.IsCursorCaptured = False

        ' Hiding and cancelling keeps the form alive, so its controls and handlers remain usable.
        Me.Hide()
        e.Cancel = True
    End Sub

    Private Sub AnimationSettingsForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Load runs only on the first show, so later shows need SyncFromState to be called from
        ' outside.
        SyncFromState()
    End Sub

    Public Sub SyncFromState()
        ' Setting Checked below raises the handlers above, which write CursorScale back. For
        ' example, a state of 1.5 checks Speed34xRadio (if it was not already checked), which then
        ' stores 4/3.
        ViewerState.ViewerWindowInstance.IsUpdating = True

        DisplayLabel.Text = "(飛)現/総"

        FrameSkipCheckBox.Checked = ViewerState.IsCursorVisibleFlag
        ' The thresholds run from high to low, so the first radio whose value is not above
        ' CursorScale wins. For example, 3 selects Speed12xRadio, and anything below 1/4,
        ' including 0, selects StopRadio.
        If ViewerState.CursorScale >= 4 Then
            Speed14xRadio.Checked = True
        ElseIf ViewerState.CursorScale >= 2 Then
            Speed12xRadio.Checked = True
        ElseIf ViewerState.CursorScale >= 4 / 3 Then
            Speed34xRadio.Checked = True
        ElseIf ViewerState.CursorScale >= 1 Then
            Speed1xRadio.Checked = True
        ElseIf ViewerState.CursorScale >= 2 / 3 Then
            Speed15xRadio.Checked = True
        ElseIf ViewerState.CursorScale >= 1 / 2 Then
            Speed2xRadio.Checked = True
        ElseIf ViewerState.CursorScale >= 1 / 4 Then
            Speed4xRadio.Checked = True
        Else
            StopRadio.Checked = True
        End If

        Call PositionNearCapture()

        Me.Opacity = 1

        ViewerState.ViewerWindowInstance.IsUpdating = False
    End Sub


    Private Sub AnimationSettingsForm_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.MouseEnter, MyBase.MouseLeave
        ' This handles both MouseEnter and MouseLeave, and it returns early once the form already
        ' has focus.
        If Me.Focused Then Exit Sub

        Me.TopMost = True

        Me.Refresh()
        Me.Focus()
    End Sub

    Public Sub PositionNearCapture()
        ' The capture rectangles are rebuilt before one of them is read.
        ViewerState.ViewerWindowInstance.UpdateCaptureRects()

        Dim targetFrame As ViewerState.RectPair
        ' With at most one pair, or a RetryCount of 0, the first pair is used; otherwise
        ' RetryCount is used directly as the index.
        If ViewerState.RectPairs.Count() <= 1 Then
            targetFrame = ViewerState.RectPairs(0)
        ElseIf ViewerState.RetryCount = 0 Then
            targetFrame = ViewerState.RectPairs(0)
        Else
            targetFrame = ViewerState.RectPairs(ViewerState.RetryCount)
        End If

        ' This sets the bottom-right corner 10 pixels inside the area. For example, with a
        ' rSetRect width of 800, a form width of 200 and a bounds X of 100, x is
        ' 800-200+100-10=690.
        Dim x座標 As Integer = targetFrame.rSetRect.Width - Me.Width + targetFrame.rフォームBounds5.X - 10
        Dim y座標 As Integer = targetFrame.rSetRect.Height - Me.Height + targetFrame.rフォームBounds5.Y - 10
        Me.Location = New Point(x座標, y座標)
    End Sub

End Class
