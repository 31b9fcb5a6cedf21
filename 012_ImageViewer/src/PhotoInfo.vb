' Reads image metadata through the Windows Shell's detail columns and produces bitmaps corrected
' for orientation. Initialize first loads localized column names from a list file. It then probes
' a sample image to find which detail-column index holds rating, dimensions, tags and orientation,
' storing each index or -1. ReadFileDetails and ReadRotation depend on those indexes: they read a
' given file's column text and parse it into Rating, Tags, Width, Height, an orientation number
' and formatted file dates. GetThumbnail runs Initialize on its first call, loads the image, turns
' it with RotateBitmap according to ReadRotation, and returns a red-crossed placeholder on
' failure. A missing or unreadable data file ends the process after a message box.
Option Compare Binary
Option Explicit On

Imports System.IO
Imports Shell32
Imports System.Windows.Forms
Imports System.Drawing

Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Threading



''' <summary>
''' Each instance owns one Shell object and the column indexes found for it; GetThumbnail's static
''' flag runs Initialize once per instance, so every new instance repeats the probe.
''' </summary>
Public Class PhotoInfo

    ''' <summary>
    ''' Shell automation object used for every lookup; each call opens the folder namespace again
    ''' from the file's directory path.
    ''' </summary>
    Private GetInfo As New Shell32.ShellClass
    ''' <summary>
    ''' Holds the text shown in a message box just before the process is ended.
    ''' </summary>
    Public ErrorMessage As String

    '
    ' 項目一覧ファイルの名前
    '
    Public ItemListFileName As String = "plopaty項目一覧.dat"

    '
    ' 様々な項目の欄の番号を記録する変数
    '
    Public RatingColumn As Integer = 0           ' 評価の欄
    ''' <summary>
    ''' Starts at -1. After ReadFileDetails it holds the rating text's leading digit, or 0 when the
    ''' column is missing or that character is not a number.
    ''' </summary>
    Public Rating As Integer = -1
    ''' <summary>
    ''' Each column field stays 0 until Initialize runs, then holds the matching shell column index
    ''' or -1; readers test &gt; 0 or &lt; 0 accordingly.
    ''' </summary>
    Public DimensionsColumn As Integer = 0       ' サイズの欄
    Public TagsColumn As Integer = 0             ' タグの欄
    Public OrientationColumn As Integer = 0      ' 向きの欄

    '
    ' ファイルから取得した画像の情報
    '
    Public Width As Integer
    ''' <summary>
    ''' Width, Height and Tags are written only when their column exists, so otherwise they keep the
    ''' values from an earlier file.
    ''' </summary>
    Public Height As Integer
    ''' <summary>
    ''' Both dates are filled by DateStr as zero-padded year/month/day hour:minute:second text.
    ''' </summary>
    Public ModifiedDate As String
    Public CreatedDate As String
    Public Tags As String
    ''' <summary>
    ''' Declared as text but carries a number: ReadRotation stores the digit value here and returns
    ''' it converted back to Integer.
    ''' </summary>
    Public OrientationText As String

    '
    ' システムのフォルダ名をもつ変数
    '
    Private SystemFolder_Rating As String = "うんこ"
    ''' <summary>
    ''' Local and English header names for each column. DromOfOriginalSystemFolder replaces them
    ''' when the list file has a matching key; otherwise the initial text stays and only a column
    ''' with exactly that header would match it.
    ''' </summary>
    Private SystemFolder_Dimensions As String = "うんこ"
    Private SystemFolder_Tags As String = "うんこ"
    Private SystemFolder_Orientation As String = "うんこ"
    Private SystemFolder_Rating_ENG As String = "うんこ"
    Private SystemFolder_Dimensions_ENG As String = "うんこ"
    Private SystemFolder_Tags_ENG As String = "うんこ"
    Private SystemFolder_Orientation_ENG As String = "うんこ"

    '
    ' 項目一覧ファイルから読み込んだ項目名を記録する配列
    '
    Private SystemFolderName(50, 3) As String


    ''
    ' 終了処理を行う
    '
    Public Sub EndApplication()

        End
    End Sub

    ''
    ' 各種システムフォルダの情報を求める
    '
    Public Sub Initialize(ByVal applicationPath As String)

        ' 初期化
        Me.DromOfOriginalSystemFolder()

        '
        ' 欄の名前を調べるための画像ファイルを探す
        '
        applicationPath = Application.StartupPath + "\計測.jpg"
        ' The sample image is searched in four places in order: the startup folder, its Data
        ' subfolder, the parent's Data folder, then the grandparent's Data folder. The incoming
        ' argument has already been overwritten.
        If Not File.Exists(applicationPath) Then
            applicationPath = Application.StartupPath + "\Data\計測.jpg"
            If Not File.Exists(applicationPath) Then
                applicationPath = Path.GetDirectoryName(Application.StartupPath) + "\Data\計測.jpg"
                If Not File.Exists(applicationPath) Then
                    applicationPath = Path.GetDirectoryName(Application.StartupPath)
                    applicationPath = Path.GetDirectoryName(applicationPath) + "\Data\計測.jpg"
                End If
            End If
        End If

        ' Column headers are read from the sample image's folder, so without that image the
        ' process ends here.
        If Not File.Exists(applicationPath) Then
            ErrorMessage = "実行に必要なファイルが見つかりません"
            MsgBox(ErrorMessage)
            EndApplication()
        End If

        Dim tPath As String
        Dim tName As String
        Dim tShell32Folder As Shell32.Folder
        Dim tShell32FolderItem As Shell32.FolderItem

        Dim tFolder_Before As Object
        Dim tCnt As Integer

        ' All header lookups below query this folder namespace.
        tPath = System.IO.Path.GetDirectoryName(applicationPath)
        tName = System.IO.Path.GetFileName(applicationPath)
        tShell32Folder = GetInfo.NameSpace(tPath)
        tShell32FolderItem = tShell32Folder.ParseName(tName)

        ' Each search tries a fixed index first (19 for rating), then a nearby range, then every
        ' index 0 to 600. A header matches if it equals the list file's local or English name, or
        ' the built-in Japanese or English name.
        tFolder_Before = tShell32Folder.GetDetailsOf(tShell32Folder.Items, 19).ToString

        tCnt = 0
        If tFolder_Before = SystemFolder_Rating Then
            RatingColumn = 19
        ElseIf tFolder_Before = SystemFolder_Rating_ENG Then
            RatingColumn = 19
        ElseIf tFolder_Before = "評価" Then
            RatingColumn = 19
        ElseIf tFolder_Before = "Rating" Then
            RatingColumn = 19
        Else
            tCnt = 0
            ' A hit in the narrow range jumps past the full scan via GoTo; with no hit, the 0 to
            ' 600 scan runs and stops at its first match.
            For i As Integer = 16 To 30
                Dim tFolder As String
                tFolder = tShell32Folder.GetDetailsOf(tShell32Folder.Items, i)
                If tFolder.ToString = SystemFolder_Rating Then
                    RatingColumn = i
                    tCnt += 1
                    GoTo OUTOF_Rating
                ElseIf tFolder.ToString = SystemFolder_Rating_ENG Then
                    RatingColumn = i
                    tCnt += 1
                    GoTo OUTOF_Rating
                ElseIf tFolder.ToString = "評価" Then
                    RatingColumn = i
                    tCnt += 1
                    GoTo OUTOF_Rating
                ElseIf tFolder.ToString = "Rating" Then
                    RatingColumn = i
                    tCnt += 1
                    GoTo OUTOF_Rating
                End If
            Next
            tCnt = 0
            ' The full scan returns the lowest matching index, so if the same header text appears
            ' twice the earlier column wins.
            For i As Integer = 0 To 600
                Dim tFolder As String
                tFolder = tShell32Folder.GetDetailsOf(tShell32Folder.Items, i)
                If tFolder.ToString = SystemFolder_Rating Then
                    RatingColumn = i
                    tCnt += 1
                    Exit For
                ElseIf tFolder.ToString = SystemFolder_Rating_ENG Then
                    RatingColumn = i
                    tCnt += 1
                    Exit For
                ElseIf tFolder.ToString = "評価" Then
                    RatingColumn = i
                    tCnt += 1
                    Exit For
                ElseIf tFolder.ToString = "Rating" Then
                    RatingColumn = i
                    tCnt += 1
                    Exit For
                End If
            Next
        End If
OUTOF_Rating:
        ' Index 0 counts as not found, as does no match at all (the field keeps its prior value, 0
        ' on a first run). RatingColumn therefore ends as a positive index or -1.
        If RatingColumn <= 0 Then
            RatingColumn = -1
        End If

        '
        ' サイズを検索
        '
        tFolder_Before = tShell32Folder.GetDetailsOf(tShell32Folder.Items, 31).ToString

        ' Same three-stage search as rating, with fixed index 31 and narrow range 16 to 32.
        If tFolder_Before = SystemFolder_Dimensions Then
            DimensionsColumn = 31
        ElseIf tFolder_Before = SystemFolder_Dimensions_ENG Then
            DimensionsColumn = 31
        ElseIf tFolder_Before = "大きさ" Then
            DimensionsColumn = 31
        ElseIf tFolder_Before = "Dimensions" Then
            DimensionsColumn = 31
        Else
            For i As Integer = 16 To 32
                Dim tFolder As String
                tFolder = tShell32Folder.GetDetailsOf(tShell32Folder.Items, i)
                If tFolder.ToString = SystemFolder_Dimensions Then
                    DimensionsColumn = i
                    tCnt += 1
                    GoTo OUTOF_Dimensions
                ElseIf tFolder.ToString = SystemFolder_Dimensions_ENG Then
                    DimensionsColumn = i
                    tCnt += 1
                    GoTo OUTOF_Dimensions
                ElseIf tFolder.ToString = "大きさ" Then
                    DimensionsColumn = i
                    tCnt += 1
                    GoTo OUTOF_Dimensions
                ElseIf tFolder.ToString = "Dimensions" Then
                    DimensionsColumn = i
                    tCnt += 1
                    GoTo OUTOF_Dimensions
                End If
            Next
            tCnt = 0
            For i As Integer = 0 To 600
                Dim tFolder As String
                tFolder = tShell32Folder.GetDetailsOf(tShell32Folder.Items, i)
                If tFolder.ToString = SystemFolder_Dimensions Then
                    DimensionsColumn = i
                    tCnt += 1
                    Exit For
                ElseIf tFolder.ToString = SystemFolder_Dimensions_ENG Then
                    DimensionsColumn = i
                    tCnt += 1
                    Exit For
                ElseIf tFolder.ToString = "大きさ" Then
                    DimensionsColumn = i
                    tCnt += 1
                    Exit For
                ElseIf tFolder.ToString = "Dimensions" Then
                    DimensionsColumn = i
                    tCnt += 1
                    Exit For
                End If
            Next
        End If
OUTOF_Dimensions:
        If DimensionsColumn <= 0 Then
            DimensionsColumn = -1
        End If

        '
        ' タグの欄を検索
        '
        tFolder_Before = tShell32Folder.GetDetailsOf(tShell32Folder.Items, 18).ToString

        ' Tags use the same search with fixed index 18 and narrow range 16 to 30.
        If tFolder_Before = SystemFolder_Tags Then
            TagsColumn = 18
        ElseIf tFolder_Before = SystemFolder_Tags_ENG Then
            TagsColumn = 18
        ElseIf tFolder_Before = "タグ" Then
            TagsColumn = 18
        ElseIf tFolder_Before = "Tags" Then
            TagsColumn = 18
        Else
            For i As Integer = 16 To 30
                Dim tFolder As String
                tFolder = tShell32Folder.GetDetailsOf(tShell32Folder.Items, i)
                If tFolder.ToString = SystemFolder_Tags Then
                    TagsColumn = i
                    tCnt += 1
                    GoTo OUTOF_Tags
                ElseIf tFolder.ToString = SystemFolder_Tags_ENG Then
                    TagsColumn = i
                    tCnt += 1
                    GoTo OUTOF_Tags
                ElseIf tFolder.ToString = "タグ" Then
                    TagsColumn = i
                    tCnt += 1
                    GoTo OUTOF_Tags
                ElseIf tFolder.ToString = "Tags" Then
                    TagsColumn = i
                    tCnt += 1
                    GoTo OUTOF_Tags
                End If
            Next
            tCnt = 0
            For i As Integer = 0 To 600
                Dim tFolder As String
                tFolder = tShell32Folder.GetDetailsOf(tShell32Folder.Items, i)
                If tFolder.ToString = SystemFolder_Tags Then
                    TagsColumn = i
                    tCnt += 1
                    Exit For
                ElseIf tFolder.ToString = SystemFolder_Tags_ENG Then
                    TagsColumn = i
                    tCnt += 1
                    Exit For
                ElseIf tFolder.ToString = "タグ" Then
                    TagsColumn = i
                    tCnt += 1
                    Exit For
                ElseIf tFolder.ToString = "Tags" Then
                    TagsColumn = i
                    tCnt += 1
                    Exit For
                End If
            Next
        End If
OUTOF_Tags:
        If TagsColumn <= 0 Then
            TagsColumn = -1
        End If

        ' Orientation is probed at 241, then 238 to 250, before the full 0 to 600 scan.
        tFolder_Before = tShell32Folder.GetDetailsOf(tShell32Folder.Items, 241).ToString

        If tFolder_Before = SystemFolder_Orientation Then
            OrientationColumn = 241
        ElseIf tFolder_Before = SystemFolder_Orientation_ENG Then
            OrientationColumn = 241
        ElseIf tFolder_Before = "向き" Then
            OrientationColumn = 241
        ElseIf tFolder_Before = "Orientation" Then
            OrientationColumn = 241
        Else
            For i As Integer = 238 To 250
                Dim tFolder As String
                tFolder = tShell32Folder.GetDetailsOf(tShell32Folder.Items, i)
                If tFolder.ToString = SystemFolder_Orientation Then
                    OrientationColumn = i
                    tCnt += 1
                    GoTo OUTOF_Orientation
                ElseIf tFolder.ToString = SystemFolder_Orientation_ENG Then
                    OrientationColumn = i
                    tCnt += 1
                    GoTo OUTOF_Orientation
                ElseIf tFolder.ToString = "向き" Then
                    OrientationColumn = i
                    tCnt += 1
                    GoTo OUTOF_Orientation
                ElseIf tFolder.ToString = "Orientation" Then
                    OrientationColumn = i
                    tCnt += 1
                    GoTo OUTOF_Orientation
                End If
            Next
            tCnt = 0
            For i As Integer = 0 To 600
                Dim tFolder As String
                tFolder = tShell32Folder.GetDetailsOf(tShell32Folder.Items, i)
                If tFolder.ToString = SystemFolder_Orientation Then
                    OrientationColumn = i
                    tCnt += 1
                    Exit For
                ElseIf tFolder.ToString = SystemFolder_Orientation_ENG Then
                    OrientationColumn = i
                    tCnt += 1
                    Exit For
                ElseIf tFolder.ToString = "向き" Then
                    OrientationColumn = i
                    tCnt += 1
                    Exit For
                ElseIf tFolder.ToString = "Orientation" Then
                    OrientationColumn = i
                    tCnt += 1
                    Exit For
                End If
            Next
        End If
OUTOF_Orientation:
        ' As with the other columns, 0 or no match becomes -1, which ReadRotation checks before it
        ' queries the shell.
        If OrientationColumn <= 0 Then
            OrientationColumn = -1
        End If

    End Sub

    ''
    ' 向きに応じて、向きの値を求める
    '
    Public Function ReadRotation(ByVal FileName As String) As Integer

        Dim tResult As String = ""
        Dim tValue As String
        Dim tCnt As Integer
        Dim tCh As String
        Dim tNumber As Boolean

        ' With no orientation column the image counts as unrotated, and OrientationText becomes
        ' the text "0".
        If OrientationColumn < 0 Then
            Me.OrientationText = 0
            Return 0
        End If
        ' A missing file also returns 0 but leaves OrientationText as the previous call left it.
        If Not File.Exists(FileName) Then
            Return 0
        End If

        Dim tPath As String
        Dim tName As String
        Dim tShell32Folder As Shell32.Folder
        Dim tShell32FolderItem As Shell32.FolderItem


        tPath = System.IO.Path.GetDirectoryName(FileName)
        tName = System.IO.Path.GetFileName(FileName)
        tShell32Folder = GetInfo.NameSpace(tPath)
        tShell32FolderItem = tShell32Folder.ParseName(tName)
        tValue = tShell32Folder.GetDetailsOf(tShell32FolderItem, OrientationColumn).ToString


        ' The text 標準 maps straight to 0; any other text is reduced to its first run of digits.
        If tValue = "標準" Then
            Me.OrientationText = 0
        Else
            tNumber = False
            tResult = ""
            ' Digits are collected until a non-digit follows at least one digit; setting tCnt to
            ' 1000 then ends the loop for any text shorter than 1000 characters. Example: "270 度"
            ' gives "270" and Val makes 270; text without digits gives Val("") = 0.
            For tCnt = 1 To Len(tValue)
                tCh = Mid(tValue, tCnt, 1)
                If "0" <= tCh And tCh <= "9" Then
                    tResult = tResult + tCh
                    tNumber = True

                Else
                    If tNumber = True Then
                        tCnt = 1000
                    End If
                End If
            Next tCnt
            ' Val returns a Double that is stored as text; the Return then converts it to Integer.
            Me.OrientationText = Val(tResult)
        End If
        Return Me.OrientationText
    End Function

    ''
    ' ファイルの画像情報を取得する
    '
    Public Function ReadFileDetails(ByVal FileName As String) As Integer

        Dim tLine As String
        Dim tValue As String
        Dim tStr2 As String
        Dim tStr As String
        Dim tPath As String
        Dim tShell32Folder As Shell32.Folder
        Dim tName As String
        Dim tShell32FolderItem As Shell32.FolderItem

        '
        ' レーティングの情報を取得する
        '
        If RatingColumn < 0 Then
            ' Without a rating column Rating is 0 and tLine is never set. Being Nothing, tLine
            ' then equals only an empty string in the dimensions check, so no character is
            ' stripped there.
            Rating = 0
            tPath = System.IO.Path.GetDirectoryName(FileName)
            tName = System.IO.Path.GetFileName(FileName)
            tShell32Folder = GetInfo.NameSpace(tPath)
            tShell32FolderItem = tShell32Folder.ParseName(tName)
        Else
            ' The Shell folder and item are resolved in both branches. The tags and dimensions
            ' reads below reuse them.
            tPath = System.IO.Path.GetDirectoryName(FileName)
            tName = System.IO.Path.GetFileName(FileName)
            tShell32Folder = GetInfo.NameSpace(tPath)
            tShell32FolderItem = tShell32Folder.ParseName(tName)

            ' Detail text may begin with the character of code 8206; it is stripped so the first
            ' visible character can be read.
            tLine = ChrW(8206)
            tValue = tShell32Folder.GetDetailsOf(tShell32FolderItem, RatingColumn).ToString
            ' When that character leads, the one after it is taken. Either way only one character
            ' survives, so text starting with "4" yields 4.
            If Mid(tValue, 1, 1) = tLine Then
                tValue = Mid(tValue, 2, 1)
            End If
            tValue = Mid(tValue, 1, 1)
            ' A leading 評 gives 0 without attempting a conversion.
            If tValue = "評" Then
                Rating = 0
            Else
                Try
                    ' The one-character string is converted to Integer; an empty string or a
                    ' non-digit throws, and the catch sets 0. Example: "3" gives 3 and "" gives 0.
                    Rating = tValue

                Catch ex As Exception
                    Rating = 0
                End Try
            End If
        End If

        ' Tags are the raw column text, copied without parsing.
        If TagsColumn > 0 Then
            tStr = tShell32Folder.GetDetailsOf(tShell32FolderItem, TagsColumn).ToString
            Try
                Tags = tStr
            Catch ex As Exception
                Tags = ""
            End Try

        End If

        Dim tNumberSw As Integer
        Dim tNumber As Integer
        Dim tNumber2 As Integer
        Dim ti As Integer
        Dim tCh As String
        Dim tj As Integer
        Dim tCh2 As String
        Dim tDate As Date
        Dim tDate2 As Date

        ' Width comes from the first run of digits in the dimensions text, and Height from every
        ' digit after it.
        If DimensionsColumn > 0 Then
            tStr2 = tShell32Folder.GetDetailsOf(tShell32FolderItem, DimensionsColumn).ToString
            If Mid(tStr2, 1, 1) = tLine Then
                tStr2 = Mid(tStr2, 2)
            End If
            ' Leading non-digits are skipped because Val of a non-digit is 0, so tNumber stays 0
            ' until a digit arrives. The first non-digit after a non-zero number records its
            ' position in tNumberSw, and setting ti to 100000 ends the loop.
            tNumberSw = 1
            For ti = 1 To Len(tStr2)
                tCh = Mid(tStr2, ti, 1)
                If (tCh < "0" Or tCh > "9") And tNumber <> 0 Then
                    tNumberSw = ti
                    ti = 100000
                Else
                    tNumber = tNumber * 10 + Val(tCh)
                    tNumberSw = ti
                End If
            Next ti
            ' The second pass starts at that position and adds up every remaining digit, ignoring
            ' separators. Example: "1920 x 1080" stops the first pass at the space (position 5)
            ' with 1920, then yields 1080.
            For tj = tNumberSw To Len(tStr2)
                tCh2 = Mid(tStr2, tj, 1)
                If tCh2 < "0" Or tCh2 > "9" Then
                    Continue For
                End If
                tNumber2 = tNumber2 * 10 + Val(tCh2)

            Next tj

            Width = tNumber
            Height = tNumber2

        End If

        ' File times come from the file system, not the shell. The ToString/CDate round trip drops
        ' fractions of a second before DateStr formats them.
        tDate = System.IO.File.GetLastWriteTime(FileName)
        tDate2 = File.GetCreationTime(FileName)
        Me.ModifiedDate = DateStr(CDate(tDate.ToString))
        Me.CreatedDate = DateStr(CDate(tDate2.ToString))

        ' Returns the rating; every other result is left in the public fields.
        Return Rating
    End Function

    ''' <summary>
    ''' Builds fixed-width year/month/day hour:minute:second text, left-padding each part with zeros
    ''' through Right. Hours run 0 to 23, so 7 PM becomes "19" and 5 minutes becomes "05".
    ''' </summary>
    Private Function DateStr(ByVal tDate As DateTime) As String

        Dim tYear As Integer
        Dim tMonth As Integer
        Dim tDay As Integer
        Dim tHour As Integer
        Dim tMinute As Integer
        Dim tSecond As Integer

        Dim tValue As String

        tYear = tDate.Year
        tMonth = tDate.Month
        tDay = tDate.Day
        tHour = tDate.Hour
        tMinute = tDate.Minute
        tSecond = tDate.Second

        tValue = Right("0000" & tYear.ToString, 4) & "/"
        tValue = tValue & Right("00" & tMonth.ToString, 2) & "/"
        tValue = tValue & Right("00" & tDay.ToString, 2) & " "
        tValue = tValue & Right("00" & tHour.ToString, 2) & ":"
        tValue = tValue & Right("00" & tMinute.ToString, 2) & ":"
        tValue = tValue & Right("00" & tSecond.ToString, 2) & ""

        Return tValue
    End Function

    '''
    ' 項目一覧ファイルから各欄の名前を読み取る
    '
    Private Sub DromOfOriginalSystemFolder()

        ' Reads the list file's records between 開始 and 終了 into SystemFolderName, then copies the
        ' names for the four known keys into the SystemFolder fields that Initialize matches
        ' against.
        Dim tFileName As String
        Dim tFile As Integer
        Dim tFunc As String
        Dim tRetry As Integer
        Dim tCnt As Integer
        Dim tData_1 As String
        Dim tData_2 As String

        '
        ' 項目一覧ファイルの位置を探す
        '
        tFileName = Application.StartupPath + "\" + ItemListFileName
        ' The list file is looked for in the same four places as the sample image, in the same
        ' order; if none exists the process ends after a message.
        If Not File.Exists(tFileName) Then
            tFileName = Application.StartupPath + "\Data\" + ItemListFileName
            If Not File.Exists(tFileName) Then

                tFileName = System.IO.Path.GetDirectoryName(Application.StartupPath) + "\Data\" + ItemListFileName
                If Not File.Exists(tFileName) Then

                    tFileName = System.IO.Path.GetDirectoryName(Application.StartupPath)
                    tFileName = System.IO.Path.GetDirectoryName(tFileName) + "\Data\" + ItemListFileName

                    If Not File.Exists(tFileName) Then
                        ErrorMessage = "Plopaty項目一覧.dat が見つかりません"
                        MsgBox(ErrorMessage)
                        EndApplication()
                    End If
                End If
            End If
        End If

        ' FreeFile gives an unused file number for the legacy VB file functions below.
        tFile = FreeFile()
        tRetry = 0
