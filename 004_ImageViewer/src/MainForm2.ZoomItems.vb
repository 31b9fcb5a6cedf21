' Builds the image-information menu texts and the enabled and visible states of the viewer's menu
' items. Handles the zoom items and works out the displayed size and position of the image,
' storing the size in ViewerState.PanX/PanY and the top-left corner in ZoomX/ZoomY.
' RecalculateView loops back through labels and keeps the size between ViewerState.BlinkRate and
' the screen maxima. FitImageToWindow sets a 70% fit, and OnResetLayout sets a 200-pixel layout.
' The context-menu handlers copy check states between menu items, form fields and ViewerState
' flags, then refresh through CanvasController. SwitchViewer starts a run over every list slot,
' and ShuffleOrder randomly swaps the FrameInfos sort orders.
Imports Microsoft.Win32
Imports System.IO
Imports System.IO.Pipes
Imports System.Media
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D
Imports System.ComponentModel

Partial Public Class MainForm2
    Inherits Form

    ''' <summary>
    ''' 画像情報表示欄の内容を更新する
    ''' 開いている画像のパス・ファイル名など
    ''' </summary>
    Public Sub UpdateAboutInfo()
        ' The file information below is rebuilt only when the file path differs from the last
        ' call. The enabled and visible states of the menu items are recomputed on every call.
        If _lastFilePath = ViewerState.FilePath Then GoTo メニュー状態の更新
        ' The path is recorded before the rebuild starts, so any later call with the same path
        ' skips straight to the menu-state section.
        _lastFilePath = ViewerState.FilePath
        Dim 作成日時 As DateTime
        Dim Format作成日時 As DateTime
        Dim 実行ファイル名 As String
        Dim 著作権 As String
        Dim フォルダ名 As String
        Dim Version As String
        Dim 説明 As String

        ''アセンブリ情報の取得
        Dim exePath As String = Application.ExecutablePath
        ''ファイルバージョンの取得
        Dim vInfo As System.Diagnostics.FileVersionInfo = System.Diagnostics.FileVersionInfo.GetVersionInfo(exePath)
        ' The software name and version both come from the running executable's version resource,
        ' read once into vInfo.
        Version = vInfo.FileVersion
        '作成日時取得
        作成日時 = File.GetLastWriteTime(Application.ExecutablePath)
        説明 = vInfo.FileDescription
        ''アプリケーション名を取得する
        実行ファイル名 = Path.GetFileName(Application.ExecutablePath)
        フォルダ名 = Application.StartupPath
        ' The "update date" item uses the write time of the startup folder, not of the executable.
        Format作成日時 = Directory.GetLastWriteTime(フォルダ名)

        ''著作権を取得する
        著作権 = vInfo.LegalCopyright
        著作権 = "(C) Sample Works" '2023/10/09 VB6から.netに移行したので、複雑な計算は不要だと判断した

        Me.MenuItem09.Text = "ソフト名　   　  " & 説明
        Me.MenuItem12.Text = "バージョン   　  Version " & Version
        Dim 仮作成日時 As String = Format(ViewerState.ExpiryDate, "yyyy/MM/dd dddd")
        Dim 仮更新日時 As String = Format(Format作成日時, "yyyy/MM/dd dddd")
        仮作成日時 = ViewerState.ZoomInstance.ToJapaneseEraString(ViewerState.ExpiryDate)
        仮更新日時 = ViewerState.ZoomInstance.ToJapaneseEraString(Format作成日時)
        ' Both date items go through ZoomInstance.ToJapaneseEraString: the build item shows
        ' ViewerState.ExpiryDate and the update item shows the folder time read above.
        Me.MenuItem13.Text = "ビルド日時　　   " & 仮作成日時
        Me.MenuItem10.Text = "実行ファイル名" & "   " & 実行ファイル名
        Me.MenuItem14.Text = "更新日時　　　   " & 仮更新日時
        Me.MenuItem15.Text = "著作権 " & "          " & 著作権

        ' The package kind compares only the first Len("C:\Program Files") = 16 characters of the
        ' Program Files path and of the startup path; Mid returns the whole string when it is
        ' shorter.
        Dim インストールフォルダ, 現在のフォルダ As String
        Dim 現在のフォルダ名 As String
        Dim 基準のフォルダ As String
        現在のフォルダ = Application.StartupPath

        現在のフォルダ名 = Path.GetFileName(現在のフォルダ)

        インストールフォルダ = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles)
        基準のフォルダ = "C:\Program Files"
        インストールフォルダ = Mid(インストールフォルダ, 1, Len(基準のフォルダ))
        現在のフォルダ = Mid(現在のフォルダ, 1, Len(基準のフォルダ))

        ' Example: startup path "C:\Program Files\半透明Viewer" has the right folder name and the
        ' same 16-character prefix, so it shows the installer edition. The same folder under
        ' "D:\tools" shows the non-installer edition, and any other folder name shows the bundled
        ' edition.
        If 現在のフォルダ名 <> "半透明Viewer" Then
            Me.MenuItem11.Text = "パッケージ　     " & "他ソフト同梱版"
        Else
            If インストールフォルダ = 現在のフォルダ Then
                Me.MenuItem11.Text = "パッケージ　     " & "インストーラ版"
            Else
                Me.MenuItem11.Text = "パッケージ　　   " & "非インストーラ版"
            End If
        End If

        ' Despite its name, this first holds the file name without extension; the extension is
        ' appended below only when the result fits.
        Dim ファイルの名前と拡張子 As String
        ファイルの名前と拡張子 = Path.GetFileNameWithoutExtension(ViewerState.FilePath)
        Dim 拡張子が何バイトか As Integer
        Dim 拡張子だけ As String
        拡張子だけ = Path.GetExtension(ViewerState.FilePath)
        ' Names of 8 characters or fewer are shown whole. Longer names are shortened to the
        ' longest prefix whose "～"+extension form fits the label width.
        If Len(ファイルの名前と拡張子) <= 8 Then
            ファイルの名前と拡張子 = ファイルの名前と拡張子 & Path.GetExtension(ViewerState.FilePath)
        Else
            ' A new OptionsForm is created only to read its HintLabel10 font and GeneralTab width
            ' for measuring, then closed.
            Dim hOptionsForm As New OptionsForm
            With hOptionsForm
                ' The 16x16 bitmap only provides a Graphics object for MeasureString; its size
                ' does not limit the measured width.
                Dim hBitmap As New Bitmap(16, 16)
                Dim hGraphics As Graphics = Graphics.FromImage(hBitmap)
                Dim strFont As Font = .HintLabel10.Font
                Dim strSize As SizeF
                Dim int As Integer
                Dim int2 As Integer
                Dim s As String
                int = Len(ファイルの名前と拡張子)
                For int2 = int To 1 Step -1
                    ' Example: "holiday_photo" with ".png" at int2 = 7 gives "holiday～.png". The
                    ' test text also includes the menu caption and a trailing "％", so the margin
                    ' is included in the width.
                    s = Mid(ファイルの名前と拡張子, 1, int2) & "～" & 拡張子だけ
                    strSize = hGraphics.MeasureString("画像名　　   　  " & s & "％", strFont)
                    If strSize.Width <= .GeneralTab.Width - .HintLabel10.Left Then
                        ' If the very first (full-length) candidate fits, the whole name plus
                        ' extension is used without "～".
                        If int2 = int Then
                            ファイルの名前と拡張子 = ファイルの名前と拡張子 & 拡張子だけ
                        Else
                            ファイルの名前と拡張子 = s
                        End If
                        ' Setting int2 to -1 ends the For loop at its next step, so the first
                        ' fitting candidate wins. If no length down to 1 fits, the name stays
                        ' without its extension.
                        int2 = -1
                    End If
                Next
                hGraphics.Dispose()
                hBitmap.Dispose()
            End With
            hOptionsForm.Close()
        End If


        ' This holds the image's folder path, which is then abbreviated for display.
        Dim ファイルの名前 As String
        ファイルの名前 = Path.GetDirectoryName(ViewerState.FilePath)
        拡張子が何バイトか = Len(ファイルの名前)


        ' Folder paths longer than 7 characters are shown as "～\" plus the last folder name, cut
        ' to 16 characters (12 with a drive prefix) and followed by "～". Example:
        ' "D:\pictures\travel\summer_vacation_trip" becomes "D:\～\summer_vacat～".
        If Len(ファイルの名前) > 7 Then
            Dim 付け足し As String
            付け足し = ""
            Dim 付け足す数 As Integer

            付け足す数 = 0
            ' Paths that do not start with "C:\" keep their first three characters as a prefix,
            ' and 4 characters of the name allowance are given to that prefix.
            If Mid(ファイルの名前, 1, 3) <> "C:\" Then
                付け足し = Mid(ファイルの名前, 1, 3)
                付け足す数 = 4
            End If

            ファイルの名前 = Path.GetFileName(ファイルの名前)
            If Len(ファイルの名前) > 16 - 付け足す数 Then
                ファイルの名前 = Mid(ファイルの名前, 1, 16 - 付け足す数) & "～"
            End If
            ファイルの名前 = "～" & "\" & ファイルの名前
            If (付け足し <> "") Then ファイルの名前 = 付け足し & ファイルの名前
        End If

        ' Both texts are set only on the rebuild path; calls with an unchanged path keep the
        ' previous texts.
        Me.MenuItem16.Text = "画像名　　   　  " & ファイルの名前と拡張子
        Me.MenuItem17.Text = "格納フォルダ　　 " & ファイルの名前

