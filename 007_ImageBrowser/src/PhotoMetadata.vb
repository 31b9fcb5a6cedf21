' Finds which Windows Shell detail columns hold rating, dimensions, tags, orientation and
' horizontal and vertical resolution by matching column names against label strings, then reads
' those columns for single image files through one shared Shell32 object. FindColumnIndexes must
' run first. It loads label pairs from the item list file through WorkでPlopately項目を読み込む, probes
' the reference image 計測.jpg, and stores each column number in a public index field, or -1 when
' nothing matched. ReadAngle and LoadFileDetails then use those indexes to fill the public Angle,
' Rating, Tags, resolution, pixel-size and date fields, which callers read after each call.
Imports System.IO
Public Class PhotoMetadata

    ''' <summary>
    ''' Shared Shell32 instance used by every method; each call asks it for a Folder with NameSpace
    ''' and reads detail text with GetDetailsOf.
    ''' </summary>
    Dim sh As New Shell32.ShellClass
    '-------------------------------------------------------
    ' クラス内　ファイルプロパティ管理
    '-------------------------------------------------------
    Public RatingIndex As Integer = 0
    ''' <summary>
    ''' Stays -1 until LoadFileDetails sets it to 0 or to the parsed digit.
    ''' </summary>
    Public Rating As Integer = -1
    Public DimensionsIndex As Integer = 0
    Public TagsIndex As Integer = 0
    Public OrientationIndex As Integer = 0
    Public HorizontalResolutionIndex As Integer = 0   '161
    Public VerticalResolutionIndex As Integer = 0   '163
    ''' <summary>
    ''' Set only by LoadFileDetails, from the dimensions column or, when that text holds no digits,
    ''' from the decoded bitmap.
    ''' </summary>
    Public PixelWidth As Integer
    Public PixelHeight As Integer

    ''' <summary>
    ''' Filled by LoadFileDetails in the fixed form yyyy/MM/dd HH:mm:ss built by ConvDateTimeString.
    ''' </summary>
    Public ModifiedDate As String
    Public CreatedDate As String

    Public Tags As String
    Public Angle As Integer
    Public Comments As String
    Public Authors As String
    Public HorizontalResolution As Integer
    Public VerticalResolution As Integer

    ''' <summary>
    ''' Default labels that WorkでPlopately項目を読み込む overwrites with the two label texts from the item
    ''' list file; a key absent from the file leaves its default string in place.
    ''' </summary>
    Dim 評価_Japanese As String = "うんこ"
    Dim 大きさ_japanese As String = "うんこ"
    Dim タグ_Japanese As String = "うんこ"
    Dim 向き_japanese As String = "うんこ"
    ''' <summary>
    ''' Unlike the other label pairs, the resolution labels are Public, so other code can read the
    ''' values loaded from the list file.
    ''' </summary>
    Public HorizontalLabel As String = "うんこ"
    Public VerticalLabel As String = "うんこ"

    Dim 評価_English As String = "うんこ"
    Dim 大きさ_English As String = "うんこ"
    Dim タグ_English As String = "うんこ"
    Dim 向き_English As String = "うんこ"
    Public HorizontalLabelAlt As String = "うんこ"
    Public VerticalLabelAlt As String = "うんこ"

    ''' <summary>
    ''' Rows read from the item list file: column 1 holds the key, columns 2 and 3 its two labels.
    ''' Rows are filled from 1 upward; row 0 and column 0 are never written.
    ''' </summary>
    Private data(50, 3) As String

    ''' <summary>
    ''' The passed path is replaced by 計測.jpg, searched in the startup folder, its Data subfolder,
    ''' then the Data folder beside the startup folder. For each property it checks the usual column
    ''' first, then a nearby range, then columns 0 to 600, keeping the first column whose name
    ''' equals either loaded label or a built-in Japanese or English literal. Indexes are not reset
    ''' on entry, so when nothing matches a positive value from an earlier call survives.
    ''' </summary>
    Public Sub FindColumnIndexes(ByVal ファイル名 As String)
        Dim FolderPath As String
        Dim FileName As String

        Dim item0 As Object
        Dim item2 As Shell32.FolderItem

        ' Has to come before the comparisons below, because it fills the label fields they test
        ' against.
        WorkでPlopately項目を読み込む()

        ファイル名 = Application.StartupPath & "\計測.jpg"
        If System.IO.File.Exists(ファイル名) = False Then
            ファイル名 = Application.StartupPath & "\Data\計測.jpg"
            If System.IO.File.Exists(ファイル名) = False Then
                ファイル名 = System.IO.Path.GetDirectoryName(Application.StartupPath) & "\Data\計測.jpg"
            End If
        End If
        ' When all three locations fail, MainForm's SecondTimer is enabled, the status text is
        ' shown, and MainForm is asked to exit.
        If System.IO.File.Exists(ファイル名) = False Then
            My.Forms.MainForm.SecondTimer.Enabled = True
            AppState.StatusText = "実行に必要なファイルが見つかりません"
            MsgBox(AppState.StatusText)
            My.Forms.MainForm.ExitApplication()
        End If


        FolderPath = System.IO.Path.GetDirectoryName(ファイル名)
        FileName = System.IO.Path.GetFileName(ファイル名)


        Dim capinfo As Shell32.Folder
        Dim propname As String

        ' Every lookup in this method passes capinfo.Items with a column number and compares the
        ' returned text with label strings.
        capinfo = sh.NameSpace(FolderPath)
        item2 = capinfo.ParseName(FileName)

        Dim 該当数 As Integer = 0

        'NameSpace で指定されるフォルダの項目名は Folder インターフェイスの GetDetailsOf で取得する。
        item0 = capinfo.GetDetailsOf(capinfo.Items, 19).ToString
        ' Four names are accepted, in order: the two labels from the list file, then the built-in
        ' literals. The scans run only when column 19 misses.
        If item0 = 評価_Japanese Then
            RatingIndex = 19
        ElseIf item0 = 評価_English Then
            RatingIndex = 19
        ElseIf item0 = "評価" Then
            RatingIndex = 19
        ElseIf item0 = "Rating" Then
            RatingIndex = 19
        Else
            該当数 = 0
            ' Narrow scan: the first match jumps straight to JumpOut_評価 and skips the wide scan.
            For r = 16 To 30  'r = プロパティの番号
                propname = capinfo.GetDetailsOf(capinfo.Items, r)
                If propname.ToString = 評価_Japanese Then
                    RatingIndex = r
                    該当数 = 該当数 + 1
                    GoTo JumpOut_評価
                ElseIf propname.ToString = 評価_English Then
                    RatingIndex = r
                    該当数 = 該当数 + 1
                    GoTo JumpOut_評価
                ElseIf propname.ToString = "評価" Then
                    RatingIndex = r
                    該当数 = 該当数 + 1
                    GoTo JumpOut_評価
                ElseIf propname.ToString = "Rating" Then
                    RatingIndex = r
                    該当数 = 該当数 + 1
                    GoTo JumpOut_評価
                End If
            Next r
            '-----その他のプロパティー------
            '該当が無いとき
            該当数 = 0
            ' Reached only when columns 16 to 30 had no match; this scan covers them again. With
            ' no match anywhere, RatingIndex keeps its prior value.
            For r = 0 To 600  'r = プロパティの番号
                Dim stopName As String = capinfo.GetDetailsOf(capinfo.Items, r)
                If stopName.ToString = 評価_Japanese Then
                    RatingIndex = r
                    該当数 = 該当数 + 1
                    Exit For
                ElseIf stopName.ToString = 評価_English Then
                    RatingIndex = r
                    該当数 = 該当数 + 1
                    Exit For
                ElseIf stopName.ToString = "評価" Then
                    RatingIndex = r
                    該当数 = 該当数 + 1
                    Exit For
                ElseIf stopName.ToString = "Rating" Then
                    RatingIndex = r
                    該当数 = 該当数 + 1
                    Exit For
                End If
            Next

        End If
' Column 0 counts as not found, so a wide-scan match at column 0 also ends as -1.
JumpOut_評価:
        '該当が無いとき
        If RatingIndex <= 0 Then RatingIndex = -1

        '大きさ,"Dimensions"

        item0 = capinfo.GetDetailsOf(capinfo.Items, 31).ToString
        If item0 = 大きさ_japanese Then
            DimensionsIndex = 31
        ElseIf item0 = 大きさ_English Then
            DimensionsIndex = 31
        ElseIf item0 = "大きさ" Then   '標準
            DimensionsIndex = 31
        ElseIf item0 = "Dimensions" Then
            DimensionsIndex = 31
        Else
            ' This narrow range runs to 32, two columns further than the rating and tags ranges.
            For r = 16 To 32
                '情報名取得
                Dim stopName As String = capinfo.GetDetailsOf(capinfo.Items, r)
                If stopName.ToString = 大きさ_japanese Then
                    DimensionsIndex = r
                    該当数 = 該当数 + 1
                    GoTo JumpOut_大きさ
                ElseIf stopName.ToString = 大きさ_English Then
                    DimensionsIndex = r
                    該当数 = 該当数 + 1
                    GoTo JumpOut_大きさ
                ElseIf stopName.ToString = "大きさ" Then
                    DimensionsIndex = r
                    該当数 = 該当数 + 1
                    GoTo JumpOut_大きさ
                ElseIf stopName.ToString = "Dimensions" Then
                    DimensionsIndex = r
                    該当数 = 該当数 + 1
                    GoTo JumpOut_大きさ
                End If
            Next

            '-----その他のプロパティー------
            '該当が無いとき
            該当数 = 0
            For r = 0 To 600  'r = プロパティの番号
                Dim stopName As String = capinfo.GetDetailsOf(capinfo.Items, r)
                If stopName.ToString = 大きさ_japanese Then
                    DimensionsIndex = r
                    該当数 = 該当数 + 1
                    Exit For
                ElseIf stopName.ToString = 大きさ_English Then
                    DimensionsIndex = r
                    該当数 = 該当数 + 1
                    Exit For
                ElseIf stopName.ToString = "大きさ" Then
                    DimensionsIndex = r
                    該当数 = 該当数 + 1
                    Exit For
                ElseIf stopName.ToString = "Dimensions" Then
                    DimensionsIndex = r
                    該当数 = 該当数 + 1
                    Exit For
                End If
            Next r
        End If
' A DimensionsIndex of 0 or less becomes -1, so LoadFileDetails skips the size parsing.
JumpOut_大きさ:
        '該当が無いとき
        If DimensionsIndex <= 0 Then DimensionsIndex = -1

        'タグ
        item0 = capinfo.GetDetailsOf(capinfo.Items, 18).ToString
        If item0 = タグ_Japanese Then
            TagsIndex = 18
        ElseIf item0 = タグ_English Then
            TagsIndex = 18
        ElseIf item0 = "タグ" Then
            TagsIndex = 18
        ElseIf item0 = "Tags" Then
            TagsIndex = 18
        Else

            ' Tags use the same three-stage search, with 18 as the expected column.
            For r = 16 To 30  'r = プロパティの番号
                Dim Japanese As String = capinfo.GetDetailsOf(capinfo.Items, r)
                If Japanese.ToString = タグ_Japanese Then
                    TagsIndex = r
                    該当数 = 該当数 + 1
                    GoTo JumpOut_タグ
                ElseIf Japanese.ToString = タグ_English Then
                    TagsIndex = r
                    該当数 = 該当数 + 1
                    GoTo JumpOut_タグ
                ElseIf Japanese.ToString = "タグ" Then
                    TagsIndex = r
                    該当数 = 該当数 + 1
                    GoTo JumpOut_タグ
                ElseIf Japanese.ToString = "Tags" Then
                    TagsIndex = r
                    該当数 = 該当数 + 1
                    GoTo JumpOut_タグ
                End If
            Next r

            '-----その他のプロパティー------
            '該当が無いとき
            該当数 = 0
            For r = 0 To 600  'r = プロパティの番号
                Dim Japanese As String = capinfo.GetDetailsOf(capinfo.Items, r)
                If Japanese.ToString = タグ_Japanese Then
                    TagsIndex = r
                    該当数 = 該当数 + 1
                    Exit For
                ElseIf Japanese.ToString = タグ_English Then
                    TagsIndex = r
                    該当数 = 該当数 + 1
                    Exit For
                ElseIf Japanese.ToString = "タグ" Then
                    TagsIndex = r
                    該当数 = 該当数 + 1
                    Exit For
                ElseIf Japanese.ToString = "Tags" Then
                    TagsIndex = r
                    該当数 = 該当数 + 1
                    Exit For
                End If
            Next
        End If
JumpOut_タグ:
        '該当が無いとき
        If TagsIndex <= 0 Then TagsIndex = -1

        '向き,"Orientation"
        item0 = capinfo.GetDetailsOf(capinfo.Items, 241).ToString
        If item0 = 向き_japanese Then
            OrientationIndex = 241
        ElseIf item0 = 向き_English Then
            OrientationIndex = 241
        ElseIf item0 = "向き" Then
            OrientationIndex = 241
        ElseIf item0 = "Orientation" Then
            OrientationIndex = 241
        Else
            ' Orientation is sought near column 241 with the narrow range 238 to 250, far from the
            ' other properties.
            For r = 238 To 250  'r = プロパティの番号
                Dim Japanese As String = capinfo.GetDetailsOf(capinfo.Items, r)
                If Japanese.ToString = 向き_japanese Then
                    OrientationIndex = r
                    該当数 = 該当数 + 1
                    GoTo JumpOut_向き
                ElseIf Japanese.ToString = 向き_English Then
                    OrientationIndex = r
                    該当数 = 該当数 + 1
                    GoTo JumpOut_向き
                ElseIf Japanese.ToString = "向き" Then
                    OrientationIndex = r
                    該当数 = 該当数 + 1
                    GoTo JumpOut_向き
                ElseIf Japanese.ToString = "Orientation" Then
                    OrientationIndex = r
                    該当数 = 該当数 + 1
                    GoTo JumpOut_向き
                End If
            Next r
            '-----その他のプロパティー------
            '該当が無いとき
            該当数 = 0
            For r = 0 To 600  'r = プロパティの番号
                Dim Japanese As String = capinfo.GetDetailsOf(capinfo.Items, r)
                If Japanese.ToString = 向き_japanese Then
                    OrientationIndex = r
                    該当数 = 該当数 + 1
                    Exit For
                ElseIf Japanese.ToString = 向き_English Then
                    OrientationIndex = r
                    該当数 = 該当数 + 1
                    Exit For
                ElseIf Japanese.ToString = "向き" Then
                    OrientationIndex = r
                    該当数 = 該当数 + 1
                    Exit For
                ElseIf Japanese.ToString = "Orientation" Then
                    OrientationIndex = r
                    該当数 = 該当数 + 1
                    Exit For
                End If
            Next
        End If
JumpOut_向き:
        '該当が無いとき
        If OrientationIndex <= 0 Then OrientationIndex = -1

        '水平方向の解像度
        item0 = capinfo.GetDetailsOf(capinfo.Items, 161).ToString
        If item0 = HorizontalLabel Then
            HorizontalResolutionIndex = 161

        ElseIf item0 = HorizontalLabelAlt Then
            HorizontalResolutionIndex = 161

        ElseIf item0 = "水平方向の解像度" Then
            HorizontalResolutionIndex = 161

        ElseIf item0 = "Horizontal resolution" Then
            HorizontalResolutionIndex = 161

        Else
            ' Horizontal and vertical resolution share the narrow range 157 to 170 but expect
            ' different columns, 161 and 163.
            For r = 157 To 170  'r = プロパティの番号
                Dim Japanese As String = capinfo.GetDetailsOf(capinfo.Items, r)
                If Japanese.ToString = HorizontalLabel Then
                    HorizontalResolutionIndex = r
                    該当数 = 該当数 + 1
                    GoTo JumpOut_水平方向の解像度評価
                ElseIf Japanese.ToString = HorizontalLabelAlt Then
                    HorizontalResolutionIndex = r
                    該当数 = 該当数 + 1
                    GoTo JumpOut_水平方向の解像度評価

                ElseIf Japanese.ToString = "水平方向の解像度" Then
                    HorizontalResolutionIndex = r
                    該当数 = 該当数 + 1
                    GoTo JumpOut_水平方向の解像度評価

                ElseIf Japanese.ToString = "Horizontal resolution" Then
                    HorizontalResolutionIndex = r
                    該当数 = 該当数 + 1
                    GoTo JumpOut_水平方向の解像度評価

                End If
            Next r
            '-----その他のプロパティー------
            '該当が無いとき
            該当数 = 0
            For r = 0 To 600  'r = プロパティの番号
                Dim Japanese As String = capinfo.GetDetailsOf(capinfo.Items, r)
                If Japanese.ToString = HorizontalLabel Then
                    HorizontalResolutionIndex = r
                    該当数 = 該当数 + 1
                    Exit For
                ElseIf Japanese.ToString = HorizontalLabelAlt Then
                    HorizontalResolutionIndex = r
                    該当数 = 該当数 + 1
                    Exit For

                ElseIf Japanese.ToString = "水平方向の解像度" Then
                    HorizontalResolutionIndex = r
                    該当数 = 該当数 + 1
                    Exit For

                ElseIf Japanese.ToString = "Horizontal resolution" Then
                    HorizontalResolutionIndex = r
                    該当数 = 該当数 + 1
                    Exit For

                End If
            Next
        End If
JumpOut_水平方向の解像度評価:
        '該当が無いとき
        If HorizontalResolutionIndex <= 0 Then HorizontalResolutionIndex = -1

        '垂直方向の解像度
        item0 = capinfo.GetDetailsOf(capinfo.Items, 163).ToString
        If item0 = VerticalLabel Then
            VerticalResolutionIndex = 163

        ElseIf item0 = VerticalLabelAlt Then
            VerticalResolutionIndex = 163

        ElseIf item0 = "垂直方向の解像度" Then
            VerticalResolutionIndex = 163

        ElseIf item0 = "Vertical resolution" Then
            VerticalResolutionIndex = 163

        Else

            ' Same range as the horizontal search, so the label comparison alone separates the two
            ' columns.
            For r = 157 To 170  'r = プロパティの番号
                Dim Japanese As String = capinfo.GetDetailsOf(capinfo.Items, r)
                If Japanese.ToString = VerticalLabel Then
                    VerticalResolutionIndex = r
                    該当数 = 該当数 + 1
                    GoTo JumpOut_垂直方向の解像度評価
                ElseIf Japanese.ToString = VerticalLabelAlt Then
                    VerticalResolutionIndex = r
                    該当数 = 該当数 + 1
                    GoTo JumpOut_垂直方向の解像度評価

                ElseIf Japanese.ToString = "垂直方向の解像度" Then
                    VerticalResolutionIndex = r
                    該当数 = 該当数 + 1
                    GoTo JumpOut_垂直方向の解像度評価

                ElseIf Japanese.ToString = "Vertical resolution" Then
                    VerticalResolutionIndex = r
                    該当数 = 該当数 + 1
                    GoTo JumpOut_垂直方向の解像度評価

                End If
            Next r
            '-----その他のプロパティー------
            '該当が無いとき
            該当数 = 0
            For r = 0 To 600  'r = プロパティの番号
                Dim Japanese As String = capinfo.GetDetailsOf(capinfo.Items, r)
                If Japanese.ToString = VerticalLabel Then
                    VerticalResolutionIndex = r
                    該当数 = 該当数 + 1
                    Exit For
                ElseIf Japanese.ToString = VerticalLabelAlt Then
                    VerticalResolutionIndex = r
                    該当数 = 該当数 + 1
                    Exit For

                ElseIf Japanese.ToString = "垂直方向の解像度" Then
                    VerticalResolutionIndex = r
                    該当数 = 該当数 + 1
                    Exit For

                ElseIf Japanese.ToString = "Vertical resolution" Then
                    VerticalResolutionIndex = r
                    該当数 = 該当数 + 1
                    Exit For

                End If
            Next
        End If
JumpOut_垂直方向の解像度評価:
        '該当が無いとき
        If VerticalResolutionIndex <= 0 Then VerticalResolutionIndex = -1

    End Sub

    ''' <summary>
    ''' Returns the rotation number read from the file's orientation column and also refreshes
    ''' HorizontalResolution and VerticalResolution. If the orientation column is unknown, Angle
    ''' becomes 0 and nothing else is read. A missing file returns 0 and leaves Angle and both
    ''' resolutions unchanged.
    ''' </summary>
    Public Function ReadAngle(ByVal ファイル名 As String) As Integer

        If OrientationIndex < 0 Then
            Angle = 0
            Return 0
        End If
        If System.IO.File.Exists(ファイル名) = False Then Return 0
        Dim FolderPath As String
        Dim FileName As String
        FolderPath = System.IO.Path.GetDirectoryName(ファイル名)
        FileName = System.IO.Path.GetFileName(ファイル名)

        Dim capinfo As Shell32.Folder
        Dim propname As String
        capinfo = sh.NameSpace(FolderPath)
        Dim item1 As Shell32.FolderItem
        item1 = capinfo.ParseName(FileName)
        ' The parsed file item is passed here, not capinfo.Items, so the text is this file's own
        ' value.
        propname = capinfo.GetDetailsOf(item1, OrientationIndex).ToString

        ' The exact text "標準" means angle 0; any other text is searched for digits.
        If propname = "標準" Then
            Angle = 0
        Else
            Dim Flag As Boolean = False

            Dim t As String = ""

            ' Collects the first run of digits: after a digit has been seen, the next non-digit
            ' sets i to 1000 and ends the loop. For "ab270c5", t becomes "270" and Angle 270. Text
            ' with no digits gives Val("") = 0.
            For i = 1 To Len(propname)
                Dim c As String = Mid(propname, i, 1)
                If "0" <= c And c <= "9" Then
                    t = t & c
                    Flag = True
                Else
                    If Flag Then
                        i = 1000
                    End If
                End If
            Next
            Angle = Val(t)
        End If

        ' Shell detail text may begin with the U+200E character. It is removed before parsing so
        ' the numeric text starts at the first position.
        Dim 記号 As String = ChrW(&H200E)

        '水平方向の解像度
        If HorizontalResolutionIndex > 0 Then
            Dim rx As String
            rx = capinfo.GetDetailsOf(item1, HorizontalResolutionIndex).ToString

            ' An empty value gives 0. Otherwise the leading U+200E is dropped and the last four
            ' characters removed before Val: "96 dpi" keeps "96" and gives 96.
            If Len(rx) = 0 Then
                HorizontalResolution = 0
            Else
                If Mid(rx, 1, 1) = 記号 Then
                    rx = Right(rx, Len(rx) - 1)
                End If
                rx = Left(rx, Len(rx) - 4)
                HorizontalResolution = Val(rx)

            End If
        End If

        '垂直方向の解像度
        If VerticalResolutionIndex > 0 Then

            ' Parsed exactly like the horizontal value above.
            Dim ry As String
            ry = capinfo.GetDetailsOf(item1, VerticalResolutionIndex).ToString

            If Len(ry) = 0 Then
                VerticalResolution = 0
            Else
                If Mid(ry, 1, 1) = 記号 Then
                    ry = Right(ry, Len(ry) - 1)
                End If
                ry = Left(ry, Len(ry) - 4)
                VerticalResolution = Val(ry)

            End If

        End If

        Return Angle
    End Function

    ''' <summary>
    ''' Reads rating, tags, resolutions, pixel size and the file dates for one file into the public
    ''' fields, and returns Rating. A property whose index fails the check before it is not read,
    ''' and its field keeps the value from an earlier call. The exception is Rating, which becomes 0
    ''' when RatingIndex is negative.
    ''' </summary>
    Public Function LoadFileDetails(ByVal ファイル名 As String) As Integer
        Dim 記号 As String
        Dim rx As String
        Dim 大きさy As String
        Dim tagx As String
        Dim FolderPath As String
        Dim capinfo As Shell32.Folder
        Dim FileName As String
        Dim item1 As Shell32.FolderItem
        Dim ry As String

        FolderPath = System.IO.Path.GetDirectoryName(ファイル名)
        FileName = System.IO.Path.GetFileName(ファイル名)

        capinfo = sh.NameSpace(FolderPath)
        item1 = capinfo.ParseName(FileName)

        記号 = ChrW(&H200E)

        ' An unknown rating column gives rating 0 without reading the rating column.
        If RatingIndex < 0 Then
            Rating = 0
        Else
            rx = capinfo.GetDetailsOf(item1, RatingIndex).ToString

            ' Only one character of the rating text is kept: the second when the first is U+200E,
            ' otherwise the first. Text starting with "3" becomes 3. Empty text or any non-digit
            ' other than "評" makes CType throw, giving 0.
            If Mid(rx, 1, 1) = 記号 Then
                rx = Mid(rx, 2, 1)
            End If

            rx = Mid(rx, 1, 1)
            If rx = "評" Then
                '評価なし
                Rating = 0
            Else
                Try
                    Rating = CType(rx, Integer)
                Catch ex As Exception
                    Rating = 0
                End Try
            End If
        End If

        ' With TagsIndex at -1 or 0 the Tags field is left as it was.
        If TagsIndex > 0 Then
            tagx = capinfo.GetDetailsOf(item1, TagsIndex).ToString
            Try
                Tags = tagx
            Catch ex As Exception
                Tags = ""
            End Try
        End If

        '水平方向の解像度
        If HorizontalResolutionIndex > 0 Then

            ' Parsed as in ReadAngle: empty gives 0, otherwise the U+200E is removed and the last
            ' four characters dropped before Val.
            rx = capinfo.GetDetailsOf(item1, HorizontalResolutionIndex).ToString
            If Len(rx) = 0 Then
                HorizontalResolution = 0
            Else
                If (Mid(rx, 1, 1) = 記号) Then
                    rx = Right(rx, Len(rx) - 1)
                End If

                rx = Left(rx, Len(rx) - 4)
                HorizontalResolution = Val(rx)
            End If
        End If

        '垂直方向の解像度
        If VerticalResolutionIndex > 0 Then
            ry = capinfo.GetDetailsOf(item1, VerticalResolutionIndex).ToString
            If Len(ry) = 0 Then
                VerticalResolution = 0
            Else
                If (Mid(ry, 1, 1) = 記号) Then
                    ry = Right(ry, Len(ry) - 1)
                End If

                ry = Left(ry, Len(ry) - 4)
                VerticalResolution = Val(ry)
            End If
        End If

        ' Both the text parse and the bitmap fallback below run only when a dimensions column was
        ' found.
        If DimensionsIndex > 0 Then
            大きさy = capinfo.GetDetailsOf(item1, DimensionsIndex).ToString

            If (Mid(大きさy, 1, 1) = 記号) Then
                大きさy = Right(大きさy, Len(大きさy) - 1)
            End If

            ' Width is the first run of digits, and j records where it stopped. While 数値x is still
            ' 0, a non-digit adds Val(c), which is 0, so leading text is passed over. For "1920 x
            ' 1080" the loop builds 1920 and stops at the space with j = 5.
            Dim j As Integer = 1
            Dim 数値x As Integer
            Dim 数値y As Integer
            For i = 1 To Len(大きさy)

                Dim c As String = Mid(大きさy, i, 1)

                If (c < "0" Or c > "9") And 数値x <> 0 Then
                    j = i
                    i = 100000
                Else
                    数値x = 数値x * 10 + Val(c)
                    j = i
                End If
            Next

            ' From j onward every digit is appended and every other character skipped: " x 1080"
            ' gives 1080. Digits after a second gap would also join 数値y.
            For i = j To Len(大きさy)

                Dim c As String = Mid(大きさy, i, 1)

                If c < "0" Or c > "9" Then
                    Continue For
                End If
                数値y = 数値y * 10 + Val(c)
            Next

            PixelWidth = 数値x
            PixelHeight = 数値y

            ' When the column text gave no digits, the image is decoded to read its size and then
            ' disposed; a load failure sets both values to 0.
            If 数値x = 0 And 数値y = 0 Then
                Try
                    Dim t1 As System.Drawing.Bitmap
                    t1 = System.Drawing.Image.FromFile(ファイル名)
                    PixelWidth = t1.Width
                    PixelHeight = t1.Height
                    t1.Dispose()
                Catch ex As Exception
                    PixelWidth = 0
                    PixelHeight = 0
                End Try
            End If
        End If


        ' Dates come from the file system, not from shell columns.
        Dim ファイル更新 As Date = System.IO.File.GetLastWriteTime(ファイル名)
        Dim ファイル作成 As Date = System.IO.File.GetCreationTime(ファイル名)


        ' ToString gives text in the current culture, and the Date parameter of ConvDateTimeString
        ' converts it back, so whole seconds survive and fractions of a second are dropped.
        ModifiedDate = ConvDateTimeString(ファイル更新.ToString)
        CreatedDate = ConvDateTimeString(ファイル作成.ToString)

        Return Rating
    End Function


    ''' <summary>
    ''' Builds a fixed-width yyyy/MM/dd HH:mm:ss string by left-padding each part with zeros and
    ''' keeping the rightmost characters. Month 3 becomes "03", and hours use the 0 to 23 clock from
    ''' Date.Hour.
    ''' </summary>
    Private Function ConvDateTimeString(ByVal ファイル更新 As Date) As String
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim g As Integer
        Dim t As Integer
        Dim ファイル更新日時 As String

        i = ファイル更新.Year
        j = ファイル更新.Month
        k = ファイル更新.Day
        g = ファイル更新.Hour
        t = ファイル更新.Minute
        Dim S As Integer = ファイル更新.Second

        ファイル更新日時 = Right("0000" + i.ToString, 4) + "/"
        ファイル更新日時 = ファイル更新日時 & Right("00" + j.ToString, 2) + "/"
        ファイル更新日時 = ファイル更新日時 & Right("00" + k.ToString, 2) + " "
        ファイル更新日時 = ファイル更新日時 & Right("00" + g.ToString, 2) + ":"
        ファイル更新日時 = ファイル更新日時 & Right("00" + t.ToString, 2) + ":"
        ファイル更新日時 = ファイル更新日時 & Right("00" + S.ToString, 2) & ""

        Return ファイル更新日時

    End Function

