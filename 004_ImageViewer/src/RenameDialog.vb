''' <summary>
''' ファイル名を変更する: renames the shown picture's file in its folder. IsRenamed is True once the
''' file was renamed; ViewerState.FilePath then holds the new path.
''' </summary>
Public Class RenameDialog
    Inherits Form

    ''' <summary>
    ''' Set only after the move succeeds; Cancel, a rejected name or an existing target leave it
    ''' False.
    ''' </summary>
    Public IsRenamed As Boolean
    Friend WithEvents NameTextBox As New TextBox
    Friend WithEvents OkButton As New Button
    Friend WithEvents CancelButton2 As New Button
    Private ReadOnly _messageLabel As New Label

    Public Sub New()
        Text = "ファイル名を変更する"
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        StartPosition = FormStartPosition.CenterScreen
        TopMost = True
        ClientSize = New Size(420, 96)
        NameTextBox.SetBounds(12, 12, 396, 24)
        _messageLabel.SetBounds(12, 40, 396, 20)
        OkButton.Text = "変更"
        OkButton.SetBounds(232, 64, 84, 26)
        CancelButton2.Text = "キャンセル"
        CancelButton2.SetBounds(324, 64, 84, 26)
        Controls.AddRange(New Control() {NameTextBox, _messageLabel, OkButton, CancelButton2})
        AcceptButton = OkButton
        CancelButton = CancelButton2
        ' The box starts with the full file name, extension included, so the extension can be
        ' edited too.
        NameTextBox.Text = IO.Path.GetFileName(ViewerState.FilePath)
    End Sub

    Private Sub OnOkClick(ByVal sender As Object, ByVal e As EventArgs) Handles OkButton.Click
        Dim newName As String = NameTextBox.Text.Trim
        ' The trimmed name must be non-empty and free of invalid characters; the explicit
        ' backslash test keeps it a bare name in the same folder.
        If newName = "" OrElse newName.IndexOfAny(IO.Path.GetInvalidFileNameChars) >= 0 OrElse newName.Contains("\") Then
            _messageLabel.Text = "この名前は使えません"
            Exit Sub
        End If
        Dim newPath As String = IO.Path.GetDirectoryName(ViewerState.FilePath) & "\" & newName
        ' No overwrite. Keeping the same name also lands here, since that path exists, and the
        ' dialog stays open for another try.
        If IO.File.Exists(newPath) Then
            _messageLabel.Text = "同じ名前のファイルがあります"
            Exit Sub
        End If
        ' FilePath and IsRenamed change only after Move returns, so a failed move leaves them as
        ' they were.
        IO.File.Move(ViewerState.FilePath, newPath)
        ViewerState.FilePath = newPath
        IsRenamed = True
        Close()
    End Sub

    Private Sub OnCancelClick(ByVal sender As Object, ByVal e As EventArgs) Handles CancelButton2.Click
        Close()
    End Sub

End Class