メニュー状態の更新:

        ' The main flag is True only when nothing is selected and neither IsCommandHidden nor
        ' ColorTables.IsInverted is set.
        Dim 差分ボタンの有効無効 As Boolean
        差分ボタンの有効無効 = Not HasSelection
        If ViewerState.IsCommandHidden = True Then '範囲選択で開く--なら
            差分ボタンの有効無効 = False
        End If
        If ColorTables.IsInverted = True Then 'スタートアップフォルダーを指定して起動するとき
            差分ボタンの有効無効 = False
        End If

        ' Items 242/203 and 303,373/533 get opposite visibility, so exactly one item of each group
        ' is shown for a given flag.
        AreControlsEnabled = 差分ボタンの有効無効
        MenuItem672.Enabled = 差分ボタンの有効無効
        MenuItem682.Enabled = 差分ボタンの有効無効
        MenuItem013.Enabled = 差分ボタンの有効無効
        MenuItem652.Enabled = 差分ボタンの有効無効
        MenuItem023.Enabled = 差分ボタンの有効無効
        MenuItem242.Visible = 差分ボタンの有効無効
        MenuItem203.Visible = Not 差分ボタンの有効無効

        MenuItem303.Visible = 差分ボタンの有効無効
        MenuItem373.Visible = 差分ボタンの有効無効
        MenuItem533.Visible = Not 差分ボタンの有効無効

        ' While IsCursorLoading is set, these four items are hidden after the flag has been
        ' applied, overriding any visibility given above.
        If ViewerState.IsCursorLoading = True Then
            Me.MenuItem33.Visible = False
            Me.MenuItem34.Visible = False
            Me.MenuItem373.Visible = False
            Me.MenuItem153.Visible = False
        End If

        If ViewerState.IsCommandHidden = True Then
            差分ボタンの有効無効 = False
        End If
        If ColorTables.IsInverted = True Then
            差分ボタンの有効無効 = False
        End If

        ' AreNavigationEnabled takes the flag before the fade check, so IsFadeEnabled only affects
        ' items 622, 64, 61 and 65.
        AreNavigationEnabled = 差分ボタンの有効無効

        If ViewerState.IsFadeEnabled = True Then
            差分ボタンの有効無効 = False
        End If

        MenuItem622.Enabled = 差分ボタンの有効無効
        MenuItem64.Enabled = 差分ボタンの有効無効
        MenuItem61.Enabled = 差分ボタンの有効無効
        MenuItem65.Visible = 差分ボタンの有効無効

        ' Items 672, 013, 682 and 023 were set from the first flag above; these later assignments
        ' decide their final state, so only IsCursorCustom matters for them.
        Dim 変形ボタン有効無効 As Boolean = True

        If ViewerState.IsCursorCustom = True Then 変形ボタン有効無効 = False

        MenuItem672.Enabled = 変形ボタン有効無効
        MenuItem013.Enabled = 変形ボタン有効無効
        MenuItem682.Enabled = 変形ボタン有効無効
        MenuItem023.Enabled = 変形ボタン有効無効

        ' Item 622 is also reassigned here. Cropping is offered only when ImageDisabled is at
        ' least 100 pixels on both sides. Example: 120x80 disables it with the "too small" text,
        ' and a custom cursor disables it in any case.
        If ViewerState.ImageDisabled.Width >= 100 And ViewerState.ImageDisabled.Height >= 100 Then
            MenuItem622.Enabled = True
            MenuItem622.Text = "切り抜き"
        Else
            MenuItem622.Enabled = False
            MenuItem622.Text = "小さすぎて切り抜けず"
        End If

        If ViewerState.IsCursorCustom = True Then MenuItem622.Enabled = False

    End Sub

    ''' <summary>
    ''' 画面を再表示する
    ''' </summary>
    Private Sub OnSlideshowStart(sender As Object, e As EventArgs)
        ' All pointer and key flags are cleared so no drag or key state carries into the redraw.
        ' IsPasteToolFound is set again so that OnContextMenuOpening runs its syncing.
        ViewerState.IsPointerMoved = True
        ViewerState.IsMouseDown = False
        ViewerState.IsKeyDown = False
        ViewerState.IsModifierDown = False
        ViewerState.IsCursorFrozen = False
        ViewerState.IsPasteToolFound = True

        ' CenterIndex becomes the entry about half the list ahead of the current one, wrapping by
        ' the last index. Example: 9 entries give last index 8 and offset 4, and current 6 gives
        ' 10, then 10 - 8 = 2. Lists of two or fewer entries, including an empty one, give 0.
        CheckpointIndex = ViewerState.ThumbnailInstance.CurrentIndex
        Dim 何枚後ろ As Integer
        Dim あと何枚 As Integer
        Dim 次の次 As Integer
        あと何枚 = ViewerState.ThumbnailInstance.Entries.Length - 1
        何枚後ろ = Int(あと何枚 / 2)
        次の次 = CheckpointIndex + 何枚後ろ
        If 次の次 > あと何枚 Then
            次の次 = 次の次 - あと何枚
        End If
        If あと何枚 <= 1 Then 次の次 = 0

        CenterIndex = 次の次
        IsAltMode = False
        Me.DisplayPictureBox.ContextMenuStrip = Me.ViewerContextMenu
        IsEditing = False
        Redraw()


    End Sub

    ''' <summary>
    ''' Each zoom item reacts on MouseDown and only sets Zoom; RecalculateView then limits that
    ''' factor and places the image.
    ''' </summary>
    Public Sub OnZoom400Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Zoom400Item.MouseDown
        Zoom = 4
        RecalculateView()
    End Sub
    ''' <summary>
    ''' The power items scale from _baseZoom: exponent 3 here, and 1, -1 and -3 below.
    ''' </summary>
    Public Sub OnZoomPow3Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ZoomPow3Item.MouseDown
        Zoom = _baseZoom ^ 3
        RecalculateView()
    End Sub
    Public Sub OnZoom200Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Zoom200Item.MouseDown
        Zoom = _baseZoom ^ 2
        Zoom = 2
        RecalculateView()
    End Sub
    Public Sub OnZoomBaseClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ZoomBaseItem.MouseDown
        Zoom = _baseZoom * 1
        RecalculateView()
    End Sub
    Public Sub OnZoom100Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Zoom100Item.MouseDown
        Zoom = 1
        RecalculateView()
    End Sub
    Public Sub OnZoomInverseClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ZoomInverseItem.MouseDown
        Zoom = _baseZoom ^ -1
        RecalculateView()
    End Sub
    Public Sub OnZoom50Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Zoom50Item.MouseDown
        Zoom = _baseZoom ^ -2
        Zoom = 0.5
        RecalculateView()
    End Sub
    Public Sub OnZoomInverse3Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ZoomInverse3Item.MouseDown
        Zoom = _baseZoom ^ -3
        RecalculateView()
    End Sub
    Public Sub OnZoom25Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Zoom25Item.MouseDown
        Zoom = _baseZoom ^ -4
        Zoom = 0.25
        RecalculateView()
    End Sub
    ''' <summary>
    ''' Works out the displayed width and height and the top-left position from Zoom, and can change
    ''' Zoom to respect the limits. It counts passes in 試行回数 and jumps back to a label to recompute
    ''' after each correction. The result is stored in PanX/PanY and ZoomX/ZoomY before
    ''' ClampViewPosition and Redraw run.
    ''' </summary>
    Public Sub RecalculateView()
        ' The context menu is reset before any size work.
        ResetContextMenu()
        Dim 試行回数 As Integer = 0
        Dim 横幅数 As Integer
        Dim 縦幅数 As Integer
        Dim dpiが96より小さいときに横が足りない時 As Boolean
        Dim dpiが96より小さいときに縦が足りない時 As Boolean
        Dim tiffでdpiが96より小さいときに横が足りない時 As Boolean
        Dim tiffでdpiが96より小さいときに縦が足りない時 As Boolean

        ' A Zoom of -1 or less is replaced by the inverse base zoom and always takes the fitted
        ' path. Otherwise the fitted path is used only while IsFitted is True.
        If Zoom <= -1 Then
            Zoom = _baseZoom ^ -1
        Else
            If ViewerState.IsFitted = False Then GoTo 拡張子がtiffの時
        End If
