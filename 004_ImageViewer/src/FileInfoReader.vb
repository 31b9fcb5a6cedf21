''' <summary>
''' Reads Windows Shell detail values for an image file (rating, dimensions, tags, orientation, and
''' horizontal and vertical resolution), plus its file dates and, for animated GIFs, the total play
''' time. ReadFileDetails must run first. It loads a label dictionary through getdictorynum, then
''' probes a sample file's folder to find which GetDetailsOf index carries each label, and stores
''' those indices in the *Column fields. ReadFileInfo and ReadNumericDetails then read those indices
''' for a given file and parse the text into public fields such as Rating, Tags, ImageWidth,
''' ImageHeight and the resolutions. Results go into shared public fields, so each call overwrites
''' what the previous file left, and a field a call does not reach keeps its old value.
''' </summary>
Public Class FileInfoReader
    ''' <summary>
    ''' One Shell COM object serves every NameSpace lookup in this class.
    ''' </summary>
    Private _shell As New Shell32.ShellClass
    ''' <summary>
    ''' The column fields stay 0 until ReadFileDetails runs. After that each holds either a positive
    ''' detail index or -1. Readers test RatingColumn and OrientationColumn with "&lt; 0" and the
    ''' others with "&gt; 0".
    ''' </summary>
    Public RatingColumn As Integer = 0
    ''' <summary>
    ''' Stays -1 until ReadFileInfo sets it. A successful parse yields one digit, 0 to 9.
    ''' </summary>
    Public Rating As Integer = -1
    Public DimensionsColumn As Integer = 0
    Public TagsColumn As Integer = 0
    Public OrientationColumn As Integer = 0
    Public HorizontalResolutionColumn As Integer = 0
    Public VerticalResolutionColumn As Integer = 0
    Public ImageWidth As Integer
    Public ImageHeight As Integer
    Public DateModified As String
    Public DateCreated As String
    Public Tags As String
    Public ParsedNumber As String
    Public Title As String
    Public Author As String
    Public HorizontalResolution As Integer
    Public VerticalResolution As Integer

    ''' <summary>
    ''' The four private label pairs hold the dictionary's Japanese and English labels for rating,
    ''' dimensions, tags and orientation. getdictorynum overwrites them. ReadFileDetails then
    ''' compares each probed index's text against them, alongside fixed Japanese and English labels.
    ''' </summary>
    Private mlodjp01 As String = "うんこ"
    Private mlodjp02 As String = "うんこ"
    Private mlodjp03 As String = "うんこ"
    Private mlodjp04 As String = "うんこ"
    ''' <summary>
    ''' These resolution labels are public, unlike the pairs above, but getdictorynum fills them the
    ''' same way and ReadFileDetails compares against them the same way.
    ''' </summary>
    Public HorizontalResolutionLabel As String = "うんこ"
    Public VerticalResolutionLabel As String = "うんこ"

    Private mlodus01 As String = "うんこ"
    Private mlodus02 As String = "うんこ"
    Private mlodus03 As String = "うんこ"
    Private mlodus04 As String = "うんこ"
    Public HorizontalResolutionLabelEnglish As String = "うんこ"
    Public VerticalResolutionLabelEnglish As String = "うんこ"
    ''' <summary>
    ''' ReadFileInfo sets this to a marker when the requested file does not exist.
    ''' </summary>
    Private mlodstr As String = ""
    ''' <summary>
    ''' Dictionary table filled by getdictorynum. Each row is one entry, starting at row 1. Column 1
    ''' is the key label, column 2 the Japanese label and column 3 the English label. The bounds are
    ''' 50 rows by 3 columns, so the table holds at most 50 entries.
    ''' </summary>
    Private sttring(50, 3) As String

    ''' <summary>
    ''' Resolves the column index for each of the six details. The parameter is replaced by a sample
    ''' file's path before use, so the indices come from that file's folder and are reused for every
    ''' later file. Each detail is probed the same way: the text GetDetailsOf returns for the
    ''' folder's Items at an expected index is compared with four labels, then a narrow range is
    ''' scanned, then indices 0 to 600.
    ''' </summary>
    Public Sub ReadFileDetails(ByVal s As String)
        ' The dictionary must be loaded first, because every comparison below uses the labels it
        ' assigns.
        getdictorynum()
        ' The path is always the sample file located by FindDataFile, whatever the caller passed.
        s = App.Settings.Core.Imaging2.CanvasController.FindDataFile("計測.jpg", True)
        ' Keeps the resolved sample path in ViewerState.
        ViewerState.EmptyValue = s
        Dim fol As String
        Dim fil As String
        Dim objFldr As Shell32.Folder
        fol = System.IO.Path.GetDirectoryName(s)
        fil = System.IO.Path.GetFileName(s)
        ' The folder is the one that holds the sample file, and the shell column set is read from
        ' it.
        objFldr = _shell.NameSpace(fol)
        Dim nmFi As Shell32.FolderItem = objFldr.ParseName(fil)

        '--------------------------------------------------------------------------
        '評価を取得する番号を調べておく
        Dim cc As Integer = 0
        ' Rating probe: index 19 first, then 16 to 30, then 0 to 600. Exit For keeps the first
        ' match. cc counts matches, so it shows whether the narrow scan found one before the wide
        ' scan starts.
        Dim mn01 As Object
        mn01 = objFldr.GetDetailsOf(objFldr.Items, 19).ToString
        If mn01 = mlodjp01 Then
            RatingColumn = 19
        ElseIf mn01 = mlodus01 Then
            RatingColumn = 19
        ElseIf mn01 = "評価" Then
            RatingColumn = 19
        ElseIf mn01 = "Rating" Then
            RatingColumn = 19
        Else
            ' Narrow scan, used only when index 19 did not carry any of the four labels.
            cc = 0
            For i As Integer = 16 To 30
                Dim mn02 As String
                mn02 = objFldr.GetDetailsOf(objFldr.Items, i)
                If mn02.ToString = mlodjp01 Then
                    RatingColumn = i
                    cc = cc + 1
                    Exit For
                ElseIf mn02.ToString = mlodus01 Then
                    RatingColumn = i
                    cc = cc + 1
                    Exit For
                ElseIf mn02.ToString = "評価" Then
                    RatingColumn = i
                    cc = cc + 1
                    Exit For
                ElseIf mn02.ToString = "Rating" Then
                    RatingColumn = i
                    cc = cc + 1
                    Exit For
                End If
            Next
            ' Wide fallback. It costs up to 601 GetDetailsOf calls and runs only when the narrow
            ' scan found nothing.
            If cc = 0 Then
                For i As Integer = 0 To 600
                    Dim mn03 As String
                    mn03 = objFldr.GetDetailsOf(objFldr.Items, i)
                    If mn03.ToString = mlodjp01 Then
                        RatingColumn = i
                        cc = cc + 1
                        Exit For
                    ElseIf mn03.ToString = mlodus01 Then
                        RatingColumn = i
                        cc = cc + 1
                        Exit For
                    ElseIf mn03.ToString = "評価" Then
                        RatingColumn = i
                        cc = cc + 1
                        Exit For
                    ElseIf mn03.ToString = "Rating" Then
                        RatingColumn = i
                        cc = cc + 1
                        Exit For
                    End If
                Next
            End If
        End If
        ' A match at index 0, or no match at all, both end as -1.
        If RatingColumn <= 0 Then RatingColumn = -1 '見つからなければ-1

        '--------------------------------------------------------------------------
        '大きさを取得する番号を調べておく
        cc = 0
        Dim mn04 As Object
        mn04 = objFldr.GetDetailsOf(objFldr.Items, 31).ToString
        If mn04 = mlodjp02 Then
            DimensionsColumn = 31
        ElseIf mn04 = mlodus02 Then
            DimensionsColumn = 31
        ElseIf mn04 = "大きさ" Then
            DimensionsColumn = 31
        ElseIf mn04 = "Dimensions" Then
            DimensionsColumn = 31
        Else
            For i As Integer = 16 To 32
                Dim mn05 As String
                mn05 = objFldr.GetDetailsOf(objFldr.Items, i)
                If mn05.ToString = mlodjp02 Then
                    DimensionsColumn = i
                    cc = cc + 1
                    Exit For
                ElseIf mn05.ToString = mlodus02 Then
                    DimensionsColumn = i
                    cc = cc + 1
                    Exit For
                ElseIf mn05.ToString = "大きさ" Then
                    DimensionsColumn = i
                    cc = cc + 1
                    Exit For
                ElseIf mn05.ToString = "Dimensions" Then
                    DimensionsColumn = i
                    cc = cc + 1
                    Exit For
                End If
            Next
            If cc = 0 Then
                For i As Integer = 0 To 600
                    Dim mn06 As String
                    mn06 = objFldr.GetDetailsOf(objFldr.Items, i)
                    If mn06.ToString = mlodjp02 Then
                        DimensionsColumn = i
                        cc = cc + 1
                        Exit For
                    ElseIf mn06.ToString = mlodus02 Then
                        DimensionsColumn = i
                        cc = cc + 1
                        Exit For
                    ElseIf mn06.ToString = "大きさ" Then
                        DimensionsColumn = i
                        cc = cc + 1
                        Exit For
                    ElseIf mn06.ToString = "Dimensions" Then
                        DimensionsColumn = i
                        cc = cc + 1
                        Exit For
                    End If
                Next
            End If
        End If
        ' As with rating, an index of 0 or no match gives -1.
        If DimensionsColumn <= 0 Then DimensionsColumn = -1 '見つからなければ-1

        '--------------------------------------------------------------------------
        'タグを取得する番号を調べておく
        cc = 0
        Dim mn07 As Object
        mn07 = objFldr.GetDetailsOf(objFldr.Items, 18).ToString
        If mn07 = mlodjp03 Then
            TagsColumn = 18
        ElseIf mn07 = mlodus03 Then
            TagsColumn = 18
        ElseIf mn07 = "タグ" Then
            TagsColumn = 18
        ElseIf mn07 = "Tags" Then
            TagsColumn = 18
        Else
            For i As Integer = 16 To 30
                Dim mn08 As String
                mn08 = objFldr.GetDetailsOf(objFldr.Items, i)
                If mn08.ToString = mlodjp03 Then
                    TagsColumn = i
                    cc = cc + 1
                    Exit For
                ElseIf mn08.ToString = mlodus03 Then
                    TagsColumn = i
                    cc = cc + 1
                    Exit For
                ElseIf mn08.ToString = "タグ" Then
                    TagsColumn = i
                    cc = cc + 1
                    Exit For
                ElseIf mn08.ToString = "Tags" Then
                    TagsColumn = i
                    cc = cc + 1
                    Exit For
                End If
            Next
            If cc = 0 Then
                For i As Integer = 0 To 600
                    Dim mn09 As String
                    mn09 = objFldr.GetDetailsOf(objFldr.Items, i)
                    If mn09.ToString = mlodjp03 Then
                        TagsColumn = i
                        cc = cc + 1
                        Exit For
                    ElseIf mn09.ToString = mlodus03 Then
                        TagsColumn = i
                        cc = cc + 1
                        Exit For
                    ElseIf mn09.ToString = "タグ" Then
                        TagsColumn = i
                        cc = cc + 1
                        Exit For
                    ElseIf mn09.ToString = "Tags" Then
                        TagsColumn = i
                        cc = cc + 1
                        Exit For
                    End If
                Next
            End If
        End If
        If TagsColumn <= 0 Then TagsColumn = -1 '見つからなければ-1

        '--------------------------------------------------------------------------
        '画像の向きを取得する番号を調べておく
        cc = 0
        Dim mn10 As Object
        mn10 = objFldr.GetDetailsOf(objFldr.Items, 241).ToString
        If mn10 = mlodjp04 Then
            OrientationColumn = 241
        ElseIf mn10 = mlodus04 Then
            OrientationColumn = 241
        ElseIf mn10 = "向き" Then
            OrientationColumn = 241
        ElseIf mn10 = "Orientation" Then
            OrientationColumn = 241
        Else
            For i As Integer = 238 To 250
                Dim mn11 As String
                mn11 = objFldr.GetDetailsOf(objFldr.Items, i)
                If mn11.ToString = mlodjp04 Then
                    OrientationColumn = i
                    cc = cc + 1
                    Exit For
                ElseIf mn11.ToString = mlodus04 Then
                    OrientationColumn = i
                    cc = cc + 1
                    Exit For
                ElseIf mn11.ToString = "向き" Then
                    OrientationColumn = i
                    cc = cc + 1
                    Exit For
                ElseIf mn11.ToString = "Orientation" Then
                    OrientationColumn = i
                    cc = cc + 1
                    Exit For
                End If
            Next
            If cc = 0 Then
                For i As Integer = 0 To 600
                    Dim mn12 As String
                    mn12 = objFldr.GetDetailsOf(objFldr.Items, i)
                    If mn12.ToString = mlodjp04 Then
                        OrientationColumn = i
                        cc = cc + 1
                        Exit For
                    ElseIf mn12.ToString = mlodus04 Then
                        OrientationColumn = i
                        cc = cc + 1
                        Exit For
                    ElseIf mn12.ToString = "向き" Then
                        OrientationColumn = i
                        cc = cc + 1
                        Exit For
                    ElseIf mn12.ToString = "Orientation" Then
                        OrientationColumn = i
                        cc = cc + 1
                        Exit For
                    End If
                Next
            End If
        End If
        ' ReadNumericDetails returns 0 at once when this ends as -1.
        If OrientationColumn <= 0 Then OrientationColumn = -1 '見つからない

        '--------------------------------------------------------------------------
        '水平方向の解像度を取得する番号を調べておく
        cc = 0
        Dim mn13 As Object
        mn13 = objFldr.GetDetailsOf(objFldr.Items, 161).ToString
        If mn13 = HorizontalResolutionLabel Then
            HorizontalResolutionColumn = 161
        ElseIf mn13 = HorizontalResolutionLabelEnglish Then
            HorizontalResolutionColumn = 161
        ElseIf mn13 = "水平方向の解像度" Then
            HorizontalResolutionColumn = 161
        ElseIf mn13 = "Horizontal resolution" Then
            HorizontalResolutionColumn = 161
        Else
            For i As Integer = 157 To 170
                Dim mn14 As String
                mn14 = objFldr.GetDetailsOf(objFldr.Items, i)
                If mn14.ToString = HorizontalResolutionLabel Then
                    HorizontalResolutionColumn = i
                    cc = cc + 1
                    Exit For
                ElseIf mn14.ToString = HorizontalResolutionLabelEnglish Then
                    HorizontalResolutionColumn = i
                    cc = cc + 1
                    Exit For
                ElseIf mn14.ToString = "水平方向の解像度" Then
                    HorizontalResolutionColumn = i
                    cc = cc + 1
                    Exit For
                ElseIf mn14.ToString = "Horizontal resolution" Then
                    HorizontalResolutionColumn = i
                    cc = cc + 1
                    Exit For
                End If
            Next
            If cc = 0 Then
                For i As Integer = 0 To 600
                    Dim mn15 As String
                    mn15 = objFldr.GetDetailsOf(objFldr.Items, i)
                    If mn15.ToString = HorizontalResolutionLabel Then
                        HorizontalResolutionColumn = i
                        cc = cc + 1
                        Exit For
                    ElseIf mn15.ToString = HorizontalResolutionLabelEnglish Then
                        HorizontalResolutionColumn = i
                        cc = cc + 1
                        Exit For
                    ElseIf mn15.ToString = "水平方向の解像度" Then
                        HorizontalResolutionColumn = i
                        cc = cc + 1
                        Exit For
                    ElseIf mn15.ToString = "Horizontal resolution" Then
                        HorizontalResolutionColumn = i
                        cc = cc + 1
                        Exit For
                    End If
                Next
            End If
        End If
        If HorizontalResolutionColumn <= 0 Then HorizontalResolutionColumn = -1 '見つからない

        '--------------------------------------------------------------------------
        '垂直方向の解像度を取得する番号を調べておく
        cc = 0
        Dim mn16 As Object
        mn16 = objFldr.GetDetailsOf(objFldr.Items, 163).ToString
        If mn16 = VerticalResolutionLabel Then
            VerticalResolutionColumn = 163
        ElseIf mn16 = VerticalResolutionLabelEnglish Then
            VerticalResolutionColumn = 163
        ElseIf mn16 = "垂直方向の解像度" Then
            VerticalResolutionColumn = 163
        ElseIf mn16 = "Vertical resolution" Then
            VerticalResolutionColumn = 163
        Else
            For i As Integer = 157 To 170
                Dim mn17 As String
                mn17 = objFldr.GetDetailsOf(objFldr.Items, i)
                If mn17.ToString = VerticalResolutionLabel Then
                    VerticalResolutionColumn = i
                    cc = cc + 1
                    Exit For
                ElseIf mn17.ToString = VerticalResolutionLabelEnglish Then
                    VerticalResolutionColumn = i
                    cc = cc + 1
                    Exit For
                ElseIf mn17.ToString = "垂直方向の解像度" Then
                    VerticalResolutionColumn = i
                    cc = cc + 1
                    Exit For
                ElseIf mn17.ToString = "Vertical resolution" Then
                    VerticalResolutionColumn = i
                    cc = cc + 1
                    Exit For
                End If
            Next
            If cc = 0 Then
                For i As Integer = 0 To 600
                    Dim mn18 As String
                    mn18 = objFldr.GetDetailsOf(objFldr.Items, i)
                    If mn18.ToString = VerticalResolutionLabel Then
                        VerticalResolutionColumn = i
                        cc = cc + 1
                        Exit For
                    ElseIf mn18.ToString = VerticalResolutionLabelEnglish Then
                        VerticalResolutionColumn = i
                        cc = cc + 1
                        Exit For
                    ElseIf mn18.ToString = "垂直方向の解像度" Then
                        VerticalResolutionColumn = i
                        cc = cc + 1
                        Exit For
                    ElseIf mn18.ToString = "Vertical resolution" Then
                        VerticalResolutionColumn = i
                        cc = cc + 1
                        Exit For
                    End If
                Next
            End If
        End If
        If VerticalResolutionColumn <= 0 Then VerticalResolutionColumn = -1 '見つからない
    End Sub

    ''' <summary>
    ''' Reads the orientation text of file s into ParsedNumber and refreshes both resolutions. It
    ''' returns ParsedNumber as an Integer. It requires ReadFileDetails to have set the column
    ''' indices.
    ''' </summary>
    Public Function ReadNumericDetails(ByVal s As String) As Integer
        If OrientationColumn < 0 Then
            ' ParsedNumber is a String, so 0 is stored as "0". The resolution fields are left
            ' untouched on this path.
            ParsedNumber = 0
            Return 0
        End If
        ' A missing file returns 0 but leaves ParsedNumber and the resolutions as the previous
        ' call left them.
        If IO.File.Exists(s) = False Then Return 0
        Dim fol As String
        Dim fil As String
        fol = System.IO.Path.GetDirectoryName(s)
        fil = System.IO.Path.GetFileName(s)
        Dim objFldr As Shell32.Folder = _shell.NameSpace(fol)
        Dim un As Shell32.FolderItem = objFldr.ParseName(fil)
        Dim st1 As String = objFldr.GetDetailsOf(un, OrientationColumn).ToString
        ' The Japanese text 標準 maps straight to 0. Any other text goes through the digit scan
        ' below.
        If st1 = "標準" Then
            Me.ParsedNumber = 0
        Else
            Dim fg1 As Boolean = False
            Dim nmstring As String = ""
            Dim cutst As String
            ' Collects the first contiguous run of digits. Setting i to 1000 ends the loop at the
            ' first non-digit after a digit. For example, "Rotate 90 deg" gives "90", and text
            ' with no digits leaves nmstring empty.
            For i As Integer = 1 To Len(st1)
                cutst = Mid(st1, i, 1)
                If "0" <= cutst And cutst <= "9" Then
                    nmstring = nmstring & cutst
                    fg1 = True
                Else
                    If fg1 = True Then
                        i = 1000
                    End If
                End If
            Next
            ' Val of an empty string is 0, so orientation text without digits gives 0.
            Me.ParsedNumber = Val(nmstring)
        End If
        ' Shell detail strings can begin with a left-to-right mark (U+200E). It is stripped before
        ' parsing.
        Dim mae As String = ChrW(&H200E)

        '水平方向の解像度
        If HorizontalResolutionColumn > 0 Then
            Dim s3 As String = objFldr.GetDetailsOf(un, HorizontalResolutionColumn).ToString
            ' An empty or one-character value sets the resolution to 1 instead of parsing.
            If Len(s3) <= 1 Then
                Me.HorizontalResolution = 1
            Else
                If Mid(s3, 1, 1) = mae Then
                    s3 = Right(s3, Len(s3) - 1)
                End If
                ' Drops the last four characters as a unit suffix before Val. For example, "96
                ' dpi" becomes "96", which gives 96.
                s3 = Left(s3, Len(s3) - 4)
                HorizontalResolution = Val(s3)
            End If
        End If

        '垂直方向の解像度
        If VerticalResolutionColumn > 0 Then
            ' Vertical resolution is parsed exactly like horizontal.
            Dim s4 As String = objFldr.GetDetailsOf(un, VerticalResolutionColumn).ToString
            If Len(s4) <= 1 Then
                Me.VerticalResolution = 1
            Else
                If Mid(s4, 1, 1) = mae Then
                    s4 = Right(s4, Len(s4) - 1)
                End If
                s4 = Left(s4, Len(s4) - 4)
                VerticalResolution = Val(s4)
            End If
        End If
        ' Converts the string ParsedNumber back to an Integer for the return value.
        Return ParsedNumber
    End Function

    ''' <summary>
    ''' Fills Rating, Tags, the resolutions, the image size, the two date strings and, for GIFs, the
    ''' animation summary for file s. It returns Rating. It requires ReadFileDetails to have set the
    ''' column indices.
    ''' </summary>
    Public Function ReadFileInfo(ByVal s As String) As Integer
        ' FolderName and KindText are set before any check, so they change even when the file
        ' turns out to be missing.
        FolderName = System.IO.Path.GetDirectoryName(s)
        KindText = System.IO.Path.GetExtension(s)
        Dim mae As String
        Dim objFldr As Shell32.Folder
        Dim nmFi As Shell32.FolderItem
        ' With no rating column, Rating becomes 0 and the file is not checked for existence before
        ' the other details are read.
        If RatingColumn < 0 Then
            Rating = 0
            objFldr = _shell.NameSpace(System.IO.Path.GetDirectoryName(s))
            nmFi = objFldr.ParseName(System.IO.Path.GetFileName(s))
        Else
            ' A missing file returns 0 at once, so Tags, sizes, resolutions and dates keep their
            ' previous values.
            If System.IO.File.Exists(s) = False Then
                mlodstr = "fileなし"
                Return 0
            End If
            Dim fol As String
            Dim fil As String
            fol = System.IO.Path.GetDirectoryName(s)
            fil = System.IO.Path.GetFileName(s)
            objFldr = _shell.NameSpace(fol)
            nmFi = objFldr.ParseName(fil)
            mae = ChrW(&H200E)
            ' Only the first visible character of the rating text is used. A leading left-to-right
            ' mark is skipped first. For example, mark + "4..." gives "4", and Rating becomes 4.
            Dim st1 As String = objFldr.GetDetailsOf(nmFi, RatingColumn).ToString
            If Mid(st1, 1, 1) = mae Then
                st1 = Mid(st1, 2, 1)
            End If
            st1 = Mid(st1, 1, 1)
            ' Text starting with 評 counts as 0. Any other non-digit, or empty text, makes CInt
            ' throw, and the Catch also gives 0.
            If st1 = "評" Then
                Rating = 0
            Else
                Try
                    Rating = CInt(st1)
                Catch ex As Exception
                    Rating = 0
                End Try
            End If
        End If

        'タグ
        If TagsColumn > 0 Then
            ' Tags are copied as the shell reports them. The GIF step at the end may overwrite
            ' them for animated GIFs.
            Dim sz2 As String = objFldr.GetDetailsOf(nmFi, TagsColumn).ToString
            Try
                Tags = sz2
            Catch ex As Exception
                Tags = ""
            End Try
        End If

        '水平方向の解像度
        If HorizontalResolutionColumn > 0 Then
            ' Same resolution parsing as in ReadNumericDetails: strip the mark, drop a
            ' four-character suffix, and use 1 for values of one character or less.
            Dim s3 As String = objFldr.GetDetailsOf(nmFi, HorizontalResolutionColumn).ToString
            If Len(s3) <= 1 Then
                Me.HorizontalResolution = 1
            Else
                If Mid(s3, 1, 1) = mae Then
                    s3 = Right(s3, Len(s3) - 1)
                End If
                s3 = Left(s3, Len(s3) - 4)
                HorizontalResolution = Val(s3)
            End If

        End If

        '垂直方向の解像度
        If VerticalResolutionColumn > 0 Then
            ' Vertical resolution is parsed exactly like horizontal.
            Dim s4 As String = objFldr.GetDetailsOf(nmFi, VerticalResolutionColumn).ToString
            If Len(s4) <= 1 Then
                Me.VerticalResolution = 1
            Else
                If Mid(s4, 1, 1) = mae Then
                    s4 = Right(s4, Len(s4) - 1)
                End If
                s4 = Left(s4, Len(s4) - 4)
                VerticalResolution = Val(s4)
            End If
        End If

        '=======================================================================================
        '大きさ
        If DimensionsColumn > 0 Then
            ' Parses "width, separator, height" text. The width is the digits up to the first
            ' non-digit that follows a digit. The height is every digit after that point. For
            ' example, "1920 x 1080" gives width 1920 and stops at position 5 (the space); the
            ' height loop skips " x " and gives 1080.
            Dim sz1 As String = objFldr.GetDetailsOf(nmFi, DimensionsColumn).ToString
            If Mid(sz1, 1, 1) = mae Then
                sz1 = Mid(sz1, 2)
            End If
            Dim csz01 As String
            Dim imgw As Integer
            Dim imgh As Integer

            Dim cid01 As Integer = 1
            For i As Integer = 1 To Len(sz1)
                csz01 = Mid(sz1, i, 1)
                ' Non-digits before the first digit fall to the Else branch. Val of a non-digit is
                ' 0, so imgw stays 0 until a real digit arrives.
                If (csz01 < "0" Or "9" < csz01) And imgw <> 0 Then
                    cid01 = i
                    ' Setting i past Len ends the width loop. cid01 keeps the separator's position
                    ' as the start of the height scan.
                    i = 100000
                Else
                    imgw = imgw * 10 + Val(csz01)
                    cid01 = i
                End If
            Next
            For i As Integer = cid01 To Len(sz1)
                Dim csz02 As String = Mid(sz1, i, 1)
                If csz02 < "0" Or "9" < csz02 Then
                    Continue For
                End If
                imgh = imgh * 10 + Val(csz02)
            Next
            ImageWidth = imgw
            ImageHeight = imgh
            ' When neither number parsed, the bitmap is decoded for its size, and 0 x 0 is the
            ' result if that fails. Without a dimensions column, the size fields keep their
            ' previous values.
            If imgw = 0 And imgh = 0 Then
                Dim bmp2 As Bitmap
                Try
                    bmp2 = ViewerState.LoadBitmap(s)
                    ImageWidth = bmp2.Width
                    ImageHeight = bmp2.Height
                Catch ex As Exception
                    ImageWidth = 0
                    ImageHeight = 0
                End Try
            End If
        End If

        '作成日を取得
        Dim lastWriteDate As Date = IO.File.GetLastWriteTime(s)
        ' Both dates come from the file system, not from the shell columns.
        Dim creationDate As Date = IO.File.GetCreationTime(s)
        ' FormatDate turns each date into zero-padded year/month/day hour:minute:second text.
        DateModified = FormatDate(lastWriteDate.ToString)
        DateCreated = FormatDate(creationDate.ToString)
        Dim ext As String = System.IO.Path.GetExtension(s)
        ' The extension test is case-insensitive. The GIF step runs last, so its summary replaces
        ' any tags read above.
        If ext <> "" Then
            'GIF動画
            If (ext.ToLower = ".gif") Then
                メモGIF動画(s)
            End If
        End If
        ' Returns 0 whenever the rating column is unknown or the rating text did not parse.
        Return Rating
    End Function

    ''' <summary>
    ''' Returns the Rating left by the last ReadFileInfo call without touching any file.
    ''' </summary>
    Public Function GetRating(ByVal s As String) As Integer
        Return Rating
    End Function

    ''' <summary>
    ''' Builds a fixed-width text of the form yyyy/MM/dd HH:mm:ss. For example, year 7 becomes
    ''' "0007" and month 3 becomes "03".
    ''' </summary>
    Public Function FormatDate(ByVal st As Date) As String
        Dim iy As Integer = st.Year
        Dim im As Integer = st.Month
        Dim id As Integer = st.Day
        Dim ih As Integer = st.Hour
        Dim inn As Integer = st.Minute
        Dim [iS] As Integer = st.Second
        Dim st2 As String

        ' Prefixing zeros and keeping the rightmost characters pads each part to its width: 4
        ' digits for the year and 2 for the rest.
        st2 = Right("0000" & iy.ToString, 4) & "/"
        st2 = st2 & Right("00" & im.ToString, 2) & "/"
        st2 = st2 & Right("00" & id.ToString, 2) & " "
        st2 = st2 & Right("00" & ih.ToString, 2) & ":"
        st2 = st2 & Right("00" & inn.ToString, 2) & ":"
        st2 = st2 & Right("00" & [iS].ToString, 2) & ""
        Return st2
    End Function

    ''' <summary>
    ''' Loads the label dictionary. Fields before the 開始 marker are skipped. After it, fields are
    ''' read in groups of key, Japanese label and English label until the key is 終了. Rows whose key
    ''' names one of the six details then set that detail's label pair. Any read failure shows a
    ''' warning and shuts the application down.
    ''' </summary>
    Private Sub getdictorynum()
        '辞書ファイル読み込み　開始
        Dim fn As String = App.Settings.Core.Imaging2.CanvasController.FindDataFile(ViewerState.PlopatyListFileName, True)
        ' FreeFile supplies a file number not currently in use for FileOpen and Input.
        Dim fingc As Integer = FreeFile()
        Dim c As Integer = 0

' Retry loop. Each failed open sleeps 500 ms, and after the tenth failure the loop gives up. The
' first Input below then fails and jumps to X0.
Z1:
        Try
            FileOpen(fingc, fn, OpenMode.Input)
        Catch ex As Exception
            c = c + 1
            Threading.Thread.Sleep(500)
            If c < 10 Then GoTo Z1
        End Try
        ' The first entry is stored in row 1, so row 0 of sttring is never written.
        Dim si11 As Integer = 0 '行の数　＝　配列のインデックス番号
' Skips every field until the 開始 marker. Running out of input here reaches X0.
Z99:
        Dim strin As String
        Try
            Input(fingc, strin)
        Catch ex As Exception
            GoTo X0
        End Try
        If strin <> "開始" Then GoTo Z99
Z0:
        ' Advances to the next row before each entry is read.
        si11 = si11 + 1
Z00:
        Try
            Input(fingc, strin)
        Catch ex As Exception
            GoTo X0
        End Try
        ' Empty fields before a key are skipped, so blank separators between entries are
        ' tolerated.
        If strin = "" Then GoTo Z00
        Dim s_jp As String
        Dim s_us As String
        Try
            ' Two more fields are read even after the 終了 key. The end marker therefore needs two
            ' trailing fields, or the read fails and X0 shuts the application down.
            Input(fingc, s_jp)
            Input(fingc, s_us)
        Catch ex As Exception
            GoTo X0
        End Try
        ' The row for the end marker is left unfilled.
        If strin = "終了" Then GoTo Z10
        sttring(si11, 1) = strin
        sttring(si11, 2) = s_jp
        sttring(si11, 3) = s_us
        GoTo Z0
Z10:

        ' Scans rows 0 through si11. Rows never written have no key and match no branch. If a key
        ' repeats, the later row's labels win.
        For i As Integer = 0 To si11

            strin = sttring(i, 1)
            s_jp = sttring(i, 2)
            s_us = sttring(i, 3)


            If strin = "評価" Then
                mlodjp01 = s_jp
                mlodus01 = s_us
            ElseIf strin = "大きさ" Then
                mlodjp02 = s_jp
                mlodus02 = s_us
            ElseIf strin = "タグ" Then
                mlodjp03 = s_jp
                mlodus03 = s_us
            ElseIf strin = "向き" Then
                mlodjp04 = s_jp
                mlodus04 = s_us
            ElseIf strin = "水平方向の解像度" Then
                HorizontalResolutionLabel = s_jp
                HorizontalResolutionLabelEnglish = s_us
            ElseIf strin = "垂直方向の解像度" Then
                VerticalResolutionLabel = s_jp
                VerticalResolutionLabelEnglish = s_us
            End If
        Next i

        ' The dictionary file is closed on the success path before returning.
        FileClose(fingc)
        Exit Sub

' Reached on any read failure, including end of file before 終了. It enables the quit timer, shows
' the warning text, and calls ShutdownApp.
X0:
        App.Settings.Core.Imaging2.CanvasController.QuitTimer.Enabled = True
        ViewerState.NotYetText = "Plopately項目一覧.txt が正常に読み込めません" : ViewerState.ShowWarning(ViewerState.NotYetText)
        App.Settings.Core.Imaging2.CanvasController.ShutdownApp()

    End Sub

    ''' <summary>
    ''' Measures an image by decoding it. The result is 0 x 0 whenever decoding throws or
    ''' ViewerState.IsLoadFailed reports a failure.
    ''' </summary>
    Public Sub LoadImageSize(ByVal s As String)
        ' Resetting first means a failed load never leaves a previous file's size behind.
        ImageWidth = 0
        ImageHeight = 0
        Try
            Dim bmp2 As Bitmap = ViewerState.LoadBitmap(s)
            If ViewerState.IsLoadFailed = True Then
                ImageWidth = 0
                ImageHeight = 0
            Else
                ImageWidth = bmp2.Width
                ImageHeight = bmp2.Height
            End If
        Catch ex As Exception
            ImageWidth = 0
            ImageHeight = 0
        End Try
    End Sub

    ''' <summary>
    ''' For a GIF with at least two frames, sums the per-frame delays. When the total is positive,
    ''' Tags is replaced with "GIF動画 N 秒", with N in seconds truncated to one decimal.
    ''' </summary>
    Private Sub メモGIF動画(ByVal s As String)
        Dim flamecount As Integer = 0 '総フレーム数
        Dim st0 As String = System.IO.Path.GetExtension(s)
        ' The extension check is repeated here, so the method can also be called directly with any
        ' path.
        If st0 = "" Then Exit Sub
        If (st0.ToLower = ".gif") Then
            Dim objImg As Bitmap
            Try
                ' If the image cannot be loaded, the method returns without changing Tags.
                objImg = Image.FromFile(s)
            Catch ex As Exception
                Exit Sub
            End Try

            ' フレーム数を取得
            Dim dimension As New Imaging.FrameDimension(objImg.FrameDimensionsList(0))
            ' Frames are counted along the first frame dimension. A single-frame GIF skips the
            ' summary, and Tags stays as read.
            Dim frameCount As Integer = objImg.GetFrameCount(dimension)
            If frameCount >= 2 Then
                flamecount = frameCount

                Dim numi As Integer = 0
                Dim ms1 As Integer = 0
                ' The property list is fetched once and reused for every frame.
                Dim propertyItems As Imaging.PropertyItem() = objImg.PropertyItems

                For i As Integer = 0 To flamecount - 1
                    Dim frameDelay As Integer
                    Try
                        '遅延時間データのプロパティインデックスは０
                        Dim propItm As Imaging.PropertyItem = propertyItems(0)

                        'フレーム別に遅延時間を取得
                        'データの長さは 4 * フレーム数 Byte
                        Dim indexB1 As Integer = i * 4
                        ' Frame i's delay sits at byte offset i*4 of property item 0. Only the low
                        ' two bytes are used, read little-endian. For example, bytes 0A 00 give
                        ' 10, which becomes 100 ms.
                        Dim xb1 As Byte = propItm.Value(indexB1)
                        Dim xb2 As Byte = propItm.Value(indexB1 + 1)

                        'データは Byte の配列で、1/100秒単位
                        'https://msdn.microsoft.com/ja-jp/library/windows/desktop/ms534416(v=vs.85).aspx
                        frameDelay = ((xb2 * 256 + xb1) * 10)
                        ' A stored delay of 0 is counted as 80 ms.
                        If frameDelay = 0 Then
                            frameDelay = 80
                        End If
                        ms1 += frameDelay

                    Catch ex As Exception
                        ' A failure while reading a frame's delay sets the running total to -1.
                        ms1 = -1 '失敗
                    End Try
                Next i
                ' Only a positive total writes the summary into Tags.
                If ms1 > 0 Then
                    Dim sec As Single
                    ' Truncates to tenths of a second. For example, 2350 ms gives 23.5, Int gives
                    ' 23, and that becomes 2.3 seconds.
                    sec = (Int(ms1 / 1000 * 10) / 10)
                    Tags = "GIF動画 " & sec & " 秒"
                End If
            End If
            ' Disposing releases the image and the file lock that Image.FromFile holds on the GIF.
            objImg.Dispose()
        End If
    End Sub


End Class
