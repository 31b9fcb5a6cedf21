''' <summary>
''' The program's globals. Each value has one home (a field); the other names under which the
''' forms, the two option builders and the sample shortcuts write and read it are
''' properties that point at that field, so a value set under one name is read under the others.
''' The fields start at working values, because InitializeComponent already runs handlers.
''' </summary>
Public Module AppSettings

#Region "主なオプション"
    ' 主なオプション (MainForm.CommandLine の各ハンドラが書き、BuildCommandLine / BuildOptionString が読み、LoadOptionsFromSettings が戻し、ConfigStore が保存する)

    ' 透過 FirstOptionCheckBox
    Public TransparentEnabled As Boolean
    ''' <summary>
    ''' UseTransparent reads and writes the TransparentEnabled field directly and holds no copy. A
    ''' True set here is what Transparent and the field return at once. No change event is raised,
    ''' so a control that shows the option changes only when its own code reads the value again.
    ''' </summary>
    Public Property UseTransparent As Boolean
        Get
            Return TransparentEnabled
        End Get
        Set(ByVal value As Boolean)
            TransparentEnabled = value
        End Set
    End Property
    ''' <summary>
    ''' Transparent is a second name for TransparentEnabled. A write through any of the three names
    ''' overwrites the others, and the last write wins.
    ''' </summary>
    Public Property Transparent As Boolean
        Get
            Return TransparentEnabled
        End Get
        Set(ByVal value As Boolean)
            TransparentEnabled = value
        End Set
    End Property

    ' 画面全体 SecondOptionCheckBox
    Public AutoFitEnabled As Boolean
    ''' <summary>
    ''' AutoFitEnabled is the only store behind UseFullScreen. Like every Boolean field here without
    ''' an initializer, it starts False, so the option is off until a handler or a settings load
    ''' sets it.
    ''' </summary>
    Public Property UseFullScreen As Boolean
        Get
            Return AutoFitEnabled
        End Get
        Set(ByVal value As Boolean)
            AutoFitEnabled = value
        End Set
    End Property

    ' 時報 ThirdOptionCheckBox
    Public TimeSignalEnabled As Boolean
    ''' <summary>
    ''' Assigning UseTimeSignal and then reading TimeSignalEnabled returns the new value in the same
    ''' call. There is no deferred or buffered state between them.
    ''' </summary>
    Public Property UseTimeSignal As Boolean
        Get
            Return TimeSignalEnabled
        End Get
        Set(ByVal value As Boolean)
            TimeSignalEnabled = value
        End Set
    End Property

    ' フェードインアウト FourthOptionCheckBox
    Public FadeInOutEnabled As Boolean
    ''' <summary>
    ''' UseFadeInOut is a plain pass-through to FadeInOutEnabled. It adds no check, so any Boolean
    ''' is stored as given.
    ''' </summary>
    Public Property UseFadeInOut As Boolean
        Get
            Return FadeInOutEnabled
        End Get
        Set(ByVal value As Boolean)
            FadeInOutEnabled = value
        End Set
    End Property

    ' 端位置 FifthOptionCheckBox
    Public PositionEnabled As Boolean
    ''' <summary>
    ''' UseWindowMode stores into PositionEnabled, which is the flag paired with the PositionName
    ''' text. The flag and the text are separate fields, so turning one off leaves the other as it
    ''' was.
    ''' </summary>
    Public Property UseWindowMode As Boolean
        Get
            Return PositionEnabled
        End Get
        Set(ByVal value As Boolean)
            PositionEnabled = value
        End Set
    End Property

    ' 端位置 SelectionComboBox
    Public PositionName As String = ""
    ''' <summary>
    ''' PositionName starts as an empty string rather than Nothing. Comparisons and concatenation
    ''' through WindowMode or ClockPosition therefore work before any selection is stored. The
    ''' setter, however, stores Nothing if Nothing is assigned.
    ''' </summary>
    Public Property WindowMode As String
        Get
            Return PositionName
        End Get
        Set(ByVal value As String)
            PositionName = value
        End Set
    End Property
    ''' <summary>
    ''' ClockPosition is a third name for PositionName. For example, writing WindowMode = "A" makes
    ''' ClockPosition return "A" as well.
    ''' </summary>
    Public Property ClockPosition As String
        Get
            Return PositionName
        End Get
        Set(ByVal value As String)
            PositionName = value
        End Set
    End Property

    ' 拡大率 SixthOptionCheckBox
    Public ZoomEnabled As Boolean
    ''' <summary>
    ''' UseZoom is the on/off flag paired with ZoomPercent. Clearing it leaves the stored percentage
    ''' in place.
    ''' </summary>
    Public Property UseZoom As Boolean
        Get
            Return ZoomEnabled
        End Get
        Set(ByVal value As Boolean)
            ZoomEnabled = value
        End Set
    End Property

    ' 拡大率 ValueSpinner
    Public ZoomPercent As Integer
    ''' <summary>
    ''' ZoomRate has no range check. Any Integer, zero and negatives included, passes straight into
    ''' ZoomPercent, which starts at 0 because it has no initializer.
    ''' </summary>
    Public Property ZoomRate As Integer
        Get
            Return ZoomPercent
        End Get
        Set(ByVal value As Integer)
            ZoomPercent = value
        End Set
    End Property

    ' 表示時間 SeventhOptionCheckBox
    Public DisplayTimeEnabled As Boolean
    ''' <summary>
    ''' UseDisplayTime writes DisplayTimeEnabled. The seconds value in DisplayTimeSeconds is kept
    ''' apart and survives toggling this flag.
    ''' </summary>
    Public Property UseDisplayTime As Boolean
        Get
            Return DisplayTimeEnabled
        End Get
        Set(ByVal value As Boolean)
            DisplayTimeEnabled = value
        End Set
    End Property

    ' 表示時間 SecondValueSpinner
    Public DisplayTimeSeconds As Integer
    ''' <summary>
    ''' DisplayTime stores the raw Integer unchanged and starts at 0. Whatever unit conversion the
    ''' number needs is done by the code that reads it.
    ''' </summary>
    Public Property DisplayTime As Integer
        Get
            Return DisplayTimeSeconds
        End Get
        Set(ByVal value As Integer)
            DisplayTimeSeconds = value
        End Set
    End Property

    ' 透明度 EighthOptionCheckBox
    Public OpacityEnabled As Boolean
    ''' <summary>
    ''' UseOpacity and ShowToneStrength share OpacityEnabled. Turning either one on turns the other
    ''' on too.
    ''' </summary>
    Public Property UseOpacity As Boolean
        Get
            Return OpacityEnabled
        End Get
        Set(ByVal value As Boolean)
            OpacityEnabled = value
        End Set
    End Property
    ''' <summary>
    ''' ShowToneStrength is a second name for the same flag. It keeps no separate state.
    ''' </summary>
    Public Property ShowToneStrength As Boolean
        Get
            Return OpacityEnabled
        End Get
        Set(ByVal value As Boolean)
            OpacityEnabled = value
        End Set
    End Property

    ' 透明度 ThirdValueSpinner
    Public OpacityPercent As Integer
    ''' <summary>
    ''' Opacity and TransparencyLevel both read and write OpacityPercent. For example,
    ''' TransparencyLevel = 40 makes Opacity return 40. No clamping to 0–100 happens here.
    ''' </summary>
    Public Property Opacity As Integer
        Get
            Return OpacityPercent
        End Get
        Set(ByVal value As Integer)
            OpacityPercent = value
        End Set
    End Property
    ''' <summary>
    ''' TransparencyLevel is the second name for the same Integer, stored unchanged.
    ''' </summary>
    Public Property TransparencyLevel As Integer
        Get
            Return OpacityPercent
        End Get
        Set(ByVal value As Integer)
            OpacityPercent = value
        End Set
    End Property

    ' 形状 NinthOptionCheckBox
    Public ShapeEnabled As Boolean
    ''' <summary>
    ''' UseClipShape and ShowBorder are both backed by ShapeEnabled. Setting either name changes
    ''' what the other returns.
    ''' </summary>
    Public Property UseClipShape As Boolean
        Get
            Return ShapeEnabled
        End Get
        Set(ByVal value As Boolean)
            ShapeEnabled = value
        End Set
    End Property
    ''' <summary>
    ''' ShowBorder is the second name for ShapeEnabled.
    ''' </summary>
    Public Property ShowBorder As Boolean
        Get
            Return ShapeEnabled
        End Get
        Set(ByVal value As Boolean)
            ShapeEnabled = value
        End Set
    End Property

    ' 形状 SecondSelectionComboBox
    Public ShapeName As String = ""
    ''' <summary>
    ''' ClipShape and FrameStyle share ShapeName. ShapeName starts as an empty string, so both read
    ''' as "" until a selection is stored.
    ''' </summary>
    Public Property ClipShape As String
        Get
            Return ShapeName
        End Get
        Set(ByVal value As String)
            ShapeName = value
        End Set
    End Property
    ''' <summary>
    ''' FrameStyle is another name for ShapeName. A write here replaces the text that ClipShape
    ''' returns.
    ''' </summary>
    Public Property FrameStyle As String
        Get
            Return ShapeName
        End Get
        Set(ByVal value As String)
            ShapeName = value
        End Set
    End Property

    ' 大きさ TenthOptionCheckBox
    Public SizeEnabled As Boolean
    ''' <summary>
    ''' UseSize writes SizeEnabled. The percentage in SizePercent is a separate field and is kept
    ''' when the flag is cleared.
    ''' </summary>
    Public Property UseSize As Boolean
        Get
            Return SizeEnabled
        End Get
        Set(ByVal value As Boolean)
            SizeEnabled = value
        End Set
    End Property

    ' 大きさ FourthValueSpinner
    Public SizePercent As Integer
    ''' <summary>
    ''' SizeValue stores into SizePercent with no range check. The field starts at 0.
    ''' </summary>
    Public Property SizeValue As Integer
        Get
            Return SizePercent
        End Get
        Set(ByVal value As Integer)
            SizePercent = value
        End Set
    End Property

    ' 中心位置 EleventhOptionCheckBox
    Public OffsetEnabled As Boolean
    ''' <summary>
    ''' UsePosition toggles OffsetEnabled. The coordinate fields OffsetX and OffsetY keep their
    ''' values regardless of this flag.
    ''' </summary>
    Public Property UsePosition As Boolean
        Get
            Return OffsetEnabled
        End Get
        Set(ByVal value As Boolean)
            OffsetEnabled = value
        End Set
    End Property

    ' 中心位置 X SixthValueSpinner
    Public OffsetX As Integer
    ''' <summary>
    ''' PositionX and MarginX both read and write OffsetX. A value assigned as MarginX = 12 is
    ''' returned by PositionX as 12.
    ''' </summary>
    Public Property PositionX As Integer
        Get
            Return OffsetX
        End Get
        Set(ByVal value As Integer)
            OffsetX = value
        End Set
    End Property
    ''' <summary>
    ''' MarginX is a second name for OffsetX and adds no offset or scaling of its own.
    ''' </summary>
    Public Property MarginX As Integer
        Get
            Return OffsetX
        End Get
        Set(ByVal value As Integer)
            OffsetX = value
        End Set
    End Property

    ' 中心位置 Y FifthValueSpinner
    Public OffsetY As Integer
    ''' <summary>
    ''' PositionY, MarginY and OffsetY are one value under three names. OffsetY starts at 0.
    ''' </summary>
    Public Property PositionY As Integer
        Get
            Return OffsetY
        End Get
        Set(ByVal value As Integer)
            OffsetY = value
        End Set
    End Property
    ''' <summary>
    ''' MarginY writes OffsetY directly, with no check.
    ''' </summary>
    Public Property MarginY As Integer
        Get
            Return OffsetY
        End Get
        Set(ByVal value As Integer)
            OffsetY = value
        End Set
    End Property

    ' 日本語 TwelfthOptionCheckBox
    Public JapaneseStyleLabels As Boolean = True

    ' 時間計測 TwentyFourthOptionCheckBox
    Public MjOptionEnabled As Boolean
    ''' <summary>
    ''' UseTimeMeasure and b処理時間計測 share MjOptionEnabled. Either name both reads and changes the
    ''' same flag.
    ''' </summary>
    Public Property UseTimeMeasure As Boolean
        Get
            Return MjOptionEnabled
        End Get
        Set(ByVal value As Boolean)
            MjOptionEnabled = value
        End Set
    End Property
    ''' <summary>
    ''' b処理時間計測 is the second name for MjOptionEnabled.
    ''' </summary>
    Public Property b処理時間計測 As Boolean
        Get
            Return MjOptionEnabled
        End Get
        Set(ByVal value As Boolean)
            MjOptionEnabled = value
        End Set
    End Property

    ' 即保存終了 TwentyThirdOptionCheckBox
    Public SaveEnabled As Boolean
    ''' <summary>
    ''' UseSave and bマスク both store into SaveEnabled. Whatever one sets, the other reads back.
    ''' </summary>
    Public Property UseSave As Boolean
        Get
            Return SaveEnabled
        End Get
        Set(ByVal value As Boolean)
            SaveEnabled = value
        End Set
    End Property
    ''' <summary>
    ''' bマスク is a second name for SaveEnabled. A write here turns UseSave on or off as well.
    ''' </summary>
    Public Property bマスク As Boolean
        Get
            Return SaveEnabled
        End Get
        Set(ByVal value As Boolean)
            SaveEnabled = value
        End Set
    End Property

