''' <summary>
''' 文字合成: writes a line of text onto the shown picture (ViewerState.ImageHover) at the point
''' given, in the label font and the colour chosen, and redraws the viewer.
''' </summary>
Public Class CompositionForm
    Inherits Form

    Friend WithEvents TextInput As New TextBox
    Friend WithEvents XInput As New NumericUpDown
    Friend WithEvents YInput As New NumericUpDown
    Friend WithEvents ColorButton As New Button
    Friend WithEvents ComposeButton As New Button
    ''' <summary>
    ''' Starts as black and changes only when the colour dialog closes with OK, so it carries over
    ''' between compositions.
    ''' </summary>
    Private _textColor As Color = Color.Black

    Public Sub New()
        Text = "文字合成"
        FormBorderStyle = FormBorderStyle.FixedToolWindow
        StartPosition = FormStartPosition.CenterScreen
        TopMost = True
        ClientSize = New Size(360, 72)
        TextInput.SetBounds(12, 10, 336, 24)
        XInput.SetBounds(12, 40, 70, 24)
        YInput.SetBounds(88, 40, 70, 24)
        ' NumericUpDown's default maximum is 100, so it is raised to let points far into a large
        ' picture be entered.
        XInput.Maximum = 100000
        YInput.Maximum = 100000
        ColorButton.Text = "色"
        ColorButton.SetBounds(166, 38, 80, 26)
        ComposeButton.Text = "合成"
        ComposeButton.SetBounds(254, 38, 94, 26)
        Controls.AddRange(New Control() {TextInput, XInput, YInput, ColorButton, ComposeButton})
    End Sub

    Private Sub OnColorClick(ByVal sender As Object, ByVal e As EventArgs) Handles ColorButton.Click
        Dim dialog As New ColorDialog With {.Color = _textColor}
        If dialog.ShowDialog() = DialogResult.OK Then _textColor = dialog.Color
    End Sub

    Private Sub OnComposeClick(ByVal sender As Object, ByVal e As EventArgs) Handles ComposeButton.Click
        ' Empty text returns before any copy is made, leaving the pictures and the view untouched.
        If TextInput.Text = "" Then Exit Sub
        ' Text is drawn on a new bitmap, so the old ImageHover object is replaced, not drawn on.
        Dim picture As New Bitmap(ViewerState.ImageHover)
        Using g As Graphics = Graphics.FromImage(picture), brush As New SolidBrush(_textColor)
            ' The point is in picture pixels from its top-left corner; X 10 and Y 20 put the
            ' text's top-left corner 10 pixels right and 20 pixels down.
            g.DrawString(TextInput.Text, ViewerState.LabelFont, brush, CSng(XInput.Value), CSng(YInput.Value))
        End Using
        ViewerState.ImageHover = picture
        ' ImagePressed gets its own clone, so later drawing on one bitmap does not appear on the
        ' other.
        ViewerState.ImagePressed = CType(picture.Clone, Bitmap)
        ViewerState.ViewerWindowInstance.RefreshLayerView()
    End Sub

End Class
