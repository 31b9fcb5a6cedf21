''' <summary>
''' 名前と拡張子を付けて保存 (also 滅色して保存, 何かする's 画像保存 and 透過GIF保存): saves the picture
''' as it is shown under the name and extension chosen, to Pictures\Viewer保存\変更, and with
''' AddImageOption to the Desktop as well, as 即保存 does. 透過GIF保存 (IsCommandQueued) starts at
''' .gif. Opened modally at the picture's screen.
''' </summary>
Public Class SettingsDialog
    Inherits Form

    Friend WithEvents AddImageOption As New CheckBox
    Friend WithEvents NameBox As New TextBox
    Friend WithEvents ExtensionBox As New ComboBox
    Friend WithEvents SaveButton As New Button
    Friend WithEvents CloseButton As New Button

    ''' <summary>
    ''' These match ExtensionBox's items index for index, so SelectedIndex picks the format: 3 is
    ''' .gif and Gif.
    ''' </summary>
    Private Shared ReadOnly Formats As Imaging.ImageFormat() = {Imaging.ImageFormat.Png, Imaging.ImageFormat.Jpeg, Imaging.ImageFormat.Bmp, Imaging.ImageFormat.Gif, Imaging.ImageFormat.Tiff}

    Public Sub New()
        Text = "名前と拡張子を付けて保存"
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        StartPosition = FormStartPosition.Manual
        TopMost = True
        ClientSize = New Size(320, 100)
        NameBox.SetBounds(12, 10, 216, 24)
        NameBox.Text = IO.Path.GetFileNameWithoutExtension(ViewerState.FilePath)
        ExtensionBox.SetBounds(234, 10, 74, 24)
        ExtensionBox.DropDownStyle = ComboBoxStyle.DropDownList
        ExtensionBox.Items.AddRange(New Object() {".png", ".jpg", ".bmp", ".gif", ".tif"})
        ' IsCommandQueued (透過GIF保存) starts the box at .gif, index 3; otherwise it starts at .png,
        ' index 0.
        ExtensionBox.SelectedIndex = If(ViewerState.IsCommandQueued, 3, 0)
        AddImageOption.Text = "デスクトップにも保存"
        AddImageOption.SetBounds(12, 40, 216, 24)
        SaveButton.Text = "保存"
        SaveButton.SetBounds(144, 68, 80, 26)
        CloseButton.Text = "閉じる"
        CloseButton.SetBounds(228, 68, 80, 26)
        Controls.AddRange(New Control() {NameBox, ExtensionBox, AddImageOption, SaveButton, CloseButton})
        AcceptButton = SaveButton
        CancelButton = CloseButton
    End Sub

    Private Sub OnSaveClick(ByVal sender As Object, ByVal e As EventArgs) Handles SaveButton.Click
        Dim name As String = NameBox.Text.Trim()
        ' An empty name, or one with a character that file names forbid, is refused and the dialog
        ' stays open.
        If name = "" OrElse name.IndexOfAny("\/:*?""<>|".ToCharArray()) >= 0 Then
            ViewerState.ShowMessage("ファイル名に使えない文字があります")
            Exit Sub
        End If
        ' With DropDownList the box's Text is the chosen extension, so "photo" with .jpg gives
        ' photo.jpg.
        Dim file As String = name & ExtensionBox.Text
        ' The 変更 path is always first, because that is the one recorded in GridValue after saving.
        Dim targets As New List(Of String) From {ViewerState.SaveFolder & "\変更\" & file}
        If AddImageOption.Checked Then targets.Add(Environment.GetFolderPath(Environment.SpecialFolder.Desktop) & "\" & file)
        ' JPEG and BMP hold no transparency: their picture stands on white.
        Using picture As New Bitmap(ViewerState.ImageHover.Width, ViewerState.ImageHover.Height)
            Using g As Graphics = Graphics.FromImage(picture)
                If ExtensionBox.SelectedIndex = 1 OrElse ExtensionBox.SelectedIndex = 2 Then g.Clear(Color.White)
                ' The picture is drawn onto a new bitmap of the same size; for PNG, GIF and TIFF
                ' the uncleared background keeps its transparency.
                g.DrawImage(ViewerState.ImageHover, 0, 0, picture.Width, picture.Height)
            End Using
            ' The folder is created before saving, since Save fails on a missing folder; an
            ' existing folder is left as it is.
            IO.Directory.CreateDirectory(ViewerState.SaveFolder & "\変更")
            For Each target As String In targets
                picture.Save(target, Formats(ExtensionBox.SelectedIndex))
            Next
        End Using
        ViewerState.GridValue = targets(0)
        ' IsCommandQueued is cleared on save and on close alike, so the next opening starts at
        ' .png again.
        ViewerState.IsCommandQueued = False
        Close()
    End Sub

    Private Sub OnCloseClick(ByVal sender As Object, ByVal e As EventArgs) Handles CloseButton.Click
        ViewerState.IsCommandQueued = False
        Close()
    End Sub

End Class