#End Region
#Region "文字"
    ' 文字 (テロップ)

    ' 文字 ThirteenthOptionCheckBox
    Public TextEnabled As Boolean
    ''' <summary>
    ''' UseText, TextColorEnabled and TextOverlay are three names for TextEnabled. Setting any one
    ''' of them changes all three reads.
    ''' </summary>
    Public Property UseText As Boolean
        Get
            Return TextEnabled
        End Get
        Set(ByVal value As Boolean)
            TextEnabled = value
        End Set
    End Property
    ''' <summary>
    ''' TextColorEnabled reads TextEnabled. It is not a separate flag for the colour settings
    ''' further down.
    ''' </summary>
    Public Property TextColorEnabled As Boolean
        Get
            Return TextEnabled
        End Get
        Set(ByVal value As Boolean)
            TextEnabled = value
        End Set
    End Property
    ''' <summary>
    ''' TextOverlay is the third name for TextEnabled.
    ''' </summary>
    Public Property TextOverlay As Boolean
        Get
            Return TextEnabled
        End Get
        Set(ByVal value As Boolean)
            TextEnabled = value
        End Set
    End Property

    ' SearchTextBox の文字を OnMessageTextChanged が符号化したもの
    Public MessageText As String = ""
    ''' <summary>
    ''' TextContent and OverlayText return MessageText exactly as stored. Nothing is decoded or
    ''' transformed on read or write, so whatever form the writer stored is what readers get.
    ''' </summary>
    Public Property TextContent As String
        Get
            Return MessageText
        End Get
        Set(ByVal value As String)
            MessageText = value
        End Set
    End Property
    ''' <summary>
    ''' OverlayText is the second name for MessageText, which starts as an empty string.
    ''' </summary>
    Public Property OverlayText As String
        Get
            Return MessageText
        End Get
        Set(ByVal value As String)
            MessageText = value
        End Set
    End Property

    ' 文字透明度 NumericUpDown10
    Public TextOpacity As Integer

    ' 文字色 ThirdSelectionComboBox
    Public TextColorName As String = ""

    ' その番号
    Public TextColorIndex As Integer

    ' 色2 FourthSelectionComboBox
    Public ExtraTextA As String = ""
    ''' <summary>
    ''' TextForeColorName, sPlayerメイン and ShadowColorName all resolve to ExtraTextA. Setting a
    ''' colour name through any one of them replaces the text for the other two.
    ''' </summary>
    Public Property TextForeColorName As String
        Get
            Return ExtraTextA
        End Get
        Set(ByVal value As String)
            ExtraTextA = value
        End Set
    End Property
    ''' <summary>
    ''' sPlayerメイン is a second name for ExtraTextA.
    ''' </summary>
    Public Property sPlayerメイン As String
        Get
            Return ExtraTextA
        End Get
        Set(ByVal value As String)
            ExtraTextA = value
        End Set
    End Property
    ''' <summary>
    ''' ShadowColorName is the third name for ExtraTextA.
    ''' </summary>
    Public Property ShadowColorName As String
        Get
            Return ExtraTextA
        End Get
        Set(ByVal value As String)
            ExtraTextA = value
        End Set
    End Property

    ' その番号 (先頭の「－」を除く)
    Public ExtraIndexA As Integer = -1
    ''' <summary>
    ''' ExtraIndexA starts at -1 rather than 0, so before a selection is stored the index cannot be
    ''' mistaken for the first item. Its three names all read that same -1.
    ''' </summary>
    Public Property TextForeColorIndex As Integer
        Get
            Return ExtraIndexA
        End Get
        Set(ByVal value As Integer)
            ExtraIndexA = value
        End Set
    End Property
    ''' <summary>
    ''' iPlayerメイン reads and writes ExtraIndexA. Its text counterpart is ExtraTextA, which is kept
    ''' in a separate field and is not updated from this index.
    ''' </summary>
    Public Property iPlayerメイン As Integer
        Get
            Return ExtraIndexA
        End Get
        Set(ByVal value As Integer)
            ExtraIndexA = value
        End Set
    End Property
    ''' <summary>
    ''' ShadowColorIndex is the third name for ExtraIndexA.
    ''' </summary>
    Public Property ShadowColorIndex As Integer
        Get
            Return ExtraIndexA
        End Get
        Set(ByVal value As Integer)
            ExtraIndexA = value
        End Set
    End Property

    ' 色3 FifthSelectionComboBox
    Public ExtraTextB As String = ""
    ''' <summary>
    ''' TextBackColorName, sPlayerデスクトップ and EdgeColorName share ExtraTextB. This mirrors the
    ''' ExtraTextA group, with its own field.
    ''' </summary>
    Public Property TextBackColorName As String
        Get
            Return ExtraTextB
        End Get
        Set(ByVal value As String)
            ExtraTextB = value
        End Set
    End Property
    Public Property sPlayerデスクトップ As String
        Get
            Return ExtraTextB
        End Get
        Set(ByVal value As String)
            ExtraTextB = value
        End Set
    End Property
    Public Property EdgeColorName As String
        Get
            Return ExtraTextB
        End Get
        Set(ByVal value As String)
            ExtraTextB = value
        End Set
    End Property

    ' その番号
    Public ExtraIndexB As Integer = -1
    ''' <summary>
    ''' ExtraIndexB starts at -1 like ExtraIndexA. Its three names share that value.
    ''' </summary>
    Public Property TextBackColorIndex As Integer
        Get
            Return ExtraIndexB
        End Get
        Set(ByVal value As Integer)
            ExtraIndexB = value
        End Set
    End Property
    Public Property iPlayerデスクトップ As Integer
        Get
            Return ExtraIndexB
        End Get
        Set(ByVal value As Integer)
            ExtraIndexB = value
        End Set
    End Property
    ''' <summary>
    ''' EdgeColorIndex is the third name for ExtraIndexB.
    ''' </summary>
    Public Property EdgeColorIndex As Integer
        Get
            Return ExtraIndexB
        End Get
        Set(ByVal value As Integer)
            ExtraIndexB = value
        End Set
    End Property

    ' フォント FifteenthOptionCheckBox
    Public FontEnabled As Boolean
    ''' <summary>
    ''' UseTextFont and bFont変更 both store FontEnabled. The chosen name in FontName is kept whether
    ''' the flag is on or off.
    ''' </summary>
    Public Property UseTextFont As Boolean
        Get
            Return FontEnabled
        End Get
        Set(ByVal value As Boolean)
            FontEnabled = value
        End Set
    End Property
    Public Property bFont変更 As Boolean
        Get
            Return FontEnabled
        End Get
        Set(ByVal value As Boolean)
            FontEnabled = value
        End Set
    End Property

    ' StatusLabel に出るフォント名
    Public FontName As String = Control.DefaultFont.Name
    ''' <summary>
    ''' FontName takes Control.DefaultFont.Name once, when the module's fields are first
    ''' initialized. Later changes to the system default font do not reach it. SelectedFontName,
    ''' TextFontName and sテキスト用フォント名 all read this one string.
    ''' </summary>
    Public Property SelectedFontName As String
        Get
            Return FontName
        End Get
        Set(ByVal value As String)
            FontName = value
        End Set
    End Property
    Public Property TextFontName As String
        Get
            Return FontName
        End Get
        Set(ByVal value As String)
            FontName = value
        End Set
    End Property
    ''' <summary>
    ''' sテキスト用フォント名 is the third name for FontName. It is a different field from sテキスト用フォント初期値
    ''' below.
    ''' </summary>
    Public Property sテキスト用フォント名 As String
        Get
            Return FontName
        End Get
        Set(ByVal value As String)
            FontName = value
        End Set
    End Property

    ' フォントの初期値
    Public DefaultFontName As String = Control.DefaultFont.Name
    ''' <summary>
    ''' DefaultFontName starts equal to FontName but is a separate field. A change through any
    ''' FontName alias leaves this value untouched.
    ''' </summary>
    Public Property sテキスト用フォント初期値 As String
        Get
            Return DefaultFontName
        End Get
        Set(ByVal value As String)
            DefaultFontName = value
        End Set
    End Property

    ' 太 SixteenthOptionCheckBox
    Public FontBold As Boolean
    ''' <summary>
    ''' TextBold and bテキスト太字 share FontBold. The bold, italic and underline flags are three
    ''' independent fields, so any combination can be stored.
    ''' </summary>
    Public Property TextBold As Boolean
        Get
            Return FontBold
        End Get
        Set(ByVal value As Boolean)
            FontBold = value
        End Set
    End Property
    Public Property bテキスト太字 As Boolean
        Get
            Return FontBold
        End Get
        Set(ByVal value As Boolean)
            FontBold = value
        End Set
    End Property

    ' 斜 SeventeenthOptionCheckBox
    Public FontItalic As Boolean
    ''' <summary>
    ''' TextItalic and bテキスト斜体 both store FontItalic.
    ''' </summary>
    Public Property TextItalic As Boolean
        Get
            Return FontItalic
        End Get
        Set(ByVal value As Boolean)
            FontItalic = value
        End Set
    End Property
    Public Property bテキスト斜体 As Boolean
        Get
            Return FontItalic
        End Get
        Set(ByVal value As Boolean)
            FontItalic = value
        End Set
    End Property

    ' 線 EighteenthOptionCheckBox
    Public FontUnderline As Boolean
    ''' <summary>
    ''' TextUnderline and bテキスト下線 both store FontUnderline.
    ''' </summary>
    Public Property TextUnderline As Boolean
        Get
            Return FontUnderline
        End Get
        Set(ByVal value As Boolean)
            FontUnderline = value
        End Set
    End Property
    Public Property bテキスト下線 As Boolean
        Get
            Return FontUnderline
        End Get
        Set(ByVal value As Boolean)
            FontUnderline = value
        End Set
    End Property

