' A hidden helper form that moves itself off-screen on load and has ViewerState show one panel or
' the other depending on whether RetryCount is zero. A timer then keeps the status log window on
' top and closes this form once that window's MessageResult is anything other than Abort.
Imports System.Windows.Forms
Public Class ExitTimerForm

    Private Sub FormMsg用Dummy_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load

        Me.Location = New Point(-1000, -1000)
        Me.Hide()
        If ViewerState.RetryCount = 0 Then
            ViewerState.ShowFirstPanel()
        Else
            ViewerState.ShowSecondPanel()
        End If
        Me.Refresh()
    End Sub

    Private Sub ExitButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ExitButton.Click
        Me.Close()
    End Sub

    Private Sub CheckTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles CheckTimer.Tick
        ' Now.Second Mod 4 is 0 only during seconds 0, 4, 8 and so on, so the log window is raised
        ' only on ticks that fall in those seconds.
        Dim phase As Integer = Now.Second Mod 4

        If phase = 0 Then
            ViewerState.StatusLogInstance.TopMost = True
            ViewerState.StatusLogInstance.BringToFront()
            ViewerState.StatusLogInstance.Refresh()
        End If
        If ViewerState.StatusLogInstance.MessageResult <> MsgBoxResult.Abort Then
            Me.Close()
        End If
    End Sub
End Class