' Fitted path: sizes are relative to the area SearchEnd x ReplaceCount, so Zoom 1 fills the area
' along its tighter side.
SanbaiLabel:

        試行回数 = 試行回数 + 1
        ' 倍率 and 偏り are the image's width and height ratios to the area; the larger one decides
        ' which side is bound to the area.
        Dim 倍率 As Single
        Dim 偏り As Single
        倍率 = ViewerState.ImageHover.Width / ViewerState.SearchEnd
        偏り = ViewerState.ImageHover.Height / ViewerState.ReplaceCount

        Dim 横偏り As Boolean = False
        ' Example: an image of 1600x900 in an area of 800x600 gives ratios 2 and 1.5, so it is
        ' bound by width. Zoom 1 then gives 800x450, and the Integer assignment rounds fractions.
        If 倍率 > 偏り Then
            横幅数 = ViewerState.ImageHover.Width * Zoom / ViewerState.ImageHover.Width * ViewerState.SearchEnd
            縦幅数 = ViewerState.ImageHover.Height * Zoom / ViewerState.ImageHover.Width * ViewerState.SearchEnd
            横偏り = True
        Else
            横幅数 = ViewerState.ImageHover.Width * Zoom / ViewerState.ImageHover.Height * ViewerState.ReplaceCount
            縦幅数 = ViewerState.ImageHover.Height * Zoom / ViewerState.ImageHover.Height * ViewerState.ReplaceCount
            横偏り = False
        End If

        Dim 関数1, 関数2, 関数3, 関数4 As Single

        ' From the second pass, a size still above a screen maximum takes the smaller of the
        ' width-bound and height-bound candidates. Example: with 1600x900 and 800x600 the widths
        ' are 800 and about 1067, so the 800x450 pair is kept.
        If (横幅数 > ViewerState.ScreenWidthMax Or 縦幅数 > ViewerState.ScreenHeightMax) And 試行回数 >= 2 Then
            関数1 = ViewerState.ImageHover.Width * Zoom / ViewerState.ImageHover.Width * ViewerState.SearchEnd
            関数2 = ViewerState.ImageHover.Height * Zoom / ViewerState.ImageHover.Width * ViewerState.SearchEnd
            関数3 = ViewerState.ImageHover.Width * Zoom / ViewerState.ImageHover.Height * ViewerState.ReplaceCount
            関数4 = ViewerState.ImageHover.Height * Zoom / ViewerState.ImageHover.Height * ViewerState.ReplaceCount
            If 関数1 <= 関数3 Then
                横幅数 = 関数1
                縦幅数 = 関数2
            Else
                横幅数 = 関数3
                縦幅数 = 関数4
            End If
        End If
        ' The image is centred in the area and then shifted by the SearchHits and SearchStart
        ' offsets; an 800-wide image in an 800-wide area starts at SearchHits.
        Dim 位置1, 位置2 As Integer
        位置1 = ViewerState.SearchEnd / 2 - 横幅数 / 2 + ViewerState.SearchHits
        位置2 = ViewerState.ReplaceCount / 2 - 縦幅数 / 2 + ViewerState.SearchStart


        Dim おおもとの画像の幅 As Integer = ViewerState.ImageHover.Width
        Dim おおもとの画像の高さ As Integer = ViewerState.ImageHover.Height

        ' When LayoutColumns or LayoutRows is 96 or less, one axis flag is set. It is the width
        ' flag when LayoutColumns is not larger, otherwise the height flag. The matching flag
        ' stops the minimum-size retry below.
        Dim dpiが96より小さい As Boolean = False
        If ViewerState.LayoutColumns <= 96 Or ViewerState.LayoutRows <= 96 Then
            dpiが96より小さい = True

            If ViewerState.LayoutColumns <= ViewerState.LayoutRows Then
                dpiが96より小さいときに横が足りない時 = True
            Else
                dpiが96より小さいときに縦が足りない時 = True
            End If
        End If


        Dim 新しい固定倍率 As Single = 0
        Dim 新しい固定倍率2 As Single = 0

        ' Below the minimum BlinkRate in width, Zoom is reset to BlinkRate/SearchEnd and the pass
        ' repeats. After four passes, or with the width flag set, the size is set directly
        ' instead. Example: BlinkRate 200 with a 1600x900 image and PanY >= PanX gives 200x112.
        If 横幅数 < ViewerState.BlinkRate Then
            Zoom = ViewerState.BlinkRate / ViewerState.SearchEnd
            新しい固定倍率 = ViewerState.BlinkRate / ViewerState.SearchEnd

            If 試行回数 > 4 Or dpiが96より小さいときに横が足りない時 = True Then
                If ViewerState.PanY >= ViewerState.PanX Then
                    横幅数 = ViewerState.BlinkRate
                    縦幅数 = おおもとの画像の高さ / おおもとの画像の幅 * 横幅数
                Else
                    縦幅数 = ViewerState.BlinkRate
                    横幅数 = おおもとの画像の幅 / おおもとの画像の高さ * 縦幅数
                End If
            Else
                GoTo SanbaiLabel
            End If

        ElseIf 縦幅数 < ViewerState.BlinkRate Then
            Zoom = ViewerState.BlinkRate / ViewerState.ReplaceCount
            新しい固定倍率2 = ViewerState.BlinkRate / ViewerState.ReplaceCount

            If 試行回数 > 4 Or dpiが96より小さいときに縦が足りない時 = True Then
                If ViewerState.PanY >= ViewerState.PanX Then
                    横幅数 = ViewerState.BlinkRate
                    縦幅数 = おおもとの画像の高さ / おおもとの画像の幅 * 横幅数
                Else
                    縦幅数 = ViewerState.BlinkRate
                    横幅数 = おおもとの画像の幅 / おおもとの画像の高さ * 縦幅数
                End If
            Else
                GoTo SanbaiLabel
            End If

        End If

        新しい固定倍率 = 0
        新しい固定倍率2 = 0

        ' A size over a screen maximum sets Zoom so that the side equals the maximum. Passes 2 to
        ' 4 retry at once; the first pass goes on to the combined selection below.
        If 横幅数 > ViewerState.ScreenWidthMax Then
            Zoom = ViewerState.ScreenWidthMax / ViewerState.SearchEnd
            新しい固定倍率 = ViewerState.ScreenWidthMax / ViewerState.SearchEnd
            If 4 >= 試行回数 And 試行回数 >= 2 Then GoTo SanbaiLabel
        End If
        ' The height limit is checked even when the width limit already fired, so both ratios can
        ' be present for the selection below.
        If 縦幅数 > ViewerState.ScreenHeightMax Then
            Zoom = ViewerState.ScreenHeightMax / ViewerState.ReplaceCount
            新しい固定倍率2 = ViewerState.ScreenHeightMax / ViewerState.ReplaceCount
            If 4 >= 試行回数 And 試行回数 >= 2 Then GoTo SanbaiLabel
        End If

        ' When both sides were capped, the first pass keeps the larger ratio and later passes keep
        ' the smaller. Any of the first four passes that capped a side loops back to SanbaiLabel.
        ' A pass within both screen limits, or any later pass, reaches 抜け出せ.
        If (新しい固定倍率 + 新しい固定倍率2 > 0) Then
            If 新しい固定倍率 = 0 Then
                Zoom = 新しい固定倍率2
            ElseIf 新しい固定倍率2 = 0 Then
                Zoom = 新しい固定倍率
            Else
                If 試行回数 = 1 Then
                    If 新しい固定倍率 >= 新しい固定倍率2 Then
                        Zoom = 新しい固定倍率
                    Else
                        Zoom = 新しい固定倍率2
                    End If
                Else
                    If 新しい固定倍率 <= 新しい固定倍率2 Then
                        Zoom = 新しい固定倍率
                    Else
                        Zoom = 新しい固定倍率2
                    End If
                End If
            End If
            If 試行回数 <= 4 Then GoTo SanbaiLabel
        End If

        ' The fitted path ends here and skips the unfitted path.
        GoTo 抜け出せ