#End Region
#Region "時計"

    ' 時計 NineteenthOptionCheckBox
    Public ClockEnabled As Boolean
    ''' <summary>
    ''' UseClock, b複数枚重ね and ShowClock are three names for ClockEnabled. Writing any of them changes
    ''' what all three return.
    ''' </summary>
    Public Property UseClock As Boolean
        Get
            Return ClockEnabled
        End Get
        Set(ByVal value As Boolean)
            ClockEnabled = value
        End Set
    End Property
    Public Property b複数枚重ね As Boolean
        Get
            Return ClockEnabled
        End Get
        Set(ByVal value As Boolean)
            ClockEnabled = value
        End Set
    End Property
    Public Property ShowClock As Boolean
        Get
            Return ClockEnabled
        End Get
        Set(ByVal value As Boolean)
            ClockEnabled = value
        End Set
    End Property

    ' 目盛 TwentiethOptionCheckBox
    Public ClockShowM As Boolean
    ''' <summary>
    ''' ClockScale, b影 and ShowHourHand are three names for ClockShowM. A True set as b影 is read
    ''' back as ClockScale = True.
    ''' </summary>
    Public Property ClockScale As Boolean
        Get
            Return ClockShowM
        End Get
        Set(ByVal value As Boolean)
            ClockShowM = value
        End Set
    End Property
    Public Property b影 As Boolean
        Get
            Return ClockShowM
        End Get
        Set(ByVal value As Boolean)
            ClockShowM = value
        End Set
    End Property
    Public Property ShowHourHand As Boolean
        Get
            Return ClockShowM
        End Get
        Set(ByVal value As Boolean)
            ClockShowM = value
        End Set
    End Property

    ' 数字 TwentyFirstOptionCheckBox
    Public ClockShowD As Boolean
    ''' <summary>
    ''' ClockDigital, b縁取り and ShowNumbers all read and write ClockShowD.
    ''' </summary>
    Public Property ClockDigital As Boolean
        Get
            Return ClockShowD
        End Get
        Set(ByVal value As Boolean)
            ClockShowD = value
        End Set
    End Property
    Public Property b縁取り As Boolean
        Get
            Return ClockShowD
        End Get
        Set(ByVal value As Boolean)
            ClockShowD = value
        End Set
    End Property
    Public Property ShowNumbers As Boolean
        Get
            Return ClockShowD
        End Get
        Set(ByVal value As Boolean)
            ClockShowD = value
        End Set
    End Property

    ' 秒 TwentySecondOptionCheckBox
    Public ClockShowB As Boolean
    ''' <summary>
    ''' ClockSecondHand, bぼかし and ShowClockSeconds all read and write ClockShowB.
    ''' </summary>
    Public Property ClockSecondHand As Boolean
        Get
            Return ClockShowB
        End Get
        Set(ByVal value As Boolean)
            ClockShowB = value
        End Set
    End Property
    Public Property bぼかし As Boolean
        Get
            Return ClockShowB
        End Get
        Set(ByVal value As Boolean)
            ClockShowB = value
        End Set
    End Property
    Public Property ShowClockSeconds As Boolean
        Get
            Return ClockShowB
        End Get
        Set(ByVal value As Boolean)
            ClockShowB = value
        End Set
    End Property

