' Finds which Windows Shell detail columns hold rating, dimensions, tags and orientation, then
' reads those columns for individual image files and builds rotated thumbnails. LoadPssFile first
' reads the data file's label rows into the per-property Japanese and English names. LocateColumns
' matches those names, and built-in labels, against the column headers of a sample JPEG and stores
' each index in the shared column fields. ReadRating and ReadFileDetails then read details at
' those indices. LoadThumbnail runs LocateColumns once per instance, then rotates the copied image
' by the number ReadRating returns.
Imports System.IO

Namespace Core
Public Class PhotoInfo
    ''' <summary>
    ''' One Shell instance is reused for every folder lookup in this class.
    ''' </summary>
    Dim ShellApp As New Shell32.ShellClass()

    Public ErrorMessage As String
    Public DataFileName As String = "plopaty項目一覧.dat"
    ''' <summary>
    ''' RatingColumn, like the other column fields, holds -1 after LocateColumns when no matching
    ''' header was found. RatingValue stays -1 until ReadFileDetails runs.
    ''' </summary>
    Public RatingColumn As Integer = 0, RatingValue As Integer = -1   '評価のRECID、評価取得結果
    Public DimensionsColumn As Integer = 0, TagsColumn As Integer = 0, OrientationColumn As Integer = 0   '大きさのRECID、タグのRECID、方角のRECID
    Public Width, Height As Integer  '大きさ取得結果(Width,Height)
    Public ModifiedText, CreatedText, TagsText, RatingText As String '最終更新、作成日時、タグ取得結果、方角取得結果
    '評価、大きさ、タグ、方角の日本語名
    Dim RatingNameJa As String = "うんこ", DimensionsNameJa As String = "うんこ", TagsNameJa As String = "うんこ", OrientationNameJa As String = "うんこ"
    '評価、大きさ、タグ、方角の英語名
    Dim RatingNameEn As String = "うんこ", DimensionsNameEn As String = "うんこ", TagsNameEn As String = "うんこ", OrientationNameEn As String = "うんこ"

    '以下フィールド
    Private LabelTable(50, 3) As String

    ''' <summary>
    ''' End stops the whole process at once, so none of the callers' code after Terminate runs.
    ''' </summary>
    Public Sub Terminate()
        End
    End Sub

    ''' <summary>
    ''' The samplePath argument is overwritten before use, so the caller's value has no effect. The
    ''' data file must load first because its names feed every header comparison below.
    ''' </summary>
    Public Sub LocateColumns(ByVal samplePath As String)
        Call LoadPssFile()                                  'filesディレクトリのPssファイルの読み込み
        ' The sample image is looked for in the startup folder, then its Data subfolder, then a
        ' Data folder beside the startup folder.
        samplePath = Application.StartupPath & "\計測.jpg"
        If System.IO.File.Exists(samplePath) = False Then
            samplePath = Application.StartupPath & "\Data\計測.jpg"
            If System.IO.File.Exists(samplePath) = False Then
                samplePath = System.IO.Path.GetDirectoryName(Application.StartupPath) & "\Data\計測.jpg"
            End If
        End If
        If System.IO.File.Exists(samplePath) = False Then
            ErrorMessage = "実行に必要なファイルが見つかりません"
            MsgBox(ErrorMessage)
            Call Terminate()
        End If
        Dim Path As String = System.IO.Path.GetDirectoryName(samplePath)
        Dim Name As String = System.IO.Path.GetFileName(samplePath)
        Dim Folder As Shell32.Folder = Me.ShellApp.NameSpace(Path)
        Dim Item As Shell32.FolderItem = Folder.ParseName(Name)
        ' foundCount only decides whether the narrow scan succeeded and the full 0–600 scan can be
        ' skipped. It is reset before each property's search.
        Dim foundCount As Integer = 0
        '*****************************************************************************************フレ19(評価)を取得
        Dim header As Object = Folder.GetDetailsOf(Folder.Items, 19).ToString
        If header = RatingNameJa Then
            Me.RatingColumn = 19
        ElseIf header = RatingNameEn Then
            Me.RatingColumn = 19
        ElseIf header = "評価" Then
            Me.RatingColumn = 19
        ElseIf header = "Rating" Then
            Me.RatingColumn = 19
        Else
            foundCount = 0
            For i = 16 To 30
                Dim H = Folder.GetDetailsOf(Folder.Items, i)
                If H.ToString = RatingNameJa Then
                    Me.RatingColumn = i
                    foundCount += 1
                    Exit For
                ElseIf H.ToString = RatingNameEn Then
                    Me.RatingColumn = i
                    foundCount += 1
                    Exit For
                ElseIf H.ToString = "評価" Then
                    Me.RatingColumn = i
                    foundCount += 1
                    Exit For
                ElseIf H.ToString = "Rating" Then
                    Me.RatingColumn = i
                    foundCount += 1
                    Exit For
                End If
            Next
            If foundCount = 0 Then
                For i = 0 To 600
                    Dim H = Folder.GetDetailsOf(Folder.Items, i)
                    If H.ToString = RatingNameJa Then
                        Me.RatingColumn = i
                        foundCount += 1
                        Exit For
                    ElseIf H.ToString = RatingNameEn Then
                        Me.RatingColumn = i
                        foundCount += 1
                        Exit For
                    ElseIf H.ToString = "評価" Then
                        Me.RatingColumn = i
                        foundCount += 1
                        Exit For
                    ElseIf H.ToString = "Rating" Then
                        Me.RatingColumn = i
                        foundCount += 1
                        Exit For
                    End If
                Next
            End If
        End If
        ' A match at index 0, or no match with the initial 0 left in place, both end as -1. This
        ' lets later readers use a single sign test.
        If Me.RatingColumn <= 0 Then
            Me.RatingColumn = -1
        End If
        '*****************************************************************************************フレ31(大きさ)を取得
        header = Folder.GetDetailsOf(Folder.Items, 31).ToString
        If header = DimensionsNameJa Then
            Me.DimensionsColumn = 31
        ElseIf header = DimensionsNameEn Then
            Me.DimensionsColumn = 31
        ElseIf header = "大きさ" Then
            Me.DimensionsColumn = 31
        ElseIf header = "Dimensions" Then
            Me.DimensionsColumn = 31
        Else
            foundCount = 0
            For i = 16 To 32
                Dim H = Folder.GetDetailsOf(Folder.Items, i)
                If H.ToString = DimensionsNameJa Then
                    Me.DimensionsColumn = i
                    foundCount += 1
                    Exit For
                ElseIf H.ToString = DimensionsNameEn Then
                    Me.DimensionsColumn = i
                    foundCount += 1
                    Exit For
                ElseIf H.ToString = "大きさ" Then
                    Me.DimensionsColumn = i
                    foundCount += 1
                    Exit For
                ElseIf H.ToString = "Dimensions" Then
                    Me.DimensionsColumn = i
                    foundCount += 1
                    Exit For
                End If
            Next
            If foundCount = 0 Then
                For i = 0 To 600
                    Dim H = Folder.GetDetailsOf(Folder.Items, i)
                    If H.ToString = DimensionsNameJa Then
                        Me.DimensionsColumn = i
                        foundCount += 1
                        Exit For
                    ElseIf H.ToString = DimensionsNameEn Then
                        Me.DimensionsColumn = i
                        foundCount += 1
                        Exit For
                    ElseIf H.ToString = "大きさ" Then
                        Me.DimensionsColumn = i
                        foundCount += 1
                        Exit For
                    ElseIf H.ToString = "Dimensions" Then
                        Me.DimensionsColumn = i
                        foundCount += 1
                        Exit For
                    End If
                Next
            End If
        End If
        If Me.DimensionsColumn <= 0 Then
            Me.DimensionsColumn = -1
        End If
        '*****************************************************************************************フレ18(タグ)を取得
        header = Folder.GetDetailsOf(Folder.Items, 18).ToString
        If header = TagsNameJa Then
            Me.TagsColumn = 18
        ElseIf header = TagsNameEn Then
            Me.TagsColumn = 18
        ElseIf header = "タグ" Then
            Me.TagsColumn = 18
        ElseIf header = "Tags" Then
            Me.TagsColumn = 18
        Else
            foundCount = 0
            For i = 16 To 30
                Dim H = Folder.GetDetailsOf(Folder.Items, i)
                If H.ToString = TagsNameJa Then
                    Me.TagsColumn = i
                    foundCount += 1
                    Exit For
                ElseIf H.ToString = TagsNameEn Then
                    Me.TagsColumn = i
                    foundCount += 1
                    Exit For
                ElseIf H.ToString = "タグ" Then
                    Me.TagsColumn = i
                    foundCount += 1
                    Exit For
                ElseIf H.ToString = "Tags" Then
                    Me.TagsColumn = i
                    foundCount += 1
                    Exit For
                End If
            Next
            If foundCount = 0 Then
                For i = 0 To 600
                    Dim H = Folder.GetDetailsOf(Folder.Items, i)
                    If H.ToString = TagsNameJa Then
                        Me.TagsColumn = i
                        foundCount += 1
                        Exit For
                    ElseIf H.ToString = TagsNameEn Then
                        Me.TagsColumn = i
                        foundCount += 1
                        Exit For
                    ElseIf H.ToString = "タグ" Then
                        Me.TagsColumn = i
                        foundCount += 1
                        Exit For
                    ElseIf H.ToString = "Tags" Then
                        Me.TagsColumn = i
                        foundCount += 1
                        Exit For
                    End If
                Next
            End If
        End If
        If Me.TagsColumn <= 0 Then
            Me.TagsColumn = -1
        End If
        '*****************************************************************************************フレ241(方角)を取得
        header = Folder.GetDetailsOf(Folder.Items, 241).ToString
        If header = OrientationNameJa Then
            Me.OrientationColumn = 241
        ElseIf header = OrientationNameEn Then
            Me.OrientationColumn = 241
        ElseIf header = "向き" Then
            Me.OrientationColumn = 241
        ElseIf header = "Orientation" Then
            Me.OrientationColumn = 241
        Else
            foundCount = 0
            For i = 238 To 250
                Dim H = Folder.GetDetailsOf(Folder.Items, i)
                If H.ToString = OrientationNameJa Then
                    Me.OrientationColumn = i
                    foundCount += 1
                    Exit For
                ElseIf H.ToString = OrientationNameEn Then
                    Me.OrientationColumn = i
                    foundCount += 1
                    Exit For
                ElseIf H.ToString = "向き" Then
                    Me.OrientationColumn = i
                    foundCount += 1
                    Exit For
                ElseIf H.ToString = "Orientation" Then
                    Me.OrientationColumn = i
                    foundCount += 1
                    Exit For
                End If
            Next
            If foundCount = 0 Then
                For i = 0 To 600
                    Dim H = Folder.GetDetailsOf(Folder.Items, i)
                    If H.ToString = OrientationNameJa Then
                        Me.OrientationColumn = i
                        foundCount += 1
                        Exit For
                    ElseIf H.ToString = OrientationNameEn Then
                        Me.OrientationColumn = i
                        foundCount += 1
                        Exit For
                    ElseIf H.ToString = "向き" Then
                        Me.OrientationColumn = i
                        foundCount += 1
                        Exit For
                    ElseIf H.ToString = "Orientation" Then
                        Me.OrientationColumn = i
                        foundCount += 1
                        Exit For
                    End If
                Next
            End If
        End If
        If Me.OrientationColumn <= 0 Then
            Me.OrientationColumn = -1
        End If
    End Sub

    ''' <summary>
    ''' Despite its name, this reads the column found for orientation and returns the first run of
    ''' digits in its text. For example, text "90" followed by other characters gives 90, and "標準"
    ''' or text with no digits gives 0. LoadThumbnail uses the result as a rotation angle.
    ''' </summary>
    Public Function ReadRating(ByVal AtoCheck As String) As Integer
        If Me.OrientationColumn < 0 Then
            Me.RatingText = CStr(0)
            Return 0
        End If
        ' A missing file returns 0 without touching RatingText, so RatingText keeps the previous
        ' file's value.
        If System.IO.File.Exists(AtoCheck) = False Then
            Return 0
        End If
        Dim GGG As String
        Dim Path As String = System.IO.Path.GetDirectoryName(AtoCheck)
        Dim Name As String = System.IO.Path.GetFileName(AtoCheck)
        Dim Folder As Shell32.Folder = Me.ShellApp.NameSpace(Path)
        Dim Item As Shell32.FolderItem = Folder.ParseName(Name)
        GGG = Folder.GetDetailsOf(Item, Me.OrientationColumn).ToString
        If GGG = "標準" Then
            Me.RatingText = CStr(0)
        Else
            Dim R As Boolean = False
            Dim J As String
            Dim S As String = ""
            ' Digits are collected until the first non-digit that follows a digit. Setting i to
            ' 1000 pushes the counter past Len and ends the loop. Leading non-digits are skipped
            ' because R is still False.
            For i = 1 To Len(GGG)
                J = Mid(GGG, i, 1)
                If "0" <= J And J <= "9" Then
                    S &= J
                    R = True
                ElseIf R Then
                    i = 1000
                End If
            Next
            ' Val of an empty S is 0, so text with no digits stores "0".
            Me.RatingText = Val(S)
        End If
        Return CInt(Me.RatingText)
    End Function

    ''' <summary>
    ''' LocateColumns must have run first, and columns below 1 are skipped. Tags and dimensions
    ''' reuse the Folder and Item opened in either rating branch. Returns RatingValue and also fills
    ''' TagsText, Width, Height, ModifiedText and CreatedText.
    ''' </summary>
    Public Function ReadFileDetails(ByVal AtoCheck As String) As Integer
        Dim Folder As Shell32.Folder = Nothing
        Dim Item As Shell32.FolderItem = Nothing
        Dim PPP As String = Nothing
        ' Without a rating column the file is still opened through the Shell here, so the tags and
        ' dimensions sections below always have a Folder and Item to read from.
        If Me.RatingColumn < 0 Then
            Me.RatingValue = 0
            Folder = Me.ShellApp.NameSpace(System.IO.Path.GetDirectoryName(AtoCheck))
            Item = Folder.ParseName(System.IO.Path.GetFileName(AtoCheck))
        Else
            Dim GGG As String = ""
            Dim Path As String = System.IO.Path.GetDirectoryName(AtoCheck)
            Dim Name As String = System.IO.Path.GetFileName(AtoCheck)
            Folder = Me.ShellApp.NameSpace(Path)
            Item = Folder.ParseName(Name)
            ' PPP stays Nothing in the branch above, and VB compares Nothing as an empty string.
            ' In that case the strip test at the dimensions step only matches empty text.
            PPP = ChrW(&H200E)
            GGG = Folder.GetDetailsOf(Item, Me.RatingColumn).ToString
            ' When the text starts with the U+200E character, the character after it is used
            ' instead. Only one character is kept, so the rating is read as a single digit.
            If Mid(GGG, 1, 1) = PPP Then
                GGG = Mid(GGG, 2, 1)
            End If
            GGG = Mid(GGG, 1, 1)
            ' Text starting with this character, and any other non-digit that makes CInt throw,
            ' both give a rating of 0. For example, text starting with "4" gives 4.
            If GGG = "評" Then
                Me.RatingValue = 0
            Else
                Try
                    Me.RatingValue = CInt(GGG)
                Catch ex As Exception
                    Me.RatingValue = 0
                End Try
            End If
        End If
        If Me.TagsColumn > 0 Then
            Dim CCC As String = Folder.GetDetailsOf(Item, Me.TagsColumn).ToString
            Try
                Me.TagsText = CCC
            Catch ex As Exception
                Me.TagsText = ""
            End Try
        End If
        ' Dimensions text is split into two numbers. For "4000 x 3000", the first loop builds P2 =
        ' 4000 and stops at the space, recording P1 = 5. The second loop then collects every digit
        ' from position 5 onward into P3 = 3000.
        If Me.DimensionsColumn > 0 Then
            Dim A1 As String = Folder.GetDetailsOf(Item, Me.DimensionsColumn).ToString
            If Mid(A1, 1, 1) = PPP Then
                A1 = Mid(A1, 2)
            End If
            Dim P1, P2, P3 As Integer, Q, R As String
            P1 = 1
            For i = 1 To Len(A1)
                Q = Mid(A1, i, 1)
                ' Non-digits before the first digit fall into the Else branch while P2 is still 0.
                ' Val of such a character adds 0, so they are passed over.
                If (Q < "0" Or "9" < Q) And P2 <> 0 Then
                    P1 = i
                    i = 100000
                Else
                    P2 = P2 * 10 + Val(Q)
                    P1 = i
                End If
            Next
            ' Every digit after P1 is appended, including digits beyond the second number, because
            ' this loop has no early exit.
            For i = P1 To Len(A1)
                R = Mid(A1, i, 1)
                If (R < "0" Or "9" < R) Then
                Else
                    P3 = P3 * 10 + Val(R)
                End If
            Next
            Me.Width = P2
            Me.Height = P3
        End If
        Dim Time1 As Date = File.GetLastWriteTime(AtoCheck)  '最終更新日時
        Dim Time2 As Date = File.GetCreationTime(AtoCheck)   '作成日時
        ' The date's ToString text is converted back to Date to match Dayori's parameter, so it
        ' must parse under the current culture.
        Me.ModifiedText = Dayori(Time1.ToString)
        Me.CreatedText = Dayori(Time2.ToString)
        Return Me.RatingValue
    End Function

    ''' <summary>
    ''' Builds a fixed-width "yyyy/MM/dd HH:mm:ss" string by left-padding each part with zeros and
    ''' taking the rightmost digits. For example, hour 7 and minute 5 become "07:05".
    ''' </summary>
    Private Function Dayori(ByVal AtoChange As Date) As String
        Dim YYY, MMM, DDD, ZZZ, NNN, BBB As Integer
        YYY = AtoChange.Year
        MMM = AtoChange.Month
        DDD = AtoChange.Day
        ZZZ = AtoChange.Hour
        NNN = AtoChange.Minute
        BBB = AtoChange.Second
        Dayori = Right("0000" & YYY.ToString, 4) & "/"
        Dayori &= Right("00" & MMM.ToString, 2) & "/"
        Dayori &= Right("00" & DDD.ToString, 2) & " "
        Dayori &= Right("00" & ZZZ.ToString, 2) & ":"
        Dayori &= Right("00" & NNN.ToString, 2) & ":"
        Dayori &= Right("00" & BBB.ToString, 2) & ""
    End Function

    Private Sub LoadPssFile()
        ' The data file is searched for in the same three places as the sample image. If none has
        ' it, the program ends.
        Dim AaA As String = Application.StartupPath & "\" & DataFileName
        If System.IO.File.Exists(AaA) = False Then
            AaA = Application.StartupPath & "\Data\" & DataFileName
            If System.IO.File.Exists(AaA) = False Then
                AaA = System.IO.Path.GetDirectoryName(Application.StartupPath) & "\Data\" & DataFileName
                If System.IO.File.Exists(AaA) = False Then
                    ErrorMessage = "Plopaty項目一覧.dat が見つかりません"
                    MsgBox(ErrorMessage)
                    Call Terminate()
                End If
            End If
        End If
        Dim Isa, Counter As Integer
        Dim DT1, DT2, DT3 As String
        ' The file is opened up to ten times, 500 ms apart, to ride out a temporary lock. If every
        ' attempt fails, execution falls through, and the first Input then fails and jumps to CCC.
        Isa = FreeFile()
        Counter = 0