拡張子がtiffの時:
        試行回数 = 試行回数 + 1
        横幅数 = ViewerState.ImageDisabled.Width * Zoom
        縦幅数 = ViewerState.ImageDisabled.Height * Zoom
        位置1 = ViewerState.SearchEnd / 2 - 横幅数 / 2 + ViewerState.SearchHits
        位置2 = ViewerState.ReplaceCount / 2 - 縦幅数 / 2 + ViewerState.SearchStart
        ' The unfitted path uses the same axis flags, derived from LayoutColumns and LayoutRows,
        ' to skip the minimum-size retry.
        Dim tiffでdpiが96より小さい As Boolean = False
        If ViewerState.LayoutColumns <= 96 Or ViewerState.LayoutRows <= 96 Then
            tiffでdpiが96より小さい = True
            If ViewerState.LayoutColumns <= ViewerState.LayoutRows Then
                tiffでdpiが96より小さいときに横が足りない時 = True
            Else
                tiffでdpiが96より小さいときに縦が足りない時 = True
            End If
        End If
        ' On the unfitted path, size is ImageDisabled times Zoom. A width of 1000 with
        ' ScreenWidthMax 800 gives Zoom 0.8 and then 800 on the next pass. The minimum check runs
        ' before the maximum check. Each change of Zoom recomputes from the label, except a cap
        ' after the fourth pass.
        If 横幅数 < ViewerState.BlinkRate Then
            ' Example: ImageDisabled width 50 and BlinkRate 200 give Zoom 4, so the next pass
            ' yields width 200. With the width flag set, the pass continues with the small width
            ' unchanged.
            Zoom = CDbl(ViewerState.BlinkRate) / ViewerState.ImageDisabled.Width
            If tiffでdpiが96より小さいときに横が足りない時 = False Then
                GoTo 拡張子がtiffの時
            End If
        End If
        ' The height minimum is checked separately, so a pass can change Zoom for the width and
        ' then again for the height before jumping.
        If 縦幅数 < ViewerState.BlinkRate Then
            Zoom = CDbl(ViewerState.BlinkRate) / ViewerState.ImageDisabled.Height
            If tiffでdpiが96より小さいときに縦が足りない時 = False Then
                GoTo 拡張子がtiffの時
            End If
        End If


        ' Only one side is capped per pass, width first; a size within both maxima leaves the
        ' loop.
        If 横幅数 > ViewerState.ScreenWidthMax Then
            Zoom = ViewerState.ScreenWidthMax / ViewerState.ImageDisabled.Width
        ElseIf 縦幅数 > ViewerState.ScreenHeightMax Then
            Zoom = ViewerState.ScreenHeightMax / ViewerState.ImageDisabled.Height
        Else
            GoTo 抜け出せ
        End If

        ' From the fifth pass on, control falls through to 抜け出せ with the size computed on that
        ' pass.
        If 試行回数 <= 4 Then GoTo 拡張子がtiffの時