#End Region
#Region "色合い"
    ' 色合い (CheckBox01, ComboBox02, セピア/白黒の箱)

    ' 色合い CheckBox01
    Public ColorEnabled As Boolean
    ''' <summary>
    ''' UseColorFilter, SubOptionEnabled and ColorToneEnabled share ColorEnabled. The chosen mode
    ''' number in ColorMode is kept while the flag is off.
    ''' </summary>
    Public Property UseColorFilter As Boolean
        Get
            Return ColorEnabled
        End Get
        Set(ByVal value As Boolean)
            ColorEnabled = value
        End Set
    End Property
    Public Property SubOptionEnabled As Boolean
        Get
            Return ColorEnabled
        End Get
        Set(ByVal value As Boolean)
            ColorEnabled = value
        End Set
    End Property
    Public Property ColorToneEnabled As Boolean
        Get
            Return ColorEnabled
        End Get
        Set(ByVal value As Boolean)
            ColorEnabled = value
        End Set
    End Property

    ' 0 通常色, 1 白黒, 2 セピア, 3～7 パレット1～5
    Public ColorMode As Integer
    ''' <summary>
    ''' ColorFilterIndex stores into ColorMode with no check against the 0–7 range listed above. A
    ''' value of 9 is stored as given, so range handling falls to the code that reads ColorMode.
    ''' </summary>
    Public Property ColorFilterIndex As Integer
        Get
            Return ColorMode
        End Get
        Set(ByVal value As Integer)
            ColorMode = value
        End Set
    End Property
    Public Property SubOptionIndex As Integer
        Get
            Return ColorMode
        End Get
        Set(ByVal value As Integer)
            ColorMode = value
        End Set
    End Property
    ''' <summary>
    ''' ColorTone is the third name for ColorMode. It starts at 0, the first value in that list.
    ''' </summary>
    Public Property ColorTone As Integer
        Get
            Return ColorMode
        End Get
        Set(ByVal value As Integer)
            ColorMode = value
        End Set
    End Property

#End Region
#Region "ディスプレイ"

    ' ｻﾌﾞﾃﾞｨｽﾌﾟﾚｲ表示 CheckBox17
    Public DisplaySelectEnabled As Boolean
    ''' <summary>
    ''' UseSubScreen, UseDisplay and DefaultSelectionEnabled are three names for
    ''' DisplaySelectEnabled.
    ''' </summary>
    Public Property UseSubScreen As Boolean
        Get
            Return DisplaySelectEnabled
        End Get
        Set(ByVal value As Boolean)
            DisplaySelectEnabled = value
        End Set
    End Property
    Public Property UseDisplay As Boolean
        Get
            Return DisplaySelectEnabled
        End Get
        Set(ByVal value As Boolean)
            DisplaySelectEnabled = value
        End Set
    End Property
    Public Property DefaultSelectionEnabled As Boolean
        Get
            Return DisplaySelectEnabled
        End Get
        Set(ByVal value As Boolean)
            DisplaySelectEnabled = value
        End Set
    End Property

    ' ComboBox19 の番号
    Public DisplayIndex As Integer
    ''' <summary>
    ''' SubScreenIndex and DefaultSelectionIndex share DisplayIndex. This is a separate field from
    ''' ScreenIndex, which InitializeSettings fills from the pointer position.
    ''' </summary>
    Public Property SubScreenIndex As Integer
        Get
            Return DisplayIndex
        End Get
        Set(ByVal value As Integer)
            DisplayIndex = value
        End Set
    End Property
    Public Property DefaultSelectionIndex As Integer
        Get
            Return DisplayIndex
        End Get
        Set(ByVal value As Integer)
            DisplayIndex = value
        End Set
    End Property

    ' 常 AlwaysCheckBox
    Public AlwaysDisplayEnabled As Boolean
    ''' <summary>
    ''' DisplayAlways and AlwaysApply both store AlwaysDisplayEnabled.
    ''' </summary>
    Public Property DisplayAlways As Boolean
        Get
            Return AlwaysDisplayEnabled
        End Get
        Set(ByVal value As Boolean)
            AlwaysDisplayEnabled = value
        End Set
    End Property
    Public Property AlwaysApply As Boolean
        Get
            Return AlwaysDisplayEnabled
        End Get
        Set(ByVal value As Boolean)
            AlwaysDisplayEnabled = value
        End Set
    End Property

