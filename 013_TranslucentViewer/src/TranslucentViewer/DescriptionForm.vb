' Shows a hint sized around HintLabel that closes itself when CloseTimer ticks or when the label
' is clicked.
Namespace TranslucentViewer
Public Class DescriptionForm

    Private Sub DescriptionForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Adding 4 leaves a 2-pixel margin on each side, which matches the label position set
        ' next.
        Me.Size = New System.Drawing.Size(HintLabel.Width + 4, HintLabel.Height + 4)
        HintLabel.Location = New System.Drawing.Point(2, 2)
    End Sub

    Private Sub CloseTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseTimer.Tick
        Me.Close()
    End Sub

    Private Sub HintLabel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles HintLabel.Click
        Me.Close()
    End Sub
End Class
End Namespace
