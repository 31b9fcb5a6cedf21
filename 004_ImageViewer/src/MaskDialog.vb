''' <summary>
''' 型読込: the mask sheet, cg000.png to cg009.png of the data folder in 5 columns by 2 rows. A click
''' on a cell loads a picture chosen in the file dialog into that mask (512 x 512, as
''' MaskImageGenerator writes them); 取得 loads a given file into the cell _個数番号 (the /FREAD
''' argument).
''' </summary>
Public Class MaskDialog
    Inherits Form

    Private Const CellSize As Integer = 64
    Public _個数番号 As Integer
    Friend WithEvents SheetPictureBox As New PictureBox
    Friend WithEvents MaskOpenFileDialog As New OpenFileDialog

    Public Sub New()
        Text = "型読込"
        StartPosition = FormStartPosition.CenterScreen
        FormBorderStyle = FormBorderStyle.FixedDialog
        ClientSize = New Size(CellSize * 5, CellSize * 2)
        SheetPictureBox.Dock = DockStyle.Fill
        Controls.Add(SheetPictureBox)
        MaskOpenFileDialog.Filter = "画像|*.png;*.jpg;*.jpeg;*.bmp;*.gif"
        RefreshMaskSheet()
    End Sub

    Public Sub RefreshMaskSheet()
        Dim sheet As New Bitmap(CellSize * 5, CellSize * 2)
        Dim g As Graphics = Graphics.FromImage(sheet)
        g.Clear(Color.White)
        For i As Integer = 0 To 9
            Dim cellPath As String = ViewerState.AppDataFolder & "\cg00" & i & ".png"
            If IO.File.Exists(cellPath) Then
                Dim cell As Bitmap = ViewerState.LoadBitmap(cellPath)
                g.DrawImage(cell, (i Mod 5) * CellSize, (i \ 5) * CellSize, CellSize, CellSize)
                cell.Dispose()
            End If
            g.DrawRectangle(Pens.Gray, (i Mod 5) * CellSize, (i \ 5) * CellSize, CellSize - 1, CellSize - 1)
        Next
        g.Dispose()
        SheetPictureBox.Image = sheet
    End Sub

    ''' <summary>
    ''' Writes the picture at path into mask cell _個数番号.
    ''' </summary>
    Public Sub 取得(ByVal path As String)
        Dim source As Bitmap = ViewerState.LoadBitmap(path)
        Dim mask As New Bitmap(512, 512)
        Dim g As Graphics = Graphics.FromImage(mask)
        g.DrawImage(source, 0, 0, 512, 512)
        g.Dispose()
        source.Dispose()
        mask.Save(ViewerState.AppDataFolder & "\cg00" & _個数番号 & ".png", Imaging.ImageFormat.Png)
        mask.Dispose()
        RefreshMaskSheet()
    End Sub

    Private Sub OnSheetMouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles SheetPictureBox.MouseDown
        Dim index As Integer = (e.X \ CellSize) + (e.Y \ CellSize) * 5
        If index < 0 Or index > 9 Then Exit Sub
        If MaskOpenFileDialog.ShowDialog() <> DialogResult.OK Then Exit Sub
        _個数番号 = index
        取得(MaskOpenFileDialog.FileName)
    End Sub

End Class
