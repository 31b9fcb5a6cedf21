''' <summary>
''' The help window that DriveSelectForm shows when the program is started with any argument.
''' The program takes no arguments, so it only tells what the program does; after OK it ends.
''' </summary>
Public Class HelpDialog
    Inherits Form

    Private HelpLabel As New Label
    Private OKButton As New Button

    Sub New()
        Text = "ヘルプ"
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        ShowInTaskbar = False
        StartPosition = FormStartPosition.CenterScreen
        ClientSize = New Size(440, 140)
        HelpLabel.Location = New Point(12, 12)
        HelpLabel.Size = New Size(416, 84)
        HelpLabel.Text = "ドライブ直下の「ゴミ箱もどき」フォルダにあるファイルを一覧し、" & vbCrLf &
            "チェックしたファイルを元の位置に戻すか、完全削除します。" & vbCrLf & vbCrLf &
            "引数はありません。"
        OKButton.Text = "OK"
        OKButton.DialogResult = DialogResult.OK
        OKButton.Location = New Point(353, 105)
        Controls.Add(HelpLabel)
        Controls.Add(OKButton)
        AcceptButton = OKButton
    End Sub
End Class