#End Region
#Region "型"
    ' 型 (マスク)

    ' 型 CheckBox04
    Public FormModeEnabled As Boolean
    ''' <summary>
    ''' UseClockType, GridEnabled and RotateCutout all resolve to FormModeEnabled. Setting any one
    ''' changes all three.
    ''' </summary>
    Public Property UseClockType As Boolean
        Get
            Return FormModeEnabled
        End Get
        Set(ByVal value As Boolean)
            FormModeEnabled = value
        End Set
    End Property
    Public Property GridEnabled As Boolean
        Get
            Return FormModeEnabled
        End Get
        Set(ByVal value As Boolean)
            FormModeEnabled = value
        End Set
    End Property
    Public Property RotateCutout As Boolean
        Get
            Return FormModeEnabled
        End Get
        Set(ByVal value As Boolean)
            FormModeEnabled = value
        End Set
    End Property

    ' 型反転 CheckBox06
    Public FormModeExtra As Boolean
    ''' <summary>
    ''' ClockTypeAlternate and GridInverted both store FormModeExtra.
    ''' </summary>
    Public Property ClockTypeAlternate As Boolean
        Get
            Return FormModeExtra
        End Get
        Set(ByVal value As Boolean)
            FormModeExtra = value
        End Set
    End Property
    Public Property GridInverted As Boolean
        Get
            Return FormModeExtra
        End Get
        Set(ByVal value As Boolean)
            FormModeExtra = value
        End Set
    End Property

    ' 型番号 NumericUpDown05
    Public FormModeValue As Integer
    ''' <summary>
    ''' ClockType, GridIndex and CutoutShape all store FormModeValue, with no range check. The field
    ''' starts at 0.
    ''' </summary>
    Public Property ClockType As Integer
        Get
            Return FormModeValue
        End Get
        Set(ByVal value As Integer)
            FormModeValue = value
        End Set
    End Property
    Public Property GridIndex As Integer
        Get
            Return FormModeValue
        End Get
        Set(ByVal value As Integer)
            FormModeValue = value
        End Set
    End Property
    Public Property CutoutShape As Integer
        Get
            Return FormModeValue
        End Get
        Set(ByVal value As Integer)
            FormModeValue = value
        End Set
    End Property

    ' 型最低透明度 CheckBox09
    Public FormMinEnabled As Boolean
    ''' <summary>
    ''' UseClockLowType, LowOpacityEnabled and SizeAdjustable are three names for FormMinEnabled.
    ''' Its value in FormMinValue is kept separately.
    ''' </summary>
    Public Property UseClockLowType As Boolean
        Get
            Return FormMinEnabled
        End Get
        Set(ByVal value As Boolean)
            FormMinEnabled = value
        End Set
    End Property
    Public Property LowOpacityEnabled As Boolean
        Get
            Return FormMinEnabled
        End Get
        Set(ByVal value As Boolean)
            FormMinEnabled = value
        End Set
    End Property
    Public Property SizeAdjustable As Boolean
        Get
            Return FormMinEnabled
        End Get
        Set(ByVal value As Boolean)
            FormMinEnabled = value
        End Set
    End Property

    ' 型最低透明度 NumericUpDown11
    Public FormMinValue As Integer
    ''' <summary>
    ''' ClockLowType and LowOpacity share FormMinValue. The value is stored unchanged.
    ''' </summary>
    Public Property ClockLowType As Integer
        Get
            Return FormMinValue
        End Get
        Set(ByVal value As Integer)
            FormMinValue = value
        End Set
    End Property
    Public Property LowOpacity As Integer
        Get
            Return FormMinValue
        End Get
        Set(ByVal value As Integer)
            FormMinValue = value
        End Set
    End Property

    ' 正方形 CheckBox44
    Public SquareEnabled As Boolean
    ''' <summary>
    ''' UseSquare and SecondaryOption both store SquareEnabled.
    ''' </summary>
    Public Property UseSquare As Boolean
        Get
            Return SquareEnabled
        End Get
        Set(ByVal value As Boolean)
            SquareEnabled = value
        End Set
    End Property
    Public Property SecondaryOption As Boolean
        Get
            Return SquareEnabled
        End Get
        Set(ByVal value As Boolean)
            SquareEnabled = value
        End Set
    End Property

#End Region
#Region "軌跡と角度"

    ' 軌跡 CheckBox21
    Public LineEnabled As Boolean
    ''' <summary>
    ''' UseTrajectory, TrajectoryEnabled and TrackEnabled are three names for LineEnabled. The
    ''' trajectory number in TrajectoryNumber is a separate field with no property names of its own.
    ''' </summary>
    Public Property UseTrajectory As Boolean
        Get
            Return LineEnabled
        End Get
        Set(ByVal value As Boolean)
            LineEnabled = value
        End Set
    End Property
    Public Property TrajectoryEnabled As Boolean
        Get
            Return LineEnabled
        End Get
        Set(ByVal value As Boolean)
            LineEnabled = value
        End Set
    End Property
    Public Property TrackEnabled As Boolean
        Get
            Return LineEnabled
        End Get
        Set(ByVal value As Boolean)
            LineEnabled = value
        End Set
    End Property

    ' 軌跡番号 NumericUpDown20
    Public TrajectoryNumber As Integer

    ' 対称 ComboBox47
    Public LineMode As Integer
    ''' <summary>
    ''' SymmetryMode and TrajectoryKind share LineMode, which starts at 0.
    ''' </summary>
    Public Property SymmetryMode As Integer
        Get
            Return LineMode
        End Get
        Set(ByVal value As Integer)
            LineMode = value
        End Set
    End Property
    Public Property TrajectoryKind As Integer
        Get
            Return LineMode
        End Get
        Set(ByVal value As Integer)
            LineMode = value
        End Set
    End Property

    ' 時間比 NumericUpDown23
    Public LineTimeRatio As Integer
    ''' <summary>
    ''' TrajectoryTimeRatio stores LineTimeRatio, which starts at 0 because it has no initializer.
    ''' No minimum is enforced here, so a reader that divides by it sees 0 until a value is set.
    ''' </summary>
    Public Property TrajectoryTimeRatio As Integer
        Get
            Return LineTimeRatio
        End Get
        Set(ByVal value As Integer)
            LineTimeRatio = value
        End Set
    End Property

    ' 繰り返し CheckBox26
    Public LineLoopEnabled As Boolean
    ''' <summary>
    ''' UseTrajectoryRepeat and RepeatEnabled both store LineLoopEnabled. The count and seconds
    ''' choices below each keep their own flag and value.
    ''' </summary>
    Public Property UseTrajectoryRepeat As Boolean
        Get
            Return LineLoopEnabled
        End Get
        Set(ByVal value As Boolean)
            LineLoopEnabled = value
        End Set
    End Property
    Public Property RepeatEnabled As Boolean
        Get
            Return LineLoopEnabled
        End Get
        Set(ByVal value As Boolean)
            LineLoopEnabled = value
        End Set
    End Property

    ' 回 CheckBox35
    Public LineLoopCountEnabled As Boolean
    ''' <summary>
    ''' TrajectoryRepeatByCount writes LineLoopCountEnabled. It is a separate field from
    ''' LineLoopSecondsEnabled, so both can be True at once here.
    ''' </summary>
    Public Property TrajectoryRepeatByCount As Boolean
        Get
            Return LineLoopCountEnabled
        End Get
        Set(ByVal value As Boolean)
            LineLoopCountEnabled = value
        End Set
    End Property

    ' 繰り返し回数 NumericUpDown33
    Public LineLoopCount As Integer
    ''' <summary>
    ''' TrajectoryRepeatCount stores LineLoopCount as given, with no check.
    ''' </summary>
    Public Property TrajectoryRepeatCount As Integer
        Get
            Return LineLoopCount
        End Get
        Set(ByVal value As Integer)
            LineLoopCount = value
        End Set
    End Property

    ' 秒 CheckBox34
    Public LineLoopSecondsEnabled As Boolean
    ''' <summary>
    ''' TrajectoryRepeatBySeconds writes LineLoopSecondsEnabled.
    ''' </summary>
    Public Property TrajectoryRepeatBySeconds As Boolean
        Get
            Return LineLoopSecondsEnabled
        End Get
        Set(ByVal value As Boolean)
            LineLoopSecondsEnabled = value
        End Set
    End Property

    ' 繰り返し秒 NumericUpDown36
    Public LineLoopSeconds As Integer
    ''' <summary>
    ''' TrajectoryRepeatSeconds stores LineLoopSeconds as given, with no check.
    ''' </summary>
    Public Property TrajectoryRepeatSeconds As Integer
        Get
            Return LineLoopSeconds
        End Get
        Set(ByVal value As Integer)
            LineLoopSeconds = value
        End Set
    End Property

    ' 角度 CheckBox27
    Public KakuEnabled As Boolean
    ''' <summary>
    ''' UseAngle and GazeEnabled both store KakuEnabled.
    ''' </summary>
    Public Property UseAngle As Boolean
        Get
            Return KakuEnabled
        End Get
        Set(ByVal value As Boolean)
            KakuEnabled = value
        End Set
    End Property
    Public Property GazeEnabled As Boolean
        Get
            Return KakuEnabled
        End Get
        Set(ByVal value As Boolean)
            KakuEnabled = value
        End Set
    End Property

    ' 角度 NumericUpDown28
    Public KakuValue As Integer
    ''' <summary>
    ''' Angle and GazeAngle share KakuValue. No wrap into a 0–360 range is done here.
    ''' </summary>
    Public Property Angle As Integer
        Get
            Return KakuValue
        End Get
        Set(ByVal value As Integer)
            KakuValue = value
        End Set
    End Property
    Public Property GazeAngle As Integer
        Get
            Return KakuValue
        End Get
        Set(ByVal value As Integer)
            KakuValue = value
        End Set
    End Property

#End Region
#Region "スライドショー"

    ' スライドショー CheckBox48
    Public SlideShowEnabled As Boolean
    ''' <summary>
    ''' UseSlideshow and GuideEnabled both store SlideShowEnabled.
    ''' </summary>
    Public Property UseSlideshow As Boolean
        Get
            Return SlideShowEnabled
        End Get
        Set(ByVal value As Boolean)
            SlideShowEnabled = value
        End Set
    End Property
    Public Property GuideEnabled As Boolean
        Get
            Return SlideShowEnabled
        End Get
        Set(ByVal value As Boolean)
            SlideShowEnabled = value
        End Set
    End Property

    ' スライド毎 NumericUpDown57
    Public SlideSeconds As Integer
    ''' <summary>
    ''' SlideshowInterval stores SlideSeconds, which starts at 0.
    ''' </summary>
    Public Property SlideshowInterval As Integer
        Get
            Return SlideSeconds
        End Get
        Set(ByVal value As Integer)
            SlideSeconds = value
        End Set
    End Property

    ' SlideRotateCheckBox
    Public SlideAlways As Boolean
    ''' <summary>
    ''' SlideRotate and SlideAlwaysLandscape both resolve to SlideAlways.
    ''' </summary>
    Public Property SlideRotate As Boolean
        Get
            Return SlideAlways
        End Get
        Set(ByVal value As Boolean)
            SlideAlways = value
        End Set
    End Property
    Public Property SlideAlwaysLandscape As Boolean
        Get
            Return SlideAlways
        End Get
        Set(ByVal value As Boolean)
            SlideAlways = value
        End Set
    End Property

    ' SlideSingleLoopCheckBox
    Public SlideOnce As Boolean
    ''' <summary>
    ''' SlideSingleLoop and SlideOneRound both resolve to SlideOnce.
    ''' </summary>
    Public Property SlideSingleLoop As Boolean
        Get
            Return SlideOnce
        End Get
        Set(ByVal value As Boolean)
            SlideOnce = value
        End Set
    End Property
    Public Property SlideOneRound As Boolean
        Get
            Return SlideOnce
        End Get
        Set(ByVal value As Boolean)
            SlideOnce = value
        End Set
    End Property

    ' SlideRightClickExitCheckBox
    Public SlideRightButtonEnd As Boolean
    ''' <summary>
    ''' SlideRightClickExit writes SlideRightButtonEnd.
    ''' </summary>
    Public Property SlideRightClickExit As Boolean
        Get
            Return SlideRightButtonEnd
        End Get
        Set(ByVal value As Boolean)
            SlideRightButtonEnd = value
        End Set
    End Property

    ' SlideShowNumberCheckBox
    Public SlideNumberEnabled As Boolean
    ''' <summary>
    ''' SlideShowNumber writes SlideNumberEnabled. The place where the number is shown is kept
    ''' separately in SlideNumberPosition.
    ''' </summary>
    Public Property SlideShowNumber As Boolean
        Get
            Return SlideNumberEnabled
        End Get
        Set(ByVal value As Boolean)
            SlideNumberEnabled = value
        End Set
    End Property

    ' 0 右下, 1 中央
    Public SlideNumberPosition As Integer
    ''' <summary>
    ''' SlidePosition stores SlideNumberPosition with no check against the two values listed above.
    ''' </summary>
    Public Property SlidePosition As Integer
        Get
            Return SlideNumberPosition
        End Get
        Set(ByVal value As Integer)
            SlideNumberPosition = value
        End Set
    End Property

    ' SlideOrderComboBox
    Public SlideOrder As Integer

    ' 0 なし, 1 白, 2 黒, 3 灰
    Public SlideBackground As Integer
    ''' <summary>
    ''' BackColorIndex and BackgroundColor share SlideBackground. It starts at 0, the first value in
    ''' that list.
    ''' </summary>
    Public Property BackColorIndex As Integer
        Get
            Return SlideBackground
        End Get
        Set(ByVal value As Integer)
            SlideBackground = value
        End Set
    End Property
    Public Property BackgroundColor As Integer
        Get
            Return SlideBackground
        End Get
        Set(ByVal value As Integer)
            SlideBackground = value
        End Set
    End Property

#End Region
#Region "切取"
    ' 切取 (値は画像の百分率)

    ' 4辺 Crop4EdgeCheckBox
    Public SnipEdgeEnabled As Boolean
    ''' <summary>
    ''' Crop4Edge, UseCropEdges and bTrimming are three names for SnipEdgeEnabled. The edge-crop
    ''' flag and the centre-crop flag are separate fields, so both can be on together here.
    ''' </summary>
    Public Property Crop4Edge As Boolean
        Get
            Return SnipEdgeEnabled
        End Get
        Set(ByVal value As Boolean)
            SnipEdgeEnabled = value
        End Set
    End Property
    Public Property UseCropEdges As Boolean
        Get
            Return SnipEdgeEnabled
        End Get
        Set(ByVal value As Boolean)
            SnipEdgeEnabled = value
        End Set
    End Property
    Public Property bTrimming As Boolean
        Get
            Return SnipEdgeEnabled
        End Get
        Set(ByVal value As Boolean)
            SnipEdgeEnabled = value
        End Set
    End Property

    ' 中心と幅 CropCenterCheckBox
    Public SnipSizeEnabled As Boolean
    ''' <summary>
    ''' CropCenter, UseCropSize and bベッド表示 all store SnipSizeEnabled.
    ''' </summary>
    Public Property CropCenter As Boolean
        Get
            Return SnipSizeEnabled
        End Get
        Set(ByVal value As Boolean)
            SnipSizeEnabled = value
        End Set
    End Property
    Public Property UseCropSize As Boolean
        Get
            Return SnipSizeEnabled
        End Get
        Set(ByVal value As Boolean)
            SnipSizeEnabled = value
        End Set
    End Property
    Public Property bベッド表示 As Boolean
        Get
            Return SnipSizeEnabled
        End Get
        Set(ByVal value As Boolean)
            SnipSizeEnabled = value
        End Set
    End Property

    ' 上端 NumericUpDown66
    Public SnipUp As Integer
    ''' <summary>
    ''' CropTop, GuideTop and nトリム上 share SnipUp. There is no check that top plus bottom stays
    ''' within 100.
    ''' </summary>
    Public Property CropTop As Integer
        Get
            Return SnipUp
        End Get
        Set(ByVal value As Integer)
            SnipUp = value
        End Set
    End Property
    Public Property GuideTop As Integer
        Get
            Return SnipUp
        End Get
        Set(ByVal value As Integer)
            SnipUp = value
        End Set
    End Property
    Public Property nトリム上 As Integer
        Get
            Return SnipUp
        End Get
        Set(ByVal value As Integer)
            SnipUp = value
        End Set
    End Property

    ' 下端 NumericUpDown65
    Public SnipDown As Integer
    ''' <summary>
    ''' CropBottom, GuideBottom and nトリム下 share SnipDown.
    ''' </summary>
    Public Property CropBottom As Integer
        Get
            Return SnipDown
        End Get
        Set(ByVal value As Integer)
            SnipDown = value
        End Set
    End Property
    Public Property GuideBottom As Integer
        Get
            Return SnipDown
        End Get
        Set(ByVal value As Integer)
            SnipDown = value
        End Set
    End Property
    Public Property nトリム下 As Integer
        Get
            Return SnipDown
        End Get
        Set(ByVal value As Integer)
            SnipDown = value
        End Set
    End Property

    ' 左端 NumericUpDown63
    Public SnipLeft As Integer
    ''' <summary>
    ''' CropLeft, GuideLeft and nトリム左 share SnipLeft.
    ''' </summary>
    Public Property CropLeft As Integer
        Get
            Return SnipLeft
        End Get
        Set(ByVal value As Integer)
            SnipLeft = value
        End Set
    End Property
    Public Property GuideLeft As Integer
        Get
            Return SnipLeft
        End Get
        Set(ByVal value As Integer)
            SnipLeft = value
        End Set
    End Property
    Public Property nトリム左 As Integer
        Get
            Return SnipLeft
        End Get
        Set(ByVal value As Integer)
            SnipLeft = value
        End Set
    End Property

    ' 右端 NumericUpDown64
    Public SnipRight As Integer
    ''' <summary>
    ''' CropRight, GuideRight and nトリム右 share SnipRight.
    ''' </summary>
    Public Property CropRight As Integer
        Get
            Return SnipRight
        End Get
        Set(ByVal value As Integer)
            SnipRight = value
        End Set
    End Property
    Public Property GuideRight As Integer
        Get
            Return SnipRight
        End Get
        Set(ByVal value As Integer)
            SnipRight = value
        End Set
    End Property
    Public Property nトリム右 As Integer
        Get
            Return SnipRight
        End Get
        Set(ByVal value As Integer)
            SnipRight = value
        End Set
    End Property

    ' 幅 NumericUpDown60
    Public SnipSize As Integer
    ''' <summary>
    ''' CropWidth, CropSize and nベッド精度 all read and write SnipSize, with no range check.
    ''' </summary>
    Public Property CropWidth As Integer
        Get
            Return SnipSize
        End Get
        Set(ByVal value As Integer)
            SnipSize = value
        End Set
    End Property
    Public Property CropSize As Integer
        Get
            Return SnipSize
        End Get
        Set(ByVal value As Integer)
            SnipSize = value
        End Set
    End Property
    Public Property nベッド精度 As Integer
        Get
            Return SnipSize
        End Get
        Set(ByVal value As Integer)
            SnipSize = value
        End Set
    End Property

    ' 中心X NumericUpDown61
    Public SnipX As Integer
    ''' <summary>
    ''' CropHorizontal, CropX and n位置X all read and write SnipX.
    ''' </summary>
    Public Property CropHorizontal As Integer
        Get
            Return SnipX
        End Get
        Set(ByVal value As Integer)
            SnipX = value
        End Set
    End Property
    Public Property CropX As Integer
        Get
            Return SnipX
        End Get
        Set(ByVal value As Integer)
            SnipX = value
        End Set
    End Property
    Public Property n位置X As Integer
        Get
            Return SnipX
        End Get
        Set(ByVal value As Integer)
            SnipX = value
        End Set
    End Property

    ' 中心Y NumericUpDown62
    Public SnipY As Integer
    ''' <summary>
    ''' CropVertical, CropY and n位置Y all read and write SnipY.
    ''' </summary>
    Public Property CropVertical As Integer
        Get
            Return SnipY
        End Get
        Set(ByVal value As Integer)
            SnipY = value
        End Set
    End Property
    Public Property CropY As Integer
        Get
            Return SnipY
        End Get
        Set(ByVal value As Integer)
            SnipY = value
        End Set
    End Property
    Public Property n位置Y As Integer
        Get
            Return SnipY
        End Get
        Set(ByVal value As Integer)
            SnipY = value
        End Set
    End Property