#Region " Plopately項目を読み込む "
    '--------------------------------------------------------------------------------------------
    ':Purpose     : 項目一覧ファイルから各プロパティー名（日本語・英語）を読み込む
    '--------------------------------------------------------------------------------------------
    Private Sub WorkでPlopately項目を読み込む()
        ' Reads the item list file and copies each known key's label pair into the label fields
        ' that FindColumnIndexes compares against. A read failure shows a status message and asks
        ' MainForm to exit.
        Dim 項目 As String = Nothing
        Dim 日本語 As String = Nothing
        Dim 英語 As String = Nothing
        Dim 回数 As Integer

        ' Searched in the same three places as 計測.jpg: the startup folder, its Data subfolder,
        ' then the Data folder beside it.
        Dim 一覧ファイル As String = Application.StartupPath & "\" & AppState.ItemListFileName
        If System.IO.File.Exists(一覧ファイル) = False Then
            一覧ファイル = Application.StartupPath & "\Data\" & AppState.ItemListFileName
            If System.IO.File.Exists(一覧ファイル) = False Then
                一覧ファイル = System.IO.Path.GetDirectoryName(Application.StartupPath) & "\Data\" & AppState.ItemListFileName
                If System.IO.File.Exists(一覧ファイル) = False Then
                    My.Forms.MainForm.SecondTimer.Enabled = True
                    AppState.StatusText = "Plopaty項目一覧.dat が見つかりません"
                    MsgBox(AppState.StatusText)
                    My.Forms.MainForm.ExitApplication()
                End If
            End If
        End If

        Dim 件数 As Integer
        ' Opening is retried up to ten times, 500 ms apart. After the tenth failure the loop ends
        ' anyway, and the first Input then throws and jumps to 読込エラー.
        Dim fno As Integer = FreeFile()
        回数 = 0
        Do
            Try
                FileOpen(fno, 一覧ファイル, OpenMode.Input)
            Catch ex As Exception
                回数 = 回数 + 1
                System.Threading.Thread.Sleep(500)
                If 回数 < 10 Then
                    Continue Do
                End If
            End Try
            Exit Do
        Loop

        件数 = 0
        ' Skips fields up to and including the "開始" marker; reaching the end of the file without
        ' it throws and goes to 読込エラー.
        Do
            Try
                Input(fno, 項目)
            Catch ex As Exception
                GoTo 読込エラー
            End Try
        Loop Until 項目 = "開始"

        ' Each record is a key, with empty fields skipped, followed by two label fields. The "終了"
        ' key ends the loop only after its two following fields are read, so the file must still
        ' have two fields after it.
        Do
            件数 = 件数 + 1
            Do
                Try
                    Input(fno, 項目)
                Catch ex As Exception
                    GoTo 読込エラー
                End Try
            Loop While 項目 = ""
            Try
                Input(fno, 日本語)
                Input(fno, 英語)
            Catch ex As Exception
                GoTo 読込エラー
            End Try
            If 項目 = "終了" Then Exit Do
            data(件数, 1) = 項目
            data(件数, 2) = 日本語
            data(件数, 3) = 英語
        Loop

        ' 件数 ends one past the last stored row, because it was incremented for the unstored "終了"
        ' record. Rows with unrecognised or empty keys match no branch; when a key repeats, the
        ' later row wins.
        For i = 0 To 件数
            項目 = data(i, 1)
            日本語 = data(i, 2)
            英語 = data(i, 3)
            If 項目 = "評価" Then
                評価_Japanese = 日本語
                評価_English = 英語
            ElseIf 項目 = "大きさ" Then
                大きさ_japanese = 日本語
                大きさ_English = 英語
            ElseIf 項目 = "タグ" Then
                タグ_Japanese = 日本語
                タグ_English = 英語
            ElseIf 項目 = "向き" Then
                向き_japanese = 日本語
                向き_English = 英語
            ElseIf 項目 = "水平方向の解像度" Then
                HorizontalLabel = 日本語
                HorizontalLabelAlt = 英語
            ElseIf 項目 = "垂直方向の解像度" Then
                VerticalLabel = 日本語
                VerticalLabelAlt = 英語
            End If
        Next
        FileClose(fno)
        Exit Sub

読込エラー:
        ' Reached from any failed Input: SecondTimer is enabled, the status text is shown, and
        ' MainForm is asked to exit.
        My.Forms.MainForm.SecondTimer.Enabled = True
        AppState.StatusText = "Plopately項目一覧.txt が正常に読み込めません"
        MsgBox(AppState.StatusText)
        My.Forms.MainForm.ExitApplication()
    End Sub
#End Region


End Class
