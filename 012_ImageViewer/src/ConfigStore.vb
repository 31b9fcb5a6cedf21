''' <summary>
''' Settings are stored as one value per line between a header line and an end line. A value's
''' position is its only key.
''' </summary>
Public Class ConfigStore

#Region "保存読込"

#Region "ファイル関連"

    Public SaveFilePath As String = "連続保存設定雛形.dat"
    Private 設定保存数 As Integer = 0
    ''' <summary>
    ''' Written as the first line and compared exactly on read. Editing this text makes every
    ''' existing file read as Changed, and LoadOrRestore then overwrites it with defaults at the
    ''' next start.
    ''' </summary>
    Private 一連設定保存雛形_box_ver As String = "＊＊＊＊　　Viewerのコマンド 保存設定 26/06/31 Ver.1.0078（いじった場合の動作は保証されません）　　＊＊＊＊"
    Private 一連設定保存雛形_box_end As String = "＊＊＊＊　　ＥＮＤ　　＊＊＊＊"
    Public LastResult As Integer
    Public DataAreaPath As String = Application.StartupPath & "\DataArea"

    Private 設定保存(1) As String
    Private 一連設定保存雛形_dim As Integer = 0

    ''' <summary>
    ''' Read once, when ConfigStore is created. Changing AppSettings.anm later does not move the
    ''' folder this instance uses.
    ''' </summary>
    Private 設定一連保存 As String = AppSettings.anm

    Private spareIntOne As Integer
    Private spareIntTwo As Integer
    Private spareIntThree As Integer
    Private spareIntFour As Integer
    Private spareText As String
    Private spareFlag As Boolean

    Public ExecutableName As String
    Public IsNewFile As Boolean = True

    Public SampleIntOne As Integer
    Public SampleIntTwo As Integer
    Public SampleIntThree As Integer
    Public SampleIntFour As Integer
    Public SampleText As String
    Public SampleTextTwo As String
    Public SampleFlagOne As Boolean
    Public SampleFlagTwo As Boolean
    Public SampleFloatOne As Single
    Public SampleFloatTwo As Single

    Private checkIntOne As Integer
    Private checkIntTwo As Integer
    Private checkIntThree As Integer
    Private checkIntFour As Integer
    Private checkText As String
    Private checkTextTwo As String
    Private checkFlagOne As Boolean
    Private checkFlagTwo As Boolean
    Private checkFloatOne As Single
    Private checkFloatTwo As Single

    Public SavedLayoutFlag As Boolean
    Public SavedAnchor As String
    Public SavedWidth As Integer
    Public SavedBorderSize As Integer
    Public SavedShadowOffset As Integer
    Public SavedBlurEdge As Boolean
    Public SavedOutlineStyle As String
    Public SavedOutlineEnabled As Boolean
    Public SavedOutlineWidth As Integer
    Public SavedOutlineOpacity As Integer
    Public SavedShadowOpacity As Integer
    Public SavedOverlayText As String
    Public SavedOptionOne As Boolean
    Public SavedOptionTwo As Boolean
    Public SavedOptionThree As Boolean
    Public SavedOptionFour As Boolean
    Public SavedOptionFive As Boolean
    Public SavedOptionSix As Boolean
    Public SavedOptionSeven As Boolean
    Public SavedOptionEight As Boolean
    Public SavedOptionNine As Boolean
    Public SavedOptionTen As Boolean
    Public SavedOpacity As Integer = 5
    Public SavedColorName As String
    Public SavedColorIndex As Integer
    Public SavedFlagA As Boolean
    Public SavedFontName As String
    Public SavedFlagB As Boolean
    Public SavedFlagC As Boolean
    Public SavedFlagD As Boolean
    Public SavedFlagE As Boolean = False
    Public SavedFlagF As Boolean = True
    Public SavedFlagG As Boolean = True
    Public SavedFlagH As Boolean = True
    Public SavedFlagI As Boolean
    Public SavedFlagJ As Boolean
    Public SavedFlagK As Boolean
    Public SavedFlagL As Boolean
    Public SavedCountA As Integer
    Public SavedFlagM As Boolean
    Public SavedCountB As Integer
    Public SavedFlagN As Boolean
    Public SavedFlagO As Boolean
    Public SavedCountC As Integer
    Public SavedValueA As Object
    Public SavedValueB As Object
    Public SavedValueC As Object
    Public SavedValueD As Object
    Public SavedValueE As Object
    Public SavedValueF As Object
    Public SavedFlagP As Boolean
    Public SavedFlagQ As Boolean
    Public SavedSizeA As Integer
    Public SavedSizeB As Integer
    Public SavedSizeC As Integer
    Public SavedSizeD As Integer
    Public SavedSizeE As Integer
    Public SavedSizeF As Integer
    Public SavedLabelA As String
    Public SavedIndexA As Integer
    Public SavedLabelB As String
    Public SavedIndexB As Integer
    Public SavedFlagR As Boolean = False
    Public SavedFlagS As Boolean = False
    Public SavedMarginA As Integer = 10
    Public SavedMarginB As Integer = 90
    Public SavedMarginC As Integer = 10
    Public SavedMarginD As Integer = 90
    Public SavedMarginE As Integer = 90
    Public SavedMarginF As Integer = 50
    Public SavedMarginG As Integer = 50
    Public SavedFlagT As Boolean
    Public SavedCountD As Integer
    Public SavedFlagU As Boolean
    Public SavedNote As String
    Public SavedFlagV As Boolean = False
    Public SavedFlagW As Boolean = False
    Public SavedFlagX As Boolean = False
    Public SavedFlagY As Boolean = False
    Public SavedLevelA As Integer
    Public SavedLevelB As Integer
    Public SavedValueG As Object

    Public Sub Initialize()

        'プロセスの実行ファイル名で、同フォルダの同ファイル名にする

        If IO.Directory.Exists(設定一連保存) = False Then IO.Directory.CreateDirectory(設定一連保存)

        ExecutableName = System.IO.Path.GetFileNameWithoutExtension(Application.ExecutablePath)

        ' With Viewer.exe this gives <folder>\Viewer保存設定.dat, where <folder> is AppSettings.anm as
        ' read at construction. The starting value of SaveFilePath applies only if Initialize is
        ' never called.
        SaveFilePath = 設定一連保存 & "\" & ExecutableName & "保存設定.dat"

        ' On first run the defaults go into AppSettings and are written at once, so the next start
        ' takes the load path.
        If IO.File.Exists(SaveFilePath) = False Then

            ResetDefaults()
            SaveToFile()

            ' IsNewFile is True whenever the file now holds defaults, both on first run and after
            ' a header mismatch in LoadOrRestore.
            IsNewFile = True

        Else

            IsNewFile = False
            PlaceholderHook()
            LoadOrRestore()

        End If

    End Sub


    ''' <summary>
    ''' This only sets values in memory. Callers follow it with SaveToFile to put them on disk.
    ''' </summary>
    Public Sub ResetDefaults()

        SampleIntOne = 1
        SampleIntTwo = 2
        SampleIntThree = 4
        SampleIntFour = -8
        SampleText = "test000"
        SampleTextTwo = "試験＠＠＠＠＠＠＠＠＠＠"

        SampleFlagOne = False
        SampleFlagTwo = True
        SampleFloatOne = 3.1415F
        SampleFloatTwo = -9650.777F

        AppSettings.ajz = True
        AppSettings.aka = "左上"
        AppSettings.akb = 100
        AppSettings.akc = 5
        AppSettings.akd = 50
        AppSettings.ake = False
        AppSettings.akf = "フチぼかし"
        AppSettings.akh = 70
        AppSettings.aki = 50
        AppSettings.akj = 50
        AppSettings.akv = 100
        AppSettings.akg = False
        AppSettings.akl = False
        AppSettings.akm = True
        AppSettings.akn = False
        AppSettings.ako = False
        AppSettings.akp = False
        AppSettings.akq = True
        AppSettings.akr = True
        AppSettings.aks = True
        AppSettings.akt = False
        AppSettings.aku = False
        AppSettings.akk = "半透明@\nViewer"
        AppSettings.akw = "赤"
        AppSettings.alc = False
        AppSettings.ale = False
        AppSettings.alf = False
        AppSettings.alg = False
        AppSettings.ald = AppSettings.alh
        AppSettings.ali = False
        AppSettings.alj = True
        AppSettings.alk = True
        AppSettings.all = True
        AppSettings.amy = 0
        AppSettings.alo = False
        AppSettings.alp = False
        AppSettings.alq = 0
        AppSettings.als = False
        AppSettings.alt = 0
        AppSettings.alr = False
        AppSettings.amc = False
        AppSettings.amd = 0
        AppSettings.aly = False
        AppSettings.alz = 1
        AppSettings.amb = True
        AppSettings.ama = 100
        AppSettings.alv = False
        AppSettings.alu = 0
        AppSettings.ame = False
        AppSettings.amg = 5
        AppSettings.amf = False
        AppSettings.amh = 30
        AppSettings.amj = 10
        AppSettings.aky = "－"
        AppSettings.ala = "－"
        AppSettings.alm = False
        AppSettings.alx = True
        AppSettings.amk = False
        AppSettings.aml = False
        AppSettings.amm = 20
        AppSettings.amn = 80
        AppSettings.amo = 20
        AppSettings.amp = 80
        AppSettings.amq = 40
        AppSettings.amr = 50
        AppSettings.ams = 50
        AppSettings.amz = 0
        AppSettings.ana = False
        AppSettings.__ = False
        AppSettings.anj = "Viewerで使用"
        AppSettings.anb = False
        AppSettings.anc = True
        AppSettings.ane = True
        AppSettings.anf = True
        AppSettings.ang = 0
        AppSettings.anh = 0
        AppSettings.ani = 2

    End Sub


    Public Sub PlaceholderHook()

    End Sub

    ''' <summary>
    ''' Afterwards LastResult reflects only 保存チェック. It overwrites the Changed state a header
    ''' mismatch set during reading, and the file is not rewritten either way.
    ''' </summary>
    Public Sub LoadAndVerify()

        URコマンド一覧読込()
        URコマンド一覧設定()
        保存チェック()

    End Sub

    Public Sub LoadOrRestore()

        URコマンド一覧読込()
        URコマンド一覧設定()

        ' By now the values from the file are already in AppSettings. ResetDefaults overwrites
        ' only the fields it sets, so akx, ami, ExtraFlag, akz and alb keep what was read from the
        ' mismatched file. Any state other than None leads here.
        If LastResult <> SaveState.None Then
            '読込に失敗したらデフォルトで保存し直す
            ResetDefaults()
            SaveToFile()
            IsNewFile = True
        End If

    End Sub


    Public Sub SaveToFile()

        設定一連ファイルフォルダー判確認()

        '-------コマンド一覧作成-------
        URコマンド一覧作成()

        '-------書き出し-------
        Dim ファイル番号 As Integer = FreeFile()
        ' OpenMode.Output replaces any existing file. FreeFile returns a number not held by
        ' another open file.
        FileOpen(ファイル番号, SaveFilePath, OpenMode.Output)

        ' The layout is the header line, values 1..dim, the end line, then the count and 0.
        PrintLine(ファイル番号, 一連設定保存雛形_box_ver)
        Dim i As Integer
        For i = 1 To 一連設定保存雛形_dim
            PrintLine(ファイル番号, 設定保存(i))
        Next i
        PrintLine(ファイル番号, 一連設定保存雛形_box_end)

        ' The count and the trailing 0 come after the end line. The reader stops at the end line
        ' and never reads them, so the count is not checked.
        PrintLine(ファイル番号, 一連設定保存雛形_dim)
        PrintLine(ファイル番号, 0)

        FileClose(ファイル番号)

    End Sub

    Private Sub URコマンド一覧作成()

        ' This fixed size caps a save at 100 values (indices 1..100), and 82 are written now.
        ' Unlike the reader, nothing here grows the array, so a 101st value would raise
        ' IndexOutOfRangeException.
        ReDim 設定保存(100)
        一連設定保存雛形_dim = 0

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = CStr(AppSettings.ajz)
        ' The Saved* fields are set only in this method. They hold a snapshot of exactly what the
        ' last save wrote.
        SavedLayoutFlag = AppSettings.ajz

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = AppSettings.aka
        SavedAnchor = AppSettings.aka

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = CStr(AppSettings.akb)
        SavedWidth = AppSettings.akb

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = CStr(AppSettings.akc)
        SavedBorderSize = AppSettings.akc

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = CStr(AppSettings.akd)
        SavedShadowOffset = AppSettings.akd

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = CStr(AppSettings.ake)
        SavedBlurEdge = AppSettings.ake

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = AppSettings.akf
        SavedOutlineStyle = AppSettings.akf

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = CStr(AppSettings.akg)
        SavedOutlineEnabled = AppSettings.akg

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = CStr(AppSettings.akh)
        SavedOutlineWidth = AppSettings.akh

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = CStr(AppSettings.aki)
        SavedOutlineOpacity = AppSettings.aki

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = CStr(AppSettings.akj)
        SavedShadowOpacity = AppSettings.akj

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = AppSettings.akk
        SavedOverlayText = AppSettings.akk

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = CStr(AppSettings.akl)
        SavedOptionOne = AppSettings.akl

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = CStr(AppSettings.akm)
        SavedOptionTwo = AppSettings.akm

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = CStr(AppSettings.akn)
        SavedOptionThree = AppSettings.akn

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = CStr(AppSettings.ako)
        SavedOptionFour = AppSettings.ako

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = CStr(AppSettings.akp)
        SavedOptionFive = AppSettings.akp

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = CStr(AppSettings.akq)
        SavedOptionSix = AppSettings.akq

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = CStr(AppSettings.akr)
        SavedOptionSeven = AppSettings.akr

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = CStr(AppSettings.aks)
        SavedOptionEight = AppSettings.aks

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = CStr(AppSettings.akt)
        SavedOptionNine = AppSettings.akt

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = CStr(AppSettings.aku)
        SavedOptionTen = AppSettings.aku

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = CStr(AppSettings.akv)
        SavedOpacity = AppSettings.akv

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = AppSettings.akw
        SavedColorName = AppSettings.akw

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = CStr(AppSettings.akx)
        SavedColorIndex = AppSettings.akx

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = CStr(AppSettings.alc)
        SavedFlagA = AppSettings.alc

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = AppSettings.ald
        SavedFontName = AppSettings.ald

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = CStr(AppSettings.ale)
        SavedFlagB = AppSettings.ale

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = CStr(AppSettings.alf)
        SavedFlagC = AppSettings.alf

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = CStr(AppSettings.alg)
        SavedFlagD = AppSettings.alg

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = CStr(AppSettings.ali)
        SavedFlagE = AppSettings.ali

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = CStr(AppSettings.alj)
        SavedFlagF = AppSettings.alj

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = CStr(AppSettings.alk)
        SavedFlagG = AppSettings.alk

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = CStr(AppSettings.all)
        SavedFlagH = AppSettings.all

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = CStr(AppSettings.alm)
        SavedFlagI = AppSettings.alm

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = CStr(AppSettings.amy)
        ' CBool is True for any non-zero amy, so 2 gives True here while the file keeps the number
        ' 2.
        SavedFlagJ = CBool(AppSettings.amy)

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = CStr(AppSettings.alo)
        SavedFlagK = AppSettings.alo

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = CStr(AppSettings.alp)
        SavedFlagL = AppSettings.alp

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = CStr(AppSettings.alq)
        SavedCountA = AppSettings.alq

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = CStr(AppSettings.als)
        SavedFlagM = AppSettings.als

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = CStr(AppSettings.alt)
        SavedCountB = AppSettings.alt

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = CStr(AppSettings.alr)
        SavedFlagN = AppSettings.alr

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = CStr(AppSettings.alv)
        SavedFlagO = AppSettings.alv

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = CStr(AppSettings.alu)
        SavedCountC = AppSettings.alu

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = CStr(AppSettings.aly)
        SavedValueA = AppSettings.aly

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = CStr(AppSettings.alz)
        SavedValueB = AppSettings.alz

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = CStr(AppSettings.ama)
        SavedValueC = AppSettings.ama

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = CStr(AppSettings.amb)
        SavedValueD = AppSettings.amb

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = CStr(AppSettings.amd)
        SavedValueE = AppSettings.amd

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = CStr(AppSettings.amc)
        SavedValueF = AppSettings.amc

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = CStr(AppSettings.ame)
        SavedFlagP = AppSettings.ame

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = CStr(AppSettings.amf)
        SavedFlagQ = AppSettings.amf

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = CStr(AppSettings.amg)
        SavedSizeA = AppSettings.amg

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = CStr(AppSettings.amh)
        SavedSizeB = AppSettings.amh

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = CStr(AppSettings.alx)
        ' CInt of a Boolean gives -1 for True and 0 for False, so SavedSizeC holds -1 when alx is
        ' set, and the file stores "True".
        SavedSizeC = CInt(AppSettings.alx)

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = CStr(AppSettings.ami)
        SavedSizeD = AppSettings.ami

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = CStr(AppSettings.ExtraFlag)
        ' As with alx, True becomes -1 here.
        SavedSizeE = CInt(AppSettings.ExtraFlag)

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = CStr(AppSettings.amj)
        SavedSizeF = AppSettings.amj

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = AppSettings.aky
        SavedLabelA = AppSettings.aky

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = CStr(AppSettings.akz)
        SavedIndexA = AppSettings.akz

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = AppSettings.ala
        SavedLabelB = AppSettings.ala

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = CStr(AppSettings.alb)
        SavedIndexB = AppSettings.alb

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = CStr(AppSettings.amk)
        SavedFlagR = AppSettings.amk

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = CStr(AppSettings.aml)
        SavedFlagS = AppSettings.aml

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = CStr(AppSettings.amm)
        SavedMarginA = AppSettings.amm

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = CStr(AppSettings.amn)
        SavedMarginB = AppSettings.amn

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = CStr(AppSettings.amo)
        SavedMarginC = AppSettings.amo

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = CStr(AppSettings.amp)
        SavedMarginD = AppSettings.amp

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = CStr(AppSettings.amq)
        SavedMarginE = AppSettings.amq

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = CStr(AppSettings.amr)
        SavedMarginF = AppSettings.amr

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = CStr(AppSettings.ams)
        SavedMarginG = AppSettings.ams

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = CStr(AppSettings.ana)
        SavedFlagT = AppSettings.ana

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = CStr(AppSettings.amz)
        SavedCountD = AppSettings.amz

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = CStr(AppSettings.__)
        SavedFlagU = AppSettings.__

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = AppSettings.anj
        SavedNote = AppSettings.anj

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = CStr(AppSettings.anb)
        SavedFlagV = AppSettings.anb

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = CStr(AppSettings.anc)
        SavedFlagW = AppSettings.anc

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = CStr(AppSettings.ane)
        SavedFlagX = AppSettings.ane

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = CStr(AppSettings.anf)
        SavedFlagY = AppSettings.anf

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = CStr(AppSettings.ang)
        SavedLevelA = AppSettings.ang

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = CStr(AppSettings.anh)
        SavedLevelB = AppSettings.anh

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = CStr(AppSettings.ani)
        SavedValueG = AppSettings.ani

    End Sub


    ''' <summary>
    ''' Values are matched only by position, so this list must keep the same order as URコマンド一覧作成,
    ''' and a new setting goes at the end of both. The i &lt;= dim guard lets a shorter file load:
    ''' settings past its last value keep whatever they held, and extra values past this list are
    ''' ignored.
    ''' </summary>
    Private Sub URコマンド一覧設定()

        Dim i As Integer = 0
        Dim Tag As String = ""
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.ajz = ParseBool(Tag)
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.aka = Tag
        i += 1
        ' CInt rounds halves to the even neighbour ("2.5" gives 2), and it raises
        ' OverflowException for results outside Integer range, such as "3000000000". This holds
        ' for every CInt(ParseNumber(...)) below.
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.akb = CInt(ParseNumber(Tag))
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.akc = CInt(ParseNumber(Tag))
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.akd = CInt(ParseNumber(Tag))
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.ake = ParseBool(Tag)
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.akf = Tag
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.akg = ParseBool(Tag)
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.akh = CInt(ParseNumber(Tag))
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.aki = CInt(ParseNumber(Tag))
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.akj = CInt(ParseNumber(Tag))
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.akk = Tag
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.akl = ParseBool(Tag)
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.akm = ParseBool(Tag)
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.akn = ParseBool(Tag)
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.ako = ParseBool(Tag)
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.akp = ParseBool(Tag)
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.akq = ParseBool(Tag)
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.akr = ParseBool(Tag)
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.aks = ParseBool(Tag)
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.akt = ParseBool(Tag)
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.aku = ParseBool(Tag)
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.akv = CInt(ParseNumber(Tag))
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.akw = Tag
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.akx = CInt(ParseNumber(Tag))
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.alc = ParseBool(Tag)
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.ald = Tag
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.ale = ParseBool(Tag)
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.alf = ParseBool(Tag)
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.alg = ParseBool(Tag)
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.ali = ParseBool(Tag)
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.alj = ParseBool(Tag)
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.alk = ParseBool(Tag)
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.all = ParseBool(Tag)
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.alm = ParseBool(Tag)
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.amy = CInt(ParseNumber(Tag))
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.alo = ParseBool(Tag)
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.alp = ParseBool(Tag)
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.alq = CInt(ParseNumber(Tag))
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.als = ParseBool(Tag)
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.alt = CInt(ParseNumber(Tag))
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.alr = ParseBool(Tag)
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.alv = ParseBool(Tag)
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.alu = CInt(ParseNumber(Tag))
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.aly = ParseBool(Tag)
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.alz = CInt(ParseNumber(Tag))
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.ama = CInt(ParseNumber(Tag))
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.amb = ParseBool(Tag)
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.amd = CInt(ParseNumber(Tag))
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.amc = ParseBool(Tag)
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.ame = ParseBool(Tag)
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.amf = ParseBool(Tag)
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.amg = CInt(ParseNumber(Tag))
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.amh = CInt(ParseNumber(Tag))
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.alx = ParseBool(Tag)
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.ami = CInt(ParseNumber(Tag))
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.ExtraFlag = ParseBool(Tag)
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.amj = CInt(ParseNumber(Tag))
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.aky = Tag
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.akz = CInt(ParseNumber(Tag))
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.ala = Tag
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.alb = CInt(ParseNumber(Tag))
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.amk = ParseBool(Tag)
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.aml = ParseBool(Tag)
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.amm = CInt(ParseNumber(Tag))
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.amn = CInt(ParseNumber(Tag))
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.amo = CInt(ParseNumber(Tag))
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.amp = CInt(ParseNumber(Tag))
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.amq = CInt(ParseNumber(Tag))
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.amr = CInt(ParseNumber(Tag))
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.ams = CInt(ParseNumber(Tag))
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.ana = ParseBool(Tag)
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.amz = CInt(ParseNumber(Tag))
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.__ = ParseBool(Tag)
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.anj = Tag
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.anb = ParseBool(Tag)
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.anc = ParseBool(Tag)
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.ane = ParseBool(Tag)
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.anf = ParseBool(Tag)
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.ang = CInt(ParseNumber(Tag))
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.anh = CInt(ParseNumber(Tag))
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.ani = CInt(ParseNumber(Tag))
    End Sub


    ''' <summary>
    ''' Each differing pair shows its own box, then one summary box follows. LastResult becomes
    ''' Failed on any difference and None otherwise.
    ''' </summary>
    Private Sub 保存チェック()

        Dim anyToを参照 As Boolean = False

        If checkIntOne <> SampleIntOne Then
            anyToを参照 = True
            MsgBox("error a1 " & SampleIntOne & " dd " & checkIntOne)
        End If
        If checkIntTwo <> SampleIntTwo Then
            anyToを参照 = True
            MsgBox("error a2 " & SampleIntTwo & " dd " & checkIntTwo)
        End If
        If checkIntThree <> SampleIntThree Then
            anyToを参照 = True
            MsgBox("error a3 " & SampleIntThree & " dd " & checkIntThree)
        End If
        If checkIntFour <> SampleIntFour Then
            anyToを参照 = True
            MsgBox("error a4 " & SampleIntFour & " dd " & checkIntFour)
        End If
        If checkText <> SampleText Then
            anyToを参照 = True
            MsgBox("error Str00 " & SampleText & " dd " & checkText)
        End If
        If checkTextTwo <> SampleTextTwo Then
            anyToを参照 = True
            MsgBox("error Str01 " & SampleTextTwo & " dd " & checkTextTwo)
        End If
        If checkFlagOne <> SampleFlagOne Then
            anyToを参照 = True
            MsgBox("error F0 " & SampleFlagOne & " dd " & checkFlagOne)
        End If
        If checkFlagTwo <> SampleFlagTwo Then
            anyToを参照 = True
            MsgBox("error F1 " & SampleFlagTwo & " dd " & checkFlagTwo)
        End If
        ' Single values are compared exactly, so any rounding difference counts as a mismatch.
        If checkFloatOne <> SampleFloatOne Then
            anyToを参照 = True
            MsgBox("error S0 " & SampleFloatOne & " dd " & checkFloatOne)
        End If
        If checkFloatTwo <> SampleFloatTwo Then
            anyToを参照 = True
            MsgBox("error S1 " & SampleFloatTwo & " dd " & checkFloatTwo)
        End If

        If anyToを参照 Then
            MsgBox("保存異常")
            LastResult = SaveState.Failed
        Else
            MsgBox("正常保存確認")
            LastResult = SaveState.None
        End If

    End Sub


    Private Sub URコマンド一覧読込()

        LastResult = SaveState.None
        ' ReDim discards values left from an earlier read or save. 100 is only the starting size
        ' here.
        ReDim 設定保存(100)
        Dim i As Integer
        Dim Tag As String = ""
        i = FreeFile()
        ' Initialize calls this only after File.Exists, but LoadAndVerify does not check. A
        ' missing file makes FileOpen raise an error.
        FileOpen(i, SaveFilePath, OpenMode.Input)

        ' Input reads comma-separated fields rather than whole lines. A text setting that contains
        ' a comma splits into two slots and shifts every later value by one position.
        Input(i, Tag)
        ' The mismatch is only recorded. Reading goes on to the end line, and URコマンド一覧設定 still
        ' applies the values before LastResult is checked.
        If Tag <> 一連設定保存雛形_box_ver Then LastResult = SaveState.Changed

        一連設定保存雛形_dim = -1
        ' Index 0 receives the header line, so the values land at 1..dim just as SaveToFile wrote
        ' them. Because dim starts at -1, it ends as the number of values without the header.
        Do
            If Tag = 一連設定保存雛形_box_end Then Exit Do
            一連設定保存雛形_dim += 1
            ' The array grows 100 slots at a time, so a file with more than 100 values still reads
            ' in full.
            If 設定保存.Length - 1 < 一連設定保存雛形_dim Then ReDim Preserve 設定保存(一連設定保存雛形_dim + 100)
            設定保存(一連設定保存雛形_dim) = Tag
            ' If the end line is never found, Input fails at end of file and the error reaches the
            ' caller.
            Input(i, Tag)
        Loop

        FileClose(i)

    End Sub

    ''' <summary>
    ''' LoadOrRestore treats every state other than None as a reason to rewrite the file with
    ''' defaults.
    ''' </summary>
    Public Enum SaveState As Integer
        None = 0
        Changed = 1
        Pending = 2
        Failed = 3
    End Enum

    ''' <summary>
    ''' Every digit anywhere in the string is collected and other characters are skipped. The last
    ''' '+' or '-' anywhere sets the sign, and each digit after the first '.' raises the divisor.
    ''' Examples: "-12.5" gives 125/10 = -12.5, "1,234" gives 1234, "5-" gives -5, "1e3" gives 13,
    ''' and an empty string gives 0.
    ''' </summary>
    Public Function ParseNumber(ByVal 値 As String) As Double

        Dim ereturn As Double = Nothing
        Dim 小点目 As Double = Nothing
        Dim 小数点フラグ As Boolean = False
        Dim マイナスフラグ As Boolean = False

        マイナスフラグ = False
        小数点フラグ = False
        小点目 = 1.0#

        Dim i As Integer
        For i = 1 To Len(値)

            Dim letter As String = Mid(値, i, 1)

            If "0" <= letter And letter <= "9" Then
                ereturn = ereturn * 10.0# + Val(letter)
                If 小数点フラグ Then 小点目 = 小点目 * 10.0#
            End If
            If letter = "+" Then マイナスフラグ = False
            If letter = "-" Then マイナスフラグ = True
            If letter = "." Then 小数点フラグ = True

        Next i

        If マイナスフラグ Then ereturn = -ereturn
        If 小数点フラグ Then ereturn = ereturn / 小点目

        Return ereturn

    End Function

    ''' <summary>
    ''' The check ignores case. A value starting with "true" gives True and one starting with
    ''' "false" gives False. Otherwise only a leading "t" gives True, so "yes", "1" and an empty
    ''' string give False. CStr(True) writes "True", which reads back as True.
    ''' </summary>
    Public Function ParseBool(ByVal 値 As String) As Boolean

        Dim ereturn As Boolean = False

        値 = 値.ToLower()

        If Mid(値, 1, 4) = "true" Then
            ereturn = True
        ElseIf Mid(値, 1, 5) = "false" Then
            ereturn = False
        Else
            Dim letter As String = Mid(値, 1, 1)
            If letter = "t" Then ereturn = True
            If letter = "f" Then ereturn = False
        End If

        Return ereturn

    End Function


    ''' <summary>
    ''' Folder creation is skipped when the file already exists, because its folder then exists too.
    ''' </summary>
    Private Sub 設定一連ファイルフォルダー判確認()

        If IO.File.Exists(SaveFilePath) Then Exit Sub

        If IO.Directory.Exists(設定一連保存) = False Then IO.Directory.CreateDirectory(設定一連保存)

    End Sub

#End Region

#End Region

End Class