抜け出せ:


        ' Any negative position or a size beyond SelectedIndex or PreviousIndex counts as
        ' overflow. In that case MenuItem54 is checked, IsFadeEnabled is set and the canvas is
        ' refreshed.
        Dim はみ出してた As Boolean
        はみ出してた = False
        If 位置1 < 0 Then はみ出してた = True
        If 位置2 < 0 Then はみ出してた = True
        If 横幅数 > ViewerState.SelectedIndex Then はみ出してた = True
        If 縦幅数 > ViewerState.PreviousIndex Then はみ出してた = True

        If はみ出してた = True Then
            Me.MenuItem54.Checked = True 'チェックON
            ViewerState.IsFadeEnabled = True
            App.Settings.Core.Imaging2.CanvasController.RefreshWithoutConversion()
        End If

        ' When the size reaches within 3 pixels of both limits, the image is centred on those
        ' limits without the area offsets. Example: limit 1000 and width 998 give position 1.
        If 横幅数 >= ViewerState.SelectedIndex - 3 And 縦幅数 >= ViewerState.PreviousIndex - 3 Then
            位置1 = ViewerState.SelectedIndex / 2 - 横幅数 / 2
            位置2 = ViewerState.PreviousIndex / 2 - 縦幅数 / 2
        End If

        ' The stored size and position are what FitImageToWindow, OnResetLayout and the redraw
        ' also read and write.
        ViewerState.PanX = 横幅数
        ViewerState.PanY = 縦幅数

        ViewerState.ZoomX = 位置1
        ViewerState.ZoomY = 位置2
        ClampViewPosition()

        ' Panning, lock and loaded flags are cleared, together with the input flags below, before
        ' the redraw.
        IsPanning = False
        IsLocked = False

        IsImageLoaded = False

        ViewerState.IsPointerMoved = False : ViewerState.IsMouseDown = False : ViewerState.IsModifierDown = False : ViewerState.IsKeyDown = False
        Redraw()
    End Sub
    ''' <summary>
    ''' Returns True when the image is judged mostly transparent by its AlphaMax or by a grid of
    ''' sampled alpha values.
    ''' </summary>
    Public Function IsMostlyTransparent() As Boolean

        ' Images under 70 pixels on either side are never reported as transparent.
        If ViewerState.ImageHover.Width < 70 Or ViewerState.ImageHover.Height < 70 Then
            IsMostlyTransparent = False
            Exit Function
        End If
        ' An AlphaMax under 200 answers True without sampling.
        If ViewerState.AlphaMax < 200 Then
            IsMostlyTransparent = True
            Exit Function
        End If
        Dim 黒い個数 As Integer = 0
        Dim 白い点数 As Double
        Dim アルファ値合計 As Integer = 0
        ' The loops run 0 To 24 on each axis, so 25 x 25 = 625 points are sampled, including the
        ' last row and column.
        Dim 分割数 As Integer = 24
        For キー添字X As Integer = 0 To 分割数
            For キー添字Y As Integer = 0 To 分割数
                ' Example: width 97 gives a step of 96/24 = 4, so x takes 0, 4, ... 96.
                Dim キー元_X As Integer = Int((ViewerState.ImageHover.Width - 1) / 分割数 * キー添字X)
                Dim キー元_Y As Integer = Int((ViewerState.ImageHover.Height - 1) / 分割数 * キー添字Y)
                Dim アルファ値 As Integer
                Dim エラーのとき As Exception
                Try
                    ' A pixel that GetPixel cannot read counts as fully opaque (255).
                    Dim キー色 As Color = ViewerState.ImageHover.GetPixel(キー元_X, キー元_Y)
                    アルファ値 = キー色.A
                Catch ex As Exception
                    エラーのとき = ex
                    アルファ値 = 255
                End Try
                If アルファ値 < 200 Then
                    黒い個数 = 黒い個数 + 1
                End If
                アルファ値合計 = アルファ値合計 + アルファ値
            Next
        Next
        白い点数 = (アルファ値合計 / (分割数 + 1)) / (分割数 + 1)
        ' The mean alpha is the sum divided by 25 twice. Example: 300 points at 0 and 325 at 255
        ' give 82875/625 = 132.6, so the image counts as transparent.
        If 白い点数 < 200 Then
            IsMostlyTransparent = True
        Else
            IsMostlyTransparent = False
        End If
    End Function

    ''' <summary>
    ''' Sets the image to 70% of the area along its tighter side and centres it with the UndoDepth
    ''' and RedoDepth offsets. Zoom is not changed.
    ''' </summary>
    Public Sub FitImageToWindow()
        ViewerState.IsPointerMoved = False
        ViewerState.ViewerWindowInstance.IsDragging2 = False
        ' Both branches reach the same choice. When the area's aspect is at least the image's, the
        ' height-fit block SanbaiLabel runs; otherwise the width-fit block 横に合わせる runs.
        If ViewerState.SelectedIndex < ViewerState.PreviousIndex Then GoTo 縦長なら
横長なら:
        If Not (ViewerState.SearchEnd / ViewerState.ReplaceCount >= ViewerState.ImageHover.Width / ViewerState.ImageHover.Height) Then GoTo 横に合わせる
