' Stand-in for the Windows shell's COM library "Shell32" (Shell32.ShellClass, Folder, FolderItem):
' there is no COM and no Explorer under Mono. Only the members the parts call: ShellClass.NameSpace,
' Folder.ParseName, Folder.Items and Folder.GetDetailsOf.
' GetDetailsOf(item, column) gives the item's detail text, computed from the file itself (its size,
' dates and, for an image, what System.Drawing reads from it); GetDetailsOf(anything else, column),
' e.g. Folder.Items or Nothing, gives the column's header. The columns (header: value):
'   0 名前: file name          1 サイズ: "12 KB"            3 更新日時 / 4 作成日時: "yyyy/MM/dd HH:mm"
'   18 タグ: EXIF XPKeywords   19 評価: rating 1-5 as "3 つ星", else "評価なし"
'   31 大きさ: "640 x 480"     161 水平方向の解像度 / 163 垂直方向の解像度: "96 dpi"
'   241 向き: EXIF orientation, "標準" or the turn of the stored picture, e.g. "270 度回転"
' Every other column has an empty header. A value the file does not have is "".
Namespace Global.Shell32

    Public Class ShellClass

        ' Nothing when the folder does not exist.
        Public Function [NameSpace](ByVal vDir As Object) As Folder
            Dim path As String = CStr(vDir)
            If Not System.IO.Directory.Exists(path) Then Return Nothing
            Return New Folder(path)
        End Function

    End Class

    Public Class Folder

        Private Shared ReadOnly Headers As New System.Collections.Generic.Dictionary(Of Integer, String) From {
            {0, "名前"}, {1, "サイズ"}, {3, "更新日時"}, {4, "作成日時"}, {18, "タグ"}, {19, "評価"},
            {31, "大きさ"}, {161, "水平方向の解像度"}, {163, "垂直方向の解像度"}, {241, "向き"}}

        Private ReadOnly _path As String

        Friend Sub New(ByVal path As String)
            _path = path
        End Sub

        ' Nothing when the folder holds no file or folder of that name.
        Public Function ParseName(ByVal bName As String) As FolderItem
            Dim path As String = _path.TrimEnd("/"c, "\"c) & "/" & bName
            If Not System.IO.File.Exists(path) AndAlso Not System.IO.Directory.Exists(path) Then Return Nothing
            Return New FolderItem(path)
        End Function

        Public Function Items() As FolderItems
            Return New FolderItems()
        End Function

        Public Function GetDetailsOf(ByVal vItem As Object, ByVal iColumn As Integer) As String
            Dim item As FolderItem = TryCast(vItem, FolderItem)
            If item Is Nothing Then
                Dim header As String = Nothing
                Return If(Headers.TryGetValue(iColumn, header), header, "")
            End If
            Return item.Detail(iColumn)
        End Function

    End Class

    ' The folder's items, passed to GetDetailsOf to ask for headers.
    Public Class FolderItems
    End Class

    Public Class FolderItem

        Private ReadOnly _path As String
        Private _details As System.Collections.Generic.Dictionary(Of Integer, String)

        Friend Sub New(ByVal path As String)
            _path = path
        End Sub

        Friend Function Detail(ByVal column As Integer) As String
            If _details Is Nothing Then _details = ReadDetails()
            Dim value As String = Nothing
            Return If(_details.TryGetValue(column, value), value, "")
        End Function

        Private Function ReadDetails() As System.Collections.Generic.Dictionary(Of Integer, String)
            Dim d As New System.Collections.Generic.Dictionary(Of Integer, String)
            d(0) = System.IO.Path.GetFileName(_path.Replace("\", "/"))
            If System.IO.Directory.Exists(_path) Then
                d(3) = System.IO.Directory.GetLastWriteTime(_path).ToString("yyyy/MM/dd HH:mm")
                d(4) = System.IO.Directory.GetCreationTime(_path).ToString("yyyy/MM/dd HH:mm")
                Return d
            End If
            d(1) = System.Math.Ceiling(New System.IO.FileInfo(_path).Length / 1024).ToString("#,0") & " KB"
            d(3) = System.IO.File.GetLastWriteTime(_path).ToString("yyyy/MM/dd HH:mm")
            d(4) = System.IO.File.GetCreationTime(_path).ToString("yyyy/MM/dd HH:mm")
            Try
                Dim bytes As Byte() = System.IO.File.ReadAllBytes(_path)
                Using picture As System.Drawing.Image = System.Drawing.Image.FromStream(New System.IO.MemoryStream(bytes), False, False)
                    d(31) = picture.Width & " x " & picture.Height
                    d(161) = System.Math.Round(picture.HorizontalResolution) & " dpi"
                    d(163) = System.Math.Round(picture.VerticalResolution) & " dpi"
                End Using
                d(19) = "評価なし"
                ReadExif(bytes, d)
            Catch ex As System.Exception
                ' Not an image System.Drawing reads: only the file's own details.
            End Try
            Return d
        End Function

        ' Tags, rating and orientation from the first IFD of a JPEG's Exif block (APP1 "Exif"),
        ' read here since System.Drawing under Mono gives no PropertyItems for a stream and
        ' does not know the rating tag.
        Private Shared Sub ReadExif(ByVal bytes As Byte(), ByVal d As System.Collections.Generic.Dictionary(Of Integer, String))
            Dim p As Integer = 2
            Do While bytes(0) = &HFF AndAlso bytes(1) = &HD8 AndAlso p + 10 < bytes.Length AndAlso bytes(p) = &HFF AndAlso bytes(p + 1) <> &HDA
                If bytes(p + 1) = &HE1 AndAlso System.Text.Encoding.ASCII.GetString(bytes, p + 4, 6) = "Exif" & Microsoft.VisualBasic.ChrW(0) & Microsoft.VisualBasic.ChrW(0) Then
                    Dim t As Integer = p + 10
                    Dim little As Boolean = bytes(t) = &H49
                    Dim u16 = Function(o As Integer) As Integer
                                  Return If(little, bytes(t + o) Or CInt(bytes(t + o + 1)) << 8, CInt(bytes(t + o)) << 8 Or bytes(t + o + 1))
                              End Function
                    Dim u32 = Function(o As Integer) As Integer
                                  Return If(little, u16(o) Or u16(o + 2) << 16, u16(o) << 16 Or u16(o + 2))
                              End Function
                    Dim ifd As Integer = u32(4)
                    For i As Integer = 0 To u16(ifd) - 1
                        Dim e As Integer = ifd + 2 + i * 12
                        Dim count As Integer = u32(e + 4)
                        Select Case u16(e)
                            Case &H9C9E ' XPKeywords: UTF-16 text, tags separated by ";"
                                Dim at As Integer = If(count <= 4, e + 8, u32(e + 8))
                                d(18) = System.Text.Encoding.Unicode.GetString(bytes, t + at, count).TrimEnd(Microsoft.VisualBasic.ControlChars.NullChar)
                            Case &H4746 ' Rating: 0 to 5 stars
                                If u16(e + 8) > 0 Then d(19) = u16(e + 8) & " つ星"
                            Case &H112 ' Orientation: how the stored picture is turned from upright
                                Dim turns As String() = {"", "標準", "左右反転", "180 度回転", "上下反転",
                                                         "左右反転して 270 度回転", "270 度回転", "左右反転して 90 度回転", "90 度回転"}
                                If u16(e + 8) < turns.Length Then d(241) = turns(u16(e + 8))
                        End Select
                    Next
                    Return
                End If
                p += 2 + (CInt(bytes(p + 2)) << 8 Or bytes(p + 3))
            Loop
        End Sub

    End Class

End Namespace