#End Region
#Region "開始秒, 注釈, 落書き"

    ' 開始秒 StartSecondCheckBox
    Public StartSecondEnabled As Boolean
    ''' <summary>
    ''' UseStartSeconds writes StartSecondEnabled. The number of seconds is kept in StartSecond.
    ''' </summary>
    Public Property UseStartSeconds As Boolean
        Get
            Return StartSecondEnabled
        End Get
        Set(ByVal value As Boolean)
            StartSecondEnabled = value
        End Set
    End Property

    ' 開始秒 StartSecondUpDown
    Public StartSecond As Integer
    ''' <summary>
    ''' StartSeconds stores StartSecond unchanged; the field starts at 0.
    ''' </summary>
    Public Property StartSeconds As Integer
        Get
            Return StartSecond
        End Get
        Set(ByVal value As Integer)
            StartSecond = value
        End Set
    End Property

    ' 注釈 CommentCheckBox
    Public AnnotationEnabled As Boolean
    ''' <summary>
    ''' CommentEnabled, UseAnnotation and UseFileName are three names for AnnotationEnabled.
    ''' </summary>
    Public Property CommentEnabled As Boolean
        Get
            Return AnnotationEnabled
        End Get
        Set(ByVal value As Boolean)
            AnnotationEnabled = value
        End Set
    End Property
    Public Property UseAnnotation As Boolean
        Get
            Return AnnotationEnabled
        End Get
        Set(ByVal value As Boolean)
            AnnotationEnabled = value
        End Set
    End Property
    Public Property UseFileName As Boolean
        Get
            Return AnnotationEnabled
        End Get
        Set(ByVal value As Boolean)
            AnnotationEnabled = value
        End Set
    End Property

    ' 注釈ファイル名 CommentTextBox
    Public AnnotationFileName As String = ""
    ''' <summary>
    ''' CommentText, AnnotationText and FileName all read and write AnnotationFileName. Setting the
    ''' text through any name replaces the file name the other two return.
    ''' </summary>
    Public Property CommentText As String
        Get
            Return AnnotationFileName
        End Get
        Set(ByVal value As String)
            AnnotationFileName = value
        End Set
    End Property
    Public Property AnnotationText As String
        Get
            Return AnnotationFileName
        End Get
        Set(ByVal value As String)
            AnnotationFileName = value
        End Set
    End Property
    ''' <summary>
    ''' FileName is the third name for AnnotationFileName, which starts as an empty string.
    ''' </summary>
    Public Property FileName As String
        Get
            Return AnnotationFileName
        End Get
        Set(ByVal value As String)
            AnnotationFileName = value
        End Set
    End Property

    ' 落書きファイル DoodleFileCheckBox
    Public DoodleFileEnabled As Boolean
    ''' <summary>
    ''' UseDoodle, UseDoodleFile and ScribbleMode all store DoodleFileEnabled. The file chosen in
    ''' DoodleFileName is kept separately.
    ''' </summary>
    Public Property UseDoodle As Boolean
        Get
            Return DoodleFileEnabled
        End Get
        Set(ByVal value As Boolean)
            DoodleFileEnabled = value
        End Set
    End Property
    Public Property UseDoodleFile As Boolean
        Get
            Return DoodleFileEnabled
        End Get
        Set(ByVal value As Boolean)
            DoodleFileEnabled = value
        End Set
    End Property
    Public Property ScribbleMode As Boolean
        Get
            Return DoodleFileEnabled
        End Get
        Set(ByVal value As Boolean)
            DoodleFileEnabled = value
        End Set
    End Property

    ' 落書き表示 ShowDoodleCheckBox
    Public DoodleEnabled As Boolean
    ''' <summary>
    ''' UseDoodleDisplay and ShowDoodle both store DoodleEnabled. It is independent of
    ''' DoodleFileEnabled and DoodleMemoryEnabled.
    ''' </summary>
    Public Property UseDoodleDisplay As Boolean
        Get
            Return DoodleEnabled
        End Get
        Set(ByVal value As Boolean)
            DoodleEnabled = value
        End Set
    End Property
    Public Property ShowDoodle As Boolean
        Get
            Return DoodleEnabled
        End Get
        Set(ByVal value As Boolean)
            DoodleEnabled = value
        End Set
    End Property

    ' 落書き作成 CreateDoodleCheckBox
    Public DoodleMemoryEnabled As Boolean
    ''' <summary>
    ''' UseDoodleCreate and CreateDoodle both store DoodleMemoryEnabled.
    ''' </summary>
    Public Property UseDoodleCreate As Boolean
        Get
            Return DoodleMemoryEnabled
        End Get
        Set(ByVal value As Boolean)
            DoodleMemoryEnabled = value
        End Set
    End Property
    Public Property CreateDoodle As Boolean
        Get
            Return DoodleMemoryEnabled
        End Get
        Set(ByVal value As Boolean)
            DoodleMemoryEnabled = value
        End Set
    End Property

    ' 落書き番号 DoodleNumberUpDown
    Public DoodleNumber As Integer
    ''' <summary>
    ''' DoodleDisplayLevel stores DoodleNumber unchanged.
    ''' </summary>
    Public Property DoodleDisplayLevel As Integer
        Get
            Return DoodleNumber
        End Get
        Set(ByVal value As Integer)
            DoodleNumber = value
        End Set
    End Property

    ' 落書きファイル DoodleComboBox
    Public DoodleFileName As String = ""