SanbaiLabel:
        ' Small images are enlarged to 70% of the area height, and tall ones are reduced to it.
        ' Only an image wider than 70% of the area width is fitted to width. Example: an area of
        ' 800x600 and an image of 400x600 give 280x420.
        If ViewerState.ImageHover.Width <= ViewerState.SearchEnd * 0.7 And ViewerState.ImageHover.Height <= ViewerState.ReplaceCount * 0.7 Then
            ViewerState.PanX = ViewerState.ImageHover.Width / ViewerState.ImageHover.Height * ViewerState.ReplaceCount * 0.7
            ViewerState.PanY = ViewerState.ImageHover.Height / ViewerState.ImageHover.Height * ViewerState.ReplaceCount * 0.7
        ElseIf ViewerState.ImageHover.Height > ViewerState.ReplaceCount * 0.7 Then
            ViewerState.PanX = ViewerState.ImageHover.Width / ViewerState.ImageHover.Height * ViewerState.ReplaceCount * 0.7
            ViewerState.PanY = ViewerState.ImageHover.Height / ViewerState.ImageHover.Height * ViewerState.ReplaceCount * 0.7
        ElseIf ViewerState.ImageHover.Width > ViewerState.SearchEnd * 0.7 Then
            ViewerState.PanX = ViewerState.ImageHover.Width / ViewerState.ImageHover.Width * ViewerState.SearchEnd * 0.7
            ViewerState.PanY = ViewerState.ImageHover.Height / ViewerState.ImageHover.Width * ViewerState.SearchEnd * 0.7
        End If
        ' Continuing the example, ZoomX = 400 - 140 + UndoDepth = 260 + UndoDepth.
        ViewerState.ZoomX = ViewerState.SearchEnd / 2 - ViewerState.PanX / 2 + ViewerState.UndoDepth
        ViewerState.ZoomY = ViewerState.ReplaceCount / 2 - ViewerState.PanY / 2 + ViewerState.RedoDepth
        GoTo 抜け出す
縦長なら:
        If ViewerState.SearchEnd / ViewerState.ReplaceCount >= ViewerState.ImageHover.Width / ViewerState.ImageHover.Height Then
            GoTo SanbaiLabel
        End If
横に合わせる:
        ' This mirrors the block above, with width fitting first and height fitting only when the
        ' height alone is over 70%.
        If ViewerState.ImageHover.Width <= ViewerState.SearchEnd * 0.7 And ViewerState.ImageHover.Height <= ViewerState.ReplaceCount * 0.7 Then
            ViewerState.PanX = ViewerState.ImageHover.Width / ViewerState.ImageHover.Width * ViewerState.SearchEnd * 0.7
            ViewerState.PanY = ViewerState.ImageHover.Height / ViewerState.ImageHover.Width * ViewerState.SearchEnd * 0.7
        ElseIf ViewerState.ImageHover.Width > ViewerState.SearchEnd * 0.7 Then
            ViewerState.PanX = ViewerState.ImageHover.Width / ViewerState.ImageHover.Width * ViewerState.SearchEnd * 0.7
            ViewerState.PanY = ViewerState.ImageHover.Height / ViewerState.ImageHover.Width * ViewerState.SearchEnd * 0.7
        ElseIf ViewerState.ImageHover.Height > ViewerState.ReplaceCount * 0.7 Then
            ViewerState.PanX = ViewerState.ImageHover.Width / ViewerState.ImageHover.Height * ViewerState.ReplaceCount * 0.7
            ViewerState.PanY = ViewerState.ImageHover.Height / ViewerState.ImageHover.Height * ViewerState.ReplaceCount * 0.7
        End If
        ViewerState.ZoomX = ViewerState.SearchEnd / 2 - ViewerState.PanX / 2 + ViewerState.UndoDepth
        ViewerState.ZoomY = ViewerState.ReplaceCount / 2 - ViewerState.PanY / 2 + ViewerState.RedoDepth
        GoTo 抜け出す
