' Shows a short exit notice that closes itself on a CloseTimer tick or when the mouse enters the
' form or its label.
Option Strict On
Option Explicit On
Option Infer Off

Public Class ExitNoticeForm

    ''' <summary>フォームのロード</summary>
    Private Sub FormMsg終了_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Icon = System.Drawing.Icon.ExtractAssociatedIcon(Windows.Forms.Application.ExecutablePath)
        ' Without an early stop, the label keeps its initial text.
        If AppState.IsStoppedEarly Then MessageLabel.Text = "表示途中終了"
    End Sub

    ''' <summary>タイマーの処理</summary>
    Private Sub CloseTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseTimer.Tick
        Me.Close()
    End Sub

    Private Sub FormMsg終了_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.MouseEnter
        Me.Close()
    End Sub

    ''' <summary>
    ''' This is needed because the form's MouseEnter does not fire while the pointer is over the
    ''' label.
    ''' </summary>
    Private Sub MessageLabel_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles MessageLabel.MouseEnter
        Me.Close()
    End Sub
End Class