check:
        Try
            FileOpen(Isa, AaA, OpenMode.Input, )
        Catch ex As Exception
            Counter += 1
            Threading.Thread.Sleep(500)
            If Counter < 10 Then
                GoTo check
            End If
        End Try
        Counter = 0
BBB:    '開始に達するまで
        Try
            ' Input reads one comma- or line-delimited field at a time, so rows are consumed as
            ' groups of three fields.
            Input(Isa, DT1)
        Catch ex As Exception
            GoTo CCC        'ファイルが壊れているため強制終了(CCCはファイルを読み込めなかったときに飛ぶ)
        End Try
        If DT1 <> "開始" Then GoTo BBB      '開始が確認されるまでファイルを空読みしながらBBBに戻る
DDD:    '終了に達するまで
        ' Counter is incremented before each row is read, so the first stored row lands at index
        ' 1. Blank first fields loop back to EEE and do not advance it.
        Counter += 1    'ブランクスキップ対応
EEE:        '空行を読み飛ばす場合に戻る
        Try
            Input(Isa, DT1)
        Catch ex As Exception
            GoTo CCC
        End Try
        If DT1 = "" Then GoTo EEE   'ブランクスキップ
        Try
            Input(Isa, DT2)
            Input(Isa, DT3)
        Catch ex As Exception
            GoTo CCC
        End Try
        ' The end marker is checked only after two more fields have been read. The line holding it
        ' therefore needs three fields, or Input fails and jumps to CCC.
        If DT1 = "終了" Then GoTo FFF
        LabelTable(Counter, 1) = DT1
        LabelTable(Counter, 2) = DT2
        LabelTable(Counter, 3) = DT3
        GoTo DDD
