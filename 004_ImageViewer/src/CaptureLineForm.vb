''' <summary>
''' A strip 11 pixels tall, as wide as the second rect pair's bounds, filled with LineColor and
''' placed on that area's top or bottom edge. Loading it also shows and refreshes the second command
''' panel.
''' </summary>
Public Class CaptureLineForm
    Public AlignBottom As Integer = 1
    Public LineColor As Color = Color.FromArgb(255, 255, 254, 253)

    Private Sub CaptureLineForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim t識別1 As ViewerState.RectPair = ViewerState.RectPairs(1)
        Dim X座標 As Integer = t識別1.rフォームBounds5.X
        Dim Y座標 As Integer = t識別1.rフォームBounds5.Y
        Dim w幅 As Integer = t識別1.rフォームBounds5.Width
        Dim h高さ As Integer = t識別1.rフォームBounds5.Height

        Call ViewerState.ShowSecondPanel()
        ViewerState.CommandPanelInstanceTwo.Refresh()

        Me.Size = New Size(w幅, 11)

        Me.BackColor = Me.LineColor

        ' An AlignBottom of 0 places the strip at the top edge; any other value places it at Y
        ' plus the height minus 11.
        If AlignBottom = 0 Then
            Me.Location = New Point(X座標, Y座標)
        Else
            Me.Location = New Point(X座標, Y座標 + h高さ - 0 - Me.Height)
        End If

        Me.Show()

    End Sub

End Class
