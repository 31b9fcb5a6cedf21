''' <summary>
''' 追加画像範囲選択: the choice whether the extra image is added to the view; opened modally at
''' the picture's screen.
''' </summary>
Public Class SettingsDialog
    Inherits Form

    Friend WithEvents AddImageOption As New CheckBox
    Friend WithEvents CloseButton As New Button

    Public Sub New()
        Text = "追加画像範囲選択"
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        StartPosition = FormStartPosition.Manual
        TopMost = True
        ClientSize = New Size(240, 72)
        AddImageOption.Text = "追加画像を表示する"
        AddImageOption.SetBounds(12, 10, 216, 24)
        CloseButton.Text = "閉じる"
        CloseButton.SetBounds(144, 40, 84, 26)
        Controls.AddRange(New Control() {AddImageOption, CloseButton})
        AcceptButton = CloseButton
    End Sub

    Private Sub OnCloseClick(ByVal sender As Object, ByVal e As EventArgs) Handles CloseButton.Click
        ViewerState.IsSubImageChecked = AddImageOption.Checked
        Close()
    End Sub

End Class
