''' <summary>
''' The program's message box: a message with OK, or a question with Yes and No (YNCancelMode),
''' plus Cancel unless OnlyYesNoMode is set. YesFlag and NoFlag tell the caller which was chosen;
''' Cancel or the close box leaves both False.
''' </summary>
Public Class ExitConfirmDialog

    Public YNCancelMode As Boolean = False
    Public OnlyYesNoMode As Boolean = False
    Public YesFlag As Boolean = False
    Public NoFlag As Boolean = False

    Private Sub ExitConfirmDialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If YNCancelMode = False Then ButtonYes.Text = "OK"
        ButtonNo.Visible = YNCancelMode
        ButtonCancel.Visible = YNCancelMode And Not OnlyYesNoMode
        ' The buttons sit under the message, whose size follows its lines.
        Dim top As Integer = MessageLabel.Bottom + 16
        ButtonYes.Top = top
        ButtonNo.Top = top
        ButtonCancel.Top = top
        Me.ClientSize = New Size(Math.Max(MessageLabel.Right, ButtonCancel.Right) + 16, top + ButtonYes.Height + 12)
    End Sub

    Private Sub ButtonYes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonYes.Click
        YesFlag = True
        Me.Close()
    End Sub

    Private Sub ButtonNo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonNo.Click
        NoFlag = True
        Me.Close()
    End Sub

    Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        Me.Close()
    End Sub

End Class