FFF:
        'ここまで来て、文字列の抽出が完了
        For i = 0 To Counter
            DT1 = LabelTable(i, 1)
            DT2 = LabelTable(i, 2)
            DT3 = LabelTable(i, 3)
            If DT1 = "評価" Then
                RatingNameJa = DT2
                RatingNameEn = DT3
            ElseIf DT1 = "大きさ" Then
                DimensionsNameJa = DT2
                DimensionsNameEn = DT3
            ElseIf DT1 = "タグ" Then
                TagsNameJa = DT2
                TagsNameEn = DT3
            ElseIf DT1 = "向き" Then
                OrientationNameJa = DT2
                OrientationNameEn = DT3
            End If
        Next
        FileClose(Isa)
        Exit Sub
CCC:
        ErrorMessage = "Plopately項目一覧.txt が正常に読み込めません"
        MsgBox(ErrorMessage)
        Call Terminate()
    End Sub

    ''' <summary>
    ''' Bmp is passed ByRef: the original bitmap is disposed and the caller's variable is replaced
    ''' with the rotated copy. Names "270"/"右" rotate 90° clockwise, "180"/"下" rotate 180°, and
    ''' "90"/"左" rotate 270° clockwise. Any other value leaves the bitmap unchanged.
    ''' </summary>
    Public Sub RotateBitmap(ByRef Bmp As Drawing.Bitmap, ByVal Rotate As String)
        Dim NewBmp As Drawing.Bitmap
        Dim HHH(2) As Point
        Dim AAA As Drawing.Graphics
        Dim TTT, DDD As Integer
        TTT = Bmp.Width
        DDD = Bmp.Height
        Dim Far As Integer = 0
        '0,標準,180,下,右,270,90,左から選択
        If Rotate = "0" Or Rotate = "標準" Then Exit Sub
        If Rotate = "270" Or Rotate = "右" Then Far = 90
        If Rotate = "180" Or Rotate = "下" Then Far = 180
        If Rotate = "90" Or Rotate = "左" Then Far = 270
        If Far = 0 Then Exit Sub
        ' DrawImage with three points maps the source's top-left, top-right and bottom-left
        ' corners to those points. Here they go to (height,0), (height,width) and (0,0), which
        ' turns a 400×300 image into a 300×400 one rotated clockwise.
        If Far = 90 Then
            NewBmp = New Drawing.Bitmap(DDD, TTT)
            HHH(0) = New Point(DDD, 0)
            HHH(1) = New Point(DDD, TTT)
            HHH(2) = New Point(0, 0)
        ElseIf Far = 180 Then
            NewBmp = New Drawing.Bitmap(TTT, DDD)
            HHH(0) = New Point(TTT, DDD)
            HHH(1) = New Point(0, DDD)
            HHH(2) = New Point(TTT, 0)
        ElseIf Far = 270 Then
            NewBmp = New Drawing.Bitmap(DDD, TTT)
            HHH(0) = New Point(0, TTT)
            HHH(1) = New Point(0, 0)
            HHH(2) = New Point(DDD, TTT)
        End If
        AAA = Drawing.Graphics.FromImage(NewBmp)
        AAA.DrawImage(Bmp, HHH)
        AAA.Dispose()
        Bmp.Dispose()
        Bmp = NewBmp
    End Sub

    Public Function LoadThumbnail(ByVal AtoKakou As String) As Drawing.Bitmap
        ' A Static local in an instance method is kept per instance, so each PhotoInfo locates
        ' columns on its own first call.
        Static FirstCall As Boolean = True
        Dim BBB As Drawing.Bitmap, DDD As Drawing.Bitmap
        Dim EEE As Drawing.Graphics
        If FirstCall Then
            LocateColumns(Application.ExecutablePath)
            FirstCall = False
        End If
        If System.IO.File.Exists(AtoKakou) = False Then
            GoTo ErrorPicture
        End If
        Try
            BBB = Image.FromFile(AtoKakou)
        Catch ex As Exception
            GoTo ErrorPicture
        End Try
        ' Drawing onto a fresh bitmap and then disposing the loaded image releases the file lock
        ' that Image.FromFile holds, so the returned bitmap no longer depends on the file.
        DDD = New Drawing.Bitmap(BBB.Width, BBB.Height)
        EEE = Drawing.Graphics.FromImage(DDD)
        EEE.DrawImage(BBB, 0, 0, BBB.Width, BBB.Height)
        EEE.Dispose()
        BBB.Dispose()
        Dim DegreeRotate As Integer
        Try
            DegreeRotate = ReadRating(AtoKakou)
            If DegreeRotate <> 0 Then
                ' The integer from ReadRating is converted to a string for RotateBitmap, so 90
                ' becomes "90" and is rotated 270° clockwise. Unrecognized numbers are left
                ' unrotated.
                RotateBitmap(DDD, DegreeRotate)
            End If
        Catch ex As Exception
            GoTo ErrorPicture
        End Try
        Return DDD
' This is reached when the file is missing, fails to load, or fails during rotation. It returns a
' 64×48 red box with a red cross in place of the image.
ErrorPicture:
        DDD = New Drawing.Bitmap(64, 48)
        EEE = Drawing.Graphics.FromImage(DDD)
        Using P8 As New Drawing.Pen(Drawing.Color.Red, 8), P4 As New Drawing.Pen(Drawing.Color.Red, 4)
            EEE.DrawRectangle(P8, 0, 0, DDD.Width, DDD.Height)
            EEE.DrawLine(P4, 0, 0, DDD.Width, DDD.Height)
            EEE.DrawLine(P4, DDD.Width, 0, 0, DDD.Height)
        End Using
        EEE.Dispose()
        Return DDD
    End Function

End Class
End Namespace
