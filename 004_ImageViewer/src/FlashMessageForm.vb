' A tiny marker form that records its designed size, then shrinks on load to a visible 16-pixel
' square while scrolling or to a nearly transparent 1-pixel square otherwise. Its colour tracks
' focus, and painting the picture box stores a measured text height in a public field.
Imports System.Windows.Forms
Public Class FlashMessageForm
    Public _measuredHeight As Single
    Public _formHeight As Single
    Public _formWidth As Single

    Private Sub FormMsg用dotCG_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ' The size is saved before the Size assignments below overwrite it.
        _formWidth = Me.Width
        _formHeight = Me.Height
        If ViewerState.IsScrolling Then
            Me.Size = New Size(16, 16)
            Me.Opacity = 1
        Else
            Me.Opacity = 0.01
            Me.Size = New Size(1, 1)
        End If
    End Sub

    Private Sub FormMsg用dotCG_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.LostFocus
        Me.BackColor = Color.Blue
    End Sub

    Private Sub FormMsg用dotCG_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.GotFocus
        Me.BackColor = Color.Yellow
    End Sub

    Private Sub PictureBoxTest_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBoxTest.Paint
        ' On each paint, the height of " 3" in a size-20 font is written to _measuredHeight.
        Using measureFont As New Font(" ", 20)
            Dim ta As SizeF = e.Graphics.MeasureString(" 3", measureFont)
            _measuredHeight = ta.Height
        End Using
    End Sub
End Class