READ00:
        ' Opening is tried up to 10 times, 500 ms apart (about 5 s in all). After the tenth
        ' failure the code continues with the file unopened, and the first Input fails into
        ' ERROR_EXIT_.
        Try
            FileOpen(tFile, tFileName, OpenMode.Input)
        Catch ex As Exception
            tRetry += 1
            System.Threading.Thread.Sleep(500)
            If tRetry < 10 Then
                GoTo READ00
            End If
        End Try

        tCnt = 0
READ:
        ' Each Input reads one comma- or line-delimited field; fields before the first 開始 are
        ' discarded.
        Try
            Input(tFile, tFunc)
        Catch ex As Exception
            GoTo ERROR_EXIT_
        End Try

        If tFunc <> "開始" Then
            GoTo READ
        End If

' Each record is three fields: a key, the local name and the English name. Empty keys are skipped,
' and rows are stored from index 1, so row 0 stays empty.
READ1:
        tCnt += 1
READ2:
        Try
            Input(tFile, tFunc)
        Catch ex As Exception
            GoTo ERROR_EXIT_
        End Try
        If tFunc = "" Then
            GoTo READ2
        End If

        ' Both data fields are read even after 終了, so the file must hold two more fields after it
        ' or the read fails and the process ends.
        Try
            Input(tFile, tData_1)
            Input(tFile, tData_2)
        Catch ex As Exception
            GoTo ERROR_EXIT_
        End Try

        If tFunc = "終了" Then
            GoTo READ_BREAK
        End If

        ' Rows run from 1 to 50; a 51st record before 終了 falls outside the array and throws.
        Me.SystemFolderName(tCnt, 1) = tFunc
        Me.SystemFolderName(tCnt, 2) = tData_1
        Me.SystemFolderName(tCnt, 3) = tData_2

        GoTo READ1
