' Places and sizes a fixed set of the form's controls from design coordinates multiplied by
' AppState.UnitScale, and gives them fonts whose point sizes are multiplied by both
' AppState.FontScale and UnitScale. ApplyLayout brackets its work with the IsInitialized flag, so
' a nested call made while it runs returns at once. The left edge of ContentPanel and the height
' of VerticalLabel are captured in Static locals on the first call for each form instance. Later
' calls reuse those values, so only the panel's top offset and size follow a changed scale. The
' panel's font is set first because many controls are then handed that same Font object.
Partial Public Class MainForm
    Inherits Form

#Region "メソッド"

    ''' <summary>
    ''' コントロールの配置とサイズを変更します
    ''' </summary>
    Private Sub ApplyLayout()
        ' A True flag means a layout pass is already running, so returning here keeps a nested
        ' call from starting a second pass over the same controls.
        If IsInitialized Then Exit Sub

        ' The flag is set before any control is touched, so any nested call during the Location,
        ' Size and Font assignments below stops at the guard above.
        IsInitialized = True

        '基準となるフォントサイズ = 9
        Dim _font As New Font(System.Windows.Forms.Control.DefaultFont.Name, 9 * AppState.FontScale * AppState.UnitScale)

        ' VerticalLabel is read here before it is resized further down, so this uses its height from
        ' before the first run. With a height of 560 and UnitScale 1, the panel top is 560 - 520 = 40.
        ' Moving the VerticalLabel sizing above this line would change where the panel lands.
        Static CornerHeight As Integer = VerticalLabel.Height
        ' This is recomputed on each call from the fixed CornerHeight and the current scale, and
        ' CInt rounds the result. With CornerHeight 560 and UnitScale 1.25 the top is 560 - 650 =
        ' -90, which places the panel above its parent's top edge at larger scales.
        Dim PanelHeight As Integer = CInt(CornerHeight - 520 * AppState.UnitScale)

        ' Because this is Static, the panel's left edge is read only on the first call, and every
        ' later call puts the panel back at that X. Unlike its top and size, the X does not follow
        ' UnitScale.
        Static StaticLayer As Integer = ContentPanel.Left

#Region "パネルの処理"

        ' A new Font is built on each call, and its point size is the product 30 × FontScale ×
        ' UnitScale. For example, 30 × 1.2 × 1.5 = 54 points.
        ContentPanel.Font = New Font("MS UI Gothic", 30 * AppState.FontScale * AppState.UnitScale, FontStyle.Regular, GraphicsUnit.Point, CType(128, Byte))

        ContentPanel.Location = New Point(StaticLayer, PanelHeight)
        ' At UnitScale 1.25 this is 1090 × 730. The width 872 equals the right edge of the Match
        ' labels (752 + 120), and the height 584 equals VerticalLabel's bottom edge (560 + 24).
        ContentPanel.Size = New Size(CInt(872.0! * AppState.UnitScale), CInt(584.0! * AppState.UnitScale))

#End Region

#Region "アナライザ"

        ' The font built at the start is released, and _font now refers to ContentPanel's font.
        ' Every control assigned _font below therefore receives that same Font object with its
        ' 30-point-based size, not the 9-point base. This must stay after the panel's font is set,
        ' or those controls would pick up the panel's previous font.
        _font.Dispose()
        _font = ContentPanel.Font

        ' The X range row sits at y 352: XRangeCheckBox at x 16, XMinCheckBox at 208, XMinNumeric
        ' at 322, XRangeLabel at 450, XMaxCheckBox at 496 and XMaxNumeric at 608, with MatchXLabel
        ' at 752 on the right.
        XRangeCheckBox.Location = New Point(CInt(16.0! * AppState.UnitScale), CInt(352.0! * AppState.UnitScale))
        XRangeCheckBox.Size = New Size(CInt(180.0! * AppState.UnitScale), CInt(44.0! * AppState.UnitScale))

        XRangeCheckBox.Font = _font

        ' Label fonts use a 15-point base while their boxes scale by UnitScale only, so text grows
        ' faster than its box when FontScale exceeds 1. At FontScale 1.2 and UnitScale 1.5 the
        ' font is 27 points in a 180 × 42 box.
        MatchGifLabel.Font = New Font("MS UI Gothic", 15 * AppState.FontScale * AppState.UnitScale, FontStyle.Regular, GraphicsUnit.Point, CType(128, Byte))
        MatchGifLabel.Location = New Point(CInt(752.0! * AppState.UnitScale), CInt(120.0! * AppState.UnitScale))
        MatchGifLabel.Size = New Size(CInt(120.0! * AppState.UnitScale), CInt(28.0! * AppState.UnitScale))
        ' The row at y 112 holds DateCheckBox at x 16, EnlargeCheckBox at 208 and
        ' GifAnimationCheckBox at 496, while MatchGifLabel sits 8 units lower at y 120.
        GifAnimationCheckBox.Location = New Point(CInt(496.0! * AppState.UnitScale), CInt(112.0! * AppState.UnitScale))
        GifAnimationCheckBox.Size = New Size(CInt(251 * AppState.UnitScale), CInt(44 * AppState.UnitScale))

        GifAnimationCheckBox.Font = _font

        MatchRatingLabel.Font = New Font("MS UI Gothic", 15 * AppState.FontScale * AppState.UnitScale, FontStyle.Regular, GraphicsUnit.Point, CType(128, Byte))
        MatchRatingLabel.Location = New Point(CInt(752.0! * AppState.UnitScale), CInt(488.0! * AppState.UnitScale))
        MatchRatingLabel.Size = New Size(CInt(120.0! * AppState.UnitScale), CInt(28.0! * AppState.UnitScale))
        Rating5CheckBox.Font = New Font("MS UI Gothic", 28 * AppState.FontScale * AppState.UnitScale, FontStyle.Regular, GraphicsUnit.Point, CType(128, Byte))
        Rating5CheckBox.Location = New Point(CInt(480.0! * AppState.UnitScale), CInt(520.0! * AppState.UnitScale))
        Rating5CheckBox.Size = New Size(CInt(232.0! * AppState.UnitScale), CInt(40.0! * AppState.UnitScale))
        EnlargeCheckBox.Location = New Point(CInt(208.0! * AppState.UnitScale), CInt(112.0! * AppState.UnitScale))
        EnlargeCheckBox.Size = New Size(CInt(190.0! * AppState.UnitScale), CInt(44.0! * AppState.UnitScale))

        EnlargeCheckBox.Font = _font

        Rating4CheckBox.Font = New Font("MS UI Gothic", 28 * AppState.FontScale * AppState.UnitScale, FontStyle.Regular, GraphicsUnit.Point, CType(128, Byte))
        Rating4CheckBox.Location = New Point(CInt(264.0! * AppState.UnitScale), CInt(520.0! * AppState.UnitScale))
        Rating4CheckBox.Size = New Size(CInt(192.0! * AppState.UnitScale), CInt(40.0! * AppState.UnitScale))
        SelectOnlyButton.Font = New Font("MS UI Gothic", 15 * AppState.FontScale * AppState.UnitScale, FontStyle.Regular, GraphicsUnit.Point, CType(128, Byte))
        ' The three 72-wide buttons abut: SelectOnlyButton spans x 56–128, AddOnlyButton 128–200
        ' and ExcludeButton 200–272. All three span y 64 to 96, which lies inside
        ' SelectByConditionButton's area of 16–280 by 16–104.
        SelectOnlyButton.Location = New Point(CInt(56 * AppState.UnitScale), CInt(64 * AppState.UnitScale))
        SelectOnlyButton.Size = New Size(CInt(72 * AppState.UnitScale), CInt(32 * AppState.UnitScale))
        Rating3CheckBox.Font = New Font("MS UI Gothic", 28 * AppState.FontScale * AppState.UnitScale, FontStyle.Regular, GraphicsUnit.Point, CType(128, Byte))
        Rating3CheckBox.Location = New Point(CInt(480.0! * AppState.UnitScale), CInt(480.0! * AppState.UnitScale))
        Rating3CheckBox.Size = New Size(CInt(160.0! * AppState.UnitScale), CInt(40.0! * AppState.UnitScale))
        Rating2CheckBox.Font = New Font("MS UI Gothic", 28 * AppState.FontScale * AppState.UnitScale, FontStyle.Regular, GraphicsUnit.Point, CType(128, Byte))
        Rating2CheckBox.Location = New Point(CInt(352.0! * AppState.UnitScale), CInt(480.0! * AppState.UnitScale))
        Rating2CheckBox.Size = New Size(CInt(120.0! * AppState.UnitScale), CInt(40.0! * AppState.UnitScale))
        ExcludeButton.Font = New Font("MS UI Gothic", 15 * AppState.FontScale * AppState.UnitScale, FontStyle.Regular, GraphicsUnit.Point, CType(128, Byte))
        ExcludeButton.Location = New Point(CInt(200.0! * AppState.UnitScale), CInt(64 * AppState.UnitScale))
        ExcludeButton.Size = New Size(CInt(72 * AppState.UnitScale), CInt(32 * AppState.UnitScale))
        Rating1CheckBox.Font = New Font("MS UI Gothic", 28 * AppState.FontScale * AppState.UnitScale, FontStyle.Regular, GraphicsUnit.Point, CType(128, Byte))
        ' Extents on the y 480 row are RatingCheckBox 16–132, NoRatingCheckBox 152–248,
        ' Rating1CheckBox 264–352, Rating2CheckBox 352–472 and Rating3CheckBox 480–640. Rating1
        ' and Rating2 touch at x 352, so widening Rating1 needs Rating2 moved right.
        Rating1CheckBox.Location = New Point(CInt(264 * AppState.UnitScale), CInt(480 * AppState.UnitScale))
        Rating1CheckBox.Size = New Size(CInt(88 * AppState.UnitScale), CInt(40 * AppState.UnitScale))
        AddOnlyButton.Font = New Font("MS UI Gothic", 15 * AppState.FontScale * AppState.UnitScale, FontStyle.Regular, GraphicsUnit.Point, CType(128, Byte))
        AddOnlyButton.Location = New Point(CInt(128 * AppState.UnitScale), CInt(64 * AppState.UnitScale))
        AddOnlyButton.Size = New Size(CInt(72 * AppState.UnitScale), CInt(32 * AppState.UnitScale))
        NoRatingCheckBox.Font = New Font("MS UI Gothic", 28 * AppState.FontScale * AppState.UnitScale, FontStyle.Regular, GraphicsUnit.Point, CType(128, Byte))
        NoRatingCheckBox.Location = New Point(CInt(152.0! * AppState.UnitScale), CInt(480.0! * AppState.UnitScale))
        NoRatingCheckBox.Size = New Size(CInt(96.0! * AppState.UnitScale), CInt(40.0! * AppState.UnitScale))
        UpdatedBeforePicker.Location = New Point(CInt(208.0! * AppState.UnitScale), CInt(264.0! * AppState.UnitScale))
        UpdatedBeforePicker.Size = New Size(CInt(304.0! * AppState.UnitScale), CInt(47.0! * AppState.UnitScale))
        UpdatedBeforePicker.Font = New Font("MS UI Gothic", 30 * AppState.FontScale * AppState.UnitScale, FontStyle.Regular, GraphicsUnit.Point, CType(128, Byte))
        ' The type row is at y 480. NoRatingCheckBox to Rating3CheckBox share that row, and
        ' Rating4CheckBox and Rating5CheckBox sit below it at y 520.
        RatingCheckBox.Location = New Point(CInt(16.0! * AppState.UnitScale), CInt(480.0! * AppState.UnitScale))
        RatingCheckBox.Size = New Size(CInt(116.0! * AppState.UnitScale), CInt(44.0! * AppState.UnitScale))

        RatingCheckBox.Font = _font

        ' CreatedBeforePicker (208–512), Label作成_ (512–552) and CreatedAfterPicker (552–856) abut
        ' exactly at y 176, so widening one of them needs the next one's X moved by the same
        ' amount.
        CreatedAfterPicker.Location = New Point(CInt(552.0! * AppState.UnitScale), CInt(176.0! * AppState.UnitScale))
        CreatedAfterPicker.Size = New Size(CInt(304.0! * AppState.UnitScale), CInt(47.0! * AppState.UnitScale))
        CreatedAfterPicker.Font = New Font("MS UI Gothic", 30 * AppState.FontScale * AppState.UnitScale, FontStyle.Regular, GraphicsUnit.Point, CType(128, Byte))
        CreatedBeforePicker.Location = New Point(CInt(208.0! * AppState.UnitScale), CInt(176.0! * AppState.UnitScale))
        CreatedBeforePicker.Size = New Size(CInt(304.0! * AppState.UnitScale), CInt(47.0! * AppState.UnitScale))
        CreatedBeforePicker.Font = New Font("MS UI Gothic", 30 * AppState.FontScale * AppState.UnitScale, FontStyle.Regular, GraphicsUnit.Point, CType(128, Byte))
        MatchYLabel.Font = New Font("MS UI Gothic", 15 * AppState.FontScale * AppState.UnitScale, FontStyle.Regular, GraphicsUnit.Point, CType(128, Byte))
        ' MatchYLabel is placed at 753, 425, while the other Match labels use x 752. All of them
        ' are 120 wide.
        MatchYLabel.Location = New Point(CInt(753.0! * AppState.UnitScale), CInt(425.0! * AppState.UnitScale))
        MatchYLabel.Size = New Size(CInt(120.0! * AppState.UnitScale), CInt(32.0! * AppState.UnitScale))
        MatchXLabel.Font = New Font("MS UI Gothic", 15 * AppState.FontScale * AppState.UnitScale, FontStyle.Regular, GraphicsUnit.Point, CType(128, Byte))
        MatchXLabel.Location = New Point(CInt(752.0! * AppState.UnitScale), CInt(360.0! * AppState.UnitScale))
        MatchXLabel.Size = New Size(CInt(120.0! * AppState.UnitScale), CInt(32.0! * AppState.UnitScale))
        MatchUpdatedLabel.Font = New Font("MS UI Gothic", 15 * AppState.FontScale * AppState.UnitScale, FontStyle.Regular, GraphicsUnit.Point, CType(128, Byte))
        MatchUpdatedLabel.Location = New Point(CInt(752.0! * AppState.UnitScale), CInt(312.0! * AppState.UnitScale))
        MatchUpdatedLabel.Size = New Size(CInt(120.0! * AppState.UnitScale), CInt(24.0! * AppState.UnitScale))
        MatchCreatedLabel.Font = New Font("MS UI Gothic", 15 * AppState.FontScale * AppState.UnitScale, FontStyle.Regular, GraphicsUnit.Point, CType(128, Byte))
        MatchCreatedLabel.Location = New Point(CInt(752.0! * AppState.UnitScale), CInt(224.0! * AppState.UnitScale))
        MatchCreatedLabel.Size = New Size(CInt(120.0! * AppState.UnitScale), CInt(24.0! * AppState.UnitScale))
        ' The updated row at y 264 mirrors the created row at y 176: a checkbox at x 16, the
        ' before picker at 208–512, UpdatedLabel at 512–552 and the after picker at 552–856.
        UpdatedTimeCheckBox.Location = New Point(CInt(16.0! * AppState.UnitScale), CInt(264.0! * AppState.UnitScale))
        UpdatedTimeCheckBox.Size = New Size(CInt(196 * AppState.UnitScale), CInt(44 * AppState.UnitScale))

        UpdatedTimeCheckBox.Font = _font

        CreatedTimeCheckBox.Location = New Point(CInt(16 * AppState.UnitScale), CInt(176 * AppState.UnitScale))
        CreatedTimeCheckBox.Size = New Size(CInt(196 * AppState.UnitScale), CInt(44 * AppState.UnitScale))

        CreatedTimeCheckBox.Font = _font

        Label作成_.Location = New Point(CInt(512.0! * AppState.UnitScale), CInt(176.0! * AppState.UnitScale))
        Label作成_.Size = New Size(CInt(40.0! * AppState.UnitScale), CInt(48.0! * AppState.UnitScale))

        Label作成_.Font = _font

        ' SelectByConditionButton (x 16–280) and PlannedSelectionLabel (x 296–760) form the top
        ' row at y 16.
        SelectByConditionButton.Location = New Point(CInt(16.0! * AppState.UnitScale), CInt(16.0! * AppState.UnitScale))
        SelectByConditionButton.Size = New Size(CInt(264.0! * AppState.UnitScale), CInt(88.0! * AppState.UnitScale))

        SelectByConditionButton.Font = _font

        PlannedSelectionLabel.Location = New Point(CInt(296.0! * AppState.UnitScale), CInt(16.0! * AppState.UnitScale))
        PlannedSelectionLabel.Size = New Size(CInt(464.0! * AppState.UnitScale), CInt(48.0! * AppState.UnitScale))

        PlannedSelectionLabel.Font = _font

        DateCheckBox.Location = New Point(CInt(16.0! * AppState.UnitScale), CInt(112.0! * AppState.UnitScale))
        DateCheckBox.Size = New Size(CInt(116.0! * AppState.UnitScale), CInt(44.0! * AppState.UnitScale))

        DateCheckBox.Font = _font

        YRangeCheckBox.Location = New Point(CInt(16.0! * AppState.UnitScale), CInt(416.0! * AppState.UnitScale))
        YRangeCheckBox.Size = New Size(CInt(180.0! * AppState.UnitScale), CInt(44.0! * AppState.UnitScale))

        YRangeCheckBox.Font = _font

        VerticalLabel.Font = New Font("MS UI Gothic", 15.75F * AppState.FontScale * AppState.UnitScale, FontStyle.Regular, GraphicsUnit.Point, CType(128, Byte))
        ' VerticalLabel's bottom edge lands at y 584, the same value as ContentPanel's unscaled
        ' height.
        VerticalLabel.Location = New Point(CInt(0.0! * AppState.UnitScale), CInt(560.0! * AppState.UnitScale))
        ' Because CornerHeight is Static, the height of 24 set here is never read back into
        ' PanelHeight on a later call.
        VerticalLabel.Size = New Size(CInt(24.0! * AppState.UnitScale), CInt(24.0! * AppState.UnitScale))
        YMaxNumeric.Location = New Point(CInt(608.0! * AppState.UnitScale), CInt(416.0! * AppState.UnitScale))
        YMaxNumeric.Size = New Size(CInt(128.0! * AppState.UnitScale), CInt(47.0! * AppState.UnitScale))

        YMaxNumeric.Font = _font

        YMinNumeric.Location = New Point(CInt(321.0! * AppState.UnitScale), CInt(417.0! * AppState.UnitScale))
        ' CInt rounds halves to even, so scaled sizes can round in different directions. At
        ' UnitScale 1.5, the height 47 gives 70.5 → 70, but the width 129 gives 193.5 → 194.
        YMinNumeric.Size = New Size(CInt(129.0! * AppState.UnitScale), CInt(47.0! * AppState.UnitScale))

        YMinNumeric.Font = _font

        XMaxNumeric.Location = New Point(CInt(608.0! * AppState.UnitScale), CInt(352.0! * AppState.UnitScale))
        XMaxNumeric.Size = New Size(CInt(128.0! * AppState.UnitScale), CInt(47.0! * AppState.UnitScale))

        XMaxNumeric.Font = _font

        XMinNumeric.Location = New Point(CInt(322.0! * AppState.UnitScale), CInt(354.0! * AppState.UnitScale))
        XMinNumeric.Size = New Size(CInt(128.0! * AppState.UnitScale), CInt(47.0! * AppState.UnitScale))

        XMinNumeric.Font = _font


        UpdatedAfterPicker.Location = New Point(CInt(552.0! * AppState.UnitScale), CInt(264.0! * AppState.UnitScale))
        UpdatedAfterPicker.Size = New Size(CInt(304.0! * AppState.UnitScale), CInt(47.0! * AppState.UnitScale))
        UpdatedAfterPicker.Font = New Font("MS UI Gothic", 30 * AppState.FontScale * AppState.UnitScale, FontStyle.Regular, GraphicsUnit.Point, CType(128, Byte))
        YRangeLabel.Location = New Point(CInt(450.0! * AppState.UnitScale), CInt(418.0! * AppState.UnitScale))
        YRangeLabel.Size = New Size(CInt(40.0! * AppState.UnitScale), CInt(47.0! * AppState.UnitScale))

        YRangeLabel.Font = _font

        YMaxCheckBox.Location = New Point(CInt(496.0! * AppState.UnitScale), CInt(416.0! * AppState.UnitScale))
        YMaxCheckBox.Size = New Size(CInt(116.0! * AppState.UnitScale), CInt(44.0! * AppState.UnitScale))

        YMaxCheckBox.Font = _font

        YMinCheckBox.Location = New Point(CInt(209.0! * AppState.UnitScale), CInt(417.0! * AppState.UnitScale))
        YMinCheckBox.Size = New Size(CInt(116.0! * AppState.UnitScale), CInt(44.0! * AppState.UnitScale))

        YMinCheckBox.Font = _font

        XRangeLabel.Location = New Point(CInt(450.0! * AppState.UnitScale), CInt(354.0! * AppState.UnitScale))
        XRangeLabel.Size = New Size(CInt(40.0! * AppState.UnitScale), CInt(48.0! * AppState.UnitScale))

        XRangeLabel.Font = _font

        XMaxCheckBox.Location = New Point(CInt(496.0! * AppState.UnitScale), CInt(352.0! * AppState.UnitScale))
        XMaxCheckBox.Size = New Size(CInt(116.0! * AppState.UnitScale), CInt(44.0! * AppState.UnitScale))

        XMaxCheckBox.Font = _font


        UpdatedLabel.Location = New Point(CInt(512.0! * AppState.UnitScale), CInt(264.0! * AppState.UnitScale))
        UpdatedLabel.Size = New Size(CInt(40.0! * AppState.UnitScale), CInt(48.0! * AppState.UnitScale))

        UpdatedLabel.Font = _font

        XMinCheckBox.Location = New Point(CInt(208.0! * AppState.UnitScale), CInt(352.0! * AppState.UnitScale))
        XMinCheckBox.Size = New Size(CInt(116.0! * AppState.UnitScale), CInt(44.0! * AppState.UnitScale))

        XMinCheckBox.Font = _font


#End Region

        ' The flag is cleared at the end so the next call runs a full pass, while CornerHeight and
        ' StaticLayer keep their first-call values across calls.
        IsInitialized = False

    End Sub

    Private Sub OnLayoutReset()

    End Sub

#End Region

End Class
