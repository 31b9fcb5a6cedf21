' Handles the main viewer form's menu commands: sizing the layer view, clamping the view position,
' scaling menu fonts, border and brightness presets, image transforms, export to numbered PNG
' files, window option toggles and finishing an edit. Most handlers copy a menu item's checked
' state or a preset value into the shared ViewerState, ask
' App.Settings.Core.Imaging2.CanvasController to apply or save it, then call RedrawView or
' PrepareMenuOpen. UpdateMenuFonts is the central font path: SetEditMode, ShowContextMenuAt and
' the MenuItem53 handler all reach it, and it reads flags such as _fontChanged that those callers
' set beforehand. The export methods rely on BuildUniqueFileName to find a numbered name that is
' free in four folders at once. While the startup screen is shown, the option handlers only record
' state and do not apply it.
Imports System.Runtime.InteropServices
Imports System.IO
Imports System.Threading
Imports System.Drawing.Imaging

Partial Public Class MainForm2
    Inherits Form

    ''' <summary>
    ''' Works out _borderWidth from the current drag or viewport extent and the icon sizes, and may
    ''' switch _isCircleMode off when the span between two clamped positions is too narrow for the
    ''' icons.
    ''' </summary>
    Sub RefreshLayerView()
        ' Static, so it keeps its value across calls on this form: it is True only on the first
        ' call, which is the only call that restores the snapshot taken below.
        Static _isCacheLabelDirty As Boolean = True

        Dim WaruX As Single
        Dim WaruY As Single
        Dim lariX As Single
        Dim lariY As Single
        ' Snapshot of zoom and pan before CheckMaxWidth and the logging call run, so the first
        ' call can put the values back if those calls change them.
        WaruX = ViewerState.ZoomX
        WaruY = ViewerState.ZoomY
        lariX = ViewerState.PanX
        lariY = ViewerState.PanY
        App.Settings.Core.Imaging2.CanvasController.LogCaller("Layerから")

        CheckMaxWidth(ViewerState.ZoomY)

        Dim QQ As Integer
        Dim ww As Integer

        ' The flags are tested in this order, so a moved pointer wins over a held modifier or key.
        ' The modifier and key cases read the same fields. If no flag is set, QQ and ww both stay
        ' 0.
        If ViewerState.IsPointerMoved = True Then
            QQ = ViewerState.SelectStartY
            ww = ViewerState.DragEndY
        ElseIf ViewerState.IsModifierDown = True Then
            QQ = ViewerState.ViewportHeight
            ww = ViewerState.ClipY
        ElseIf ViewerState.IsKeyDown = True Then
            QQ = ViewerState.ViewportHeight
            ww = ViewerState.ClipY
        End If

        Dim Distance As Integer
        Dim DistanceA As Integer
        Dim Abase As Single

        ' Distance is QQ alone, since ww is multiplied by zero. DistanceA is QQ + ww. Both are
        ' clamped to the range 0 to TotalCount.
        Distance = QQ + ww * 0
        If Distance < 0 Then
            Distance = 0
        End If
        DistanceA = QQ + ww
        If DistanceA < 0 Then
            DistanceA = 0

        End If
        If Distance > ViewerState.TotalCount Then Distance = ViewerState.TotalCount
        If DistanceA > ViewerState.TotalCount Then DistanceA = ViewerState.TotalCount
        ' Circle mode is turned off when the clamped span is shorter than six icon widths.
        ' Example: QQ = 100, ww = 400, TotalCount = 300 and IconDisabled.Width = 20 give Distance
        ' 100 and DistanceA 300; 100 + 120 = 220 is below 300, so circle mode is kept. With no
        ' flag set both are 0, so the test turns circle mode off.
        If Distance + ViewerState.IconDisabled.Width * 3 * 2 >= DistanceA Then '条件を満たさない場合skip

            _isCircleMode = False

        End If


        ' The "/ 2 * 2" cancels out, so Abase = ww / 8 / IconHover.Height. Example: ww = 400 and
        ' height 25 give Abase 2, and in circle mode tot is twice IconOpen.Height.
        Abase = ww / 8 / ViewerState.IconHover.Height / 2 * 2
        Dim tot As Integer
        Dim tot1 As Integer
        If _isCircleMode = True Then
            tot = ViewerState.IconOpen.Height * Abase
        Else
            tot = ViewerState.IconHover.Height
        End If
        ' A nonzero history cursor overrides the result above. The factor then comes from
        ' _currentZoom, capped at PreviousIndex, instead of ww, and IconOpen is used whatever the
        ' circle mode.
        If ViewerState.HistoryCursor <> 0 Then
            tot1 = _currentZoom
            If tot1 > ViewerState.PreviousIndex Then
                tot1 = ViewerState.PreviousIndex
            End If
            Abase = tot1 / 8 / ViewerState.IconHover.Height / 2 * 2
            tot = ViewerState.IconOpen.Height * Abase
        End If

        ' tot is an Integer, so the Single product was already rounded to a whole number when it
        ' was assigned.
        _borderWidth = tot

        ' Runs on the first call only. That call ends with the zoom and pan it started with; later
        ' calls keep any change made during the call.
        If _isCacheLabelDirty = True Then
            _isCacheLabelDirty = False
            ViewerState.PanX = lariX
            ViewerState.PanY = lariY
            ViewerState.ZoomX = WaruX
            ViewerState.ZoomY = WaruY
        End If

    End Sub
    ''' <summary>
    ''' Keeps ZoomX and ZoomY inside bounds set by SelectedIndex and PreviousIndex, with PanX and
    ''' PanY as the extents added to them. It does nothing while the pointer, a modifier or a key is
    ''' active, so it never fights an interaction in progress.
    ''' </summary>
    Sub ClampViewPosition()
        If ViewerState.IsPointerMoved = True Or ViewerState.IsModifierDown = True Or ViewerState.IsKeyDown = True Then
            Return
        End If

        ' A 30-unit margin. The upper bound is applied before the lower one, so when the two
        ' conflict the lower bound (ZoomX + PanX at least 30) wins.
        Dim Hosei As Integer
        Hosei = 30
        If ViewerState.ZoomX > (ViewerState.SelectedIndex - Hosei) Then
            ViewerState.ZoomX = ViewerState.SelectedIndex - Hosei
        End If
        If ViewerState.ZoomX + ViewerState.PanX < (0 + Hosei) Then
            ViewerState.ZoomX = -ViewerState.PanX + Hosei
        End If
        If ViewerState.ZoomY > (ViewerState.PreviousIndex - Hosei) Then
            ViewerState.ZoomY = ViewerState.PreviousIndex - Hosei
        End If
        If ViewerState.ZoomY + ViewerState.PanY < (0 + Hosei) Then
            ViewerState.ZoomY = -ViewerState.PanY + Hosei
        End If
        ' Without fading the bounds are stricter: the position is kept at zero or more and its far
        ' edge inside the limit. Example: SelectedIndex 800, PanX 200, ZoomX 900 is first cut to
        ' 770, then to 800 - 200 = 600.
        If ViewerState.IsFadeEnabled = False Then
            If ViewerState.ZoomX < 0 Then
                ViewerState.ZoomX = 0
            End If
            If ViewerState.ZoomX + ViewerState.PanX > ViewerState.SelectedIndex Then
                ViewerState.ZoomX = ViewerState.SelectedIndex - ViewerState.PanX
            End If
            If ViewerState.ZoomY < 0 Then
                ViewerState.ZoomY = 0
            End If

            If ViewerState.ZoomY + ViewerState.PanY > ViewerState.PreviousIndex Then
                ViewerState.ZoomY = ViewerState.PreviousIndex - ViewerState.PanY
            End If


        End If

    End Sub

    ''' <summary>
    ''' UpdateMenuFonts reads MenuItem53.Checked itself, so this handler only triggers it.
    ''' </summary>
    Sub OnRefreshRequested2(sender As Object, e As EventArgs) Handles MenuItem53.Click

        UpdateMenuFonts()

    End Sub
    ''' <summary>
    ''' Setting _fontChanged first makes UpdateMenuFonts apply and save the font settings even when
    ''' the checked state of MenuItem53 has not changed.
    ''' </summary>
    Sub SetEditMode()

        _fontChanged = True
        UpdateMenuFonts()

        ViewerState.ViewerWindowInstance.MainPictureBox.Focus()
        ' The pinned and unpinned cases set CompactMode, the ruler and _isLoaded to opposite
        ' values. Only the pinned case also clears IsCentered.
        If _isPinned = True Then
            CompactMode = False
            ViewerState.IsRulerShown = False
            _isLoaded = True
            IsDirty = False
            IsCentered = False

        Else
            CompactMode = True
            ViewerState.IsRulerShown = True
            _isLoaded = False
            IsDirty = False


        End If

        _isTableFontBold = True

        ' On first run the view is redrawn at once so the new mode shows without waiting for
        ' another trigger.
        If ViewerState.IsFirstRun = True Then
            RedrawView()
        End If
    End Sub
    ''' <summary>
    ''' Moves the layer menu to the viewer window's top-left corner and then refreshes the menu
    ''' fonts through SetEditMode.
    ''' </summary>
    Private Sub ShowContextMenuAt()

        LayerContextMenu.Location = New System.Drawing.Point(ViewerState.ViewerWindowInstance.Left, ViewerState.ViewerWindowInstance.Top)
        ' With no clicks yet, or with MenuItem53 unchecked, one SetEditMode call is enough.
        If ViewerState.ClickCount = 0 Then
            SetEditMode()

        ElseIf ViewerState.ClickCount <> 0 Then
            If ViewerState.ViewerWindowInstance.MenuItem53.Checked = False Then
                SetEditMode()

            Else
                ' When MenuItem53 is checked, the menu is first laid out in the unchecked, scaled
                ' mode and then again in the checked mode. The item ends up checked as it was
                ' before.
                ViewerState.ViewerWindowInstance.MenuItem53.Checked = False
                SetEditMode()
                ViewerState.ViewerWindowInstance.MenuItem53.Checked = True

                SetEditMode()

            End If

        End If
        ' ApplyMenuLayout runs only when the viewer is enabled, after the fonts are final.
        If ViewerState.IsEnabled = True Then
            ApplyMenuLayout()
        End If

    End Sub
    ''' <summary>
    ''' Builds the menu fonts from the screen-size fields and LabelScale and assigns them to the
    ''' menus of both viewer windows and to a fixed set of items. It can save the settings and can
    ''' reopen the context menu. The check state of MenuItem53 chooses between the scaled mode and
    ''' the fixed-size mode driven by _fontSize2.
    ''' </summary>
    Private Sub UpdateMenuFonts()
        Dim GG1 As Boolean
        Dim smp1 As Font
        Dim smp3 As Font
        Dim Ratio As Single
        Dim rp As ViewerState.RectPair
        GG1 = MenuItem53.Checked
        rp = ViewerState.RectPairs(0)
        Dim MojiX1 As Integer
        Dim MojiY1 As Integer
        Dim ca As Integer
        Dim Ratio1 As Single
        Dim fon5 As Font

        ' A change in the check state is recorded so that the settings are applied and saved at
        ' label h1 below.
        If ViewerState.IsLabelItalic <> GG1 Then
            _fontChanged = True

        End If

        ViewerState.IsLabelItalic = GG1
        ' With no font name stored, the context menu's current font family is used and kept.
        If ViewerState.ActionText = "" Then
            ViewerState.ActionText = LayerContextMenu.Font.Name
        End If

        ' The scale is the smaller of PreviousIndex and SelectedIndex divided by 800. Example:
        ' 1920 and 1080 give 1.35, so the 9-point base becomes 12.15 points when LabelScale is 1.
        _fontScale = ViewerState.PreviousIndex / 800

        If ViewerState.SelectedIndex < ViewerState.PreviousIndex Then
            _fontScale = ViewerState.SelectedIndex / 800

        End If


        ' fon5 always uses a fixed font family name, while smp1 follows ActionText. fon5 is later
        ' given only to the MenuItem09 to MenuItem17 group.
        fon5 = New Font("ＭＳ ゴシック", 9 * ViewerState.LabelScale * _fontScale)
        smp1 = New Font(ViewerState.ActionText, 9 * ViewerState.LabelScale * _fontScale)
        ' In checked mode an earlier _fontSize2, if set, replaces the scaled size. The menu height
        ' then follows ReplaceCount minus 50.
        If GG1 = True Then
            MojiX1 = ViewerState.ViewerWindowInstance.LayerContextMenu.Width
            If _fontSize2 <> 0 Then
                smp1 = New Font(ViewerState.ActionText, _fontSize2)
                fon5 = New Font("ＭＳ ゴシック", _fontSize2)
                ViewerState.ViewerWindowInstance.LayerContextMenu.ClientSize = New Size(MojiX1, ViewerState.ReplaceCount - 50)

            End If

        Else
            ca = ViewerState.ViewerWindowInstance.LayerContextMenu.Width
            ' When PreviousIndex is 768 or less, a 7-point base is used and the menus are
            ' shortened. Example: ReplaceCount 768 gives 768 / 1.3 - 50 ≈ 540.8, rounded to 541
            ' when converted for the Size.
            If ViewerState.PreviousIndex <= 768 Then
                smp1 = New Font(ViewerState.ActionText, 7 * ViewerState.LabelScale * _fontScale)
                fon5 = New Font("ＭＳ ゴシック", 7 * ViewerState.LabelScale * _fontScale)
                ViewerState.ViewerWindowInstance.LayerContextMenu.Font = smp1
                ViewerState.ViewerWindowInstance.LayerContextMenu.ClientSize = New Size(ca, ViewerState.ReplaceCount / 1.3 - 50)
                ViewerState.ViewerWindowInstance.MainPictureBox.ContextMenuStrip.ClientSize = New Size(ca, ViewerState.ReplaceCount / 1.3 - 50)
            Else
                smp1 = New Font(ViewerState.ActionText, 9 * ViewerState.LabelScale * _fontScale)
                fon5 = New Font("ＭＳ ゴシック", 9 * ViewerState.LabelScale * _fontScale)
                ViewerState.ViewerWindowInstance.LayerContextMenu.Font = smp1
                ViewerState.ViewerWindowInstance.LayerContextMenu.ClientSize = New Size(ca, ViewerState.ReplaceCount - 50)
                ViewerState.ViewerWindowInstance.MainPictureBox.ContextMenuStrip.ClientSize = New Size(ca, ViewerState.ReplaceCount - 50)

            End If
        End If
        ' _menuFont2 gets its own copy, so it keeps this font even after smp1 is replaced below.
        LayerContextMenu.Font = smp1
        _menuFont2 = smp1.Clone

        ' Unchecked mode skips the _fontSize2 tables and goes straight to the apply, save and
        ' assign steps.
        If ViewerState.IsLabelItalic = False Then
            GoTo h1
        End If
        If ViewerState.ClickCount >= 1 Then
            MojiY1 = 0
        End If
        ' First table, used when SearchEnd reaches ReplaceCount. Its later steps test
        ' PreviousIndex instead of ReplaceCount. If ReplaceCount is over 900 and PreviousIndex is
        ' over 2160, no branch matches and _fontSize2 keeps its earlier value.
        If ViewerState.SearchEnd >= ViewerState.ReplaceCount Then
            Ratio = 1
            If ViewerState.ReplaceCount <= 600 Then

                _fontSize2 = 14.0 * ViewerState.LabelScale * 600 / 800

            ElseIf ViewerState.ReplaceCount <= 800 Then
                _fontSize2 = 16.4 * ViewerState.LabelScale
            ElseIf ViewerState.ReplaceCount <= 900 Then
                _fontSize2 = 17.5 * ViewerState.LabelScale * Ratio
            ElseIf ViewerState.PreviousIndex <= 1080 Then
                _fontSize2 = 19.4 * ViewerState.LabelScale * Ratio
            ElseIf ViewerState.PreviousIndex <= 2000 Then

                _fontSize2 = 36.0 * ViewerState.LabelScale * Ratio
            ElseIf ViewerState.PreviousIndex <= 2160 Then
                _fontSize2 = 40.0 * ViewerState.LabelScale * Ratio
            End If
        Else
            ' Second table, keyed on ReplaceCount only. Example: 600 or less gives 14 × 600 / 800
            ' = 10.5 points times LabelScale.
            Ratio1 = 1
            If ViewerState.ReplaceCount <= 600 Then
                _fontSize2 = 14.0 * ViewerState.LabelScale * 600 / 800

            ElseIf ViewerState.ReplaceCount <= 800 Then
                _fontSize2 = 16.4 * ViewerState.LabelScale
            ElseIf ViewerState.ReplaceCount <= 900 Then
                _fontSize2 = 18.0 * ViewerState.LabelScale * Ratio1
            ElseIf ViewerState.ReplaceCount <= 1080 Then
                _fontSize2 = 19.4 * ViewerState.LabelScale * Ratio1
            ElseIf ViewerState.ReplaceCount <= 1280 Then
                _fontSize2 = 20.3 * ViewerState.LabelScale * Ratio1
            ElseIf ViewerState.ReplaceCount <= 1920 Then
                _fontSize2 = 21.5 * ViewerState.LabelScale * Ratio1
            Else
                ' Above 1920 the size grows linearly. Example: ReplaceCount 3840 gives 21.5 × 2 =
                ' 43 points when LabelScale is 1.
                _fontSize2 = 21.5 * ViewerState.LabelScale * ViewerState.ReplaceCount / 1920
            End If
            ' After at least one click, LabelScale is divided back out, so the size depends only
            ' on ReplaceCount.
            If ViewerState.ClickCount >= 1 Then
                _fontSize2 = _fontSize2 / ViewerState.LabelScale
            End If

        End If


        ' In checked mode the final font takes its family from LabelFont rather than ActionText,
        ' at the size computed above.
        smp1 = New Font(ViewerState.LabelFont.Name, _fontSize2)
        fon5 = New Font("ＭＳ ゴシック", (_fontSize2))
        _menuFont2 = smp1.Clone
        App.Settings.Core.Imaging2.CanvasController.ApplyFontSettings()
h1:
        ' Settings are applied and saved unless this is a double click with no font change. The
        ' checked path may therefore call ApplyFontSettings twice.
        If ViewerState.IsDoubleClick = False Or _fontChanged = True Then
            App.Settings.Core.Imaging2.CanvasController.ApplyFontSettings()
            App.Settings.Core.Imaging2.CanvasController.SaveSettings()

        End If

        ' The same font goes to the matching menus of both viewer instances, so the two windows
        ' stay in step.
        With ViewerState.ViewerWindowInstance
            .LayerContextMenu.Font = smp1
            .FontMenuItemA.Font = smp1
            .FontMenuItemB.Font = smp1
            .FontMenuItemC.Font = smp1

        End With
        MainPictureBox.ContextMenuStrip.Font = smp1
        UpdateAboutInfo()
        MenuItem09.Font = fon5
        MenuItem12.Font = fon5
        MenuItem13.Font = fon5
        MenuItem10.Font = fon5
        MenuItem14.Font = fon5
        MenuItem15.Font = fon5
        MenuItem11.Font = fon5
        MenuItem16.Font = fon5
        MenuItem17.Font = fon5

        With ViewerState.SecondViewerInstance
            .LayerContextMenu.Font = smp1
            .FontMenuItemA.Font = smp1
            .FontMenuItemB.Font = smp1
            .FontMenuItemC.Font = smp1

        End With
        MenuItem382.Font = smp1
        MenuItem392.Font = smp1
        MenuItem402.Font = smp1
        MenuItem442.Font = smp1
        ' These two items get double the point size of the menu font.
        smp3 = New Font(smp1.Name, smp1.Size * 2)
        MenuItem362.Font = smp3
        MenuItem372.Font = smp3
        ' Twice the width its text needs, not twice the width that a previous call left.
        MenuItem442.Width = MenuItem442.GetPreferredSize(Size.Empty).Width * 2
        ' Both flags are cleared before the early returns, so a suspended or startup call still
        ' leaves them reset.
        _isRefreshing = False
        _fontChanged = False

        ' While suspended or while the startup screen shows, only the fonts change; the popup is
        ' not hidden and the menu is not reprepared.
        If Suspended = True Then
            Return

        End If

        If ViewerState.IsStartupShown = True Then


            Return

        End If

        ' _isRefreshing is True only around PrepareMenuOpen and the menu refresh, so code reached
        ' from there can tell that a font refresh is in progress.
        _isRefreshing = True
        PopupPanel.Hide()

        ' Pauses the calling thread for 100 ms before the menu is prepared, in this case only.
        If ViewerState.PasteDepth <= -1 And ViewerState.IsCursorCustom = False Then
            System.Threading.Thread.Sleep(100)


        End If


        PrepareMenuOpen()
        MainPictureBox.ContextMenuStrip.Refresh()
        _isRefreshing = False
        ' On first run with this paste depth, the compact layout is set again after the refresh
        ' and the view is redrawn.
        If ViewerState.PasteDepth <= -1 Then
            If ViewerState.IsFirstRun = True Then
                CompactMode = True
                ViewerState.IsRulerShown = False
                _isLoaded = False
                IsDirty = False
                _isTableFontBold = True
                RedrawView()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Copies the check state into IsSettingsLocked, redraws, reprepares the menu and saves the
    ''' settings.
    ''' </summary>
    Sub OnGridToggled(sender As Object, e As EventArgs) Handles MenuItem573.Click

        ViewerState.IsSettingsLocked = MenuItem573.Checked
        RedrawView()
        PrepareMenuOpen()
        App.Settings.Core.Imaging2.CanvasController.SaveSettings()

    End Sub
    ''' <summary>
    ''' Same copy and redraw as OnGridToggled, but it neither reprepares the menu nor saves.
    ''' </summary>
    Private Sub OnPanelToggled(sender As Object, e As EventArgs)

        ViewerState.IsSettingsLocked = PanelToggleMenuItem.Checked
        RedrawView()

    End Sub
    Private Sub OnPresetZeroClicked(sender As Object, e As EventArgs) Handles PresetZeroMenuItem.Click

        ' Each preset sets its border width, locks the settings and shows the lock on MenuItem573.
        ' Setting Checked in code does not raise Click, so OnGridToggled does not also run.
        ViewerState.BorderWidth = 0
        ViewerState.IsSettingsLocked = True
        MenuItem573.Checked = ViewerState.IsSettingsLocked
        RedrawView()
        App.Settings.Core.Imaging2.CanvasController.SaveSettings()

    End Sub

    Private Sub OnPresetOneClicked(sender As Object, e As EventArgs) Handles PresetOneMenuItem.Click

        ViewerState.BorderWidth = 1
        ViewerState.IsSettingsLocked = True
        MenuItem573.Checked = ViewerState.IsSettingsLocked
        RedrawView()

        App.Settings.Core.Imaging2.CanvasController.SaveSettings()

    End Sub

    Private Sub OnPresetTwoClicked(sender As Object, e As EventArgs) Handles PresetTwoMenuItem.Click
        ViewerState.BorderWidth = 2
        ViewerState.IsSettingsLocked = True
        MenuItem573.Checked = ViewerState.IsSettingsLocked

        RedrawView()

        App.Settings.Core.Imaging2.CanvasController.SaveSettings()

    End Sub
    Sub OnSmoothingChanged(sender As Object, e As EventArgs) Handles MenuItem35.Click
        ViewerState.ThumbnailInstance.IsSmoothing = MenuItem35.Checked

        App.Settings.Core.Imaging2.CanvasController.SaveSettings()
        PrepareMenuOpen()
    End Sub
    Sub OnShadowChanged(sender As Object, e As EventArgs) Handles MenuItem36.Click
        ViewerState.IsSettingsAutoLoad = MenuItem36.Checked
        App.Settings.Core.Imaging2.CanvasController.ApplyAutoLoad()
        App.Settings.Core.Imaging2.CanvasController.SaveSettings()
        PrepareMenuOpen()

    End Sub
    ''' <summary>
    ''' The current maximum alpha is saved in MinAlpha, then moved by 64 and clamped to 15..255.
    ''' Example: from 255 the steps down are 191, 127, 63, then 15 (63 - 64 = -1 is clamped). RedMax
    ''' always follows AlphaMax.
    ''' </summary>
    Private Sub OnBrightnessDown(sender As Object, e As EventArgs) Handles BrightnessDownMenuItem.Click
        Dim MinHosei As Integer
        ViewerState.MinAlpha = ViewerState.AlphaMax
        MinHosei = -64
        MinHosei = MinHosei + ViewerState.MinAlpha
        If MinHosei < 15 Then
            MinHosei = 15
        End If
        If MinHosei > 255 Then
            MinHosei = 255
        End If
        ViewerState.AlphaMax = MinHosei
        ViewerState.RedMax = ViewerState.AlphaMax
        RedrawView()
        PrepareMenuOpen()
    End Sub
    ''' <summary>
    ''' Mirror of OnBrightnessDown. Example: from 15 the steps up are 79, 143, 207, then 255 (271
    ''' clamped).
    ''' </summary>
    Private Sub OnBrightnessUp(sender As Object, e As EventArgs) Handles BrightnessUpMenuItem.Click
        Dim MinHosei As Integer
        ViewerState.MinAlpha = ViewerState.AlphaMax

        MinHosei = 64
        MinHosei = MinHosei + ViewerState.MinAlpha
        If MinHosei < 15 Then
            MinHosei = 15
        End If
        If MinHosei > 255 Then
            MinHosei = 255
        End If
        ViewerState.AlphaMax = MinHosei

        ViewerState.RedMax = ViewerState.AlphaMax

        RedrawView()
        PrepareMenuOpen()
    End Sub
    ''' <summary>
    ''' Each of the three canvas commands sets its own SelectedStarIndex: 3 here, 1 for
    ''' OnTransformClicked and 2 for ApplyAltTransform.
    ''' </summary>
    Sub OnNewCanvasClicked(sender As Object, e As EventArgs) Handles NewCanvasMenuItem.Click

        ResetContextMenu()
        ViewerState.IsRowSelect = False

        ViewerState.SelectedStarIndex = 3

        If ViewerState.ActionIndex = -1 Or True Then

            ' With a custom cursor, the image is masked instead of redrawn. This branch does its
            ' own refresh, redraw, slideshow reset and palette flag, then returns, so the shared
            ' tail below does not run twice.
            If ViewerState.IsCursorCustom = True Then


                ' The mask is a 512×512 white square with a black ellipse touching all four edges,
                ' so it separates the inscribed circle from the corners.
                Dim zp1 As New Bitmap(512, 512)
                Dim Graph As Graphics = Graphics.FromImage(zp1)
                Graph.FillRectangle(Brushes.White, 0, 0, zp1.Width, zp1.Height)
                Graph.FillEllipse(Brushes.Black, 0, 0, zp1.Width, zp1.Height)
                Graph.Dispose()

                ViewerState.ConverterInstance.SetMask(zp1, True)

                ' The masked result replaces ImageHover, with AlphaMax and ActionCount passed
                ' through.
                ViewerState.ImageHover = ViewerState.ConverterInstance.ApplyMask(ViewerState.ImageHover, ViewerState.AlphaMax, ViewerState.ActionCount)


                App.Settings.Core.Imaging2.CanvasController.RefreshCanvas()
                RedrawView()
                ResetSlideshowState()

                ColorTables.IsPaletteDirty = True


                Return
            End If

            ' Without a custom cursor, the new canvas is drawn into ImageHover and the shared tail
            ' below refreshes it.
            App.Settings.Core.Imaging2.CanvasController.DrawNewCanvas(ViewerState.ImageHover)

        Else

            If ViewerState.IsActionUndoable = False Then
                App.Settings.Core.Imaging2.CanvasController.ApplyActionAt(ViewerState.ImageHover, ViewerState.ActionIndex, False)
            Else
                App.Settings.Core.Imaging2.CanvasController.ApplyActionAt(ViewerState.ImageHover, ViewerState.ActionIndex, True)
            End If


        End If

        App.Settings.Core.Imaging2.CanvasController.RefreshCanvas()
        RedrawView()
        ColorTables.IsPaletteDirty = True

        ResetSlideshowState()

    End Sub

    ''' <summary>
    ''' ActionIndex -1 means no stored action, so the plain transform runs. Otherwise the stored
    ''' action is replayed with the undo flag passed on as True or False.
    ''' </summary>
    Sub OnTransformClicked(sender As Object, e As EventArgs) Handles TransformMenuItem.Click

        ResetContextMenu()

        ViewerState.IsRowSelect = False

        ViewerState.SelectedStarIndex = 1

        If ViewerState.ActionIndex <> -1 Then
            If ViewerState.IsActionUndoable = False Then
                App.Settings.Core.Imaging2.CanvasController.ApplyActionAt(ViewerState.ImageHover, ViewerState.ActionIndex, False)
            Else
                App.Settings.Core.Imaging2.CanvasController.ApplyActionAt(ViewerState.ImageHover, ViewerState.ActionIndex, True)
            End If
        Else
            App.Settings.Core.Imaging2.CanvasController.ApplyTransform(ViewerState.ImageHover)

        End If
        ' The slideshow state is reset after the image changes and before the tool bar is shown
        ' again.
        ResetSlideshowState()

        ViewerState.IsToolHidden = False

        App.Settings.Core.Imaging2.CanvasController.RefreshCanvas()
        RedrawView()
        ColorTables.IsPaletteDirty = True

    End Sub

    Public Sub OnAltTransformClicked(sender As Object, e As EventArgs) Handles AltTransformMenuItem.Click
        ApplyAltTransform()

    End Sub
    ''' <summary>
    ''' Same flow as OnTransformClicked but with the alternate transform. Here the slideshow state
    ''' is reset both before and after the change.
    ''' </summary>
    Private Sub ApplyAltTransform()
        ResetContextMenu()

        ViewerState.IsRowSelect = False
        ViewerState.SelectedStarIndex = 2
        ViewerState.IsToolHidden = False

        ResetSlideshowState()

        If ViewerState.ActionIndex <> -1 Then
            If ViewerState.IsActionUndoable = False Then
                App.Settings.Core.Imaging2.CanvasController.ApplyActionAt(ViewerState.ImageHover, ViewerState.ActionIndex, False)
            Else
                App.Settings.Core.Imaging2.CanvasController.ApplyActionAt(ViewerState.ImageHover, ViewerState.ActionIndex, True)
            End If
        Else
            App.Settings.Core.Imaging2.CanvasController.ApplyAlternateTransform(ViewerState.ImageHover)
        End If
        App.Settings.Core.Imaging2.CanvasController.RefreshCanvas()
        RedrawView()
        ResetSlideshowState()

        ColorTables.IsPaletteDirty = True



    End Sub
    Public Sub OnSaveRequested(sender As Object, e As EventArgs) Handles SaveMenuItem.Click

        SaveCurrentImage()

    End Sub


    ''' <summary>
    ''' Stores the auto-save flag, saves the settings and refits the image to the window.
    ''' </summary>
    Private Sub OnGuideToggled(sender As Object, e As EventArgs) Handles MenuItem183.Click
        ViewerState.IsAutoSave = MenuItem183.Checked
        App.Settings.Core.Imaging2.CanvasController.SaveSettings()
        FitImageToWindow2()

    End Sub
    ''' <summary>
    ''' A zero history cursor exports the full image at its own size; any other value exports the
    ''' rendered pair.
    ''' </summary>
    Public Sub OnExportClicked(sender As Object, e As EventArgs) Handles ExportMenuItem.Click
        ResetContextMenu()

        If ViewerState.HistoryCursor = 0 Then
            ExportFilled()
        Else
            ExportCropped()

        End If

    End Sub

    ''' <summary>
    ''' Renders ImageHover and ImageDisabled into one bitmap through RenderPair and writes it as a
    ''' PNG twice: into the save folder's fixed subfolder and onto the desktop, under the same
    ''' numbered name.
    ''' </summary>
    Private Sub ExportCropped()

        Dim bbb As Boolean
        Dim fv As Bitmap
        Dim Graph As Graphics

        Dim HosX As Integer
        Dim HosY As Integer
        Dim pictureSize1 As Integer
        Dim pictureSize2 As Integer


        pictureSize1 = ViewWidth
        pictureSize2 = ViewHeight


        HosX = 0
        HosY = 0

        ViewerState.IsRowSelect = False
        bbb = False

        If pictureSize1 > ViewerState.SelectedIndex Or pictureSize2 > ViewerState.PreviousIndex Then
            bbb = True

        End If
        ' SwapArguments is reset before RenderPair runs.
        SwapArguments = False

        fv = RenderPair(ViewerState.ImageHover, ViewerState.ImageDisabled)
        Graph = Graphics.FromImage(fv)
        SetInterpolationMode(Graph, ViewerState.ActionPriority)

        ' The subfolder is created if needed so that SaveBitmap has a folder to write into.
        Dim dir As String = ViewerState.SaveFolder & "\変更"

        'フォルダであるかを調べる
        If System.IO.Directory.Exists(dir) = False Then
            'フォルダではないので作成する
            System.IO.Directory.CreateDirectory(dir)
        End If

        Dim Soumei As String
        Dim OKyoutuuN As String
        Dim OKyoutuuD As String

        ' The name is built from the startup folder and DefaultImageName. BuildUniqueFileName
        ' returns a bare file name, which is then joined to each target folder.
        Soumei = BuildUniqueFileName(System.Windows.Forms.Application.StartupPath & "\" & ViewerState.DefaultImageName & ".png")
        OKyoutuuD = System.Environment.GetFolderPath( _
                    System.Environment.SpecialFolder.Desktop) + "\" + Soumei

        OKyoutuuN = ViewerState.SaveFolder + "\変更" + "\" + Soumei


        ' Both copies are saved before the bitmap and graphics are released.
        App.Settings.Core.Imaging2.CanvasController.SaveBitmap(fv, OKyoutuuN)
        App.Settings.Core.Imaging2.CanvasController.SaveBitmap(fv, OKyoutuuD)
        Graph.Dispose()
        fv.Dispose()

        ' GridValue keeps the subfolder path of the last export and GridSelection counts the
        ' exports.
        ViewerState.GridValue = OKyoutuuN
        ViewerState.GridSelection += 1

        App.Settings.Core.Imaging2.CanvasController.UpdateHistory(0)

    End Sub


    ''' <summary>
    ''' Draws one image stretched over an ImageWidth × ImageHeight canvas and saves it under the
    ''' same two numbered paths as ExportCropped.
    ''' </summary>
    Private Sub ExportFilled()

        Dim bbb As Boolean
        Dim fv As Bitmap
        Dim Graph As Graphics

        Dim HosX As Integer
        Dim HosY As Integer
        Dim pictureSize1 As Integer
        Dim pictureSize2 As Integer


        ' If the image is wider than SelectedIndex or taller than PreviousIndex, ImageDisabled is
        ' drawn instead of ImageHover.
        pictureSize1 = ImageWidth
        pictureSize2 = ImageHeight


        HosX = 0
        HosY = 0

        ViewerState.IsRowSelect = False
        bbb = False

        If pictureSize1 > ViewerState.SelectedIndex Or pictureSize2 > ViewerState.PreviousIndex Then
            bbb = True

        End If


        fv = New Bitmap(ImageWidth, ImageHeight)
        Graph = Graphics.FromImage(fv)
        SetInterpolationMode(Graph, ViewerState.ActionPriority)


        ' The canvas is first filled with black at alpha 1, so every pixel starts with a nonzero
        ' alpha instead of fully transparent.
        Dim pac As New SolidBrush(Color.FromArgb(1, 0, 0, 0))
        Graph.FillRectangle(pac, HosX, HosY, pictureSize1, pictureSize2)

        ' A new ColorMatrix is the identity, so drawing through these attributes leaves the
        ' colours unchanged.
        Dim mr As New System.Drawing.Imaging.ColorMatrix
        Dim ia As New System.Drawing.Imaging.ImageAttributes

        ia.SetColorMatrix(mr)

        Dim Destr As New Rectangle(HosX, HosY, pictureSize1, pictureSize2)

        ' The chosen source is scaled from its own size to the full destination rectangle.
        If bbb = False Then

            Graph.DrawImage(ViewerState.ImageHover, Destr, 0, 0, ViewerState.ImageHover.Width, ViewerState.ImageHover.Height, GraphicsUnit.Pixel, ia)
        Else


            Graph.DrawImage(ViewerState.ImageDisabled, Destr, 0, 0, ViewerState.ImageDisabled.Width, ViewerState.ImageDisabled.Height, GraphicsUnit.Pixel, ia)

        End If


        Dim dir As String = ViewerState.SaveFolder & "\変更"
        If System.IO.Directory.Exists(dir) = False Then
            'フォルダではないので作成する
            System.IO.Directory.CreateDirectory(dir)
        End If

        Dim Soumei As String
        Dim OKyoutuuN As String
        Dim OKyoutuuD As String

        Soumei = BuildUniqueFileName(System.Windows.Forms.Application.StartupPath & "\" & ViewerState.DefaultImageName & ".png")
        OKyoutuuD = System.Environment.GetFolderPath( _
                    System.Environment.SpecialFolder.Desktop) + "\" + Soumei

        OKyoutuuN = ViewerState.SaveFolder + "\変更" + "\" + Soumei


        App.Settings.Core.Imaging2.CanvasController.SaveBitmap(fv, OKyoutuuN)
        App.Settings.Core.Imaging2.CanvasController.SaveBitmap(fv, OKyoutuuD)
        Graph.Dispose()
        pac.Dispose()
        ia.Dispose()
        fv.Dispose()

        ViewerState.GridValue = OKyoutuuN
        ViewerState.GridSelection += 1

        App.Settings.Core.Imaging2.CanvasController.UpdateHistory(0)

    End Sub

    ''' <summary>
    ''' Returns a bare file name of the form base(n)[_].ext whose name is free in four folders: the
    ''' save folder's subfolder, the desktop, My Pictures and the folder of the given path. A number
    ''' already at the end of the base name is carried on.
    ''' </summary>
    Public Function BuildUniqueFileName(ByVal soyurakek As String) As String


        Dim lopLop As Integer
        Dim NoE As String
        Dim go As String
        Dim dai As String
        Dim config1 As String
        Dim config2 As String
        Dim config3 As String
        Dim config4 As String
        Dim saki As String
        Dim saki3 As String
        Dim omo As String
        Dim omoNN As String

        ' Folder, base name and extension all come from the given path. saki is then pointed at
        ' the export subfolder, while saki3 keeps the path's own folder.
        Dim baseName As String = System.IO.Path.GetFileNameWithoutExtension(soyurakek)


        saki = System.IO.Path.GetDirectoryName(soyurakek)
        saki3 = saki

        go = System.IO.Path.GetExtension(soyurakek)

        ' With an animated paste, the extension is forced to .png.
        If ViewerState.IsPasteAnimated = True Then
            go = ".png"
        End If
        dai = ""

        lopLop = 2
        Dim IOP1 As String
        IOP1 = ""
        NoE = ""
        config2 = ""
        config1 = ""
        config3 = ""
        config4 = ""

        omo = System.Environment.GetFolderPath( _
             System.Environment.SpecialFolder.Desktop)

        omoNN = System.Environment.GetFolderPath( _
             System.Environment.SpecialFolder.MyPictures)

        saki = ViewerState.SaveFolder + "\変更"

        ' A trailing underscore is removed here and put back after the number. Example: "photo_"
        ' becomes "photo(2)_.png".
        If Mid(baseName, Len(baseName), 1) = "_" Then

            baseName = Strings.Left(baseName, Len(baseName) - 1)
            dai = "_"
        End If




        ' Scans backward from just before the ")" collecting digits. Setting lop1 to -1 ends the
        ' For loop once "(" or a non-digit is found.
        If Mid(baseName, Len(baseName), 1) = ")" Then

            For lop1 = Len(baseName) - 1 To 1 Step -1

                Dim Lm2 As String
                Lm2 = Mid(baseName, lop1, 1)
                If Lm2 = "(" Then
                    baseName = Mid(baseName, 1, lop1 - 1)
                    ' On reaching "(", the base is cut just before it, removing the "(n)" suffix.
                    lop1 = -1

                ElseIf "0" <= Lm2 And Lm2 <= "9" Then
                    IOP1 = Lm2 + IOP1

                Else


                    lop1 = -1
                    IOP1 = ""

                End If

            Next

            ' A found number n makes the first try n + 1. Example: "photo(3)" gives
            ' "photo(4).png". Without a number the first try is 2.
            If IOP1 <> "" Then
                lopLop = Val(IOP1) + 1


            End If

        End If



        NoE = baseName + "(" + CStr(lopLop) + ")" + dai + go
        config1 = saki + "\" + NoE
        config2 = omo + "\" + NoE
        config3 = omoNN + "\" + NoE
        config4 = saki3 + "\" + NoE


        ' The first candidate is returned only if no folder holds a file of that name.
        If System.IO.File.Exists(config1) = False And _
            System.IO.File.Exists(config2) = False And _
            System.IO.File.Exists(config3) = False And _
            System.IO.File.Exists(config4) = False Then


            Return NoE


        End If