READ_BREAK:

        ' Row tCnt is the 終了 position and was not written this time. Keys other than the four
        ' names are ignored, and a later duplicate key overwrites an earlier one.
        For ti As Integer = 0 To tCnt
            tFunc = Me.SystemFolderName(ti, 1)
            tData_1 = Me.SystemFolderName(ti, 2)
            tData_2 = Me.SystemFolderName(ti, 3)

            If tFunc = "評価" Then
                SystemFolder_Rating = tData_1
                SystemFolder_Rating_ENG = tData_2

            ElseIf tFunc = "大きさ" Then
                SystemFolder_Dimensions = tData_1
                SystemFolder_Dimensions_ENG = tData_2

            ElseIf tFunc = "タグ" Then
                SystemFolder_Tags = tData_1
                SystemFolder_Tags_ENG = tData_2

            ElseIf tFunc = "向き" Then
                SystemFolder_Orientation = tData_1
                SystemFolder_Orientation_ENG = tData_2

            End If
        Next ti
        FileClose(tFile)
        Return

' Every read failure lands here: a message box, then End, which terminates the process.
ERROR_EXIT_:
        ErrorMessage = "Plopately項目一覧.txt が正常に読み込めません"
        MsgBox(ErrorMessage)
        EndApplication()

        Return

    End Sub

    ''''
    ' ROTATE処理を行う
    ' 
    Public Sub RotateBitmap(ByRef image As Bitmap, ByVal [cType] As String)
        ' Maps an orientation value to a clockwise turn: "270" or 右 gives 90°, "180" or 下 gives
        ' 180°, and "90" or 左 gives 270°. "0", 標準 and any other value leave the image untouched.
        Dim rot_image As Bitmap

        Dim imgWidth As Integer = image.Width
        Dim imgHeight As Integer = image.Height
        Dim angle As Integer = 0

        If [cType] = "0" Or [cType] = "標準" Then
            Exit Sub
        End If
        If [cType] = "270" Or [cType] = "右" Then
            angle = 90
        End If
        If [cType] = "180" Or [cType] = "下" Then
            angle = 180
        End If
        If [cType] = "90" Or [cType] = "左" Then
            angle = 270
        End If

        If angle = 0 Then Exit Sub

        ' DrawImage with three points places the source's upper-left, upper-right and lower-left
        ' corners at those points, which is why the array below is ordered A, C, B.
        Dim pointA As Point
        Dim pointB As Point
        Dim pointC As Point
        If angle = 90 Then
            ' 縦横を入れ替える（向き90度）
            rot_image = New Bitmap(imgHeight, imgWidth)
            ' At 90° the source's upper-left lands at the new top-right and its upper-right at the
            ' bottom-right, a clockwise quarter turn. Example: a 4000×3000 source gives a
            ' 3000×4000 bitmap whose upper-left corner is drawn at (3000,0).
            pointA = New Point(imgHeight, 0)
            pointC = New Point(imgHeight, imgWidth)
            pointB = New Point(0, 0)
        ElseIf angle = 180 Then
            ' 縦横を入れ替えない（そのまま）
            rot_image = New Bitmap(imgWidth, imgHeight)
            ' At 180° the corners land diagonally opposite: upper-left at (W,H) and upper-right at
            ' (0,H).
            pointA = New Point(imgWidth, imgHeight)
            pointC = New Point(0, imgHeight)
            pointB = New Point(imgWidth, 0)
        ElseIf angle = 270 Then
            ' 縦横を入れ替える（向き270度）
            rot_image = New Bitmap(imgHeight, imgWidth)
            ' At 270° the upper-left lands at the bottom-left (0,W) and the upper-right at the
            ' top-left, a counter-clockwise quarter turn.
            pointA = New Point(0, imgWidth)
            pointC = New Point(0, 0)
            pointB = New Point(imgHeight, imgWidth)
        End If

        Dim points As Point() = {pointA, pointC, pointB}

        ' 回転
        Dim g As Graphics
        g = Graphics.FromImage(rot_image)
        g.DrawImage(image, points)
        g.Dispose()


        ' The ByRef parameter receives a clone, so the caller's previous bitmap is not disposed
        ' here; GetThumbnail disposes it after comparing references.
        image = rot_image.Clone
        rot_image.Dispose()
    End Sub

    ''''
    ' ファイルの画像を向きを補正して取得する
    '
    Public Function GetThumbnail(ByVal TargetFileName As String) As Bitmap
        ' A Static local in an instance method is kept per instance, so the first call on each
        ' PhotoInfo runs Initialize and later calls reuse its indexes. The path argument is
        ' overwritten inside Initialize.
        Static Init As Boolean = True

        If Init Then
            Initialize(Application.ExecutablePath)
            Init = False
        End If


        Dim 画情報オリジナル As Bitmap
        Dim 画情報 As Bitmap
        Dim g As Graphics
        Dim tExceptionInfo As Exception
        Dim 私の向き As Integer

        ' A missing file, a load failure or a rotation failure each lead to the placeholder bitmap
        ' below instead of an exception.
        If Not File.Exists(TargetFileName) Then
            GoTo READ_ERROR
        End If

        '
        ' イメージを読み込む
        '
        Try
            画情報オリジナル = AppSettings.GetBitmap(TargetFileName)

        Catch ex As Exception
            tExceptionInfo = ex
            GoTo READ_ERROR
        End Try
        '
        ' イメージを領域にコピーする
        '
        画情報 = New Bitmap(画情報オリジナル.Width, 画情報オリジナル.Height)
        ' Drawing into a fresh bitmap with explicit width and height copies the pixels at their
        ' pixel size. The loaded bitmap can then be disposed, leaving the returned one independent
        ' of it.
        g = Graphics.FromImage(画情報)
        g.DrawImage(画情報オリジナル, 0, 0, 画情報オリジナル.Width, 画情報オリジナル.Height)
        g.Dispose()
        画情報オリジナル.Dispose()

        '
        ' 向きの情報が取得できる場合に処理する
        '
        Try
            私の向き = ReadRotation(TargetFileName)
            ' The Integer orientation is passed to RotateBitmap's String parameter, so 90 arrives
            ' as "90". The bitmap from before the turn is disposed only when RotateBitmap replaced
            ' it.
            If 私の向き <> 0 Then
                Dim 回転前 As Bitmap = 画情報
                RotateBitmap(画情報, 私の向き)
                If 回転前 IsNot 画情報 Then 回転前.Dispose()
            End If

        Catch ex As Exception
            tExceptionInfo = ex
            ' A failure while reading the orientation or rotating drops the copied image and
            ' returns the placeholder.
            GoTo QUIT_Get_Orientation_Detail_Value
        End Try


        Return 画情報

READ_ERROR:

' Both labels share one path: a 64×48 bitmap with a red border and a red cross stands in for the
' unreadable file.
QUIT_Get_Orientation_Detail_Value:

        画情報 = New Bitmap(64, 48)
        g = Graphics.FromImage(画情報)
        Using tPen8 As New Pen(Color.Red, 8), tPen4 As New Pen(Color.Red, 4)
            g.DrawRectangle(tPen8, 0, 0, 画情報.Width, 画情報.Height)
            g.DrawLine(tPen4, 0, 0, 画情報.Width, 画情報.Height)
            g.DrawLine(tPen4, 画情報.Width, 0, 0, 画情報.Height)
        End Using
        g.Dispose()
        Return 画情報

    End Function

End Class
