' Keeps the user's settings in a text file under the application-data folder: a fixed header line,
' one value per line, an end-marker line, then the item count and a 0. Load creates the folder and
' writes defaults when the file is missing or empty. It then lets ValidateFile replace a file
' whose item count differs from what WriteFile now writes, and ReloadOnError reads the file back.
' Reading goes through SettingDataGet, which fills settingデータArray, and settingSettingSet, which
' copies items into AppGlobals by position. Whenever the store falls back to defaults, WriteFile
' rewrites the file on disk.
Namespace Core
Partial Public Class SettingsStore
    Public _settingsPath As String = "透け紙Changer.dat"

    Dim settingファイル見本Ver As Integer = 0
    ''' <summary>
    ''' SettingDataGet and settingSettingFileSumGet compare whole lines against this header and the
    ''' end marker below, so changing either text makes every existing file fail the checks and be
    ''' replaced by defaults.
    ''' </summary>
    Dim settingファイル見本First As String = "＊＊＊＊　　透け紙Changer設定 14/06/01 Ver.0.9981（いじった場合の動作は保証されません）　　＊＊＊＊"
    Dim settingファイル見本End As String = "＊＊＊＊　　ＥＮＤ　　＊＊＊＊"
    Public _loadStatus As Integer
    Public _dataAreaPath As String = System.Windows.Forms.Application.StartupPath & "\DataArea" '初期設定ファイルがあるフォルダー
    Public Enum SaveStatus As Integer
        Ok = 0 '正常
        FormatMismatch = 1 '透け紙Changerのファイルでない
        Incomplete = 2
        SaveFailed = 3
    End Enum

    ''' <summary>
    ''' Number of data items, which is also the index of the last item in settingデータArray; it is 0
    ''' when the end marker follows the header directly.
    ''' </summary>
    Dim SettingデータSum2 As Integer = 0 'データー数
    Dim settingデータArray(1) As String
    Public _usingDefaults As Boolean = True

    Private _reservedText1 As String
    Private _reservedText2 As String
    Dim SettingデータSumTextProperty%
    Private _reservedNumber1 As Integer
    Private _reservedNumber2 As Integer
    Private _reservedNumber3 As Integer
    Private _reservedFlag1 As Boolean
    Private _reservedFlag2 As Boolean
    Private _reservedFlag3 As Boolean
    Private _reservedFlag4 As Boolean

    Public Sub Load()
        ' The shared path is extended in place, so each further Load call adds the subfolder
        ' again.
        AppGlobals._appDataFolder &= "\Galrero\透け紙Changer"
        If System.IO.Directory.Exists(AppGlobals._appDataFolder) = False Then
            System.IO.Directory.CreateDirectory(AppGlobals._appDataFolder) '透け紙Changerのフォルダーを作ります
        End If
        _settingsPath = AppGlobals._appDataFolder & "\" & _settingsPath

        If System.IO.File.Exists(_settingsPath) = False Then
            Call ApplyDefaults() '無い時には初期値設定
            Call WriteFile() '無い時にはリスト書込
            _usingDefaults = True
            Exit Sub
        End If
        _usingDefaults = False
        ' An empty file gets defaults too, but unlike the missing-file case the method goes on, so
        ' the freshly written file is then validated and read back.
        If FileLen(_settingsPath) = 0 Then '落として中身なしの時も上記同じ
            Call ApplyDefaults() '無い時には初期値設定
            Call WriteFile() '無い時にはリスト書込
            _usingDefaults = True
        End If
        Call ValidateFile() 'プログラム変更した時のチェック
        Call ReloadOnError()
    End Sub

    Public Sub ApplyDefaults()
        AppGlobals._dataFolder = My.Forms.Form2.Detail_Folder()
        AppGlobals._intervalText = "５秒"
        AppGlobals._fitMode = 6
        AppGlobals._opacityBarValue = 100
        AppGlobals._shuffleSeed = 0
        AppGlobals._imageIndex = 0

        AppGlobals._timedChange = True
        AppGlobals._playSound = True
        AppGlobals._randomOrder = True
    End Sub
    Public Sub ValidateFile()
        ' A file lacking the header gives -1 and one lacking the end marker gives -2, so such a
        ' file differs from any non-negative count and gets defaults.
        Dim SettingデータSumOlg As Integer = settingSettingFileSumGet(_settingsPath)

        Call settingSetaveDataGet()
        If SettingデータSum2 <> SettingデータSumOlg Then '増減がある時（試験版は増減が多い）
            Call ApplyDefaults() '増減がある時は初期値を表示
            Call WriteFile() '増減がある時はファイルに保存
        End If
    End Sub

    Public Sub LoadAndApply()
        Call SettingDataGet() 'データー取り出し
        Call settingSettingSet() '変数へセット
        Call settingSettingChecking()
    End Sub
    Public Sub ReloadOnError()
        Dim 音 As System.Media.SystemSound = System.Media.SystemSounds.Beep
        Call SettingDataGet()
        Call settingSettingSet()

        ' ApplyDefaults leaves _refreshOnStart alone, so a value read from a rejected file stays.
        If _loadStatus <> SaveStatus.Ok Then 'ファイルの中身が異常かどうか
            Call ApplyDefaults() '異常の時には初期値設定
            Call WriteFile()
            _usingDefaults = True
        End If
    End Sub

    Public Sub WriteFile()
        Call settingSetaveDataGet()
        Dim SettingFF As Integer = FreeFile() '開いてないファイル番号を返す
        FileOpen(SettingFF, _settingsPath, OpenMode.Output) 'ファイルに書き込むモード
        PrintLine(SettingFF, settingファイル見本First)
        Dim i As Integer
        For i = 1 To SettingデータSum2
            PrintLine(SettingFF, settingデータArray(i))
        Next
        PrintLine(SettingFF, settingファイル見本End)
        PrintLine(SettingFF, SettingデータSum2)
        PrintLine(SettingFF, 0)
        FileClose(SettingFF) 'ファイルを閉じる
    End Sub

    ''' <summary>
    ''' Copies items by fixed position: 1 folder, 2 interval text, 3 fit mode, 4 image index, 5
    ''' shuffle seed, 6 opacity bar, 7 timed change, 8 sound, 9 random order, 10 refresh on start. A
    ''' position past SettingデータSum2 leaves that field as it was.
    ''' </summary>
    Private Sub settingSettingSet()
        Dim J As Integer = 0
        Dim TmpStr As String = ""

        J = J + 1
        If J <= SettingデータSum2 Then
            TmpStr = settingデータArray(J) : AppGlobals._dataFolder = TmpStr
        End If
        J = J + 1
        If J <= SettingデータSum2 Then
            TmpStr = settingデータArray(J) : AppGlobals._intervalText = TmpStr
        End If
        J = J + 1
        If J <= SettingデータSum2 Then
            ' ParseDouble never throws; text that is not a number gives 0, which EnsureDefaults makes 6.
            TmpStr = settingデータArray(J) : AppGlobals._fitMode = CInt(ParseDouble(TmpStr))
        End If
        J = J + 1
        If J <= SettingデータSum2 Then
            TmpStr = settingデータArray(J) : AppGlobals._imageIndex = CInt(ParseDouble(TmpStr))
        End If
        J = J + 1
        If J <= SettingデータSum2 Then
            TmpStr = settingデータArray(J) : AppGlobals._shuffleSeed = CInt(ParseDouble(TmpStr))
        End If
        J = J + 1
        If J <= SettingデータSum2 Then
            TmpStr = settingデータArray(J) : AppGlobals._opacityBarValue = CInt(ParseDouble(TmpStr))
        End If
        J = J + 1
        If J <= SettingデータSum2 Then
            TmpStr = settingデータArray(J) : AppGlobals._timedChange = ParseBool(TmpStr)
        End If
        J = J + 1
        If J <= SettingデータSum2 Then
            TmpStr = settingデータArray(J) : AppGlobals._playSound = ParseBool(TmpStr)
        End If
        J = J + 1
        If J <= SettingデータSum2 Then
            TmpStr = settingデータArray(J) : AppGlobals._randomOrder = ParseBool(TmpStr)
        End If
        J = J + 1
        If J <= SettingデータSum2 Then
            TmpStr = settingデータArray(J) : AppGlobals._refreshOnStart = ParseBool(TmpStr)
        End If
    End Sub

    Private Sub settingSettingChecking()
        Dim TF As Boolean = False
        If TF = True Then
            MsgBox("保存異常")
            _loadStatus = SaveStatus.SaveFailed
        Else
            MsgBox("正常保存確認")
            _loadStatus = SaveStatus.Ok
        End If
    End Sub

    ''' <summary>
    ''' Index 0 takes the header, so items land at 1 to SettingデータSum2.
    ''' </summary>
    Private Sub SettingDataGet()
        ' Each read starts as Ok; a wrong header only sets the flag and reading continues, so
        ' ReloadOnError checks it after the values are copied.
        _loadStatus = SaveStatus.Ok
        ReDim settingデータArray(100)
        Dim SettingData1 As String = ""
        Dim SettingFreefile As Integer
        SettingFreefile = FreeFile() '開いてないファイル番号を返す

        FileOpen(SettingFreefile, _settingsPath, OpenMode.Input) 'ファイルを読み込むモード
        SettingData1 = LineInput(SettingFreefile) '1 行の入力文字列を読み込んで SettingData1 変数に格納
        If SettingData1 <> settingファイル見本First Then
            _loadStatus = SaveStatus.FormatMismatch
        End If
        ' Starting at -1 puts the header at index 0; for a header, ten items and the end marker,
        ' lines land at 0 to 10 and the count ends at 10.
        SettingデータSum2 = -1
        While SettingData1 <> settingファイル見本End
            SettingデータSum2 = SettingデータSum2 + 1
            ' Grows in steps of 100 while keeping stored lines, so files longer than 101 lines
            ' still fit.
            If UBound(settingデータArray) < SettingデータSum2 Then
                ReDim Preserve settingデータArray(SettingデータSum2 + 100)
            End If

            settingデータArray(SettingデータSum2) = SettingData1
            SettingData1 = LineInput(SettingFreefile)
        End While

        FileClose(SettingFreefile) 'ファイルを閉じる
    End Sub

    ''' <summary>
    ''' Reads one character at a time, keeping only digits, a sign and a decimal point and skipping
    ''' everything else; empty text gives 0.
    ''' </summary>
    Public Function ParseDouble(ByVal Nume As String) As Double
        Dim Dec As Double, Flag As Boolean
        Dim i As Integer, j As String, DecL As Boolean
        Flag = False
        DecL = False
        Dec = 1

        For i = 1 To Len(Nume)
            j = Mid(Nume, i, 1)
            If j >= "0" And j <= "9" Then
                ParseDouble = ParseDouble * 10 + Val(j)

                ' Dec gains one factor of 10 per digit after the point: for -3.14 the digits give
                ' 314, Dec becomes 100, and the end steps give -314 then -3.14.
                If DecL = True Then Dec = Dec * 10
            End If

            ' The sign may appear anywhere and the last + or - seen wins, so 5- reads as -5.
            If j = "+" Then Flag = False
            If j = "-" Then Flag = True
            If j = "." Then DecL = True
        Next

        If Flag = True Then ParseDouble = -ParseDouble
        If DecL = True Then ParseDouble = ParseDouble / Dec
    End Function
    ''' <summary>
    ''' Accepts any case and text starting with true or false, then falls back to the first letter,
    ''' so T or f work. Any other text, including empty, gives False, while Nothing fails at
    ''' ToLower.
    ''' </summary>
    Public Function ParseBool(ByVal Moji As String) As Boolean
        Dim i As Boolean = False
        Moji = Moji.ToLower
        If Mid(Moji, 1, 4) = "true" Then  'trueの時はTRUEを返す
            i = True
        ElseIf Mid(Moji, 1, 5) = "false" Then  'falseの時はFALSEを返す
            i = False
        Else
            Select Case Mid(Moji, 1, 1)  '始めの１文字で判定
                Case Is = "t" : i = True
                Case Is = "f" : i = False
            End Select
        End If
        ParseBool = i
    End Function
    Public Sub DeleteFile()
        Kill(_settingsPath)
    End Sub
    ''' <summary>
    ''' Counts every line and the position of the last end-marker line, then subtracts the header,
    ''' the marker and everything after it. A file of header, 10 items, marker, count and 0 has 14
    ''' lines with the marker at 12, giving 14 - (2 + 2) = 10.
    ''' </summary>
    Private Function settingSettingFileSumGet(ByVal SettingFileName) As Integer
        Dim SettingFF As Integer
        SettingFF = FreeFile() '開いてないファイル番号を返す
        Dim Okfirst As Boolean '始まりの行
        Dim OKend As Boolean 'End点”＊＊＊＊　　ＥＮＤ　　＊＊＊＊”
        Dim tmpSumOfData As Integer
        FileOpen(SettingFF, SettingFileName, OpenMode.Input) 'ファイルを読み込むモード
        Dim Work As String = ""
        Okfirst = False : OKend = False : tmpSumOfData = 0

        Dim tmpSumOfDataEndLine As Integer = 0 'データー数

        Do While Not (EOF(SettingFF))
            Work = LineInput(SettingFF) '1 行の入力文字列を読み込んで Work 変数に格納
            tmpSumOfData = tmpSumOfData + 1
            If Work = settingファイル見本First Then Okfirst = True
            If Work = settingファイル見本End Then
                OKend = True : tmpSumOfDataEndLine = tmpSumOfData
            End If
        Loop

        FileClose(SettingFF) 'ファイルを閉じる

        tmpSumOfData = tmpSumOfData - (2 + (tmpSumOfData - tmpSumOfDataEndLine))
        ' The end-marker check comes second, so a file missing both lines, including an empty one,
        ' returns -2.
        If Okfirst = False Then tmpSumOfData = -1
        If OKend = False Then tmpSumOfData = -2
        settingSettingFileSumGet = tmpSumOfData
    End Function
    ''' <summary>
    ''' Repairs only three values: a folder that no longer exists, an empty interval text and a fit
    ''' mode of 0; other fields are left as they are.
    ''' </summary>
    Public Sub EnsureDefaults()

        If System.IO.Directory.Exists(AppGlobals._dataFolder) = False Then AppGlobals._dataFolder = My.Forms.Form2.Detail_Folder()
        If AppGlobals._intervalText = "" Then AppGlobals._intervalText = "５秒"
        If AppGlobals._fitMode = 0 Then
            AppGlobals._fitMode = 6
        End If

    End Sub


End Class
End Namespace
