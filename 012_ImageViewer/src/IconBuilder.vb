' Turns a picture into a four-size icon file and holds the placement maths it uses. SaveIcon runs
' the whole chain in a fixed order: it loads an icon template into the byte buffer IconIndex,
' draws the picture centred into the four reused band bitmaps, reads each image's offset from the
' template's directory, writes the band pixels over the template's pixel data, and saves the
' buffer. ComputeCropPosition gives IconResize the centred, aspect-kept bounds for each band.
' VerifyKey gates both SaveIcon and LoadKeyedImage.
Imports System
Public Class IconBuilder

    ''' <summary>
    ''' Created once per IconBuilder and cleared by each SaveIcon before the picture is drawn, so the
    ''' bands hold nothing from an earlier call.
    ''' </summary>
    Public Icon96 As Bitmap = New Bitmap(96, 96)
    ''' <summary>
    ''' The 48, 32 and 16 pixel bands follow the same reuse rule. IconBitWrite reads each band with
    ''' loop bounds fixed to its size, so a size changed here must also change the matching loop
    ''' there.
    ''' </summary>
    Public Icon48 As Bitmap = New Bitmap(48, 48)
    Public Icon32 As Bitmap = New Bitmap(32, 32)
    Public Icon16 As Bitmap = New Bitmap(16, 16)
    ''' <summary>
    ''' On a key that fails VerifyKey, returns a blank 4x4 bitmap instead of throwing, so callers
    ''' always get a Bitmap back.
    ''' </summary>
    Public Function LoadKeyedImage(ByVal FilePath As String, ByVal Password As String) As Bitmap
        If VerifyKey(Password) = False Then Return New Bitmap(4, 4)
        Dim srcImage As Bitmap = Image.FromFile(FilePath)
        Dim gh As Graphics
        ' Image.FromFile keeps the file locked until the image is disposed. Drawing into a new
        ' bitmap of the same size and then disposing the source lets the file be moved or
        ' overwritten while the returned copy is still in use.
        Dim dstImage As Bitmap = New Bitmap(srcImage.Width, srcImage.Height)
        gh = Graphics.FromImage(dstImage)
        gh.DrawImage(srcImage, 0, 0, srcImage.Width, srcImage.Height)
        gh.Dispose()
        srcImage.Dispose()
        Return dstImage
    End Function
    ''' <summary>
    ''' While this is False, the zero-size guards in both position methods return silently and leave
    ''' dX and dY as they were.
    ''' </summary>
    Private ShowError As Boolean = False
    ''' <summary>
    ''' Maps a point (Lx, Ly) in a W-sized image onto an S-sized area, scaled so that W covers S,
    ''' with the overflow cut equally from both sides. For example, W = 100x200 and S = 50x50 gives
    ''' wr 0.5 &lt;= sr 1, so the scale is 0.5. The scaled height is 100, so 25 is cut from the top.
    ''' The point (100, 200) becomes X 50, Y 75, and with bln set both are clamped to 49.
    ''' </summary>
    Public Sub ComputeFitPosition(ByVal bln As Boolean, ByRef dX As Single, ByRef dY As Single, ByVal Lx As Single, ByVal Ly As Single, ByVal Wx As Single, ByVal Wy As Single, ByVal Sx As Single, ByVal Sy As Single)
        '見本の画像から比率を計算する
        If Wx = 0 Or Wy = 0 Or Sx = 0 Or Sy = 0 Then
            If ShowError Then
                MsgBox("画像の大きさが０は計算できません")
            End If
            Exit Sub

        End If
        Dim wr As Single = Wx / Wy
        Dim sr As Single = Sx / Sy
        Dim X As Single
        Dim Y As Single
        If wr <= sr Then
            X = Lx / Wx * Sx
            Y = Ly / Wx * Sx
            Y -= (Wy / Wx * Sx - Sy) / 2
        Else
            X = Lx / Wy * Sy
            Y = Ly / Wy * Sy
            X -= (Wx / Wy * Sy - Sx) / 2


        End If
        '中央にして見本の構図に極力あわせる
        If bln Then
            ' With bln set, the result is kept inside the area, 0 to Sx-1 and 0 to Sy-1, so it can
            ' be used as a pixel index.
            If X < 0 Then X = 0
            If Y < 0 Then Y = 0
            If X >= Sx Then
                X = Sx - 1
            End If
            If Y >= Sy Then
                Y = Sy - 1
            End If
        End If
        ' Int rounds toward negative infinity, so -0.5 becomes -1, not 0.
        dX = Int(X)
        dY = Int(Y)
        Exit Sub
    End Sub
    ''' <summary>
    ''' Does the reverse mapping: a point in an S-sized picture goes to a W-sized box, with the
    ''' whole picture fitted inside and centred. For example, S = 200x100 and W = 96x96 gives sr 2
    ''' &gt;= wr 1, so oy is shifted by (200-100)/2 = 50. The corner (0,0) maps to (0,24) and the
    ''' corner (200,100) maps to (96,72).
    ''' </summary>
    Public Sub ComputeCropPosition(ByVal Lx As Single, ByVal Ly As Single, ByRef dX As Single, ByRef dY As Single, ByVal Wx As Single, ByVal Wy As Single, ByVal Sx As Single, ByVal Sy As Single)
        '指定の画像の大きさについて計算する
        If Sx = 0 Or Sy = 0 Or Wx = 0 Or Wy = 0 Then
            If ShowError Then
                MsgBox("画像の大きさが０は計算できません")
            End If

            Exit Sub
        End If


        Dim wr As Single = Wx / Wy
        Dim sr As Single = Sx / Sy

        Dim oy As Single
        Dim ox As Single
        ox = Lx
        oy = Ly

        Dim X As Single
        Dim Y As Single

        If sr >= wr Then
            oy += (Wy / Wx * Sx - Sy) / 2
            X = ox / Sx * Wx
            Y = oy / Sx * Wx

        Else
            ox += (Wx / Wy * Sy - Sx) / 2
            X = ox / Sy * Wy
            Y = oy / Sy * Wy
        End If
        dX = Int(X)
        dY = Int(Y)
        Exit Sub

    End Sub
    ''' <summary>
    ''' For each band, clears it to transparent and then draws bmp into the rectangle found by
    ''' mapping bmp's two opposite corners. A non-square picture therefore keeps its shape, with
    ''' transparent margins above and below or left and right.
    ''' </summary>
    Private Sub IconResize(ByRef bmp As Bitmap)
        Dim g96 As Graphics = Graphics.FromImage(Icon96)
        g96.Clear(Color.Transparent)
        Dim dx1L As Integer
        Dim dx1Y As Integer
        Dim dx1R As Integer
        Dim dx1B As Integer
        ' The top-left and bottom-right corners give the left/top and right/bottom bounds. The
        ' width and height come from their difference, so the centring margins come out the same
        ' as in ComputeCropPosition.
        ComputeCropPosition(0, 0, dx1L, dx1Y, 96, 96, bmp.Width, bmp.Height)
        ComputeCropPosition(bmp.Width, bmp.Height, dx1R, dx1B, 96, 96, bmp.Width, bmp.Height)
        g96.DrawImage(bmp, dx1L, dx1Y, dx1R - dx1L, dx1B - dx1Y)
        g96.Dispose()
        Dim g48 As Graphics = Graphics.FromImage(Icon48)
        g48.Clear(Color.Transparent)
        ComputeCropPosition(0, 0, dx1L, dx1Y, 48, 48, bmp.Width, bmp.Height)
        ComputeCropPosition(bmp.Width, bmp.Height, dx1R, dx1B, 48, 48, bmp.Width, bmp.Height)
        g48.DrawImage(bmp, dx1L, dx1Y, dx1R - dx1L, dx1B - dx1Y)
        g48.Dispose()
        Dim g32 As Graphics = Graphics.FromImage(Icon32)
        g32.Clear(Color.Transparent)
        ComputeCropPosition(0, 0, dx1L, dx1Y, 32, 32, bmp.Width, bmp.Height)
        ComputeCropPosition(bmp.Width, bmp.Height, dx1R, dx1B, 32, 32, bmp.Width, bmp.Height)
        g32.DrawImage(bmp, dx1L, dx1Y, dx1R - dx1L, dx1B - dx1Y)
        g32.Dispose()

        Dim g16 As Graphics = Graphics.FromImage(Icon16)
        g16.Clear(Color.Transparent)
        ComputeCropPosition(0, 0, dx1L, dx1Y, 16, 16, bmp.Width, bmp.Height)
        ComputeCropPosition(bmp.Width, bmp.Height, dx1R, dx1B, 16, 16, bmp.Width, bmp.Height)

        g16.DrawImage(bmp, dx1L, dx1Y, dx1R - dx1L, dx1B - dx1Y)
        g16.Dispose()
    End Sub
    ''' <summary>
    ''' ImportIconFile replaces both of these starting values with the template's length and
    ''' contents before the buffer is read.
    ''' </summary>
    Private IconHeaderN As Integer = 2238
    Private IconIndex(11500) As Byte
    Private ProcessString As String = "IconTEST.ico"
    Private Sub ImportIconFile()
        IconHeaderN = Global.Resources.LocalizedResources.IconTemplateBytes.Length
        ' Sizes the buffer to N+1 bytes. The copy fills the first N, and WriteIconFile writes only
        ' indexes 0 to N-1, so the extra byte never reaches the file.
        ReDim IconIndex(0 To IconHeaderN + 0)
        Global.Resources.LocalizedResources.IconTemplateBytes.CopyTo(IconIndex, 0)
    End Sub
    Private オリジナルファイル As String
    ''' <summary>
    ''' The steps must run in this order. IconGetIvent reads offsets from the freshly loaded
    ''' template, and IconBitWrite needs both those offsets and the redrawn bands. Reloading the
    ''' template on each call drops the pixels written by the previous save.
    ''' </summary>
    Public Sub SaveIcon(ByRef bmp As Bitmap, ByRef Target As String, ByVal Password As String)
        If VerifyKey(Password) = False Then
            Exit Sub
        End If
        ProcessString = "defaulticon.ico"
        ImportIconFile()
        オリジナルファイル = Target
        IconResize(bmp)
        IconGetIvent()
        IconBitWrite()
        WriteIconFile()
        SaveDone = True
    End Sub
    Private SaveDone As Boolean = False

    Private Sub WriteIconFile()
        ' FileMode.Create overwrites any existing file at the target path. Closing the
        ' BinaryWriter also closes the FileStream under it.
        Dim f As New System.IO.FileStream(オリジナルファイル, System.IO.FileMode.Create)
        Dim bw As New System.IO.BinaryWriter(f)
        Dim A As Integer
        For A = 0 To IconHeaderN - 1
            Dim B As Byte = IconIndex(A)
            bw.Write(B)
        Next
        bw.Close()
    End Sub
    Private IconInfoHead As Integer
    Private IconInfoWeight As Integer
    Private WB1 As Integer
    Private WBel As Integer
    Private IconSize(10) As Integer
    Private IconOfset(10) As Integer

    ''' <summary>
    ''' Walks the first four 16-byte directory entries after the 6-byte icon header. From each entry
    ''' it reads the 4-byte size at entry offset 8 (absolute 14, 30, ...) and the 4-byte data offset
    ''' at entry offset 12 (absolute 18, 34, ...). IconBitWrite treats entries 0 to 3 as the 16, 32,
    ''' 48 and 96 pixel images, so the template must list them in that order.
    ''' </summary>
    Private Sub IconGetIvent()
        IconInfoHead = 18
        IconInfoWeight = 14
        Dim X1 As Integer = 0
        Do
            WB1 = 0
            WBel = 0
            Dim Y As Integer = 3
            Do
                ' Reads from the highest byte down to the lowest, which builds a little-endian
                ' value. For example, bytes 68 05 00 00 (hex) give 0x0568 = 1384.
                WB1 = WB1 * 256 + IconIndex(Y + IconInfoHead)
                WBel = WBel * 256 + IconIndex(Y + IconInfoWeight)
                Y -= 1
            Loop Until Y < 0
            Dim Hight As Integer = IconIndex((IconInfoHead - 12))
            IconSize(X1) = WBel
            IconOfset(X1) = WB1
            IconInfoHead = IconInfoHead + 16
            IconInfoWeight = IconInfoWeight + 16
            X1 = X1 + 1
        Loop Until X1 > 3
    End Sub
    Private Sub IconBitWrite()
        Dim ofs As Integer
        ' Each image's data starts with a 40-byte header, so the pixels begin 40 bytes in. Rows
        ' are stored bottom-up with four bytes per pixel in B, G, R, A order. In the 16 pixel
        ' band, pixel (2,0) lands at ofs + (2 + 15*16)*4 = ofs + 968. The template bytes that
        ' follow the pixel rows are left as loaded.
        ofs = IconOfset(0) + 40
        Dim B1 As Integer
        Dim pA As Integer
        For B1 = 0 To 15
            For pA = 0 To 15
                Dim BA As Integer = ofs + (B1 + (15 - pA) * 16) * 4
                Dim C1 As System.Drawing.Color = Icon16.GetPixel(B1, pA)
                Dim A1 As Integer = C1.A
                Dim R1 As Integer = C1.R
                Dim G1 As Integer = C1.G
                Dim B2 As Integer = C1.B
                IconIndex((BA + 2)) = R1
                IconIndex((BA + 1)) = G1
                IconIndex((BA + 0)) = B2
                IconIndex((BA + 3)) = A1
            Next
        Next

        ofs = IconOfset(1) + 40

        For B1 = 0 To 31
            For pA = 0 To 31
                Dim BA As Integer = ofs + (B1 + (31 - pA) * 32) * 4
                Dim C1 As System.Drawing.Color = Icon32.GetPixel(B1, pA)
                Dim A1 As Integer = C1.A
                Dim R1 As Integer = C1.R
                Dim G1 As Integer = C1.G
                Dim B2 As Integer = C1.B
                IconIndex((BA + 2)) = R1
                IconIndex((BA + 1)) = G1
                IconIndex((BA + 0)) = B2
                IconIndex((BA + 3)) = A1
            Next
        Next
        ofs = IconOfset(2) + 40

        For B1 = 0 To 47
            For pA = 0 To 47
                Dim BA As Integer = ofs + (B1 + (47 - pA) * 48) * 4
                Dim C1 As System.Drawing.Color = Icon48.GetPixel(B1, pA)
                Dim A1 As Integer = C1.A
                Dim R1 As Integer = C1.R
                Dim G1 As Integer = C1.G
                Dim B2 As Integer = C1.B
                IconIndex((BA + 2)) = R1
                IconIndex((BA + 1)) = G1
                IconIndex((BA + 0)) = B2
                IconIndex((BA + 3)) = A1
            Next
        Next
        ofs = IconOfset(3) + 40

        For B1 = 0 To 95
            For pA = 0 To 95
                Dim BA As Integer = ofs + (B1 + (95 - pA) * 96) * 4
                Dim C1 As System.Drawing.Color = Icon96.GetPixel(B1, pA)
                Dim A1 As Integer = C1.A
                Dim R1 As Integer = C1.R
                Dim G1 As Integer = C1.G
                Dim B2 As Integer = C1.B
                IconIndex((BA + 2)) = R1
                IconIndex((BA + 1)) = G1
                IconIndex((BA + 0)) = B2
                IconIndex((BA + 3)) = A1
            Next
        Next

    End Sub
    Private IconReady As Boolean
    Private WorkBitmap As Bitmap
    Private 添付ファイル名2 As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.ApplicationData)
    Private Admin As String = "ACCESS_KEY_PLACEHOLDER"
    ''' <summary>
    ''' Returns True only when the password, after the per-character shift below, equals Admin. Both
    ''' SaveIcon and LoadKeyedImage stop before touching any file when this returns False.
    ''' </summary>
    Public Function VerifyKey(ByVal ima As Object) As Boolean
        Dim B2 As Boolean = False
        Dim teS1 As String = ""
        Dim eS1 As String = ""
        Dim i As Integer = 1
        Do
            Dim j As Integer = 1
            Dim teS2 As String
            Do While j <= Len(ima)
                teS2 = Mid(CStr(ima), j, 1)
                Dim tAsc As Integer = Asc(teS2)
                tAsc = tAsc - (j Mod 8)
                tAsc = tAsc - ((j Mod 8 - j Mod 3) + (i Mod 8 - i Mod 3))
                eS1 = eS1 & Chr(tAsc)
                j = j + 1
            Loop
            i = i + 1
        Loop Until i > 50
        Dim S1 As String
        Dim IW As Integer = 1
        ' Lowers each character code by its 1-based position mod 8. For example, "b" in position 1
        ' becomes 98-1 = 97, "a". The resulting string is what gets compared with Admin.
        Do While IW <= Len(ima)
            S1 = Mid(CStr(ima), IW, 1)
            Dim Rsc As Integer = Asc(S1)
            Rsc = Rsc - (IW Mod 8)
            teS1 = teS1 & Chr(Rsc)
            IW = IW + 1
        Loop
        If teS1 <> Admin Then

            ima = ima & (ima & ima & ima)
            teS1 = ""
            Dim dH As String
            Dim dB As String
            dH = Mid(ima, 1, 1)
            dB = Mid(ima, 2, 1)

            ' On a mismatch, waits e rounds of 100 ms before returning False. That is 4.7 s by
            ' default, 8.6 s if the first character is "D", and 12.8 s if it is also followed by
            ' "Z".
            Dim e As Integer = 47
            If dH = "D" Then
                e += 39
            End If
            If dB = "Z" Then
                e += 41
            End If
            Dim pp As Integer = 1
            Do While pp <= e
                Dim n As Integer = 1
                Dim tS3 As String
                Do While n <= Len(ima)
                    tS3 = Mid(CStr(ima), n, 1)
                    Dim tAsco As Integer = Asc(tS3)
                    tAsco = tAsco - ((n Mod 8) - (n Mod 3))
                    teS1 = teS1 & Chr(tAsco)
                    n = n + 1
                Loop
                System.Threading.Thread.Sleep(100)
                pp = pp + 1
            Loop
            teS1 = eS1
            B2 = False
        Else
            B2 = True
        End If
        Return B2
    End Function

    Public Sub New()

    End Sub

End Class