抜け出す:

    End Sub
    ''' <summary>
    ''' IsLabelVisible is forced True while ResetToOriginalPosition(0) runs, and only then does it
    ''' take the item's check state for the refresh.
    ''' </summary>
    Public Sub OnShowCheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem56.Click
        ViewerState.IsLabelVisible = True
        App.Settings.Core.Imaging2.CanvasController.ResetToOriginalPosition(0)
        ViewerState.IsLabelVisible = MenuItem56.Checked
        App.Settings.Core.Imaging2.CanvasController.RefreshWithoutConversion()
        PrepareMenuOpen()

        IsLocked = False

    End Sub
    ''' <summary>
    ''' Resizes the image so its shorter side is 200 pixels and snaps its centre to one of three
    ''' zones per axis, chosen by fifths of the area. It then sets the layout menu items and their
    ''' ViewerState flags to fixed values.
    ''' </summary>
    Public Sub OnResetLayout(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem303.Click

        Dim 位置とサイズTitle As String
        Dim CGのサイズ幅, CGのサイズ縦 As Integer
        Dim 抹CSX, 抹CSY As Integer
        Dim 画像幅 As Integer
        Dim 画像高 As Integer

        位置とサイズTitle = "まだ" & vbCrLf & "posx=" & ViewerState.ZoomX & "  posy=" & ViewerState.ZoomY & vbCrLf & "sizex=" & ViewerState.PanX & "  sizey=" & ViewerState.PanY

        画像幅 = ViewerState.ImageHover.Width
        画像高 = ViewerState.ImageHover.Height

        ' Example: 300x600 becomes 200x400, and 600x300 becomes 400x200.
        If 画像幅 <= 画像高 Then
            CGのサイズ幅 = 画像幅 / 画像幅 * 200
            CGのサイズ縦 = 画像高 / 画像幅 * 200
        Else
            CGのサイズ幅 = 画像幅 / 画像高 * 200
            CGのサイズ縦 = 画像高 / 画像高 * 200
        End If

        位置とサイズTitle = 位置とサイズTitle & vbCrLf & "_画像CG.Width=" & CGのサイズ幅 & "  _画像CG.Height=" & CGのサイズ縦

        抹CSX = CInt(ViewerState.ZoomX + ViewerState.PanX / 2) : 抹CSY = CInt(ViewerState.ZoomY + ViewerState.PanY / 2)

        ' A centre in the left two fifths moves to half the width plus 20 pixels from the left
        ' edge. One in the right two fifths moves the same distance from the right edge, and
        ' anything else is centred. Example: SearchEnd 1000, centre 300 and width 200 give 120 +
        ' SearchHits.
        If 抹CSX < ViewerState.SearchEnd / 5 * 2 Then

            抹CSX = 0 + CGのサイズ幅 / 2 + 20 + ViewerState.SearchHits

        ElseIf ViewerState.SearchEnd / 5 * 3 < 抹CSX Then

            抹CSX = ViewerState.SearchEnd - CGのサイズ幅 / 2 - 20 + ViewerState.SearchHits

        Else

            抹CSX = ViewerState.SearchEnd / 2 + ViewerState.SearchHits

        End If


        ' The vertical zone uses ReplaceCount and SearchStart in the same way.
        If 抹CSY < ViewerState.ReplaceCount / 5 * 2 Then

            抹CSY = 0 + CGのサイズ縦 / 2 + 20 + ViewerState.SearchStart

        ElseIf ViewerState.ReplaceCount / 5 * 3 < 抹CSY Then

            抹CSY = ViewerState.ReplaceCount - CGのサイズ縦 / 2 - 20 + ViewerState.SearchStart

        Else

            抹CSY = ViewerState.ReplaceCount / 2 + ViewerState.SearchStart

        End If

        ' The corner is recovered from the snapped centre minus half the new size.
        ViewerState.PanX = CGのサイズ幅 : ViewerState.PanY = CGのサイズ縦
        ViewerState.ZoomX = 抹CSX - CGのサイズ幅 / 2
        ViewerState.ZoomY = 抹CSY - CGのサイズ縦 / 2

        位置とサイズTitle = 位置とサイズTitle & vbCrLf & "まだ" & vbCrLf & "posx=" & ViewerState.ZoomX & "  posy=" & ViewerState.ZoomY & vbCrLf & "sizex=" & ViewerState.PanX & "  sizey=" & ViewerState.PanY

        ViewerState.IsPasteFaded = True

        ' BlinkRate, the minimum size that RecalculateView keeps, is set to 200 to match the new
        ' short side.
        ViewerState.BlinkRate = 200

        ' The menu checks are set first and then copied into ViewerState, so the flags and the
        ' menu agree.
        MenuItem072.Checked = False : MenuItem083.Checked = True : MenuItem092.Checked = False
        ViewerState.IsPointerMoved = False : ViewerState.IsMouseDown = False : ViewerState.IsKeyDown = False : ViewerState.IsModifierDown = False : ViewerState.IsCursorFrozen = False
        MenuItem293.Checked = True : MenuItem313.Checked = True : MenuItem323.Checked = True : MenuItem333.Checked = True
        MenuItem353.Checked = True : MenuItem343.Checked = False
        MenuItem54.Checked = False

        ViewerState.IsLegacyMode = MenuItem293.Checked : ViewerState.IsPrecise = MenuItem313.Checked : ViewerState.IsAnchored = MenuItem323.Checked : ViewerState.IsPinned = MenuItem333.Checked
        ViewerState.IsStretched = MenuItem353.Checked : ViewerState.IsCentered = MenuItem343.Checked : ViewerState.IsFadeEnabled = MenuItem54.Checked

        App.Settings.Core.Imaging2.CanvasController.ScaleCoordinates(ViewerState.ImageHover)

        ' OnRefreshRequested runs before Redraw, so the redraw uses the refreshed state.
        OnRefreshRequested(sender, e)
        Redraw()
    End Sub

    ''' <summary>
    ''' The ViewerState flag follows HistoryMenuItem, and MenuItem483 mirrors it. IsFrameRefreshed
    ''' is only set when the option turns on, never cleared here.
    ''' </summary>
    Private Sub OnPinToggled(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles T一巡のみToolStripMenuItem.Click
        ViewerState.IsHistoryEnabled = HistoryMenuItem.Checked
        MenuItem483.Checked = ViewerState.IsHistoryEnabled
        If ViewerState.IsHistoryEnabled = True Then
            IsFrameRefreshed = True
        End If
        App.Settings.Core.Imaging2.CanvasController.RefreshWithoutConversion()
        ' Clearing IsCaptureSaved undoes the True that OnContextMenuOpening sets; the other
        ' toggles and closing the menu do the same.
        ViewerState.IsCaptureSaved = False
    End Sub

    Private Sub OnStatusBarToggled(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles T番号表示ToolStripMenuItem.Click
        ' This works like OnPinToggled for the tracking option, with MenuItem493 as the mirror.
        ViewerState.IsTrackingEnabled = TrackingMenuItem.Checked
        MenuItem493.Checked = ViewerState.IsTrackingEnabled
        App.Settings.Core.Imaging2.CanvasController.RefreshWithoutConversion()
        ViewerState.IsCaptureSaved = False
    End Sub

    ''' <summary>
    ''' Enters edit mode. Unlike the other resets, IsMouseDown is set True here.
    ''' </summary>
    Private Sub OnEditModeClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Tスライドショー終了ToolStripMenuItem.Click
        ApplyMenuLayout()
        IsEditing = True
        ViewerState.IsCaptureSaved = False
        ViewerState.IsSaveFolderSet = False
        ' With IsPasteToolFound False, OnContextMenuOpening returns before syncing any item;
        ' OnSlideshowStart sets it True again.
        ViewerState.IsPasteToolFound = False
        ViewerState.IsPointerMoved = False : ViewerState.IsMouseDown = True : ViewerState.IsKeyDown = False : ViewerState.IsModifierDown = False : ViewerState.IsCursorFrozen = False
        ViewerState.IsRulerShown = True
        ViewerState.ShowWaitCursor()
        ViewerState.ViewerWindowInstance.DisplayPictureBox.Focus()
        ViewerState.ViewerWindowInstance.Redraw()

        ' ApplyLayerLock runs last, after the redraw.
        If ViewerState.IsLayerLocked = True Then
            ApplyLayerLock()
        End If


    End Sub

    ''' <summary>
    ''' Closing the menu clears the IsCaptureSaved flag that opening set.
    ''' </summary>
    Private Sub OnMenuClosed2(sender As Object, e As ToolStripDropDownClosedEventArgs) Handles cms.Closed

        ViewerState.IsCaptureSaved = False

    End Sub

    Private Sub OnMenuClosing2(sender As Object, e As ToolStripDropDownClosingEventArgs)
        Dim [while] As Integer = 0

    End Sub


    Private Sub OnMenuFontLoaded(sender As Object, e As EventArgs)
        Dim txt As Font = ViewerContextMenu.Font
        txt = txt
    End Sub

    ''' <summary>
    ''' Copies the option flags into the menu checks each time the menu opens, unless
    ''' IsPasteToolFound is False.
    ''' </summary>
    Private Sub OnContextMenuOpening(sender As Object, e As CancelEventArgs) Handles cms.Opening
        If ViewerState.IsPasteToolFound = False Then
            Exit Sub
        End If
        ViewerState.IsCaptureSaved = True
        HistoryMenuItem.Checked = ViewerState.IsHistoryEnabled
        TrackingMenuItem.Checked = ViewerState.IsTrackingEnabled

        AltViewOffMenuItem.Checked = Not AltDisplayMode
        AltViewOnMenuItem.Checked = AltDisplayMode

        KeepOnTopMenuItem.Checked = AllowTransparency

        ' The two alternate-view items are shown only while tracking is checked.
        If TrackingMenuItem.Checked = True Then
            AltViewOffMenuItem.Visible = True
            AltViewOnMenuItem.Visible = True
        Else
            AltViewOffMenuItem.Visible = False
            AltViewOnMenuItem.Visible = False
        End If


        ViewerState.ShowWaitCursor()

        ViewerState.IsCursorDefault = False

        ' The menu takes focus only when ClickCount is 0.
        If ViewerState.ClickCount = 0 Then ViewerContextMenu.Focus()


    End Sub

    Private Sub OnKeepOnTopToggled(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles T画面全体ToolStripMenuItem.Click
        ' The item's check goes to AllowTransparency with MenuItem522 as the mirror, while TopMost
        ' is set True whether the item is checked or not.
        AllowTransparency = KeepOnTopMenuItem.Checked
        MenuItem522.Checked = AllowTransparency
        Me.TopMost = True
        IsDirty = False
        App.Settings.Core.Imaging2.CanvasController.RefreshWithoutConversion()
        ViewerState.IsCaptureSaved = False
    End Sub
    ''' <summary>
    ''' Off and On keep the two item pairs opposite: AltViewOff with MenuItem503, and AltViewOn with
    ''' MenuItem513.
    ''' </summary>
    Private Sub OnAlternateViewOff(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Ｔ番号を中央へToolStripMenuItem.Click
        AltDisplayMode = False
        AltViewOffMenuItem.Checked = True
        MenuItem503.Checked = True
        AltViewOnMenuItem.Checked = False
        MenuItem513.Checked = False
        App.Settings.Core.Imaging2.CanvasController.RefreshWithoutConversion()
        ViewerState.IsCaptureSaved = False

    End Sub

    Private Sub OnAlternateViewOn(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Ｔ番号を右下へToolStripMenuItem.Click
        AltDisplayMode = True
        AltViewOffMenuItem.Checked = False
        MenuItem503.Checked = False
        AltViewOnMenuItem.Checked = True
        MenuItem513.Checked = True
        App.Settings.Core.Imaging2.CanvasController.RefreshWithoutConversion()
        ViewerState.IsCaptureSaved = False
    End Sub

    ''' <summary>
    ''' Starts a run over every list slot in whichever viewer window matches IsPasteVisible.
    ''' AutoAdvance is turned on and BlockThreshold is set to 0.
    ''' </summary>
    Public Sub SwitchViewer() Handles MenuItem403.Click
        Dim 強制的にBMPにする As Boolean = True
        ViewerState.IsHistoryEnabled = True
        HistoryMenuItem.Checked = ViewerState.IsHistoryEnabled
        ViewFlags.ItemCount = ViewerState.ThumbnailInstance.EntryCount '2025/04/16 20:19
        ' 全て表示: every picture of the list takes part (the slideshow settings narrow this list).
        ReDim ViewFlags.ActiveSlots(ViewerState.ThumbnailInstance.FilePaths.Length - 1)
        For i As Integer = 0 To ViewFlags.ActiveSlots.Length - 1 : ViewFlags.ActiveSlots(i) = True : Next
        ' The local flag is set True just above, so AlphaMax is capped at 178 on every call
        ' whenever it is 178.5 or more.
        If ViewerState.IsPasteVisible = True Or 強制的にBMPにする = True Then
            If ViewerState.AlphaMax >= 178.5 Then
                ViewerState.AlphaMax = 178
            End If
        End If
        ' Both windows' edit items are disabled first, and only the window that is shown gets its
        ' item back.
        ViewerState.ViewerWindowInstance.EditModeMenuItem.Enabled = False
        ViewerState.SecondViewerInstance.EditModeMenuItem.Enabled = False
        AutoAdvance = True
        ViewerState.IsGridEnabled = False
        ViewerState.HistoryCursor = 0
        BlockThreshold = 0
        ResetClockLayout()

        ' A LayerScale of 2 or less becomes 1; 3 stays 3.
        _doubleClickDistance = ViewerState.LayerScale
        If _doubleClickDistance <= 2 Then _doubleClickDistance = 1

        If ViewerState.IsPasteVisible = True Then
            ViewerState.ViewerWindowInstance.Hide()
            ViewerState.SecondViewerInstance.Show()
            ViewerState.SecondViewerInstance.EditModeMenuItem.Enabled = True
        Else
            ViewerState.SecondViewerInstance.Hide()
            ViewerState.ViewerWindowInstance.Show()
            ViewerState.ViewerWindowInstance.EditModeMenuItem.Enabled = True
        End If
        EditModeMenuItem.Enabled = True
    End Sub

    ''' <summary>
    ''' Each scale item fixes BlockThreshold to a value from 1 to 5 and turns AutoAdvance off,
    ''' unlike SwitchViewer.
    ''' </summary>
    Private Sub OnScaleMode1Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ScaleMode1MenuItem.Click
        AutoAdvance = False : BlockThreshold = 1 : ResetClockLayout()
    End Sub

    Private Sub OnScaleMode2Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ScaleMode2MenuItem.Click
        AutoAdvance = False : BlockThreshold = 2 : ResetClockLayout()
    End Sub

    Private Sub OnScaleMode3Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ScaleMode3MenuItem.Click
        AutoAdvance = False : BlockThreshold = 3 : ResetClockLayout()
    End Sub

    Private Sub OnScaleMode4Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ScaleMode4MenuItem.Click
        AutoAdvance = False : BlockThreshold = 4 : ResetClockLayout()
    End Sub

    Private Sub OnScaleMode5Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ScaleMode5MenuItem.Click
        AutoAdvance = False : BlockThreshold = 5 : ResetClockLayout()
    End Sub

    ''' <summary>
    ''' Randomly permutes the SortOrder values in FrameInfos by swapping each position with a random
    ''' one.
    ''' </summary>
    Public Sub ShuffleOrder()
        Dim カウンター As Integer = 1
        Dim カウント, 変数, 乱数, 回数 As Integer, 要素 As Single
        Dim 加算要素, 最後の値, temp, 配列の元 As Integer, 値, al, bl_x, cl As Integer
        ' Rnd is first called second*10 times, using the current second of the clock, so the
        ' sequence used below starts at a point that depends on that second.
        If 1 = 1 Then
            Dim xx As System.DateTime
            xx = Now
            For 回数 = カウンター To xx.Second * 10
                要素 = Rnd(1)
            Next 回数
        End If
        最後の値 = ViewerState.FrameInfos(ViewerState.PictureEntries.Length - 1).SortOrder
        For カウント = 0 To ViewerState.PictureEntries.Length - 1
            乱数 = Rnd(1) * (ViewerState.PictureEntries.Length + 5)
            Do While 乱数 >= ViewerState.PictureEntries.Length
                If 乱数 >= ViewerState.PictureEntries.Length Then 乱数 = 乱数 - ViewerState.PictureEntries.Length
            Loop
            ' Swapping values rather than assigning them keeps the same set of SortOrder values,
            ' only in a new order.
            al = カウント : bl_x = ViewerState.FrameInfos(乱数).SortOrder : cl = ViewerState.FrameInfos(al).SortOrder
            ViewerState.FrameInfos(乱数).SortOrder = cl : ViewerState.FrameInfos(al).SortOrder = bl_x

        Next カウント

        If 1 = 1 Then
            加算要素 = ViewerState.FrameInfos(ViewerState.PictureEntries.Length - 1).SortOrder
            ' If the last position ends with its original value, it is swapped with the first one,
            ' which changes it whenever those two values differ.
            If 最後の値 = 加算要素 Then
                値 = 0 : 変数 = ViewerState.PictureEntries.Length - 1
                temp = ViewerState.FrameInfos(値).SortOrder
                配列の元 = ViewerState.FrameInfos(変数).SortOrder
                ViewerState.FrameInfos(値).SortOrder = 配列の元
                ViewerState.FrameInfos(変数).SortOrder = temp
            End If
        End If

    End Sub
End Class
