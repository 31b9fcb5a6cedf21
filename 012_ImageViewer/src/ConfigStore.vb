''' <summary>
''' Keeps the viewer's settings in a plain text file. Each save turns the AppSettings values into an
''' ordered list of text entries and writes them between a fixed header line and a fixed end line.
''' Each load reads the entries back by position and assigns them to the same AppSettings members.
''' Initialize is the entry point: it builds the file path from the executable name, then either
''' writes a defaults file when none exists or loads through LoadOrRestore, which falls back to
''' defaults and rewrites the file when the header does not match. The entry array and its count are
''' shared by the build, write, read and apply steps, so the build list and the apply list must name
''' the same settings in the same order.
''' </summary>
Public Class ConfigStore

#Region "保存読込"

#Region "ファイル関連"

    ''' <summary>
    ''' A relative name, so until Initialize replaces it with a full path it resolves against the
    ''' process's current directory; both SaveToFile and the read step open whatever path this
    ''' holds.
    ''' </summary>
    Public SaveFilePath As String = "連続保存設定雛形.dat"
    Private 設定保存数 As Integer = 0
    ''' <summary>
    ''' The first line of every written file. The read step compares the whole first item with this
    ''' text exactly, so any edit here makes every existing file count as Changed, and LoadOrRestore
    ''' then resets it to defaults.
    ''' </summary>
    Private 一連設定保存雛形_box_ver As String = "＊＊＊＊　　Viewerのコマンド 保存設定 26/06/31 Ver.1.0078（いじった場合の動作は保証されません）　　＊＊＊＊"
    ''' <summary>
    ''' Marks the end of the entries: reading stops when an item equals this text, and the two lines
    ''' SaveToFile writes after it are never read back.
    ''' </summary>
    Private 一連設定保存雛形_box_end As String = "＊＊＊＊　　ＥＮＤ　　＊＊＊＊"
    ''' <summary>
    ''' Holds a SaveState value: the read step sets None, or Changed on a header mismatch, and
    ''' 保存チェック sets None or Failed.
    ''' </summary>
    Public LastResult As Integer
    Public DataAreaPath As String = Application.StartupPath & "\DataArea"

    ''' <summary>
    ''' Entry list shared by all steps. After a build, values sit at indices 1 through 一連設定保存雛形_dim;
    ''' after a read, index 0 also holds the header item that was read.
    ''' </summary>
    Private 設定保存(1) As String
    ''' <summary>
    ''' Number of value entries in 設定保存, which is also the highest index in use; the apply step
    ''' reads only indices up to it.
    ''' </summary>
    Private 一連設定保存雛形_dim As Integer = 0

    ''' <summary>
    ''' Read once, when ConfigStore is created. Changing AppSettings.DataFolder later does not move the
    ''' folder this instance uses.
    ''' </summary>
    Private 設定一連保存 As String = AppSettings.DataFolder

    Private spareIntOne As Integer
    Private spareIntTwo As Integer
    Private spareIntThree As Integer
    Private spareIntFour As Integer
    Private spareText As String
    Private spareFlag As Boolean

    ''' <summary>
    ''' Set by Initialize from the executable path without its extension, and used as the prefix of
    ''' the settings file name.
    ''' </summary>
    Public ExecutableName As String
    ''' <summary>
    ''' True when this session wrote a fresh defaults file, either because none existed or because
    ''' LoadOrRestore replaced one it would not accept; False after an accepted load.
    ''' </summary>
    Public IsNewFile As Boolean = True

    ''' <summary>
    ''' Fixed values assigned by ResetDefaults. They are not written to the file and serve only as
    ''' the expected side of the comparisons in 保存チェック.
    ''' </summary>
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

    ''' <summary>
    ''' The compared side in 保存チェック, one per Sample field; a mismatch in any pair makes the check
    ''' report failure.
    ''' </summary>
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

    ''' <summary>
    ''' Copies of the values taken at each save, assigned in the same step that builds the matching
    ''' file entry. Reading the file does not update them, so they show the last save made by this
    ''' instance.
    ''' </summary>
    Public SavedJapaneseStyleLabels As Boolean
    Public SavedPositionName As String
    Public SavedZoomPercent As Integer
    Public SavedDisplayTimeSeconds As Integer
    Public SavedOpacityPercent As Integer
    Public SavedTransparentEnabled As Boolean
    Public SavedShapeName As String
    Public SavedAutoFitEnabled As Boolean
    Public SavedSizePercent As Integer
    Public SavedOffsetX As Integer
    Public SavedOffsetY As Integer
    Public SavedMessageText As String
    Public SavedTimeSignalEnabled As Boolean
    Public SavedFadeInOutEnabled As Boolean
    Public SavedPositionEnabled As Boolean
    Public SavedZoomEnabled As Boolean
    Public SavedDisplayTimeEnabled As Boolean
    Public SavedOpacityEnabled As Boolean
    Public SavedShapeEnabled As Boolean
    Public SavedSizeEnabled As Boolean
    Public SavedOffsetEnabled As Boolean
    Public SavedTextEnabled As Boolean
    ''' <summary>
    ''' This starting value holds only until the first save, which overwrites it with
    ''' AppSettings.TextOpacity.
    ''' </summary>
    Public SavedTextOpacity As Integer = 5
    Public SavedTextColorName As String
    Public SavedTextColorIndex As Integer
    Public SavedFontEnabled As Boolean
    Public SavedFontName As String
    Public SavedFontBold As Boolean
    Public SavedFontItalic As Boolean
    Public SavedFontUnderline As Boolean
    Public SavedClockEnabled As Boolean = False
    Public SavedClockShowB As Boolean = True
    Public SavedClockShowM As Boolean = True
    Public SavedClockShowD As Boolean = True
    Public SavedSaveEnabled As Boolean
    Public SavedColorMode As Boolean
    Public SavedFormModeEnabled As Boolean
    Public SavedFormModeExtra As Boolean
    Public SavedFormModeValue As Integer
    Public SavedFormMinEnabled As Boolean
    Public SavedFormMinValue As Integer
    Public SavedColorEnabled As Boolean
    Public SavedDisplaySelectEnabled As Boolean
    Public SavedDisplayIndex As Integer
    ''' <summary>
    ''' Typed Object, so each holds the AppSettings value boxed with whatever type that member has.
    ''' </summary>
    Public SavedLineEnabled As Object
    Public SavedTrajectoryNumber As Object
    Public SavedLineTimeRatio As Object
    Public SavedLineLoopEnabled As Object
    Public SavedKakuValue As Object
    Public SavedKakuEnabled As Object
    Public SavedLineLoopCountEnabled As Boolean
    Public SavedLineLoopSecondsEnabled As Boolean
    Public SavedLineLoopCount As Integer
    Public SavedLineLoopSeconds As Integer
    Public SavedSquareEnabled As Integer
    Public SavedLineMode As Integer
    Public SavedSlideShowEnabled As Integer
    Public SavedSlideSeconds As Integer
    Public SavedExtraTextA As String
    Public SavedExtraIndexA As Integer
    Public SavedExtraTextB As String
    Public SavedExtraIndexB As Integer
    ''' <summary>
    ''' These starting values differ from the ones ResetDefaults gives AppSettings, for example 20
    ''' and 80 for the up and down edges. They last only until the first save copies the AppSettings
    ''' values over them.
    ''' </summary>
    Public SavedSnipEdgeEnabled As Boolean = False
    Public SavedSnipSizeEnabled As Boolean = False
    Public SavedSnipUp As Integer = 10
    Public SavedSnipDown As Integer = 90
    Public SavedSnipLeft As Integer = 10
    Public SavedSnipRight As Integer = 90
    Public SavedSnipSize As Integer = 90
    Public SavedSnipX As Integer = 50
    Public SavedSnipY As Integer = 50
    Public SavedStartSecondEnabled As Boolean
    Public SavedStartSecond As Integer
    Public SavedAnnotationEnabled As Boolean
    Public SavedAnnotationFileName As String
    Public SavedSlideAlways As Boolean = False
    Public SavedSlideOnce As Boolean = False
    Public SavedSlideRightButtonEnd As Boolean = False
    Public SavedSlideNumberEnabled As Boolean = False
    Public SavedSlideNumberPosition As Integer
    Public SavedSlideOrder As Integer
    Public SavedSlideBackground As Object

    ''' <summary>
    ''' Must run before any load or save so that SaveFilePath points into the data folder. It
    ''' creates the folder if needed, derives the file name, and then either writes a defaults file
    ''' or loads the existing one.
    ''' </summary>
    Public Sub Initialize()

        'プロセスの実行ファイル名で、同フォルダの同ファイル名にする

        If IO.Directory.Exists(設定一連保存) = False Then IO.Directory.CreateDirectory(設定一連保存)

        ' For Viewer.exe this yields Viewer.
        ExecutableName = System.IO.Path.GetFileNameWithoutExtension(Application.ExecutablePath)

        ' With Viewer.exe this gives <folder>\Viewer保存設定.dat, where <folder> is AppSettings.DataFolder as
        ' read at construction. The starting value of SaveFilePath applies only if Initialize is
        ' never called.
        SaveFilePath = 設定一連保存 & "\" & ExecutableName & "保存設定.dat"

        ' A missing file is the only case that skips reading; an existing file always goes through
        ' LoadOrRestore.
        If IO.File.Exists(SaveFilePath) = False Then

            ResetDefaults()
            ' Writing the defaults at once means the next start finds the file and takes the read
            ' path.
            SaveToFile()

            IsNewFile = True

        Else

            ' LoadOrRestore may set this back to True if the file is not accepted.
            IsNewFile = False
            PlaceholderHook()
            LoadOrRestore()

        End If

    End Sub


    ''' <summary>
    ''' Puts AppSettings and the Sample fields back to fixed starting values without touching the
    ''' file. Every caller in this class follows it with SaveToFile so that the file matches.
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

        ' These assignments go straight into AppSettings, so the running program sees the defaults
        ' as soon as this returns, even before any save.
        AppSettings.JapaneseStyleLabels = True
        AppSettings.PositionName = "左上"
        AppSettings.ZoomPercent = 100
        AppSettings.DisplayTimeSeconds = 5
        AppSettings.OpacityPercent = 50
        AppSettings.TransparentEnabled = False
        AppSettings.ShapeName = "フチぼかし"
        AppSettings.SizePercent = 70
        AppSettings.OffsetX = 50
        AppSettings.OffsetY = 50
        AppSettings.TextOpacity = 100
        AppSettings.AutoFitEnabled = False
        AppSettings.TimeSignalEnabled = False
        AppSettings.FadeInOutEnabled = True
        AppSettings.PositionEnabled = False
        AppSettings.ZoomEnabled = False
        AppSettings.DisplayTimeEnabled = False
        AppSettings.OpacityEnabled = True
        AppSettings.ShapeEnabled = True
        AppSettings.SizeEnabled = True
        AppSettings.OffsetEnabled = False
        AppSettings.TextEnabled = False
        ' VB strings have no escape sequences, so \n here is a backslash followed by n, and the
        ' entry stays on a single line of the file.
        AppSettings.MessageText = "半透明@\nViewer"
        AppSettings.TextColorName = "赤"
        AppSettings.FontEnabled = False
        AppSettings.FontBold = False
        AppSettings.FontItalic = False
        AppSettings.FontUnderline = False
        ' Takes whatever AppSettings.DefaultFontName holds at the time of the call.
        AppSettings.FontName = AppSettings.DefaultFontName
        AppSettings.ClockEnabled = False
        AppSettings.ClockShowB = True
        AppSettings.ClockShowM = True
        AppSettings.ClockShowD = True
        AppSettings.ColorMode = 0
        AppSettings.FormModeEnabled = False
        AppSettings.FormModeExtra = False
        AppSettings.FormModeValue = 0
        AppSettings.FormMinEnabled = False
        AppSettings.FormMinValue = 0
        AppSettings.ColorEnabled = False
        AppSettings.KakuEnabled = False
        AppSettings.KakuValue = 0
        AppSettings.LineEnabled = False
        AppSettings.TrajectoryNumber = 1
        AppSettings.LineLoopEnabled = True
        AppSettings.LineTimeRatio = 100
        AppSettings.DisplaySelectEnabled = False
        AppSettings.DisplayIndex = 0
        AppSettings.LineLoopCountEnabled = False
        AppSettings.LineLoopCount = 5
        AppSettings.LineLoopSecondsEnabled = False
        AppSettings.LineLoopSeconds = 30
        AppSettings.SlideSeconds = 10
        AppSettings.ExtraTextA = "－"
        AppSettings.ExtraTextB = "－"
        AppSettings.SaveEnabled = False
        AppSettings.SquareEnabled = True
        AppSettings.SnipEdgeEnabled = False
        AppSettings.SnipSizeEnabled = False
        AppSettings.SnipUp = 20
        AppSettings.SnipDown = 80
        AppSettings.SnipLeft = 20
        AppSettings.SnipRight = 80
        AppSettings.SnipSize = 40
        AppSettings.SnipX = 50
        AppSettings.SnipY = 50
        AppSettings.StartSecond = 0
        AppSettings.StartSecondEnabled = False
        AppSettings.AnnotationEnabled = False
        AppSettings.AnnotationFileName = "Viewerで使用"
        AppSettings.SlideAlways = False
        AppSettings.SlideOnce = True
        AppSettings.SlideRightButtonEnd = True
        AppSettings.SlideNumberEnabled = True
        AppSettings.SlideNumberPosition = 0
        AppSettings.SlideOrder = 0
        AppSettings.SlideBackground = 2

    End Sub


    ''' <summary>
    ''' Has no body; Initialize calls it after finding that the file exists and before reading it.
    ''' </summary>
    Public Sub PlaceholderHook()

    End Sub

    ''' <summary>
    ''' Reads the file, applies its entries to AppSettings, then runs 保存チェック. Because the check sets
    ''' LastResult last, a Changed result from the header comparison is replaced by None or Failed
    ''' by the time this returns, and nothing here resets or rewrites the file.
    ''' </summary>
    Public Sub LoadAndVerify()

        URコマンド一覧読込()
        URコマンド一覧設定()
        保存チェック()

    End Sub

    ''' <summary>
    ''' Unlike LoadAndVerify, it skips 保存チェック and acts on the result of the read itself.
    ''' </summary>
    Public Sub LoadOrRestore()

        URコマンド一覧読込()
        URコマンド一覧設定()

        ' By now the values from the file are already in AppSettings. ResetDefaults overwrites
        ' only the fields it sets, so TextColorIndex, LineMode, SlideShowEnabled, ExtraIndexA and ExtraIndexB keep what was read from the
        ' mismatched file. Any state other than None leads here.
        If LastResult <> SaveState.None Then
            '読込に失敗したらデフォルトで保存し直す
            ResetDefaults()
            ' The rewritten file carries the current header, so the next read of it gives None and
            ' no second reset.
            SaveToFile()
            IsNewFile = True
        End If

    End Sub


    ''' <summary>
    ''' Rebuilds the entry list from the current AppSettings and rewrites the whole file. The layout
    ''' is the header line, one line per entry in build order, the end line, then the entry count
    ''' and a 0.
    ''' </summary>
    Public Sub SaveToFile()

        設定一連ファイルフォルダー判確認()

        '-------コマンド一覧作成-------
        URコマンド一覧作成()

        '-------書き出し-------
        Dim ファイル番号 As Integer = FreeFile()
        ' Output mode creates the file or empties an existing one before the lines below are
        ' written.
        FileOpen(ファイル番号, SaveFilePath, OpenMode.Output)

        ' The reader compares its first item with this exact text, so the header must be the first
        ' line written.
        PrintLine(ファイル番号, 一連設定保存雛形_box_ver)
        Dim i As Integer
        ' Starts at 1 because the build step leaves index 0 unused.
        For i = 1 To 一連設定保存雛形_dim
            PrintLine(ファイル番号, 設定保存(i))
        Next i
        PrintLine(ファイル番号, 一連設定保存雛形_box_end)

        ' These two values come after the end line, so the read step, which stops at that line,
        ' never sees them.
        PrintLine(ファイル番号, 一連設定保存雛形_dim)
        PrintLine(ファイル番号, 0)

        FileClose(ファイル番号)

    End Sub

    ''' <summary>
    ''' Turns each AppSettings member into one text entry and, in the same step, copies it into its
    ''' Saved field; 82 entries are built. The order here is the file layout and must stay identical
    ''' to the order in URコマンド一覧設定, which assigns by position only.
    ''' </summary>
    Private Sub URコマンド一覧作成()

        ' The array gets 101 slots and is not grown below, so the build has room for at most 100
        ' entries, at indices 1 to 100.
        ReDim 設定保存(100)
        一連設定保存雛形_dim = 0

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = CStr(AppSettings.JapaneseStyleLabels)
        ' Flags are written through CStr as True or False, which ParseBool reads back.
        SavedJapaneseStyleLabels = AppSettings.JapaneseStyleLabels

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = AppSettings.PositionName
        ' Text entries are stored unquoted, one per line.
        SavedPositionName = AppSettings.PositionName

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = CStr(AppSettings.ZoomPercent)
        SavedZoomPercent = AppSettings.ZoomPercent

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = CStr(AppSettings.DisplayTimeSeconds)
        SavedDisplayTimeSeconds = AppSettings.DisplayTimeSeconds

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = CStr(AppSettings.OpacityPercent)
        SavedOpacityPercent = AppSettings.OpacityPercent

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = CStr(AppSettings.TransparentEnabled)
        SavedTransparentEnabled = AppSettings.TransparentEnabled

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = AppSettings.ShapeName
        SavedShapeName = AppSettings.ShapeName

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = CStr(AppSettings.AutoFitEnabled)
        SavedAutoFitEnabled = AppSettings.AutoFitEnabled

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = CStr(AppSettings.SizePercent)
        SavedSizePercent = AppSettings.SizePercent

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = CStr(AppSettings.OffsetX)
        SavedOffsetX = AppSettings.OffsetX

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = CStr(AppSettings.OffsetY)
        SavedOffsetY = AppSettings.OffsetY

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = AppSettings.MessageText
        SavedMessageText = AppSettings.MessageText

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = CStr(AppSettings.TimeSignalEnabled)
        SavedTimeSignalEnabled = AppSettings.TimeSignalEnabled

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = CStr(AppSettings.FadeInOutEnabled)
        SavedFadeInOutEnabled = AppSettings.FadeInOutEnabled

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = CStr(AppSettings.PositionEnabled)
        SavedPositionEnabled = AppSettings.PositionEnabled

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = CStr(AppSettings.ZoomEnabled)
        SavedZoomEnabled = AppSettings.ZoomEnabled

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = CStr(AppSettings.DisplayTimeEnabled)
        SavedDisplayTimeEnabled = AppSettings.DisplayTimeEnabled

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = CStr(AppSettings.OpacityEnabled)
        SavedOpacityEnabled = AppSettings.OpacityEnabled

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = CStr(AppSettings.ShapeEnabled)
        SavedShapeEnabled = AppSettings.ShapeEnabled

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = CStr(AppSettings.SizeEnabled)
        SavedSizeEnabled = AppSettings.SizeEnabled

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = CStr(AppSettings.OffsetEnabled)
        SavedOffsetEnabled = AppSettings.OffsetEnabled

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = CStr(AppSettings.TextEnabled)
        SavedTextEnabled = AppSettings.TextEnabled

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = CStr(AppSettings.TextOpacity)
        SavedTextOpacity = AppSettings.TextOpacity

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = AppSettings.TextColorName
        SavedTextColorName = AppSettings.TextColorName

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = CStr(AppSettings.TextColorIndex)
        SavedTextColorIndex = AppSettings.TextColorIndex

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = CStr(AppSettings.FontEnabled)
        SavedFontEnabled = AppSettings.FontEnabled

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = AppSettings.FontName
        SavedFontName = AppSettings.FontName

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = CStr(AppSettings.FontBold)
        SavedFontBold = AppSettings.FontBold

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = CStr(AppSettings.FontItalic)
        SavedFontItalic = AppSettings.FontItalic

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = CStr(AppSettings.FontUnderline)
        SavedFontUnderline = AppSettings.FontUnderline

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = CStr(AppSettings.ClockEnabled)
        SavedClockEnabled = AppSettings.ClockEnabled

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = CStr(AppSettings.ClockShowB)
        SavedClockShowB = AppSettings.ClockShowB

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = CStr(AppSettings.ClockShowM)
        SavedClockShowM = AppSettings.ClockShowM

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = CStr(AppSettings.ClockShowD)
        SavedClockShowD = AppSettings.ClockShowD

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = CStr(AppSettings.SaveEnabled)
        SavedSaveEnabled = AppSettings.SaveEnabled

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = CStr(AppSettings.ColorMode)
        ' CBool is True for any non-zero ColorMode, so 2 gives True here while the file keeps the number
        ' 2.
        SavedColorMode = CBool(AppSettings.ColorMode)

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = CStr(AppSettings.FormModeEnabled)
        SavedFormModeEnabled = AppSettings.FormModeEnabled

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = CStr(AppSettings.FormModeExtra)
        SavedFormModeExtra = AppSettings.FormModeExtra

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = CStr(AppSettings.FormModeValue)
        SavedFormModeValue = AppSettings.FormModeValue

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = CStr(AppSettings.FormMinEnabled)
        SavedFormMinEnabled = AppSettings.FormMinEnabled

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = CStr(AppSettings.FormMinValue)
        SavedFormMinValue = AppSettings.FormMinValue

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = CStr(AppSettings.ColorEnabled)
        SavedColorEnabled = AppSettings.ColorEnabled

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = CStr(AppSettings.DisplaySelectEnabled)
        SavedDisplaySelectEnabled = AppSettings.DisplaySelectEnabled

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = CStr(AppSettings.DisplayIndex)
        SavedDisplayIndex = AppSettings.DisplayIndex

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = CStr(AppSettings.LineEnabled)
        SavedLineEnabled = AppSettings.LineEnabled

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = CStr(AppSettings.TrajectoryNumber)
        SavedTrajectoryNumber = AppSettings.TrajectoryNumber

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = CStr(AppSettings.LineTimeRatio)
        SavedLineTimeRatio = AppSettings.LineTimeRatio

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = CStr(AppSettings.LineLoopEnabled)
        SavedLineLoopEnabled = AppSettings.LineLoopEnabled

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = CStr(AppSettings.KakuValue)
        SavedKakuValue = AppSettings.KakuValue

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = CStr(AppSettings.KakuEnabled)
        SavedKakuEnabled = AppSettings.KakuEnabled

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = CStr(AppSettings.LineLoopCountEnabled)
        SavedLineLoopCountEnabled = AppSettings.LineLoopCountEnabled

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = CStr(AppSettings.LineLoopSecondsEnabled)
        SavedLineLoopSecondsEnabled = AppSettings.LineLoopSecondsEnabled

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = CStr(AppSettings.LineLoopCount)
        SavedLineLoopCount = AppSettings.LineLoopCount

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = CStr(AppSettings.LineLoopSeconds)
        SavedLineLoopSeconds = AppSettings.LineLoopSeconds

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = CStr(AppSettings.SquareEnabled)
        ' CInt of a Boolean gives -1 for True and 0 for False, so SavedSquareEnabled holds -1 when SquareEnabled is
        ' set, and the file stores "True".
        SavedSquareEnabled = CInt(AppSettings.SquareEnabled)

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = CStr(AppSettings.LineMode)
        SavedLineMode = AppSettings.LineMode

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = CStr(AppSettings.SlideShowEnabled)
        ' As with SquareEnabled, True becomes -1 here.
        SavedSlideShowEnabled = CInt(AppSettings.SlideShowEnabled)

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = CStr(AppSettings.SlideSeconds)
        SavedSlideSeconds = AppSettings.SlideSeconds

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = AppSettings.ExtraTextA
        SavedExtraTextA = AppSettings.ExtraTextA

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = CStr(AppSettings.ExtraIndexA)
        SavedExtraIndexA = AppSettings.ExtraIndexA

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = AppSettings.ExtraTextB
        SavedExtraTextB = AppSettings.ExtraTextB

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = CStr(AppSettings.ExtraIndexB)
        SavedExtraIndexB = AppSettings.ExtraIndexB

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = CStr(AppSettings.SnipEdgeEnabled)
        SavedSnipEdgeEnabled = AppSettings.SnipEdgeEnabled

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = CStr(AppSettings.SnipSizeEnabled)
        SavedSnipSizeEnabled = AppSettings.SnipSizeEnabled

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = CStr(AppSettings.SnipUp)
        SavedSnipUp = AppSettings.SnipUp

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = CStr(AppSettings.SnipDown)
        SavedSnipDown = AppSettings.SnipDown

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = CStr(AppSettings.SnipLeft)
        SavedSnipLeft = AppSettings.SnipLeft

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = CStr(AppSettings.SnipRight)
        SavedSnipRight = AppSettings.SnipRight

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = CStr(AppSettings.SnipSize)
        SavedSnipSize = AppSettings.SnipSize

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = CStr(AppSettings.SnipX)
        SavedSnipX = AppSettings.SnipX

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = CStr(AppSettings.SnipY)
        SavedSnipY = AppSettings.SnipY

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = CStr(AppSettings.StartSecondEnabled)
        SavedStartSecondEnabled = AppSettings.StartSecondEnabled

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = CStr(AppSettings.StartSecond)
        SavedStartSecond = AppSettings.StartSecond

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = CStr(AppSettings.AnnotationEnabled)
        SavedAnnotationEnabled = AppSettings.AnnotationEnabled

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = AppSettings.AnnotationFileName
        SavedAnnotationFileName = AppSettings.AnnotationFileName

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = CStr(AppSettings.SlideAlways)
        SavedSlideAlways = AppSettings.SlideAlways

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = CStr(AppSettings.SlideOnce)
        SavedSlideOnce = AppSettings.SlideOnce

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = CStr(AppSettings.SlideRightButtonEnd)
        SavedSlideRightButtonEnd = AppSettings.SlideRightButtonEnd

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = CStr(AppSettings.SlideNumberEnabled)
        SavedSlideNumberEnabled = AppSettings.SlideNumberEnabled

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = CStr(AppSettings.SlideNumberPosition)
        SavedSlideNumberPosition = AppSettings.SlideNumberPosition

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = CStr(AppSettings.SlideOrder)
        SavedSlideOrder = AppSettings.SlideOrder

        一連設定保存雛形_dim += 1
        設定保存(一連設定保存雛形_dim) = CStr(AppSettings.SlideBackground)
        ' Last entry; after it 一連設定保存雛形_dim equals the entry count, 82.
        SavedSlideBackground = AppSettings.SlideBackground

    End Sub


    ''' <summary>
    ''' Assigns AppSettings from 設定保存 strictly by position, advancing i by one per setting. Each
    ''' step runs only while i is within 一連設定保存雛形_dim, so a file with fewer entries leaves every
    ''' later setting at its current value, and entries past the last position are ignored.
    ''' </summary>
    Private Sub URコマンド一覧設定()

        Dim i As Integer = 0
        Dim Tag As String = ""
        i += 1
        ' Position 1 is the first value; index 0 holds the header item and is never applied.
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.JapaneseStyleLabels = ParseBool(Tag)
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.PositionName = Tag
        i += 1
        ' CInt rounds the parsed Double to the nearest integer with halves going to even, so "2.5"
        ' becomes 2, and a value outside the Integer range raises an overflow error.
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.ZoomPercent = CInt(ParseNumber(Tag))
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.DisplayTimeSeconds = CInt(ParseNumber(Tag))
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.OpacityPercent = CInt(ParseNumber(Tag))
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.TransparentEnabled = ParseBool(Tag)
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.ShapeName = Tag
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.AutoFitEnabled = ParseBool(Tag)
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.SizePercent = CInt(ParseNumber(Tag))
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.OffsetX = CInt(ParseNumber(Tag))
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.OffsetY = CInt(ParseNumber(Tag))
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.MessageText = Tag
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.TimeSignalEnabled = ParseBool(Tag)
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.FadeInOutEnabled = ParseBool(Tag)
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.PositionEnabled = ParseBool(Tag)
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.ZoomEnabled = ParseBool(Tag)
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.DisplayTimeEnabled = ParseBool(Tag)
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.OpacityEnabled = ParseBool(Tag)
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.ShapeEnabled = ParseBool(Tag)
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.SizeEnabled = ParseBool(Tag)
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.OffsetEnabled = ParseBool(Tag)
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.TextEnabled = ParseBool(Tag)
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.TextOpacity = CInt(ParseNumber(Tag))
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.TextColorName = Tag
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.TextColorIndex = CInt(ParseNumber(Tag))
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.FontEnabled = ParseBool(Tag)
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.FontName = Tag
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.FontBold = ParseBool(Tag)
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.FontItalic = ParseBool(Tag)
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.FontUnderline = ParseBool(Tag)
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.ClockEnabled = ParseBool(Tag)
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.ClockShowB = ParseBool(Tag)
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.ClockShowM = ParseBool(Tag)
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.ClockShowD = ParseBool(Tag)
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.SaveEnabled = ParseBool(Tag)
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.ColorMode = CInt(ParseNumber(Tag))
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.FormModeEnabled = ParseBool(Tag)
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.FormModeExtra = ParseBool(Tag)
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.FormModeValue = CInt(ParseNumber(Tag))
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.FormMinEnabled = ParseBool(Tag)
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.FormMinValue = CInt(ParseNumber(Tag))
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.ColorEnabled = ParseBool(Tag)
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.DisplaySelectEnabled = ParseBool(Tag)
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.DisplayIndex = CInt(ParseNumber(Tag))
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.LineEnabled = ParseBool(Tag)
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.TrajectoryNumber = CInt(ParseNumber(Tag))
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.LineTimeRatio = CInt(ParseNumber(Tag))
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.LineLoopEnabled = ParseBool(Tag)
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.KakuValue = CInt(ParseNumber(Tag))
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.KakuEnabled = ParseBool(Tag)
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.LineLoopCountEnabled = ParseBool(Tag)
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.LineLoopSecondsEnabled = ParseBool(Tag)
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.LineLoopCount = CInt(ParseNumber(Tag))
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.LineLoopSeconds = CInt(ParseNumber(Tag))
        i += 1
        ' The file holds "True" or "False" at this position, written through CStr of the flag.
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.SquareEnabled = ParseBool(Tag)
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.LineMode = CInt(ParseNumber(Tag))
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.SlideShowEnabled = ParseBool(Tag)
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.SlideSeconds = CInt(ParseNumber(Tag))
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.ExtraTextA = Tag
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.ExtraIndexA = CInt(ParseNumber(Tag))
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.ExtraTextB = Tag
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.ExtraIndexB = CInt(ParseNumber(Tag))
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.SnipEdgeEnabled = ParseBool(Tag)
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.SnipSizeEnabled = ParseBool(Tag)
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.SnipUp = CInt(ParseNumber(Tag))
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.SnipDown = CInt(ParseNumber(Tag))
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.SnipLeft = CInt(ParseNumber(Tag))
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.SnipRight = CInt(ParseNumber(Tag))
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.SnipSize = CInt(ParseNumber(Tag))
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.SnipX = CInt(ParseNumber(Tag))
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.SnipY = CInt(ParseNumber(Tag))
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.StartSecondEnabled = ParseBool(Tag)
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.StartSecond = CInt(ParseNumber(Tag))
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.AnnotationEnabled = ParseBool(Tag)
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.AnnotationFileName = Tag
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.SlideAlways = ParseBool(Tag)
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.SlideOnce = ParseBool(Tag)
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.SlideRightButtonEnd = ParseBool(Tag)
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.SlideNumberEnabled = ParseBool(Tag)
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.SlideNumberPosition = CInt(ParseNumber(Tag))
        i += 1
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.SlideOrder = CInt(ParseNumber(Tag))
        i += 1
        ' Last position, matching the last entry of the build step.
        If i <= 一連設定保存雛形_dim Then Tag = 設定保存(i) : AppSettings.SlideBackground = CInt(ParseNumber(Tag))
    End Sub


    ''' <summary>
    ''' Compares each check field with its Sample field and shows a message box for each mismatch
    ''' with both values. It then shows one summary box and sets LastResult to Failed if any pair
    ''' differed, or to None if all matched.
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
        ' Singles are compared exactly, with no tolerance.
        If checkFloatOne <> SampleFloatOne Then
            anyToを参照 = True
            MsgBox("error S0 " & SampleFloatOne & " dd " & checkFloatOne)
        End If
        If checkFloatTwo <> SampleFloatTwo Then
            anyToを参照 = True
            MsgBox("error S1 " & SampleFloatTwo & " dd " & checkFloatTwo)
        End If

        ' Exactly one summary box appears per call, after any per-field boxes.
        If anyToを参照 Then
            MsgBox("保存異常")
            LastResult = SaveState.Failed
        Else
            MsgBox("正常保存確認")
            LastResult = SaveState.None
        End If

    End Sub


    ''' <summary>
    ''' Reads items one by one until the end line and stores them in 設定保存. The first item is checked
    ''' against the header text, but it is stored and reading continues either way. The file must
    ''' exist, and a file with no end line makes the reads run past end of file, where Input raises
    ''' an error.
    ''' </summary>
    Private Sub URコマンド一覧読込()

        ' Cleared first so a result left by an earlier call does not carry over.
        LastResult = SaveState.None
        ReDim 設定保存(100)
        Dim i As Integer
        Dim Tag As String = ""
        i = FreeFile()
        FileOpen(i, SaveFilePath, OpenMode.Input)

        ' This first item is the header line when the file was written by SaveToFile.
        Input(i, Tag)
        ' Only the header decides Changed; a file with the right header but missing or extra
        ' entries still gives None.
        If Tag <> 一連設定保存雛形_box_ver Then LastResult = SaveState.Changed

        一連設定保存雛形_dim = -1
        Do
            ' The whole item must equal the end text to stop the loop.
            If Tag = 一連設定保存雛形_box_end Then Exit Do
            一連設定保存雛形_dim += 1
            ' Grows the array by 100 slots at a time with Preserve, so files with more than 100
            ' items still load.
            If 設定保存.Length - 1 < 一連設定保存雛形_dim Then ReDim Preserve 設定保存(一連設定保存雛形_dim + 100)
            設定保存(一連設定保存雛形_dim) = Tag
            Input(i, Tag)
        Loop

        FileClose(i)

    End Sub

    ''' <summary>
    ''' Result codes kept in LastResult. None means the read matched the header or the check passed,
    ''' Changed means the header differed, and Failed means the check found a mismatch.
    ''' </summary>
    Public Enum SaveState As Integer
        None = 0
        Changed = 1
        Pending = 2
        Failed = 3
    End Enum

    ''' <summary>
    ''' Builds a number from the digits of the text, ignoring every other character except +, - and
    ''' the decimal point. The last sign character decides the sign, and the digits after the first
    ''' point set the divisor. Example: "-12.5" collects 125, counts one digit after the point,
    ''' negates to -125 and divides by 10 to give -12.5. Empty or digitless text gives 0, "1.2.3"
    ''' gives 1.23 and "3-4" gives -34.
    ''' </summary>
    Public Function ParseNumber(ByVal 値 As String) As Double

        ' Nothing for a Double is 0, so the total starts at zero.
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

            ' Only the ten characters 0 to 9 pass this test; each one shifts the total left by one
            ' decimal place before its value is added.
            If "0" <= letter And letter <= "9" Then
                ereturn = ereturn * 10.0# + Val(letter)
                ' Each digit after the point adds a factor of 10 to the divisor.
                If 小数点フラグ Then 小点目 = 小点目 * 10.0#
            End If
            If letter = "+" Then マイナスフラグ = False
            ' A later + clears this flag again, so only the last sign character counts.
            If letter = "-" Then マイナスフラグ = True
            If letter = "." Then 小数点フラグ = True

        Next i

        ' The sign is applied after all digits are collected, so "12-" and "-12" both give -12.
        If マイナスフラグ Then ereturn = -ereturn
        ' Example: "0.05" collects 5 with a divisor of 100, giving 0.05.
        If 小数点フラグ Then ereturn = ereturn / 小点目

        Return ereturn

    End Function

    ''' <summary>
    ''' Returns True exactly when the lowercased text begins with t, because the full true and false
    ''' tests give the same results as the one-letter test below. So "True" and "t" give True, while
    ''' "", "-1" or "yes" give False.
    ''' </summary>
    Public Function ParseBool(ByVal 値 As String) As Boolean

        Dim ereturn As Boolean = False

        値 = 値.ToLower()

        ' Mid returns fewer characters when the text is shorter, so "tru" fails this test and
        ' falls through to the one-letter check.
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
    ''' Makes sure the data folder exists before a write. It returns at once when the file is
    ''' already there and otherwise creates 設定一連保存, the folder Initialize used for SaveFilePath,
    ''' which is not necessarily the folder of a path assigned to SaveFilePath from outside.
    ''' </summary>
    Private Sub 設定一連ファイルフォルダー判確認()

        If IO.File.Exists(SaveFilePath) Then Exit Sub

        If IO.Directory.Exists(設定一連保存) = False Then IO.Directory.CreateDirectory(設定一連保存)

    End Sub

#End Region

#End Region

End Class