#End Region
#Region "場所と倍率"

    ' Viewer と共有するデータの場所 (004 ViewerState.AppDataFolder, 013 ViewerDataFolderDirect と同じ)
    Public DataFolder As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Galrero\半透明Viewer_"
    ''' <summary>
    ''' DataFolder is built once, when the module's fields are initialized, from the user's
    ''' ApplicationData folder plus a fixed suffix. sMyPict, cpath2 and SampleFolder all read and
    ''' write this one string, so assigning SampleFolder also moves the folder that sMyPict returns.
    ''' </summary>
    Public Property sMyPict As String
        Get
            Return DataFolder
        End Get
        Set(ByVal value As String)
            DataFolder = value
        End Set
    End Property
    Public Property cpath2 As String
        Get
            Return DataFolder
        End Get
        Set(ByVal value As String)
            DataFolder = value
        End Set
    End Property
    ''' <summary>
    ''' SampleFolder is the third name for DataFolder. A later assignment through it replaces the
    ''' computed default for every reader.
    ''' </summary>
    Public Property SampleFolder As String
        Get
            Return DataFolder
        End Get
        Set(ByVal value As String)
            DataFolder = value
        End Set
    End Property

    ' スクリーンセーバー (001 の scrFileName と同じ)
    Public CmdDatName As String = "\びゅう改スクリーンセーバー.scr"
    ''' <summary>
    ''' HelpFileName reads CmdDatName, which begins with a backslash. Appending it to a folder path
    ''' that has no trailing separator therefore yields a full file path.
    ''' </summary>
    Public Property HelpFileName As String
        Get
            Return CmdDatName
        End Get
        Set(ByVal value As String)
            CmdDatName = value
        End Set
    End Property

    ' 画面の大きさに合わせる倍率
    Public DpiScale As Single = 1
    ''' <summary>
    ''' DpiScale starts at 1, so multiplying sizes by it has no effect until a measured factor is
    ''' stored. ScreenScale, ScaleFactor, DisplayScale, ZoomScale, n表拡大幅 and n表拡大高 are six names for
    ''' this one Single.
    ''' </summary>
    Public Property ScreenScale As Single
        Get
            Return DpiScale
        End Get
        Set(ByVal value As Single)
            DpiScale = value
        End Set
    End Property
    Public Property ScaleFactor As Single
        Get
            Return DpiScale
        End Get
        Set(ByVal value As Single)
            DpiScale = value
        End Set
    End Property
    Public Property DisplayScale As Single
        Get
            Return DpiScale
        End Get
        Set(ByVal value As Single)
            DpiScale = value
        End Set
    End Property
    Public Property ZoomScale As Single
        Get
            Return DpiScale
        End Get
        Set(ByVal value As Single)
            DpiScale = value
        End Set
    End Property
    ''' <summary>
    ''' n表拡大幅 and n表拡大高 both resolve to DpiScale. Storing a width factor therefore also sets the
    ''' height factor: for example, n表拡大幅 = 1.5 makes n表拡大高 return 1.5.
    ''' </summary>
    Public Property n表拡大幅 As Single
        Get
            Return DpiScale
        End Get
        Set(ByVal value As Single)
            DpiScale = value
        End Set
    End Property
    Public Property n表拡大高 As Single
        Get
            Return DpiScale
        End Get
        Set(ByVal value As Single)
            DpiScale = value
        End Set
    End Property

    ' このフォームのある画面の番号
    Public ScreenIndex As Integer
    ''' <summary>
    ''' CurrentItemIndex reads ScreenIndex, which InitializeSettings fills.
    ''' </summary>
    Public Property CurrentItemIndex As Integer
        Get
            Return ScreenIndex
        End Get
        Set(ByVal value As Integer)
            ScreenIndex = value
        End Set
    End Property

    ' WebP を読めるか
    Public WebpSupported As Boolean
    ''' <summary>
    ''' bWebPロード reads and writes WebpSupported. It starts False because it has no initializer.
    ''' </summary>
    Public Property bWebPロード As Boolean
        Get
            Return WebpSupported
        End Get
        Set(ByVal value As Boolean)
            WebpSupported = value
        End Set
    End Property

