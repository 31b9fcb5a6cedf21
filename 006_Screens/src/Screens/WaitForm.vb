' Closing this form ends the whole process through End; loading it only clears CountLabel.
Namespace Screens
Public Class WaitForm
    Private Sub FormWait_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        End
    End Sub

    Private Sub FormWait_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        CountLabel.Text = ""
        Exit Sub
    End Sub
End Class
End Namespace
