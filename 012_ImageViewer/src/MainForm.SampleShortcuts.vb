' Builds a batch of Windows shortcut files into a folder under the desktop, each launching the
' viewer at _viewerPath with a different command-line option string. The click handler drives
' everything: it sets a group of AppSettings values, then calls CreateShortcut (which runs
' BuildOptionString first) or CreateTrajectoryShortcut (which takes a literal option string), and
' at the end reloads the settings. The helpers share form state: _currentIndex counts calls for
' the n/100 progress label, _commandArgument carries the argument being written, and
' _isInitialized sends trajectory shortcuts into a 球状 subfolder. CreateShortcut also records two
' written paths in _fontName and _colorName, which the handler then copies into the PicList
' folder, so those two calls must come before the copy.
Imports System.IO

Partial Public Class MainForm
    Inherits Form

    ''' <summary>
    ''' Runs the whole batch synchronously on the UI thread; AppSettings keeps the last block's
    ''' values until the three calls after the クリスタル shortcut run.
    ''' </summary>
    Private Sub CreateAllShortcuts(ByVal sender As Object, ByVal e As EventArgs) Handles CloseButton.Click

        ' Each helper call adds one to _currentIndex, so resetting it here makes the first
        ' shortcut show as 1/100 in EighthInfoLabel.
        _currentIndex = 0
        OpenCount = 0
        Dim iconPath, viewerPath As String
        ' Kept so the label can get back its prior text once the progress counter is no longer
        ' needed.
        Dim savedLabel As String = EighthInfoLabel.Text

        CommandLog = New NotificationForm
        CommandLog.Text = "短切"
        CommandLog.Show()
        CommandLog.Location = New Point(0, 0)
        CommandLog.ShowProgress()
        ' DoEvents lets the progress window paint now, because the rest of the handler runs
        ' without returning to the message loop.
        Application.DoEvents()

        '============
        '変数の初期化

        '書き込み先はMyPictures\PicListにする
        Dim pictureListPath As String = Environment.GetFolderPath(Environment.SpecialFolder.MyPictures) & "\PicList\クリスタル.PicList"
        ' Creating MyPictures\PicList here means the PicList check further down finds the folder
        ' present.
        Dim dir As String = Path.GetDirectoryName(pictureListPath)
        If Not Directory.Exists(dir) Then Directory.CreateDirectory(dir)
        Dim piclistIcon2 As String = "_軌跡Icon.ico"
        iconPath = Application.StartupPath & "\" & piclistIcon2
        ' The icon is searched for in three places in turn: the startup folder, its Data
        ' subfolder, then a Data folder beside the startup folder. If none holds it, the handler
        ' stops before writing any shortcut and records the result in _shortcutResult.
        If Not File.Exists(iconPath) Then
            '2015.05.11標準の場所に移動
            iconPath = Application.StartupPath & "\Data\" & piclistIcon2
            If Not File.Exists(iconPath) Then
                iconPath = System.IO.Path.GetDirectoryName(Application.StartupPath) & "\Data\" & piclistIcon2
                If Not File.Exists(iconPath) Then
                    MsgBox("実行に必要なファイルがありません b")
                    _shortcutResult = "iconなし"
                    CommandLog.Close()
                    Exit Sub
                End If
            End If
        End If


        Call PickSampleImages()
        Call FindListFiles()
        ' Output folder rule shared with both helpers: desktop\短切色々 normally, or
        ' desktop\半透明ViewerIcons\短切色々 when 半透明ViewerIcons already exists, so this path matches
        ' where the helpers write and can be opened at the end.
        Dim desktop As String = Environment.GetFolderPath(Environment.SpecialFolder.Desktop) & "\短切色々"
        Dim dirDouble As String = Environment.GetFolderPath(Environment.SpecialFolder.Desktop) & "\半透明ViewerIcons"
        If Directory.Exists(dirDouble) Then desktop = dirDouble & "\短切色々"


        ' _cacheKey gets the 半透明ViewerIcons path whether or not that folder exists.
        _cacheKey = dirDouble
        viewerPath = _viewerPath

        Dim fName As String


        '========
        '短切実行

        fName = desktop & "\半オプション通常の短切.lnk"
        ' From here the AppSettings blocks are cumulative: each block sets only some values and
        ' every other value stays as the previous block left it, so the order of blocks decides
        ' each shortcut's options.
        _displayOptions.ResetDefaults()
        AppSettings.ScribbleMode = False
        AppSettings.ColorToneEnabled = False
        AppSettings.ShowBorder = False   '外枠なし
        AppSettings.ShowShadow = False   '影なし
        '落書きモードを解除しておく
        Call CreateShortcut("通常", "")
        ' Each style is written twice, once with no image and once with a sample from _memoTexts;
        ' when that sample file exists, the second shortcut gets the image as its icon and as a
        ' quoted first argument.
        Call CreateShortcut("通常", _memoTexts(2))

        Dim dirSC As String
        ' These names hit fixed branches in CreateShortcut that set their own argument and ignore
        ' AppSettings.
        Call CreateShortcut("落書き作成", "")
        Call CreateShortcut("落書き表示", "")
        Call CreateShortcut("メイン画面へ", "")
        Call CreateShortcut("サブ画面へ", "")
        ' This call and the next one leave the written .lnk paths in _fontName and _colorName,
        ' which the PicList block below copies.
        Call CreateShortcut("スライドショー", "")
        Call CreateShortcut("透過スライドショー", "")
        Call CreateShortcut("軌跡スライドGIF用", "")
        dirSC = Environment.GetFolderPath(Environment.SpecialFolder.MyPictures) & "\PicList"
        If Directory.Exists(dirSC) Then
            ' The PicList shortcut points at the PicList folder itself rather than at the viewer.
            Call CreateShortcut("PicList", "")
            Dim fName1 As String
            ' Copies the two slideshow shortcuts into PicList under their own file names; a path
            ' that was never written fails the File.Exists test and is skipped.
            If File.Exists(_fontName) Then
                fName1 = Path.GetFileName(_fontName)
                FileCopy(_fontName, dirSC & "\" & fName1)

            End If
            If File.Exists(_colorName) Then
                fName1 = Path.GetFileName(_colorName)
                FileCopy(_colorName, dirSC & "\" & fName1)
            End If
        End If

        ' Border and shadow stay True from here on, since no later block turns them off.
        AppSettings.ShowBorder = True   '外枠あり
        AppSettings.ShowShadow = True   '影あり
        AppSettings.FrameStyle = "フチぼかし"
        Call CreateShortcut("フチぼかし", "")
        Call CreateShortcut("フチぼかし", _memoTexts(1))
        AppSettings.ShowBorder = True   '外枠あり
        AppSettings.ShowShadow = True   '影あり
        AppSettings.FrameStyle = "円ぼかし"
        Call CreateShortcut("円ぼかし", "")
        Call CreateShortcut("円ぼかし", _memoTexts(3))

        AppSettings.ShowBorder = True   '外枠あり
        AppSettings.ShowShadow = True   '影あり
        AppSettings.FrameStyle = "楕円"
        ' Clock options switched on here carry into later blocks until ShowClock is set False in
        ' the 文字合成 block; the 円ぼかし透過時計 block, for example, only turns ShowHourHand off.
        AppSettings.ShowClockSeconds = True
        AppSettings.ShowClockDifference = True
        AppSettings.ShowClockDate = True
        AppSettings.ShowClock = True
        AppSettings.ShowHourHand = True
        AppSettings.ClockInterval = 15  '15秒毎
        Call CreateShortcut("楕円時計", "")
        Call CreateShortcut("楕円時計", _memoTexts(4))


        AppSettings.Transparent = True   '透過あり
        AppSettings.ShowBorder = True   '外枠あり
        AppSettings.ShowShadow = True   '影あり
        AppSettings.FrameStyle = "円ぼかし"
        ' TransparencyLevel and TransparencyPercent are separate settings: the セピア block sets
        ' TransparencyPercent to 75 while TransparencyLevel keeps 30 from the block before it.
        AppSettings.TransparencyLevel = 100
        AppSettings.ShowToneStrength = True
        AppSettings.ShowClockSeconds = True
        AppSettings.ShowClockDifference = True    '時計の違いを表示
        AppSettings.ShowClockDate = True
        AppSettings.ShowClock = True
        AppSettings.ShowHourHand = False   '時間の針を表示しない
        AppSettings.ClockInterval = 15  '15秒毎
        Call CreateShortcut("円ぼかし透過時計", "")
        Call CreateShortcut("円ぼかし透過時計", _memoTexts(5))

        AppSettings.Transparent = True   '透過あり
        AppSettings.ShowBorder = True   '外枠あり
        AppSettings.ShowShadow = True   '影あり
        AppSettings.FrameStyle = "フチぼかし"
        AppSettings.TransparencyLevel = 30
        AppSettings.ShowToneStrength = True
        AppSettings.ShowClockSeconds = True
        AppSettings.ShowClockDifference = True    '時計の違いを表示
        AppSettings.ShowClockDate = True
        AppSettings.ShowClock = True
        AppSettings.ShowHourHand = True
        AppSettings.ClockInterval = 15  '15秒毎
        AppSettings.ShowNumbers = True    '数字表示
        ' MarginX and MarginY stay at 20 for every later shortcut, since no later block sets them
        ' to anything else.
        AppSettings.MarginX = 20
        AppSettings.MarginY = 20
        Call CreateShortcut("フチぼかし透過時計", "")
        Call CreateShortcut("フチぼかし透過時計", _memoTexts(1))

        AppSettings.Transparent = True   '透過あり
        AppSettings.ShowBorder = True   '外枠あり
        AppSettings.TransparencyPercent = 75  '透過75%
        AppSettings.ShowShadow = True   '影あり
        AppSettings.FrameStyle = "フチぼかし"
        AppSettings.ColorToneEnabled = True
        ' The next block sets ColorTone back to 0 but leaves ColorToneEnabled True.
        AppSettings.ColorTone = 2   'セピア
        AppSettings.ShowToneStrength = False   ' 色調強さ表示
        AppSettings.ShowClockSeconds = True
        AppSettings.ShowClockDifference = True    '時計の違いを表示
        AppSettings.ShowClockDate = True
        AppSettings.ShowClock = True
        AppSettings.ShowHourHand = True
        AppSettings.ClockInterval = 20  '20秒毎
        AppSettings.ShowNumbers = False    '数字表示
        AppSettings.MarginX = 20
        AppSettings.MarginY = 20
        AppSettings.OverallDensity = True    '全体の濃さ

        Call CreateShortcut("セピア透過時計", "")
        Call CreateShortcut("セピア透過時計", _memoTexts(2))

        ' Worked example: 文字合成 inherits Transparent True, TransparencyPercent 75, FrameStyle フチぼかし
        ' and ClockInterval 20 from the セピア block, because only tone, clock, text overlay and
        ' density change here.
        AppSettings.ColorTone = 0   'セピアを0に戻す
        AppSettings.ShowClock = False
        AppSettings.TextOverlay = True    '文字合成
        AppSettings.OverlayText = "@sViewer@\n文字合成"
        AppSettings.OverallDensity = False    '全体の濃さ

        Call CreateShortcut("文字合成", "")
        Call CreateShortcut("文字合成", _memoTexts(3))

        ' 型抜き turns transparency off but still has ShowClock False from the 文字合成 block and
        ' ColorToneEnabled True from the セピア block.
        AppSettings.Transparent = False   '透過終了
        AppSettings.TextOverlay = False    '文字合成解除
        AppSettings.TransparencyLevel = 80
        AppSettings.ShowToneStrength = True
        AppSettings.RotateCutout = True    '型抜き回転
        AppSettings.CutoutShape = 6
        AppSettings.TextInCorner = True    '文字を角に表示
        AppSettings.TextSize = 40  '文字の大きさ
        Call CreateShortcut("型抜き", "")
        Call CreateShortcut("型抜き", _memoTexts(2))

        AppSettings.Transparent = True   '透過あり
        AppSettings.TextOverlay = False   '文字合成解除
        AppSettings.TransparencyLevel = 30
        AppSettings.ShowToneStrength = True
        AppSettings.RotateCutout = True    '型抜き回転
        AppSettings.CutoutShape = 8
        AppSettings.TextInCorner = True    '文字を角に表示
        AppSettings.TextSize = 40  '文字の大きさ
        ' Turns the clock back on with OverlapClock and a corner position, while FrameStyle is
        ' still フチぼかし from earlier blocks.
        AppSettings.OverlapClock = True    '重ねる
        AppSettings.ClockPosition = "左上"  '時計の場所
        AppSettings.ShowClock = True
        AppSettings.ShowClockSeconds = True
        AppSettings.ShowClockDifference = True
        AppSettings.ShowClockDate = True
        Call CreateShortcut("型抜き透過時計", "")
        Call CreateShortcut("型抜き透過時計", _memoTexts(3))

        ' Trajectory shortcuts are written only when the file named by _displayText exists;
        ' otherwise the handler goes straight to the クリスタル step.
        If System.IO.File.Exists(_displayText) Then

            ' While _isInitialized is False, CreateTrajectoryShortcut writes into the output
            ' folder itself; while it is True, it writes into the 球状 subfolder.
            _isInitialized = False

            ' Chr(34) is a double quote; it wraps the MSG text so that text stays a single quoted
            ' piece of the argument.
            Dim com1 As String = Chr(34)
            Dim options As String

            options = "/軌跡4/MSG" & com1 & "@2デモもどき" & com1 & "/FMIN0/FORM6/MD1/LT250/LLP"


            ' These options are passed as they are; since each starts with /軌跡, the no-image
            ' shortcuts get the _軌跡Icon.ico icon.
            Call CreateTrajectoryShortcut("軌跡中心回転", "", "/軌跡1/大きさ50/軌跡時間比200")
            Call CreateTrajectoryShortcut("軌跡中心回転", _memoTexts(3), "/軌跡1/大きさ50/軌跡時間比200")
            Call CreateTrajectoryShortcut("軌跡渦円回転", "", "/軌跡2/大きさ40/LLP")
            Call CreateTrajectoryShortcut("軌跡渦円回転", _memoTexts(2), "/軌跡2/大きさ40/LLP")
            Call CreateTrajectoryShortcut("軌跡三角", "", "/軌跡3/大きさ50")
            Call CreateTrajectoryShortcut("軌跡三角", _memoTexts(4), "/軌跡3/大きさ50")
            Call CreateTrajectoryShortcut("軌跡対角線", "", "/軌跡4/大きさ70")
            Call CreateTrajectoryShortcut("軌跡対角線", _memoTexts(5), "/軌跡4/大きさ70")
            Call CreateTrajectoryShortcut("軌跡ジグザグ", "", "/軌跡5/大きさ50/LLP")
            Call CreateTrajectoryShortcut("軌跡ジグザグ", _memoTexts(1), "/軌跡5/大きさ50/LLP")
            Call CreateTrajectoryShortcut("軌跡デモもどき", "", options)
            Call CreateTrajectoryShortcut("軌跡デモもどき", _memoTexts(1), options)


            ' Everything from here until the flag is cleared lands in the 球状 subfolder.
            _isInitialized = True
            ' Image versions come first; when the sample exists, their files are named
            ' itemName.lnk, so the no-image versions further down, named 半オプション…の短切.lnk, sit
            ' beside them without overwriting.
            Call CreateTrajectoryShortcut("サッカーパス", _memoTexts(1), "/型=10/軌跡5/軌跡時間比90/軌跡繰返秒20/等円/大きさ=50/型低=40")
            Call CreateTrajectoryShortcut("キャッチボール", _memoTexts(2), "/型=11/軌跡8/軌跡時間比300/軌跡繰返/等円/大きさ=70/型低=60")
            Call CreateTrajectoryShortcut("イガイガ", _memoTexts(4), "/型=8/軌跡P8/軌跡時間比300/軌跡繰返/等円/大きさ=70/型低=0")
            Call CreateTrajectoryShortcut("パター", _memoTexts(3), "/型=2/軌跡6/軌跡時間比200/軌跡繰返秒15/等円/大きさ=50/型低=60")
            Call CreateTrajectoryShortcut("ラグビーパス", _memoTexts(4), "/型=3/軌跡4/軌跡繰返2/正方形/大きさ=50/型低=0")
            Call CreateTrajectoryShortcut("ラグビー練習", _memoTexts(5), "/型=3/軌跡Y5/軌跡繰返3/正方形/大きさ=30/型低=0")
            Call CreateTrajectoryShortcut("バスケットパス", _memoTexts(1), "/型=4/軌跡7/軌跡繰返3/等円/大きさ=30/型低=50")
            Call CreateTrajectoryShortcut("クルクル", _memoTexts(2), "/型=7/軌跡2/軌跡繰返2/等円/大きさ=50/型低=40")
            Call CreateTrajectoryShortcut("ジャーン", _memoTexts(3), "/型=8/軌跡1/軌跡繰返2/大きさ=80/型低=0/正方形")
            Call CreateTrajectoryShortcut("ゴルフ", _memoTexts(4), "/型=12/軌跡5/軌跡時間比90/軌跡繰返秒20/等円/大きさ=50/型低=40")
            Call CreateTrajectoryShortcut("バスケ", _memoTexts(5), "/型=14/軌跡6/軌跡時間比200/軌跡繰返秒15/等円/大きさ=50/型低=60")
            Call CreateTrajectoryShortcut("星爆発", _memoTexts(1), "/型=18/軌跡XY8/軌跡時間比300/軌跡繰返/等円/大きさ=70/型低=40")
            Call CreateTrajectoryShortcut("サッカー2", _memoTexts(2), "/型=0/軌跡4/軌跡繰返2/等円/大きさ=50/型低=40")
            Call CreateTrajectoryShortcut("サッカー円陣", _memoTexts(3), "/型=0/軌跡7/軌跡繰返3/軌跡時間比150/等円/大きさ=30/型低=50")
            ' A leading space would defeat the /軌跡 and /型 prefix tests, but those tests only run
            ' for an empty image path; with a missing sample the helper falls to its final branch
            ' and uses no icon either way.
            Call CreateTrajectoryShortcut("ダンス", _memoTexts(4), " /円ぼかし/軌跡XY4/軌跡時間比200/軌跡繰返")
            Call CreateTrajectoryShortcut("ツイン", _memoTexts(1), " /等円/大きさ=30/型低=30/型=16/軌跡P2/軌跡繰返/正方形")
            Call CreateTrajectoryShortcut("軌跡スライド", _memoTexts(1), " /型=10/等円/型低=20/ディスプレイ2/軌跡4/軌跡時間比300/軌跡繰返/正方形/スライドショー")
            Call CreateTrajectoryShortcut("蛍光回転", _memoTexts(2), "  /等円/大きさ=60/文字透明度=50/文字=" & com1 & "@P赤黄緑蛍光文字@\n対称回転" & com1 & "/型=6/時計標準/軌跡P2/軌跡時間比400/軌跡繰返1/正方形")


            Dim psb As String
            ' psb takes the GIF list when set, else _pendingCommand, else the second sample image.
            psb = _memoTexts(2)
            If _gifListPath <> "" Then
                psb = _gifListPath
            ElseIf _pendingCommand <> "" Then
                psb = _pendingCommand
            End If

            Dim motoTime As String
            ' Shared trailing options for the 回転切 shortcuts.
            motoTime = "  /等円/型低=50/型=9/軌跡1/軌跡時間比300/軌跡繰返/正方形/スライドショー"

            If _gifListPath <> "" Then
                ' When the list file is not a readable image, the helper substitutes a blue 96×96
                ' bitmap but still uses the list path as the icon and as the quoted argument.
                Call CreateTrajectoryShortcut("軌跡スライドGIF回転切", _gifListPath, motoTime & "")
                Call CreateTrajectoryShortcut("軌跡スライドGIFデモ", psb, "  /軌跡7/軌跡時間比500/軌跡繰返/スライドショー")
                ' The same name with an empty path reaches the Gif5 icon branch and writes
                ' 半オプション軌跡スライドGIF回転切の短切.lnk in 球状, beside the image version.
                Call CreateTrajectoryShortcut("軌跡スライドGIF回転切", "", motoTime & "")
            End If

            If _pendingCommand <> "" Then
                Call CreateTrajectoryShortcut("軌跡スライドPIC回転切", _pendingCommand, motoTime & "")
            End If

            '軌跡スライドGIFデモの短切の名前を払い出す
            Dim ima As String
            Dim outDr As String
            outDr = desktop
            Dim sourcePath As String
            ' The 軌跡スライドGIFデモ call above writes this file when psb names an existing file, because
            ' the image branch names the file itemName.lnk in 球状. With a missing psb, the .lnk
            ' gets the 半オプション name instead and this copy is skipped.
            sourcePath = desktop & "\球状\軌跡スライドGIFデモ.lnk"
            ima = dirDouble
            ' The copy goes to 半透明ViewerIcons when it exists, otherwise to the output folder one
            ' level above 球状.
            If Not Directory.Exists(ima) Then ima = desktop
            If Directory.Exists(ima) Then
                ima = ima & "\軌跡スライドGIFデモ.lnk"
                If File.Exists(sourcePath) Then
                    FileCopy(sourcePath, ima)
                End If
            End If

            ' Still in 球状; these reuse the option strings above with no image, so each takes its
            ' icon from its option prefix.
            Call CreateTrajectoryShortcut("サッカーパス", "", "/型=10/軌跡5/軌跡時間比90/軌跡繰返秒20/等円/大きさ=50/型低=40")
            Call CreateTrajectoryShortcut("キャッチボール", "", "/型=11/軌跡8/軌跡時間比300/軌跡繰返/等円/大きさ=70/型低=60")
            Call CreateTrajectoryShortcut("イガイガ", "", "/型=8/軌跡P8/軌跡時間比300/軌跡繰返/等円/大きさ=70/型低=0")
            Call CreateTrajectoryShortcut("パター", "", "/型=2/軌跡6/軌跡時間比200/軌跡繰返秒15/等円/大きさ=50/型低=60")
            Call CreateTrajectoryShortcut("ラグビーパス", "", "/型=3/軌跡4/軌跡繰返2/正方形/大きさ=50/型低=0")
            Call CreateTrajectoryShortcut("ラグビー練習", "", "/型=3/軌跡Y5/軌跡繰返3/正方形/大きさ=30/型低=0")
            Call CreateTrajectoryShortcut("バスケットパス", "", "/型=4/軌跡7/軌跡繰返3/等円/大きさ=30/型低=50")
            Call CreateTrajectoryShortcut("クルクル", "", "/型=7/軌跡2/軌跡繰返2/等円/大きさ=50/型低=40")
            Call CreateTrajectoryShortcut("ジャーン", "", "/型=8/軌跡1/軌跡繰返2/大きさ=80/型低=0/正方形")
            Call CreateTrajectoryShortcut("ゴルフ", "", "/型=12/軌跡5/軌跡時間比90/軌跡繰返秒20/等円/大きさ=50/型低=40")
            Call CreateTrajectoryShortcut("バスケ", "", "/型=14/軌跡6/軌跡時間比200/軌跡繰返秒15/等円/大きさ=50/型低=60")
            Call CreateTrajectoryShortcut("星爆発", "", "/型=18/軌跡XY8/軌跡時間比300/軌跡繰返/等円/大きさ=70/型低=40")
            Call CreateTrajectoryShortcut("サッカー2", "", "/型=0/軌跡4/軌跡繰返2/等円/大きさ=50/型低=40")
            Call CreateTrajectoryShortcut("サッカー円陣", "", "/型=0/軌跡7/軌跡繰返3/軌跡時間比150/等円/大きさ=30/型低=50")
            Call CreateTrajectoryShortcut("ダンス", "", "/軌跡XY4/円ぼかし/軌跡時間比200/軌跡繰返")
            Call CreateTrajectoryShortcut("蛍光回転", "", "/型=6/軌跡P2/等円/大きさ=60/文字透明度=50/文字=" & com1 & "@P赤黄緑蛍光文字@\n対称回転" & com1 & "/時計標準/軌跡時間比400/軌跡繰返1/正方形")
            Call CreateTrajectoryShortcut("ツイン", "", "/型=16/等円/大きさ=30/型低=30/軌跡P2/軌跡繰返/正方形")
            Call CreateTrajectoryShortcut("軌跡スライド", "", "/型=10/等円/型低=20/ディスプレイ2/軌跡4/軌跡時間比300/軌跡繰返/正方形/スライドショー")
            ' The leading spaces fail both prefix tests, so this name reaches the Gif5 icon
            ' branch.
            Call CreateTrajectoryShortcut("軌跡スライドGIF用", "", "  /軌跡7/軌跡時間比500/軌跡繰返/スライドショー")

            ' Cleared so the Viewer保存 shortcut written by the クリスタル call lands in the output
            ' folder rather than in 球状.
            _isInitialized = False
        End If

        Call CopyCrystalImages()
        Call WritePictureList()
        Dim vDir As String
        ' Same path as pictureListPath above; the helper uses it as the icon of the クリスタル
        ' shortcut.
        vDir = Environment.GetFolderPath(Environment.SpecialFolder.MyPictures) & "\PicList\クリスタル.PicList"
        Call CreateTrajectoryShortcut("クリスタル", vDir, "  /軌跡XY4/軌跡時間比200/軌跡繰返/スライドショー20")
        ' These three calls come after the last shortcut is written, so the settings they produce
        ' affect none of the shortcuts above.
        Call _displayOptions.LoadOrRestore()
        Call LoadOptionsFromSettings()
        Call BuildOptionString()

        ' The output folder is opened only when the form is neither minimized nor maximized.
        If WindowState = FormWindowState.Normal Then
            If Directory.Exists(desktop) Then
                Process.Start(desktop)
            End If
        End If

        ' On this path the progress window closes and the label gets back its saved text.
        CommandLog.Close()
        EighthInfoLabel.Text = savedLabel
    End Sub

    ''' <summary>
    ''' Writes one shortcut to the viewer, with the file name and argument chosen by itemName and
    ''' imagePath, then rewrites the Viewer保存 folder shortcut in the same folder. BuildOptionString
    ''' runs on every call, so the caller sets AppSettings before calling.
    ''' </summary>
    Private Sub CreateShortcut(ByVal itemName As String, ByVal imagePath As String)
        Dim dbl As Boolean = False
        ' ニューショートカットの入れ物
        Dim desktop As String = Environment.GetFolderPath(Environment.SpecialFolder.Desktop) & "\半透明ViewerIcons"
        Dim desktop2 As String = Environment.GetFolderPath(Environment.SpecialFolder.Desktop) & "\短切色々"
        ' Both statements after Then belong to the single-line If, so dbl is True exactly when
        ' 半透明ViewerIcons exists.
        If Directory.Exists(desktop) Then desktop2 = desktop & "\短切色々" : dbl = True
        If Not Directory.Exists(desktop2) Then Directory.CreateDirectory(desktop2)

        ' 短切作成先
        Dim desktop3 As String
        desktop3 = _viewerPath
        ' This default name is used by the final branches; several special branches replace it.
        Dim fName As String = desktop2 & "\半オプション" & itemName & "の短切.lnk"

        'カウントアップ
        _currentIndex = _currentIndex + 1

        '制作中の短切の項目番号
        EighthInfoLabel.Text = _currentIndex & "/100"
        ' Refresh repaints at once, since no message loop runs between calls.
        EighthInfoLabel.Refresh()
        Call BuildOptionString()

        ' With no image, the fixed names below each set their own argument; any other name keeps
        ' whatever _commandArgument holds after BuildOptionString.
        If imagePath = "" Then
            If itemName = "落書き作成" Then
                _commandArgument = "/" & itemName
                If dbl Then
                    ' When dbl is True, these special shortcuts go into 半透明ViewerIcons itself, not
                    ' into its 短切色々 subfolder.
                    fName = desktop & "\" & itemName & "の短切.lnk"
                    WriteShortcut(desktop, desktop3, fName, _commandArgument, "画像なし")
                Else
                    fName = desktop2 & "\" & itemName & "の短切.lnk"
                    WriteShortcut(desktop2, desktop3, fName, _commandArgument, "画像なし")
                End If
                Call PlayResultSound(desktop3, _commandArgument)
            ElseIf itemName = "落書き表示" Then
                _commandArgument = "/" & itemName
                If dbl Then
                    fName = desktop & "\" & itemName & "の短切.lnk"
                    WriteShortcut(desktop, desktop3, fName, _commandArgument, "画像なし")
                Else
                    fName = desktop2 & "\" & itemName & "の短切.lnk"
                    WriteShortcut(desktop2, desktop3, fName, _commandArgument, "画像なし")
                End If
                Call PlayResultSound(desktop3, _commandArgument)
            ElseIf itemName = "メイン画面へ" Then
                _commandArgument = "/ディスプレイ常に1"
                If dbl Then
                    ' The leading underscore in the file name appears only for these two display
                    ' shortcuts.
                    fName = desktop & "\_" & itemName & "の短切.lnk"
                    WriteShortcut(desktop, desktop3, fName, _commandArgument, "画像なし")
                Else
                    fName = desktop2 & "\_" & itemName & "の短切.lnk"
                    WriteShortcut(desktop2, desktop3, fName, _commandArgument, "画像なし")
                End If
                Call PlayResultSound(desktop3, _commandArgument)
            ElseIf itemName = "サブ画面へ" Then
                _commandArgument = "/ディスプレイ常に2"
                If dbl Then
                    fName = desktop & "\_" & itemName & "の短切.lnk"
                    WriteShortcut(desktop, desktop3, fName, _commandArgument, "画像なし")
                Else
                    fName = desktop2 & "\_" & itemName & "の短切.lnk"
                    WriteShortcut(desktop2, desktop3, fName, _commandArgument, "画像なし")
                End If
                Call PlayResultSound(desktop3, _commandArgument)
            ElseIf itemName = "スライドショー" Then
                _commandArgument = "/スライドショー"
                If dbl Then
                    fName = desktop & "\" & itemName & "の短切.lnk"
                    WriteShortcut(desktop, desktop3, fName, _commandArgument, "画像なし")
                Else
                    fName = desktop2 & "\" & itemName & "の短切.lnk"
                    WriteShortcut(desktop2, desktop3, fName, _commandArgument, "画像なし")
                End If
                ' The path written here is then kept in _fontName for the handler's PicList copy.
                Call PlayResultSound(desktop3, _commandArgument)

                'PicList
                _fontName = fName

            ElseIf itemName = "透過スライドショー" Then
                ' The rename changes only the file name, giving スライドショー透過の短切.lnk, whose path then
                ' goes to _colorName for the same copy.
                itemName = "スライドショー透過"
                _commandArgument = "/スライドショー/透過"
                If dbl Then
                    fName = desktop & "\" & itemName & "の短切.lnk"
                    WriteShortcut(desktop, desktop3, fName, _commandArgument, "画像なし")
                Else
                    fName = desktop2 & "\" & itemName & "の短切.lnk"
                    WriteShortcut(desktop2, desktop3, fName, _commandArgument, "画像なし")
                End If
                Call PlayResultSound(desktop3, _commandArgument)
                'PicList
                _colorName = fName

            ElseIf itemName = "軌跡スライドGIF用" Then
                itemName = "軌跡スライドGIF動画用"
                _commandArgument = "/軌跡7/軌跡時間比500/軌跡繰返/スライドショー"
                Dim outDir, visIcon As String
                outDir = Environment.GetFolderPath(Environment.SpecialFolder.MyPictures) & "\PicList"
                visIcon = "Gif5.ico"
                ' This shortcut is written twice, once in the output location and once in
                ' MyPictures\PicList, both times with Gif5.ico as the icon.
                If dbl Then
                    fName = desktop & "\" & itemName & "の短切.lnk"
                    WriteShortcut(desktop, desktop3, fName, _commandArgument, visIcon)
                Else
                    fName = desktop2 & "\" & itemName & "の短切.lnk"
                    WriteShortcut(desktop2, desktop3, fName, _commandArgument, visIcon)
                End If
                fName = outDir & "\" & itemName & "の短切.lnk"
                WriteShortcut(outDir, desktop3, fName, _commandArgument, visIcon)

                Call PlayResultSound(desktop3, _commandArgument)
            ElseIf itemName = "PicList" Then
                Dim visibleDir As String = Environment.GetFolderPath(Environment.SpecialFolder.MyPictures) & "\PicList"
                If Directory.Exists(visibleDir) Then
                    If dbl Then
                        fName = desktop & "\" & itemName & "の短切.lnk"
                        ' Target and icon are both the PicList folder; nothing is written if the
                        ' folder is missing.
                        Call SaveShortcut(fName, visibleDir, visibleDir)
                    Else
                        fName = desktop2 & "\" & itemName & "の短切.lnk"
                        Call SaveShortcut(fName, visibleDir, visibleDir)

                    End If
                End If

            Else
                ' Unlike the special names, this branch always uses the default name in 短切色々, even
                ' when dbl is True.
                WriteShortcut(desktop2, desktop3, fName, _commandArgument, "画像なし")
                Call PlayResultSound(desktop3, _commandArgument)

            End If
        ElseIf System.IO.File.Exists(imagePath) Then
            '画像指定

            Dim sImage As Bitmap
            ' ノードに表示する画像を開く
            Try
                ' Image.FromFile keeps the file locked until the image is disposed; copying into a
                ' fresh bitmap and disposing sImage releases the lock while _currentBitmap keeps
                ' the picture.
                sImage = Image.FromFile(imagePath)
            Catch ex As Exception
                ' 開くことができない場合は代替イメージを作る
                sImage = New Bitmap(96, 96)
                ' A file that is not a readable image still gets a shortcut, with a plain blue
                ' 96×96 bitmap standing in.
                Dim g As Graphics = Graphics.FromImage(sImage)
                g.FillRectangle(Brushes.Blue, 0, 0, 96, 96)
                g.Dispose()
            End Try

            'iconをコピーしておく
            If _currentBitmap IsNot Nothing Then _currentBitmap.Dispose()
            ' The previous _currentBitmap is disposed just before this, so only the latest image
            ' is held.
            _currentBitmap = New Bitmap(sImage.Width, sImage.Height)
            Dim g1 As Graphics = Graphics.FromImage(_currentBitmap)
            g1.DrawImage(sImage, 0, 0, sImage.Width, sImage.Height)
            g1.Dispose()
            sImage.Dispose()


            Dim com1 As String = Chr(34)
            fName = desktop2 & "\" & itemName & ".lnk"
            ' Example: image C:\a.jpg with argument /X gives "C:\a.jpg" /X, and the image itself
            ' becomes the icon.
            Dim quotedArgument As String = com1 & imagePath & com1 & " " & _commandArgument
            Call WriteShortcut(desktop2, desktop3, fName, quotedArgument, imagePath)
            Call PlayResultSound(desktop3, quotedArgument)

        Else
            ' 画像なし
            WriteShortcut(desktop2, desktop3, fName, _commandArgument, "画像なし")
            Call PlayResultSound(desktop3, _commandArgument)
        End If

        Dim dirVS As String
        dirVS = Environment.GetFolderPath(Environment.SpecialFolder.MyPictures) & "\Viewer保存"
        fName = desktop2 & "\Viewer保存 の短切.lnk"
        ' Runs after every branch, so the same Viewer保存 の短切.lnk in desktop2 is rewritten on each
        ' call; it targets the MyPictures\Viewer保存 folder with no argument.
        WriteShortcut(desktop2, dirVS, fName, "", dirVS)

    End Sub

    ''' <summary>
    ''' Follows the same scheme as CreateShortcut but takes the option string directly instead of
    ''' calling BuildOptionString, writes into 球状 while _isInitialized is True, and chooses the icon
    ''' by the option prefix.
    ''' </summary>
    Private Sub CreateTrajectoryShortcut(ByVal itemName As String, ByVal imagePath As String, ByVal options As String)

        Dim isH As Boolean = False
        ' ニューショートカットの入れ物
        Dim dirH As String = Environment.GetFolderPath(Environment.SpecialFolder.Desktop) & "\半透明ViewerIcons"
        Dim desktop As String = Environment.GetFolderPath(Environment.SpecialFolder.Desktop) & "\短切色々"
        ' The same single-line If as in CreateShortcut: isH is True exactly when 半透明ViewerIcons
        ' exists.
        If Directory.Exists(dirH) Then desktop = dirH & "\短切色々" : isH = True
        If _isInitialized Then
            desktop = desktop & "\球状"
        End If

        ' CreateDirectory also creates missing parents, so the first 球状 call works even if 短切色々
        ' does not exist yet.
        If Not Directory.Exists(desktop) Then Directory.CreateDirectory(desktop)

        'カウントアップ
        _currentIndex = _currentIndex + 1

        '制作中の短切の項目番号
        EighthInfoLabel.Text = _currentIndex & "/100"
        ' Refresh repaints at once, since no message loop runs between calls.
        EighthInfoLabel.Refresh()

        Dim isPiclist As Boolean = False

        If imagePath <> "" Then
            Dim ext As String = Path.GetExtension(imagePath)
            If ext <> "" Then
                ext = ext.ToLower
                If ext = ".piclist" Or ext = ".giflist" Then
                    isPiclist = True
                End If
            End If
        End If

        ' 短切作成先
        Dim desktop3 As String
        desktop3 = _viewerPath

        Dim fName As String = desktop & "\半オプション" & itemName & "の短切.lnk"

        'アイコン
        Dim visibleDir As String
        Dim piclistIcon As String = "_軌跡Icon.ico"
        visibleDir = Application.StartupPath & "\" & piclistIcon
        ' Repeats the handler's three-place icon search on every call; if the icon is missing, the
        ' call ends without writing anything, but _currentIndex has already been advanced.
        If Not File.Exists(visibleDir) Then
            '2015.05.11標準の場所に移動
            visibleDir = Application.StartupPath & "\Data\" & piclistIcon
            If Not File.Exists(visibleDir) Then
                visibleDir = System.IO.Path.GetDirectoryName(Application.StartupPath) & "\Data\" & piclistIcon
                If Not File.Exists(visibleDir) Then
                    MsgBox("実行に必要なファイルがありません c")
                    _shortcutResult = "iconなし"
                    Exit Sub
                End If
            End If
        End If

        ' The fixed names below overwrite this; for every other name, the caller's options are
        ' written unchanged.
        _commandArgument = options
        ' Matched on the name before the empty-path test. Here imagePath is the PicList file, used
        ' as the icon. The shortcut is written only when Viewer保存\クリスタル exists, and it goes to
        ' the desktop itself rather than the 短切色々 folder.
        If itemName = "クリスタル" Then
            Dim crystalIcon As String = imagePath
            Dim crystalDir As String = Environment.GetFolderPath(Environment.SpecialFolder.MyPictures) & "\Viewer保存\クリスタル"
            If Directory.Exists(crystalDir) Then
                Dim desktopRoot As String = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
                fName = desktopRoot & "\" & itemName & "の短切.lnk"
                WriteShortcut(desktopRoot, desktop3, fName, _commandArgument, crystalIcon)
            End If
        ElseIf imagePath = "" Then
            If itemName = "落書き作成" Then
                _commandArgument = "/" & itemName
                If isH Then
                    ' Unlike CreateShortcut, the display shortcuts here have no leading underscore
                    ' in their file names.
                    fName = dirH & "\" & itemName & "の短切.lnk"
                    WriteShortcut(dirH, desktop3, fName, _commandArgument, "画像なし")
                Else
                    fName = desktop & "\" & itemName & "の短切.lnk"
                    WriteShortcut(desktop, desktop3, fName, _commandArgument, "画像なし")
                End If
                Call PlayResultSound(desktop3, _commandArgument)
            ElseIf itemName = "落書き表示" Then
                _commandArgument = "/" & itemName
                If isH Then
                    fName = dirH & "\" & itemName & "の短切.lnk"
                    WriteShortcut(dirH, desktop3, fName, _commandArgument, "画像なし")
                Else
                    fName = desktop & "\" & itemName & "の短切.lnk"
                    WriteShortcut(desktop, desktop3, fName, _commandArgument, "画像なし")
                End If
                Call PlayResultSound(desktop3, _commandArgument)
            ElseIf itemName = "メイン画面へ" Then
                _commandArgument = "/ディスプレイ常に1"
                If isH Then
                    fName = dirH & "\" & itemName & "の短切.lnk"
                    WriteShortcut(dirH, desktop3, fName, _commandArgument, "画像なし")
                Else
                    fName = desktop & "\" & itemName & "の短切.lnk"
                    WriteShortcut(desktop, desktop3, fName, _commandArgument, "画像なし")
                End If
                Call PlayResultSound(desktop3, _commandArgument)
            ElseIf itemName = "サブ画面へ" Then
                _commandArgument = "/ディスプレイ常に2"
                If isH Then
                    fName = dirH & "\" & itemName & "の短切.lnk"
                    WriteShortcut(dirH, desktop3, fName, _commandArgument, "画像なし")
                Else
                    fName = desktop & "\" & itemName & "の短切.lnk"
                    WriteShortcut(desktop, desktop3, fName, _commandArgument, "画像なし")
                End If
                Call PlayResultSound(desktop3, _commandArgument)
            ElseIf Mid(_commandArgument, 1, 3) = "/軌跡" Then
                WriteShortcut(desktop, desktop3, fName, _commandArgument, visibleDir)
                Call PlayResultSound(desktop3, _commandArgument)
            ElseIf Mid(_commandArgument, 1, 2) = "/型" Then
                WriteShortcut(desktop, desktop3, fName, _commandArgument, visibleDir)
                Call PlayResultSound(desktop3, _commandArgument)
            ElseIf itemName = "軌跡スライドGIF用" Or itemName = "軌跡スライドGIF回転切" Then
                'Gif5と同じアイコンに変更
                Dim test1 As String = Path.GetDirectoryName(visibleDir) & "\Gif5.ico"
                If Not File.Exists(test1) Then test1 = visibleDir
                WriteShortcut(desktop, desktop3, fName, _commandArgument, test1)
                Call PlayResultSound(desktop3, _commandArgument)
            ElseIf itemName = "クリスタル" Then
                '何もしない
            Else
                WriteShortcut(desktop, desktop3, fName, _commandArgument, "画像なし")
                Call PlayResultSound(desktop3, _commandArgument)
            End If
        ElseIf System.IO.File.Exists(imagePath) Then
            '画像指定

            Dim sImage As Bitmap
            ' ノードに表示する画像を開く
            Try
                sImage = Image.FromFile(imagePath)
            Catch ex As Exception
                ' 開くことができない場合は代替イメージを作る
                sImage = New Bitmap(96, 96)
                Dim g As Graphics = Graphics.FromImage(sImage)
                g.FillRectangle(Brushes.Blue, 0, 0, 96, 96)
                g.Dispose()
            End Try

            'iconをコピーしておく
            If _currentBitmap IsNot Nothing Then _currentBitmap.Dispose()
            _currentBitmap = New Bitmap(sImage.Width, sImage.Height)
            Dim g1 As Graphics = Graphics.FromImage(_currentBitmap)
            g1.DrawImage(sImage, 0, 0, sImage.Width, sImage.Height)
            g1.Dispose()
            sImage.Dispose()


            Dim com1 As String = Chr(34)

            ' Same image handling as CreateShortcut, with the file named itemName.lnk in the
            ' current folder, which is 球状 while _isInitialized is True.
            fName = desktop & "\" & itemName & ".lnk"
            Dim quotedArgument As String = com1 & imagePath & com1 & " " & _commandArgument
            WriteShortcut(desktop, desktop3, fName, quotedArgument, imagePath)

            Call PlayResultSound(desktop3, quotedArgument)
        Else
            ' 画像なし
            WriteShortcut(desktop, desktop3, fName, _commandArgument, "画像なし")
            Call PlayResultSound(desktop3, _commandArgument)
        End If

        Dim dirVS As String
        dirVS = Environment.GetFolderPath(Environment.SpecialFolder.MyPictures) & "\Viewer保存"
        fName = desktop & "\Viewer保存 の短切.lnk"
        ' Rewritten after every call into the current folder, so both the output folder and 球状 end
        ' up with their own Viewer保存 shortcut.
        WriteShortcut(desktop, dirVS, fName, "", dirVS)
    End Sub

End Class
