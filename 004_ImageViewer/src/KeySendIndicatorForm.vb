' A small form that fixes its size at 32 by 32 pixels when it loads.
Imports System.Windows.Forms
Public Class KeySendIndicatorForm

    Private Sub FormSendKey用角_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Size = New Drawing.Size(32, 32)
    End Sub
End Class
