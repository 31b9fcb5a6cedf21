' Shrinks the form on load to a one-pixel, nearly transparent window at the screen's top-left
' corner.
Option Explicit On
Option Strict On

Public Class DotForm


    Private Sub DotForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) _
     Handles Me.Load
        Me.Location = New Point(1, 1)
        Me.Size = New Size(1, 1)
        Me.Opacity = 0.01
    End Sub

End Class
