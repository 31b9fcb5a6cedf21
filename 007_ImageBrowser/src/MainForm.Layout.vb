Partial Public Class MainForm
    Inherits Form

#Region "メソッド"

    ''' <summary>
    ''' コントロールの配置とサイズを変更します
    ''' </summary>
    Private Sub ApplyLayout()
        ' Setting Location, Size and Font below can raise control events. If anything reached from
        ' those events calls this method again, it returns here instead of starting a second pass.
        If IsInitialized Then Exit Sub

        IsInitialized = True

        '基準となるフォントサイズ = 9
        Dim _font As New Font(System.Windows.Forms.Control.DefaultFont.Name, 9 * AppState.FontScale * AppState.UnitScale)

        ' CornerLabel is read here before it is resized further down, so this uses its height from
        ' before the first run. With a height of 560 and UnitScale 1, the panel top is 560 - 520 = 40.
        ' Moving the CornerLabel sizing above this line would change where the panel lands.
        Static CornerHeight As Integer = CornerLabel.Height
        Dim PanelHeight As Integer = CInt(CornerHeight - 520 * AppState.UnitScale)

        ' A Static local in an instance method is set once per form instance, on the first call.
        ' Every later call reuses that first Left value, even if the panel has been moved in
        ' between.
        Static StaticLayer As Integer = SettingsPanel.Left

#Region "パネルの処理"

        ' The size is 30 points times both scales. For example, FontScale 1 and UnitScale 1.5 give
        ' 45 points. The last argument is a GDI character set passed through unchanged.
        SettingsPanel.Font = New Font("MS UI Gothic", 30 * AppState.FontScale * AppState.UnitScale, FontStyle.Regular, GraphicsUnit.Point, CType(128, Byte))

        SettingsPanel.Location = New Point(StaticLayer, PanelHeight)
        ' The design size is 872 x 584, scaled as a whole. At UnitScale 1.5 this gives 1308 x 876.
        SettingsPanel.Size = New Size(CInt(872.0! * AppState.UnitScale), CInt(584.0! * AppState.UnitScale))

#End Region

#Region "アナライザ"

        ' From here on, _font is the panel's font object itself. Every control given _font shares
        ' that one instance. This line must stay after the panel's font is set, or those controls
        ' get the old panel font.
        _font.Dispose()
        _font = SettingsPanel.Font

        ' CInt rounds halves to the even integer. At UnitScale 1.5, 47 becomes 70 (from 70.5) and
        ' 44 becomes 66, so scaled neighbours can shift by a pixel against each other.
        RangeFilterCheckBox1.Location = New Point(CInt(16.0! * AppState.UnitScale), CInt(352.0! * AppState.UnitScale))
        RangeFilterCheckBox1.Size = New Size(CInt(180.0! * AppState.UnitScale), CInt(44.0! * AppState.UnitScale))

        RangeFilterCheckBox1.Font = _font

        ' The info labels sit in a right-hand column at x 752 with width 120. Their right edge is
        ' 872, the panel's design width.
        InfoLabel1.Font = New Font("MS UI Gothic", 15 * AppState.FontScale * AppState.UnitScale, FontStyle.Regular, GraphicsUnit.Point, CType(128, Byte))
        InfoLabel1.Location = New Point(CInt(752.0! * AppState.UnitScale), CInt(120.0! * AppState.UnitScale))
        InfoLabel1.Size = New Size(CInt(120.0! * AppState.UnitScale), CInt(28.0! * AppState.UnitScale))
        OptionCheckBox3.Location = New Point(CInt(496.0! * AppState.UnitScale), CInt(112.0! * AppState.UnitScale))
        OptionCheckBox3.Size = New Size(CInt(251 * AppState.UnitScale), CInt(44 * AppState.UnitScale))

        OptionCheckBox3.Font = _font

        InfoLabel6.Font = New Font("MS UI Gothic", 15 * AppState.FontScale * AppState.UnitScale, FontStyle.Regular, GraphicsUnit.Point, CType(128, Byte))
        InfoLabel6.Location = New Point(CInt(752.0! * AppState.UnitScale), CInt(488.0! * AppState.UnitScale))
        InfoLabel6.Size = New Size(CInt(120.0! * AppState.UnitScale), CInt(28.0! * AppState.UnitScale))
        TypeCheckBox6.Font = New Font("MS UI Gothic", 28 * AppState.FontScale * AppState.UnitScale, FontStyle.Regular, GraphicsUnit.Point, CType(128, Byte))
        TypeCheckBox6.Location = New Point(CInt(480.0! * AppState.UnitScale), CInt(520.0! * AppState.UnitScale))
        TypeCheckBox6.Size = New Size(CInt(232.0! * AppState.UnitScale), CInt(40.0! * AppState.UnitScale))
        OptionCheckBox2.Location = New Point(CInt(208.0! * AppState.UnitScale), CInt(112.0! * AppState.UnitScale))
        OptionCheckBox2.Size = New Size(CInt(190.0! * AppState.UnitScale), CInt(44.0! * AppState.UnitScale))

        OptionCheckBox2.Font = _font

        TypeCheckBox5.Font = New Font("MS UI Gothic", 28 * AppState.FontScale * AppState.UnitScale, FontStyle.Regular, GraphicsUnit.Point, CType(128, Byte))
        TypeCheckBox5.Location = New Point(CInt(264.0! * AppState.UnitScale), CInt(520.0! * AppState.UnitScale))
        TypeCheckBox5.Size = New Size(CInt(192.0! * AppState.UnitScale), CInt(40.0! * AppState.UnitScale))
        ModeButton1.Font = New Font("MS UI Gothic", 15 * AppState.FontScale * AppState.UnitScale, FontStyle.Regular, GraphicsUnit.Point, CType(128, Byte))
        ' The three mode buttons are laid out edge to edge at x 56, 128 and 200, each 72 wide.
        ' Changing one width means moving the buttons after it.
        ModeButton1.Location = New Point(CInt(56 * AppState.UnitScale), CInt(64 * AppState.UnitScale))
        ModeButton1.Size = New Size(CInt(72 * AppState.UnitScale), CInt(32 * AppState.UnitScale))
        TypeCheckBox4.Font = New Font("MS UI Gothic", 28 * AppState.FontScale * AppState.UnitScale, FontStyle.Regular, GraphicsUnit.Point, CType(128, Byte))
        TypeCheckBox4.Location = New Point(CInt(480.0! * AppState.UnitScale), CInt(480.0! * AppState.UnitScale))
        TypeCheckBox4.Size = New Size(CInt(160.0! * AppState.UnitScale), CInt(40.0! * AppState.UnitScale))
        TypeCheckBox3.Font = New Font("MS UI Gothic", 28 * AppState.FontScale * AppState.UnitScale, FontStyle.Regular, GraphicsUnit.Point, CType(128, Byte))
        TypeCheckBox3.Location = New Point(CInt(352.0! * AppState.UnitScale), CInt(480.0! * AppState.UnitScale))
        TypeCheckBox3.Size = New Size(CInt(120.0! * AppState.UnitScale), CInt(40.0! * AppState.UnitScale))
        ModeButton3.Font = New Font("MS UI Gothic", 15 * AppState.FontScale * AppState.UnitScale, FontStyle.Regular, GraphicsUnit.Point, CType(128, Byte))
        ModeButton3.Location = New Point(CInt(200.0! * AppState.UnitScale), CInt(64 * AppState.UnitScale))
        ModeButton3.Size = New Size(CInt(72 * AppState.UnitScale), CInt(32 * AppState.UnitScale))
        TypeCheckBox2.Font = New Font("MS UI Gothic", 28 * AppState.FontScale * AppState.UnitScale, FontStyle.Regular, GraphicsUnit.Point, CType(128, Byte))
        TypeCheckBox2.Location = New Point(CInt(264 * AppState.UnitScale), CInt(480 * AppState.UnitScale))
        TypeCheckBox2.Size = New Size(CInt(88 * AppState.UnitScale), CInt(40 * AppState.UnitScale))
        ModeButton2.Font = New Font("MS UI Gothic", 15 * AppState.FontScale * AppState.UnitScale, FontStyle.Regular, GraphicsUnit.Point, CType(128, Byte))
        ModeButton2.Location = New Point(CInt(128 * AppState.UnitScale), CInt(64 * AppState.UnitScale))
        ModeButton2.Size = New Size(CInt(72 * AppState.UnitScale), CInt(32 * AppState.UnitScale))
        TypeCheckBox1.Font = New Font("MS UI Gothic", 28 * AppState.FontScale * AppState.UnitScale, FontStyle.Regular, GraphicsUnit.Point, CType(128, Byte))
        TypeCheckBox1.Location = New Point(CInt(152.0! * AppState.UnitScale), CInt(480.0! * AppState.UnitScale))
        TypeCheckBox1.Size = New Size(CInt(96.0! * AppState.UnitScale), CInt(40.0! * AppState.UnitScale))
        DateFromPicker2.Location = New Point(CInt(208.0! * AppState.UnitScale), CInt(264.0! * AppState.UnitScale))
        DateFromPicker2.Size = New Size(CInt(304.0! * AppState.UnitScale), CInt(47.0! * AppState.UnitScale))
        DateFromPicker2.Font = New Font("MS UI Gothic", 30 * AppState.FontScale * AppState.UnitScale, FontStyle.Regular, GraphicsUnit.Point, CType(128, Byte))
        ' The type row is at y 480. TypeCheckBox1 to TypeCheckBox4 share that row, and
        ' TypeCheckBox5 and TypeCheckBox6 sit below it at y 520.
        TypeFilterCheckBox.Location = New Point(CInt(16.0! * AppState.UnitScale), CInt(480.0! * AppState.UnitScale))
        TypeFilterCheckBox.Size = New Size(CInt(116.0! * AppState.UnitScale), CInt(44.0! * AppState.UnitScale))

        TypeFilterCheckBox.Font = _font

        DateToPicker1.Location = New Point(CInt(552.0! * AppState.UnitScale), CInt(176.0! * AppState.UnitScale))
        DateToPicker1.Size = New Size(CInt(304.0! * AppState.UnitScale), CInt(47.0! * AppState.UnitScale))
        DateToPicker1.Font = New Font("MS UI Gothic", 30 * AppState.FontScale * AppState.UnitScale, FontStyle.Regular, GraphicsUnit.Point, CType(128, Byte))
        ' Each date row is a chain: the From picker at 208 plus width 304 ends at 512, where the
        ' separator starts. The separator is 40 wide, so the To picker starts at 552 and ends at
        ' 856.
        DateFromPicker1.Location = New Point(CInt(208.0! * AppState.UnitScale), CInt(176.0! * AppState.UnitScale))
        DateFromPicker1.Size = New Size(CInt(304.0! * AppState.UnitScale), CInt(47.0! * AppState.UnitScale))
        DateFromPicker1.Font = New Font("MS UI Gothic", 30 * AppState.FontScale * AppState.UnitScale, FontStyle.Regular, GraphicsUnit.Point, CType(128, Byte))
        InfoLabel5.Font = New Font("MS UI Gothic", 15 * AppState.FontScale * AppState.UnitScale, FontStyle.Regular, GraphicsUnit.Point, CType(128, Byte))
        ' This label starts at 753, so its right edge is 873, one unit past the other info labels.
        InfoLabel5.Location = New Point(CInt(753.0! * AppState.UnitScale), CInt(425.0! * AppState.UnitScale))
        InfoLabel5.Size = New Size(CInt(120.0! * AppState.UnitScale), CInt(32.0! * AppState.UnitScale))
        InfoLabel4.Font = New Font("MS UI Gothic", 15 * AppState.FontScale * AppState.UnitScale, FontStyle.Regular, GraphicsUnit.Point, CType(128, Byte))
        InfoLabel4.Location = New Point(CInt(752.0! * AppState.UnitScale), CInt(360.0! * AppState.UnitScale))
        InfoLabel4.Size = New Size(CInt(120.0! * AppState.UnitScale), CInt(32.0! * AppState.UnitScale))
        InfoLabel3.Font = New Font("MS UI Gothic", 15 * AppState.FontScale * AppState.UnitScale, FontStyle.Regular, GraphicsUnit.Point, CType(128, Byte))
        InfoLabel3.Location = New Point(CInt(752.0! * AppState.UnitScale), CInt(312.0! * AppState.UnitScale))
        InfoLabel3.Size = New Size(CInt(120.0! * AppState.UnitScale), CInt(24.0! * AppState.UnitScale))
        InfoLabel2.Font = New Font("MS UI Gothic", 15 * AppState.FontScale * AppState.UnitScale, FontStyle.Regular, GraphicsUnit.Point, CType(128, Byte))
        InfoLabel2.Location = New Point(CInt(752.0! * AppState.UnitScale), CInt(224.0! * AppState.UnitScale))
        InfoLabel2.Size = New Size(CInt(120.0! * AppState.UnitScale), CInt(24.0! * AppState.UnitScale))
        DateFilterCheckBox2.Location = New Point(CInt(16.0! * AppState.UnitScale), CInt(264.0! * AppState.UnitScale))
        DateFilterCheckBox2.Size = New Size(CInt(196 * AppState.UnitScale), CInt(44 * AppState.UnitScale))

        DateFilterCheckBox2.Font = _font

        DateFilterCheckBox1.Location = New Point(CInt(16 * AppState.UnitScale), CInt(176 * AppState.UnitScale))
        DateFilterCheckBox1.Size = New Size(CInt(196 * AppState.UnitScale), CInt(44 * AppState.UnitScale))

        DateFilterCheckBox1.Font = _font

        DateSeparatorLabel1.Location = New Point(CInt(512.0! * AppState.UnitScale), CInt(176.0! * AppState.UnitScale))
        DateSeparatorLabel1.Size = New Size(CInt(40.0! * AppState.UnitScale), CInt(48.0! * AppState.UnitScale))

        DateSeparatorLabel1.Font = _font

        MainButton.Location = New Point(CInt(16.0! * AppState.UnitScale), CInt(16.0! * AppState.UnitScale))
        MainButton.Size = New Size(CInt(264.0! * AppState.UnitScale), CInt(88.0! * AppState.UnitScale))

        MainButton.Font = _font

        StatusLabel.Location = New Point(CInt(296.0! * AppState.UnitScale), CInt(16.0! * AppState.UnitScale))
        StatusLabel.Size = New Size(CInt(464.0! * AppState.UnitScale), CInt(48.0! * AppState.UnitScale))

        StatusLabel.Font = _font

        OptionCheckBox1.Location = New Point(CInt(16.0! * AppState.UnitScale), CInt(112.0! * AppState.UnitScale))
        OptionCheckBox1.Size = New Size(CInt(116.0! * AppState.UnitScale), CInt(44.0! * AppState.UnitScale))

        OptionCheckBox1.Font = _font

        RangeFilterCheckBox2.Location = New Point(CInt(16.0! * AppState.UnitScale), CInt(416.0! * AppState.UnitScale))
        RangeFilterCheckBox2.Size = New Size(CInt(180.0! * AppState.UnitScale), CInt(44.0! * AppState.UnitScale))

        RangeFilterCheckBox2.Font = _font

        ' This label uses 15.75 points, not the 15 used by the info labels.
        CornerLabel.Font = New Font("MS UI Gothic", 15.75F * AppState.FontScale * AppState.UnitScale, FontStyle.Regular, GraphicsUnit.Point, CType(128, Byte))
        ' The label spans 560 to 584 in design units. Its bottom matches the panel's design height
        ' of 584.
        CornerLabel.Location = New Point(CInt(0.0! * AppState.UnitScale), CInt(560.0! * AppState.UnitScale))
        CornerLabel.Size = New Size(CInt(24.0! * AppState.UnitScale), CInt(24.0! * AppState.UnitScale))
        ' Range rows use a fixed x order: Min check box at 208, Min up-down at about 321,
        ' separator at 450, Max check box at 496, Max up-down at 608. The Max up-down ends at 736,
        ' before the info column at 752.
        RangeMaxUpDown2.Location = New Point(CInt(608.0! * AppState.UnitScale), CInt(416.0! * AppState.UnitScale))
        RangeMaxUpDown2.Size = New Size(CInt(128.0! * AppState.UnitScale), CInt(47.0! * AppState.UnitScale))

        RangeMaxUpDown2.Font = _font

        RangeMinUpDown2.Location = New Point(CInt(321.0! * AppState.UnitScale), CInt(417.0! * AppState.UnitScale))
        RangeMinUpDown2.Size = New Size(CInt(129.0! * AppState.UnitScale), CInt(47.0! * AppState.UnitScale))

        RangeMinUpDown2.Font = _font

        RangeMaxUpDown1.Location = New Point(CInt(608.0! * AppState.UnitScale), CInt(352.0! * AppState.UnitScale))
        RangeMaxUpDown1.Size = New Size(CInt(128.0! * AppState.UnitScale), CInt(47.0! * AppState.UnitScale))

        RangeMaxUpDown1.Font = _font

        RangeMinUpDown1.Location = New Point(CInt(322.0! * AppState.UnitScale), CInt(354.0! * AppState.UnitScale))
        RangeMinUpDown1.Size = New Size(CInt(128.0! * AppState.UnitScale), CInt(47.0! * AppState.UnitScale))

        RangeMinUpDown1.Font = _font


        DateToPicker2.Location = New Point(CInt(552.0! * AppState.UnitScale), CInt(264.0! * AppState.UnitScale))
        DateToPicker2.Size = New Size(CInt(304.0! * AppState.UnitScale), CInt(47.0! * AppState.UnitScale))
        DateToPicker2.Font = New Font("MS UI Gothic", 30 * AppState.FontScale * AppState.UnitScale, FontStyle.Regular, GraphicsUnit.Point, CType(128, Byte))
        RangeSeparatorLabel2.Location = New Point(CInt(450.0! * AppState.UnitScale), CInt(418.0! * AppState.UnitScale))
        RangeSeparatorLabel2.Size = New Size(CInt(40.0! * AppState.UnitScale), CInt(47.0! * AppState.UnitScale))

        RangeSeparatorLabel2.Font = _font

        RangeMaxCheckBox2.Location = New Point(CInt(496.0! * AppState.UnitScale), CInt(416.0! * AppState.UnitScale))
        RangeMaxCheckBox2.Size = New Size(CInt(116.0! * AppState.UnitScale), CInt(44.0! * AppState.UnitScale))

        RangeMaxCheckBox2.Font = _font

        RangeMinCheckBox2.Location = New Point(CInt(209.0! * AppState.UnitScale), CInt(417.0! * AppState.UnitScale))
        RangeMinCheckBox2.Size = New Size(CInt(116.0! * AppState.UnitScale), CInt(44.0! * AppState.UnitScale))

        RangeMinCheckBox2.Font = _font

        RangeSeparatorLabel1.Location = New Point(CInt(450.0! * AppState.UnitScale), CInt(354.0! * AppState.UnitScale))
        RangeSeparatorLabel1.Size = New Size(CInt(40.0! * AppState.UnitScale), CInt(48.0! * AppState.UnitScale))

        RangeSeparatorLabel1.Font = _font

        RangeMaxCheckBox1.Location = New Point(CInt(496.0! * AppState.UnitScale), CInt(352.0! * AppState.UnitScale))
        RangeMaxCheckBox1.Size = New Size(CInt(116.0! * AppState.UnitScale), CInt(44.0! * AppState.UnitScale))

        RangeMaxCheckBox1.Font = _font


        DateSeparatorLabel2.Location = New Point(CInt(512.0! * AppState.UnitScale), CInt(264.0! * AppState.UnitScale))
        DateSeparatorLabel2.Size = New Size(CInt(40.0! * AppState.UnitScale), CInt(48.0! * AppState.UnitScale))

        DateSeparatorLabel2.Font = _font

        RangeMinCheckBox1.Location = New Point(CInt(208.0! * AppState.UnitScale), CInt(352.0! * AppState.UnitScale))
        RangeMinCheckBox1.Size = New Size(CInt(116.0! * AppState.UnitScale), CInt(44.0! * AppState.UnitScale))

        RangeMinCheckBox1.Font = _font


#End Region

        ' This must stay the last step. The flag is cleared only here, so if a step above throws,
        ' the flag stays True and later calls return at once.
        IsInitialized = False

    End Sub

    Private Sub OnLayoutReset()

    End Sub

#End Region

End Class