#End Region

#Region "そのほか"

    ' CalculateScaleFactor が測る文字の倍率
    Public FontScale As Single = 1
    ' 画面の数
    Public NoticeCount As Integer
    ' Viewer のフォルダで動いているか
    Public InViewerFolder As Boolean
    ' True で日本語の長いオプション (BuildOptionString 後半)
    Public UseOptionCommand As Boolean
    ' 実行時に画像を渡さない
    Public OmitFileMode1 As Boolean
    ''' <summary>
    ''' OmitFileMode1, OmitFileMode2 and OmitFileMode3 are three independent fields with no property
    ''' names. Each starts False and is set only by direct assignment.
    ''' </summary>
    Public OmitFileMode2 As Boolean
    Public OmitFileMode3 As Boolean
    ' 長すぎる警告を点滅させない
    Public QuietMode As Boolean
    ' ディスプレイ設定完了の表示
    Public bShowCompleted As Boolean
    ''' <summary>
    ''' bSetdisplayCompleted is separate from bShowCompleted, so the two can differ.
    ''' </summary>
    Public bSetdisplayCompleted As Boolean
    ' サンプル短切の項目のうちオプションにないもの
    Public ShowShadow As Boolean
    ''' <summary>
    ''' The fields from ShowShadow through TextSize have no alias properties. Their Booleans start
    ''' False and their Integers start 0 until assigned.
    ''' </summary>
    Public ShowClockDifference As Boolean
    Public ShowClockDate As Boolean
    Public OverallDensity As Boolean
    Public TextInCorner As Boolean
    Public OverlapClock As Boolean
    ''' <summary>
    ''' ClockInterval, TransparencyPercent and TextSize store Integers unchanged, with no range
    ''' check.
    ''' </summary>
    Public ClockInterval As Integer
    Public TransparencyPercent As Integer
    Public TextSize As Integer

#End Region

#Region "画面の一覧と共有の窓"

    ' 画像を向きを補正して読む (PhotoInfo)
    Public PhotoReader As New PhotoInfo

    ' 画面ごとの矩形の一覧。Notices が読み込み、ScreenFinder と Overlay が同じ一覧から番号を返す
    Public Notices As New ScreenList
    ''' <summary>
    ''' ScreenFinder returns the Notices object itself, not a copy. A Load through either name
    ''' refreshes what both names see.
    ''' </summary>
    Public ReadOnly Property ScreenFinder As ScreenList
        Get
            Return Notices
        End Get
    End Property
    ''' <summary>
    ''' Overlay is a third name for the same ScreenList instance.
    ''' </summary>
    Public ReadOnly Property Overlay As ScreenList
        Get
            Return Notices
        End Get
    End Property
    ''' <summary>
    ''' ScreenItems returns the live Items list of Notices. A caller holding this reference sees the
    ''' list emptied and refilled when Load runs.
    ''' </summary>
    Public ReadOnly Property ScreenItems As List(Of ScreenItem)
        Get
            Return Notices.Items
        End Get
    End Property
    ''' <summary>
    ''' OverlayItems is the same List object as ScreenItems, so a change through either is visible
    ''' through both.
    ''' </summary>
    Public ReadOnly Property OverlayItems As List(Of ScreenItem)
        Get
            Return Notices.Items
        End Get
    End Property

    ' 説明の窓は一つだけで、閉じても隠れるだけ
    Public ReadOnly Property DescriptionWindow As DescriptionForm
        Get
            ' Reads My.Forms.DescriptionForm each time, which is the application's default
            ' instance of that form. DescriptionWindow and ActionRunner therefore always name the
            ' same form object.
            Return My.Forms.DescriptionForm
        End Get
    End Property
    ''' <summary>
    ''' ActionRunner has no window of its own. Whatever it opens or changes is the DescriptionWindow
    ''' form.
    ''' </summary>
    Public ReadOnly Property ActionRunner As DescriptionForm
        Get
            Return My.Forms.DescriptionForm
        End Get
    End Property

    ''' <summary>
    ''' The Bitmap returned here belongs to the caller. Image.FromFile keeps the file open until the
    ''' image is disposed.
    ''' </summary>
    Public Function GetBitmap(ByVal path As String) As Bitmap
        ' Image.FromFile throws FileNotFoundException for a missing path and OutOfMemoryException
        ' for data it cannot read as an image. Nothing here catches either exception, so they
        ' reach the caller.
        Return CType(Image.FromFile(path), Bitmap)
    End Function

    ' 起動した画面を今の画面にする
    Public Sub InitializeSettings()
        ' Goes through ScreenFinder, which is Notices. The screen list must already be filled,
        ' which the ScreenList constructor does. The result is the index of the screen under the
        ' pointer at the moment of the call, or 0 when no listed screen contains it.
        ScreenIndex = ScreenFinder.GetScreenIndex("今")
    End Sub

#End Region

End Module

''' <summary>
''' The screens, each with its bounds. GetScreenIndex("今") and CurrentIndex give the screen under
''' the mouse pointer, or 0 when the pointer is on none.
''' </summary>
Public Class ScreenList

    ''' <summary>
    ''' Items holds one ScreenItem per display, in the order Screen.AllScreens gives them. That
    ''' order is the index every lookup here returns.
    ''' </summary>
    Public Items As New List(Of ScreenItem)

    Public Sub New()
        ' Filling the list in the constructor means a new ScreenList is usable at once. The
        ' Notices instance holds the displays present when the module's fields were initialized.
        Load()
    End Sub

    Public Sub Load()
        ' The list is cleared before it is refilled, so calling Load again after displays change
        ' replaces the entries instead of appending duplicates.
        Items.Clear()
        For Each s As Screen In Screen.AllScreens
            ' Only each screen's bounds are copied. A later change of resolution or layout reaches
            ' Items only through another Load.
            Items.Add(New ScreenItem(s.Bounds))
        Next
    End Sub

    Public Function GetCount() As Integer
        ' GetCount returns the number of displays seen by the most recent Load.
        Return Items.Count
    End Function

    Public Function GetScreenIndex(ByVal mode As String) As Integer
        For i As Integer = 0 To Items.Count - 1
            ' Scans the screens in list order and returns the first whose bounds contain
            ' Cursor.Position. Rectangle.Contains excludes the right and bottom edges. For
            ' example, with screens at (0,0,1920,1080) and (1920,0,1280,1024), a pointer at x =
            ' 1920 belongs to index 1, and a pointer at (2000,500) also gives 1.
            If Items(i).Bounds.Contains(Cursor.Position) Then Return i
        Next
        ' When no bounds contain the pointer, the result falls back to 0. This also happens when
        ' Items is empty, so the value is not a proven valid index.
        Return 0
    End Function

    Public Function CurrentIndex() As Integer
        ' CurrentIndex returns the same result as GetScreenIndex("今"). The result depends only on
        ' where the pointer is at the moment of the call.
        Return GetScreenIndex("今")
    End Function

End Class

''' <summary>
''' ScreenItem keeps one display's rectangle as a mutable public field. Position, ItemLocation and
''' ItemSize are derived from that field on each read.
''' </summary>
Public Class ScreenItem

    ''' <summary>
    ''' Bounds is a Rectangle structure. Code that reads it gets a copy, so changing that copy
    ''' leaves the stored field unchanged.
    ''' </summary>
    Public Bounds As Rectangle

    ''' <summary>
    ''' The constructor stores the rectangle it is given as is, with no check for empty or negative
    ''' size.
    ''' </summary>
    Public Sub New(ByVal area As Rectangle)
        Bounds = area
    End Sub

    ''' <summary>
    ''' Position returns Bounds.Location, the top-left corner in virtual-screen coordinates, which
    ''' can be negative for a display left of or above the primary one.
    ''' </summary>
    Public ReadOnly Property Position As Point
        Get
            Return Bounds.Location
        End Get
    End Property
    ''' <summary>
    ''' ItemLocation is a second name for the same corner as Position.
    ''' </summary>
    Public ReadOnly Property ItemLocation As Point
        Get
            Return Bounds.Location
        End Get
    End Property
    ''' <summary>
    ''' ItemSize returns the width and height of Bounds. For example, a screen at (1920,0,1280,1024)
    ''' gives a size of 1280 × 1024.
    ''' </summary>
    Public ReadOnly Property ItemSize As Size
        Get
            Return Bounds.Size
        End Get
    End Property

End Class