' Otherwise the number is raised by one until a name is free in all four folders. The loop has no
' upper limit.
hantei:

        lopLop = lopLop + 1
        NoE = baseName + "(" + CStr(lopLop) + ")" + dai + go
        config1 = saki + "\" + NoE
        config2 = omo + "\" + NoE
        config3 = omoNN + "\" + NoE
        config4 = saki3 + "\" + NoE

        If System.IO.File.Exists(config1) = True Or _
            System.IO.File.Exists(config2) = True Or _
            System.IO.File.Exists(config3) = True Or _
            System.IO.File.Exists(config4) = True Then
            GoTo hantei
        Else
            Return NoE

        End If


    End Function

    ''' <summary>
    ''' Removes a trailing "(digits)" group and everything after it. Example: "img(12).png" gives
    ''' "img". The input is returned unchanged if either bracket is missing, if the brackets are
    ''' empty, or if a non-digit sits between them.
    ''' </summary>
    Public Function StripNumberedSuffix(ByVal GG1 As String) As String

        Dim Op1 As Integer
        Dim Cl1 As Integer
        Dim GG4 As String
        Dim GG2 As String
        Op1 = 0
        Cl1 = 0

        GG4 = GG1
        ' The scan runs from the end, and only the first hit of each kind is kept, so Cl1 holds
        ' the last "(" and Op1 the last ")".
        For lop1 As Integer = Len(GG4) To 1 Step -1

            GG2 = Mid(GG4, lop1, 1)
            If Cl1 = 0 And GG2 = "(" Then
                Cl1 = lop1
            End If
            If Op1 = 0 And GG2 = ")" Then
                Op1 = lop1
            End If


        Next
        If Cl1 = 0 Or Op1 = 0 Then
            Return GG1


        End If
        ' Adjacent brackets such as "img()" leave nothing to strip.
        If Cl1 + 1 = Op1 Then
            Return GG1
        End If

        Dim Ge1 As Integer
        Dim Ge2 As Integer
        Ge1 = Cl1 + 1
        Ge2 = Op1 - 1
        ' Every character between the brackets must be a digit. Example: "img(1a)" is returned as
        ' given.
        For lop1 As Integer = Ge1 To Ge2
            Dim Ge4 As String
            Ge4 = Mid(GG4, lop1, 1)
            If "0" <= Ge4 And Ge4 <= "9" Then
                '何もない
            Else
                Return GG1


            End If

        Next

        Dim Ge5 As String
        ' Keeps the text before the "(" only.
        Ge5 = Mid(GG1, 1, Cl1 - 1)
        Return Ge5


    End Function

    ''' <summary>
    ''' Raised by any change to MenuItem293, including changes made in code, such as the one in
    ''' OnFinishEditing. It then copies all four option check states into ViewerState.
    ''' </summary>
    Public Sub OnOptionsChanged(sender As Object, e As EventArgs) Handles MenuItem293.CheckedChanged

        ' Static, so the forced check below happens once per form instance, on the first change
        ' after the startup screen is gone.
        Static _firstCheckPending As Boolean = True
        If ViewerState.IsStartupShown = False Then

            If _firstCheckPending = True Then
                _firstCheckPending = False
                ' If MenuItem333 was unchecked, this raises OnShowShadowsChanged, which applies
                ' the options and redraws before this handler continues.
                MenuItem333.Checked = True

            End If
        End If


        ViewerState.IsLegacyMode = MenuItem293.Checked
        ViewerState.IsPrecise = MenuItem313.Checked
        ViewerState.IsAnchored = MenuItem323.Checked
        ViewerState.IsPinned = MenuItem333.Checked

        ' During the startup screen the states are only recorded; ApplyWindowOptions and the
        ' redraw wait until later.
        If ViewerState.IsStartupShown = True Then
            Return
        End If

        App.Settings.Core.Imaging2.CanvasController.ApplyWindowOptions()
        RedrawView()

    End Sub


    ''' <summary>
    ''' Each option handler copies one check state and, unless the startup screen shows, applies the
    ''' window options and redraws. MenuItem313, 323 and 333 react to CheckedChanged, so changes
    ''' made in code also reach them.
    ''' </summary>
    Public Sub OnShowLabelsChanged(sender As Object, e As EventArgs) Handles MenuItem313.CheckedChanged

        ViewerState.IsPrecise = MenuItem313.Checked
        If ViewerState.IsStartupShown = True Then
            Return
        End If

        App.Settings.Core.Imaging2.CanvasController.ApplyWindowOptions()
        RedrawView()

    End Sub

    Public Sub OnShowBordersChanged(sender As Object, e As EventArgs) Handles MenuItem323.CheckedChanged
        ViewerState.IsAnchored = MenuItem323.Checked
        If ViewerState.IsStartupShown = True Then
            Return
        End If

        App.Settings.Core.Imaging2.CanvasController.ApplyWindowOptions()
        RedrawView()

    End Sub
    Public Sub OnShowShadowsChanged(sender As Object, e As EventArgs) Handles MenuItem333.CheckedChanged
        ViewerState.IsPinned = MenuItem333.Checked

        If ViewerState.IsStartupShown = True Then
            Return
        End If

        App.Settings.Core.Imaging2.CanvasController.ApplyWindowOptions()
        RedrawView()

    End Sub

    ''' <summary>
    ''' MenuItem353 and MenuItem343 are handled on Click only, so setting their Checked property in
    ''' code does not update the state.
    ''' </summary>
    Public Sub OnShowHiddenChanged(sender As Object, e As EventArgs) Handles MenuItem353.Click

        ViewerState.IsStretched = MenuItem353.Checked

        If ViewerState.IsStartupShown = True Then
            Return
        End If

        App.Settings.Core.Imaging2.CanvasController.ApplyWindowOptions()
        RedrawView()
    End Sub

    Public Sub OnShowGuidesChanged(sender As Object, e As EventArgs) Handles MenuItem343.Click
        ViewerState.IsCentered = MenuItem343.Checked

        If ViewerState.IsStartupShown = True Then
            Return
        End If

        App.Settings.Core.Imaging2.CanvasController.ApplyWindowOptions()
        RedrawView()
    End Sub

    ''' <summary>
    ''' Ends editing: it stops and hides the watcher, rebuilds the working images from
    ''' ImageDisabled, resets the layout state and opens a new CompositionForm.
    ''' </summary>
    Public Sub OnFinishEditing(sender As Object, e As EventArgs) Handles FinishEditingMenuItem.Click
        ResetContextMenu()
        ViewerState.WatcherInstance.StopWatching()
        ViewerState.WatcherInstance.Hide()


        ' IsCommandHidden is set further down, so once this has run, later calls stop here after
        ' hiding the watcher.
        If ViewerState.IsCommandHidden = True Then
            Return
        End If

        ' ImageHover becomes a copy of ImageDisabled, is prepared for editing, and IconHelp keeps
        ' a copy of the result.
        ViewerState.ImageHover = ViewerState.ImageDisabled.Clone
        App.Settings.Core.Imaging2.CanvasController.PrepareEditImage(ViewerState.ImageHover)

        ViewerState.IconHelp = ViewerState.ImageHover.Clone

        ViewerState.IsCommandHidden = True
        ViewerState.IsRowSelect = False

        ' Unchecking MenuItem293 raises OnOptionsChanged, which rereads all four option checks
        ' into ViewerState.
        ViewerState.IsLegacyMode = False
        MenuItem293.Checked = False

        ' After a crop, ImageHover is copied from ImageDisabled again, ImagePressed and IconHelp
        ' are copied from it, and the layer view is recomputed.
        If HasCropped = True Then


            ViewerState.ImageHover = ViewerState.ImageDisabled.Clone

            ViewerState.ImagePressed = ViewerState.ImageHover.Clone

            ViewerState.IconHelp = ViewerState.ImageHover.Clone
            RefreshLayerView()
        Else


            If ViewerState.IsWebpAllowed = True Then
                ViewerState.DisplayTitle = "あべし"

            End If

            ' PanX and PanY are swapped when needed so their order matches the layout: with at
            ' least as many columns as rows PanX ends up ≥ PanY, otherwise ≤ PanY. Example: 4
            ' columns, 3 rows, PanX 600, PanY 800 become 800 and 600.
            If ViewerState.LayoutColumns >= ViewerState.LayoutRows Then
                If ViewerState.PanX <= ViewerState.PanY Then

                    ' The swap goes through an Integer, so a fractional pan value would be
                    ' rounded.
                    Dim zc1 As Integer
                    zc1 = ViewerState.PanX
                    ViewerState.PanX = ViewerState.PanY
                    ViewerState.PanY = zc1
                End If
            Else
                If ViewerState.PanX >= ViewerState.PanY Then
                    Dim zc1 As Integer
                    zc1 = ViewerState.PanX
                    ViewerState.PanX = ViewerState.PanY
                    ViewerState.PanY = zc1
                End If
            End If


        End If

        Dim wyr As CompositionForm
        wyr = New CompositionForm
        ' This form stops being top-most before the composition window opens.
        TopMost = False
        ViewerState.PanX = ViewerState.PanX
        ViewerState.PanY = ViewerState.PanY
        ColorTables.IsPaletteDirty = True

        ' Show is modeless, so the flags and the history update below run right after the window
        ' opens.
        wyr.Show()

        ViewerState.IsCursorTrapped = True

        _isOverlayShown = True
        _isPanelVisible = True

        App.Settings.Core.Imaging2.CanvasController.UpdateHistory(0)

    End Sub


End Class
