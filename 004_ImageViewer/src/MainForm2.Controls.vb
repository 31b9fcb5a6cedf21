' Gives the window's designer controls extra names and adds a set of controls of its own. Each
' read-only property returns the designer field it names on every call, so several properties
' often lead to one control. A change made through any of them (Checked, Image, Visible, Text)
' therefore shows through all the others. The getters keep no state and return Nothing until the
' designer fields have been assigned. The fields at the end are built along with the form object,
' and among the timers only FrameTimer is started at once.
Partial Class MainForm2

    ' The picture window's controls under the names the code uses; each returns the designer's
    ' control with the same caption or role (PictureBoxScreen is the picture box over the whole
    ' window, TextBox1 the key and focus holder).

    Friend ReadOnly Property ViewerPictureBox As System.Windows.Forms.PictureBox
        Get
            ' Each of the ten properties from ViewerPictureBox to ViewPicture returns this same
            ' PictureBoxScreen, so code written against any of them draws into, resizes or hides
            ' one picture box.
            Return PictureBoxScreen
        End Get
    End Property

    Friend ReadOnly Property ViewPictureBox As System.Windows.Forms.PictureBox
        Get
            Return PictureBoxScreen
        End Get
    End Property

    Friend ReadOnly Property DisplayPictureBox As System.Windows.Forms.PictureBox
        Get
            Return PictureBoxScreen
        End Get
    End Property

    Friend ReadOnly Property ViewerPicture As System.Windows.Forms.PictureBox
        Get
            Return PictureBoxScreen
        End Get
    End Property

    Friend ReadOnly Property DisplayPanel As System.Windows.Forms.PictureBox
        Get
            ' Despite the Panel in its name, DisplayPanel returns the same whole-window picture
            ' box and is typed as PictureBox, so only PictureBox members are available through it.
            Return PictureBoxScreen
        End Get
    End Property

    Friend ReadOnly Property ViewPanel As System.Windows.Forms.PictureBox
        Get
            Return PictureBoxScreen
        End Get
    End Property

    Friend ReadOnly Property ScreenPictureBox As System.Windows.Forms.PictureBox
        Get
            Return PictureBoxScreen
        End Get
    End Property

    Friend ReadOnly Property ImageBox As System.Windows.Forms.PictureBox
        Get
            Return PictureBoxScreen
        End Get
    End Property

    Friend ReadOnly Property MainPictureBox As System.Windows.Forms.PictureBox
        Get
            Return PictureBoxScreen
        End Get
    End Property

    Friend ReadOnly Property ViewPicture As System.Windows.Forms.PictureBox
        Get
            Return PictureBoxScreen
        End Get
    End Property

    Friend ReadOnly Property ImagePanel As System.Windows.Forms.PictureBox
        Get
            ' ImagePanel returns the strip picture box, the same object as StripPictureBox below,
            ' not PictureBoxScreen; the two names are interchangeable.
            Return PictureBoxBarT矢印含む
        End Get
    End Property

    ' The strip inside the picture window, raised over the picture after the strip's pen events.
    Friend ReadOnly Property StripPictureBox As System.Windows.Forms.PictureBox
        Get
            Return PictureBoxBarT矢印含む
        End Get
    End Property

    Friend ReadOnly Property FocusHolder As System.Windows.Forms.TextBox
        Get
            ' FocusHolder, FocusBox, ViewBox, MainPanel and FileListView all return TextBox1, so
            ' setting focus, text or visibility through any of the five affects the single text
            ' box behind them.
            Return TextBox1
        End Get
    End Property

    Friend ReadOnly Property FocusBox As System.Windows.Forms.TextBox
        Get
            Return TextBox1
        End Get
    End Property

    Friend ReadOnly Property ViewBox As System.Windows.Forms.TextBox
        Get
            Return TextBox1
        End Get
    End Property

    Friend ReadOnly Property MainPanel As System.Windows.Forms.TextBox
        Get
            Return TextBox1
        End Get
    End Property

    ''' <summary>
    ''' FileListView is typed as TextBox and returns TextBox1 like the four names above it, so it
    ''' offers only a text box's members.
    ''' </summary>
    Friend ReadOnly Property FileListView As System.Windows.Forms.TextBox
        Get
            Return TextBox1
        End Get
    End Property

    Friend ReadOnly Property ImageOpenDialog As System.Windows.Forms.OpenFileDialog
        Get
            ' ImageOpenDialog and OpenImageDialog share OpenFileDialog1, so a Filter,
            ' InitialDirectory or FileName set through one is already in place when the dialog is
            ' shown through the other.
            Return OpenFileDialog1
        End Get
    End Property

    Friend ReadOnly Property OpenImageDialog As System.Windows.Forms.OpenFileDialog
        Get
            Return OpenFileDialog1
        End Get
    End Property

    Friend ReadOnly Property RefreshTimer As System.Windows.Forms.Timer
        Get
            ' RefreshTimer is the designer's Timer2 and is separate from the timers created at the
            ' end of this file; starting or stopping one of those leaves this one as it is.
            Return Timer2
        End Get
    End Property

    Friend ReadOnly Property MainContextMenu As System.Windows.Forms.ContextMenuStrip
        Get
            ' MainContextMenu, ViewerContextMenu and FullScreenContextMenu are three names for
            ' LayerContextMenu, so items added, hidden or checked through one appear in all three.
            Return LayerContextMenu
        End Get
    End Property

    Friend ReadOnly Property ViewerContextMenu As System.Windows.Forms.ContextMenuStrip
        Get
            Return LayerContextMenu
        End Get
    End Property

    Friend ReadOnly Property QuickContextMenu As System.Windows.Forms.ContextMenuStrip
        Get
            ' QuickContextMenu returns ContextMenuStripEasy, the only name here for that menu.
            Return ContextMenuStripEasy
        End Get
    End Property

    Friend ReadOnly Property CropContextMenu As System.Windows.Forms.ContextMenuStrip
        Get
            ' CropContextMenu returns cm, which is a different field from cms.
            Return cm
        End Get
    End Property

    Friend ReadOnly Property FullScreenContextMenu As System.Windows.Forms.ContextMenuStrip
        Get
            Return LayerContextMenu
        End Get
    End Property

    Friend ReadOnly Property SlideContextMenu As System.Windows.Forms.ContextMenuStrip
        Get
            ' SlideContextMenu and ImageContextMenu both return cms, so they are one menu under
            ' two names.
            Return cms
        End Get
    End Property

    Friend ReadOnly Property ImageContextMenu As System.Windows.Forms.ContextMenuStrip
        Get
            Return cms
        End Get
    End Property

    Friend ReadOnly Property ScreenModeMenuItem As System.Windows.Forms.ToolStripMenuItem
        Get
            Return ディスプレイ設定ToolStripMenuItem7
        End Get
    End Property

    Friend ReadOnly Property MainDisplayMenuItem As System.Windows.Forms.ToolStripMenuItem
        Get
            ' MainDisplayMenuItem and MainDisplayItem return the same item; checking it through
            ' either name checks it for both.
            Return メインディスプレイに画像表示ToolStripMenuItem
        End Get
    End Property

    Friend ReadOnly Property MainDisplayItem As System.Windows.Forms.ToolStripMenuItem
        Get
            Return メインディスプレイに画像表示ToolStripMenuItem
        End Get
    End Property

    Friend ReadOnly Property SubDisplayItem As System.Windows.Forms.ToolStripMenuItem
        Get
            ' SubDisplayItem is a separate item from MainDisplayItem, and nothing here keeps their
            ' Checked states exclusive.
            Return サブディスプレイに画像表示ToolStripMenuItem
        End Get
    End Property

    Friend ReadOnly Property ReadyOnItem As System.Windows.Forms.ToolStripMenuItem
        Get
            ' ReadyOnItem and ReadyOffItem return two separate items, so each keeps its own
            ' Checked state.
            Return ダイアログを画像の画面に表示ToolStripMenuItem
        End Get
    End Property

    Friend ReadOnly Property ReadyOffItem As System.Windows.Forms.ToolStripMenuItem
        Get
            Return ダイアログを画像と別画面に表示ToolStripMenuItem
        End Get
    End Property

    Friend ReadOnly Property MoveToScreenItem As System.Windows.Forms.ToolStripMenuItem
        Get
            ' MoveToScreenItem and DisplaySwitchMenuItem return two different designer items.
            Return _別ディスプレイToolStripMenuItem7
        End Get
    End Property

    Friend ReadOnly Property DisplaySwitchMenuItem As System.Windows.Forms.ToolStripMenuItem
        Get
            Return 別ディスプレイに表示2ToolStripMenuItem
        End Get
    End Property

    Friend ReadOnly Property ScreenMenuSeparator As System.Windows.Forms.ToolStripSeparator
        Get
            ' ScreenMenuSeparator is typed as ToolStripSeparator, so it has no Checked property
            ' like the menu items around it.
            Return ToolStripSeparator1
        End Get
    End Property

    Friend ReadOnly Property DisplayMenuItem1 As System.Windows.Forms.ToolStripMenuItem
        Get
            ' DisplayMenuItem1 to DisplayMenuItem7 map to seven distinct items in order; items 2
            ' to 4 are the same objects as MultiPairItem1 to MultiPairItem3.
            Return ｻﾌﾞﾃﾞｨｽﾌﾟﾚｲの選択ToolStripMenuItem
        End Get
    End Property

    Friend ReadOnly Property DisplayMenuItem2 As System.Windows.Forms.ToolStripMenuItem
        Get
            Return サブ2ToolStripMenuItem
        End Get
    End Property

    Friend ReadOnly Property DisplayMenuItem3 As System.Windows.Forms.ToolStripMenuItem
        Get
            Return サブ3ToolStripMenuItem
        End Get
    End Property

    Friend ReadOnly Property DisplayMenuItem4 As System.Windows.Forms.ToolStripMenuItem
        Get
            Return サブ４ToolStripMenuItem
        End Get
    End Property

    Friend ReadOnly Property DisplayMenuItem5 As System.Windows.Forms.ToolStripMenuItem
        Get
            ' DisplayMenuItem5 to DisplayMenuItem7 return MenuItem01 to MenuItem03, so their
            ' numbers are four higher than the designer's.
            Return MenuItem01
        End Get
    End Property

    Friend ReadOnly Property DisplayMenuItem6 As System.Windows.Forms.ToolStripMenuItem
        Get
            Return MenuItem02
        End Get
    End Property

    Friend ReadOnly Property DisplayMenuItem7 As System.Windows.Forms.ToolStripMenuItem
        Get
            Return MenuItem03
        End Get
    End Property

    Friend ReadOnly Property MultiPairItem1 As System.Windows.Forms.ToolStripMenuItem
        Get
            ' MultiPairItem1 is the same object as DisplayMenuItem2, so changes through either
            ' name land on one item.
            Return サブ2ToolStripMenuItem
        End Get
    End Property

    Friend ReadOnly Property MultiPairItem2 As System.Windows.Forms.ToolStripMenuItem
        Get
            Return サブ3ToolStripMenuItem
        End Get
    End Property

    Friend ReadOnly Property MultiPairItem3 As System.Windows.Forms.ToolStripMenuItem
        Get
            Return サブ４ToolStripMenuItem
        End Get
    End Property

    Friend ReadOnly Property LoopOnceMenuItem As System.Windows.Forms.ToolStripMenuItem
        Get
            ' LoopOnceMenuItem, SnapToEdgeMenuItem2 and HistoryMenuItem all return
            ' T一巡のみToolStripMenuItem, so toggling Checked through one name toggles it for all
            ' three.
            Return T一巡のみToolStripMenuItem
        End Get
    End Property

    Friend ReadOnly Property SnapToEdgeMenuItem2 As System.Windows.Forms.ToolStripMenuItem
        Get
            Return T一巡のみToolStripMenuItem
        End Get
    End Property

    Friend ReadOnly Property HistoryMenuItem As System.Windows.Forms.ToolStripMenuItem
        Get
            Return T一巡のみToolStripMenuItem
        End Get
    End Property

    Friend ReadOnly Property ShowNumberMenuItem As System.Windows.Forms.ToolStripMenuItem
        Get
            ' ShowNumberMenuItem, LockPositionMenuItem2 and TrackingMenuItem share
            ' T番号表示ToolStripMenuItem in the same way.
            Return T番号表示ToolStripMenuItem
        End Get
    End Property

    Friend ReadOnly Property LockPositionMenuItem2 As System.Windows.Forms.ToolStripMenuItem
        Get
            Return T番号表示ToolStripMenuItem
        End Get
    End Property

    Friend ReadOnly Property TrackingMenuItem As System.Windows.Forms.ToolStripMenuItem
        Get
            Return T番号表示ToolStripMenuItem
        End Get
    End Property

    Friend ReadOnly Property NumberCenterMenuItem As System.Windows.Forms.ToolStripMenuItem
        Get
            ' NumberCenterMenuItem, SingleModeMenuItem2, AltViewOffMenuItem and
            ' NormalDisplayMenuItem all return Ｔ番号を中央へToolStripMenuItem, whose name begins with a
            ' full-width Ｔ.
            Return Ｔ番号を中央へToolStripMenuItem
        End Get
    End Property

    Friend ReadOnly Property SingleModeMenuItem2 As System.Windows.Forms.ToolStripMenuItem
        Get
            Return Ｔ番号を中央へToolStripMenuItem
        End Get
    End Property

    Friend ReadOnly Property AltViewOffMenuItem As System.Windows.Forms.ToolStripMenuItem
        Get
            Return Ｔ番号を中央へToolStripMenuItem
        End Get
    End Property

    Friend ReadOnly Property NormalDisplayMenuItem As System.Windows.Forms.ToolStripMenuItem
        Get
            Return Ｔ番号を中央へToolStripMenuItem
        End Get
    End Property

    Friend ReadOnly Property NumberBottomRightMenuItem As System.Windows.Forms.ToolStripMenuItem
        Get
            ' The next four names return Ｔ番号を右下へToolStripMenuItem, a separate item from the centre
            ' one above; nothing here unchecks one when the other is checked.
            Return Ｔ番号を右下へToolStripMenuItem
        End Get
    End Property

    Friend ReadOnly Property DoubleModeMenuItem2 As System.Windows.Forms.ToolStripMenuItem
        Get
            Return Ｔ番号を右下へToolStripMenuItem
        End Get
    End Property

    Friend ReadOnly Property AltViewOnMenuItem As System.Windows.Forms.ToolStripMenuItem
        Get
            Return Ｔ番号を右下へToolStripMenuItem
        End Get
    End Property

    Friend ReadOnly Property AltDisplayMenuItem As System.Windows.Forms.ToolStripMenuItem
        Get
            Return Ｔ番号を右下へToolStripMenuItem
        End Get
    End Property

    Friend ReadOnly Property GrayscaleMenuItem2 As System.Windows.Forms.ToolStripMenuItem
        Get
            ' GrayscaleMenuItem2, KeepOnTopMenuItem, TransparencyItem and TransparencyMenuItem all
            ' return T画面全体ToolStripMenuItem; GrayscaleMenuItem2 is a different item from
            ' GrayscaleMenuItem, which returns MenuItem243.
            Return T画面全体ToolStripMenuItem
        End Get
    End Property

    Friend ReadOnly Property KeepOnTopMenuItem As System.Windows.Forms.ToolStripMenuItem
        Get
            Return T画面全体ToolStripMenuItem
        End Get
    End Property

    Friend ReadOnly Property TransparencyItem As System.Windows.Forms.ToolStripMenuItem
        Get
            Return T画面全体ToolStripMenuItem
        End Get
    End Property

    Friend ReadOnly Property TransparencyMenuItem As System.Windows.Forms.ToolStripMenuItem
        Get
            Return T画面全体ToolStripMenuItem
        End Get
    End Property

    Friend ReadOnly Property ScreenSaverOption As System.Windows.Forms.ToolStripMenuItem
        Get
            ' ScreenSaverOption and ScreenSaverItem both return MenuItem153.
            Return MenuItem153
        End Get
    End Property

    Friend ReadOnly Property ScreenSaverItem As System.Windows.Forms.ToolStripMenuItem
        Get
            Return MenuItem153
        End Get
    End Property

    Friend ReadOnly Property TopMostMenuItem As System.Windows.Forms.ToolStripMenuItem
        Get
            ' TopMostMenuItem returns MenuItem55, not the T画面全体 item that KeepOnTopMenuItem
            ' returns.
            Return MenuItem55
        End Get
    End Property

    Friend ReadOnly Property FitLongerSideMenuItem As System.Windows.Forms.ToolStripMenuItem
        Get
            Return MenuItem133
        End Get
    End Property

    Friend ReadOnly Property CornerButtonsMenuItem As System.Windows.Forms.ToolStripMenuItem
        Get
            Return MenuItem163
        End Get
    End Property

    Friend ReadOnly Property LargeMenuTextMenuItem As System.Windows.Forms.ToolStripMenuItem
        Get
            Return MenuItem53
        End Get
    End Property

    Friend ReadOnly Property ZoomBeyondDesktopMenuItem As System.Windows.Forms.ToolStripMenuItem
        Get
            Return MenuItem54
        End Get
    End Property

    Friend ReadOnly Property ClickSoundMenuItem As System.Windows.Forms.ToolStripMenuItem
        Get
            Return MenuItem56
        End Get
    End Property

    Friend ReadOnly Property CopyOriginalToDesktopMenuItem As System.Windows.Forms.ToolStripMenuItem
        Get
            ' CopyOriginalToDesktopMenuItem returns ZoomInItem, the only name here for that item.
            Return ZoomInItem
        End Get
    End Property

    Friend ReadOnly Property StepOriginalSizeMenuItem As System.Windows.Forms.ToolStripMenuItem
        Get
            ' StepOriginalSizeMenuItem, OriginalSizeMenuItem and DesktopSizeMenuItem return three
            ' separate items.
            Return MenuItem143
        End Get
    End Property

    Friend ReadOnly Property OriginalSizeMenuItem As System.Windows.Forms.ToolStripMenuItem
        Get
            Return MenuItem552
        End Get
    End Property

    Friend ReadOnly Property DesktopSizeMenuItem As System.Windows.Forms.ToolStripMenuItem
        Get
            Return MenuItem542
        End Get
    End Property

    Friend ReadOnly Property ShowClockMenuItem As System.Windows.Forms.ToolStripMenuItem
        Get
            ' The names from ShowClockMenuItem to ShowDateMenuItem each return their own item, but
            ' the designer numbers do not follow the property order: DigitalClockMenuItem is
            ' MenuItem323 and ClockTicksMenuItem MenuItem313.
            Return MenuItem293
        End Get
    End Property

    Friend ReadOnly Property RecommendedClockMenuItem As System.Windows.Forms.ToolStripMenuItem
        Get
            Return MenuItem303
        End Get
    End Property

    Friend ReadOnly Property DigitalClockMenuItem As System.Windows.Forms.ToolStripMenuItem
        Get
            Return MenuItem323
        End Get
    End Property

    Friend ReadOnly Property ClockTicksMenuItem As System.Windows.Forms.ToolStripMenuItem
        Get
            Return MenuItem313
        End Get
    End Property

    Friend ReadOnly Property SecondHandMenuItem As System.Windows.Forms.ToolStripMenuItem
        Get
            Return MenuItem333
        End Get
    End Property

    Friend ReadOnly Property CoarseClockMenuItem As System.Windows.Forms.ToolStripMenuItem
        Get
            Return MenuItem353
        End Get
    End Property

    Friend ReadOnly Property KeepTintMenuItem As System.Windows.Forms.ToolStripMenuItem
        Get
            Return MenuItem263
        End Get
    End Property

    Friend ReadOnly Property ShowDateMenuItem As System.Windows.Forms.ToolStripMenuItem
        Get
            Return MenuItem343
        End Get
    End Property

    Friend ReadOnly Property CircleFileNameMenuItem As System.Windows.Forms.ToolStripMenuItem
        Get
            ' The four circle names return MenuItem35, MenuItem36, MenuItem39 and MenuItem38, so
            ' CircleOriginalSizeMenuItem is 39 and CircleImageNameMenuItem 38.
            Return MenuItem35
        End Get
    End Property

    Friend ReadOnly Property SlowCircleMenuItem As System.Windows.Forms.ToolStripMenuItem
        Get
            Return MenuItem36
        End Get
    End Property

    Friend ReadOnly Property CircleOriginalSizeMenuItem As System.Windows.Forms.ToolStripMenuItem
        Get
            Return MenuItem39
        End Get
    End Property

    Friend ReadOnly Property CircleImageNameMenuItem As System.Windows.Forms.ToolStripMenuItem
        Get
            Return MenuItem38
        End Get
    End Property

    Friend ReadOnly Property SortByNameMenuItem As System.Windows.Forms.ToolStripMenuItem
        Get
            ' The sort names return MenuItem41, 42, 44, 43 and 45, so the modified sort is 44 and
            ' the created sort 43.
            Return MenuItem41
        End Get
    End Property

    Friend ReadOnly Property SortBySizeMenuItem As System.Windows.Forms.ToolStripMenuItem
        Get
            Return MenuItem42
        End Get
    End Property

    Friend ReadOnly Property SortByModifiedMenuItem As System.Windows.Forms.ToolStripMenuItem
        Get
            Return MenuItem44
        End Get
    End Property

    Friend ReadOnly Property SortByCreatedMenuItem As System.Windows.Forms.ToolStripMenuItem
        Get
            Return MenuItem43
        End Get
    End Property

    Friend ReadOnly Property SortRandomMenuItem As System.Windows.Forms.ToolStripMenuItem
        Get
            Return MenuItem45
        End Get
    End Property

    Friend ReadOnly Property SoftwareNameMenuItem As System.Windows.Forms.ToolStripMenuItem
        Get
            Return MenuItem09
        End Get
    End Property

    Friend ReadOnly Property FileNameMenuItem As System.Windows.Forms.ToolStripMenuItem
        Get
            Return MenuItem10
        End Get
    End Property

    Friend ReadOnly Property InstallerMenuItem As System.Windows.Forms.ToolStripMenuItem
        Get
            Return MenuItem11
        End Get
    End Property

    Friend ReadOnly Property VersionMenuItem As System.Windows.Forms.ToolStripMenuItem
        Get
            Return MenuItem12
        End Get
    End Property

    Friend ReadOnly Property CreatedDateMenuItem As System.Windows.Forms.ToolStripMenuItem
        Get
            Return MenuItem13
        End Get
    End Property

    Friend ReadOnly Property InstallDateMenuItem As System.Windows.Forms.ToolStripMenuItem
        Get
            Return MenuItem14
        End Get
    End Property

    Friend ReadOnly Property CopyrightMenuItem As System.Windows.Forms.ToolStripMenuItem
        Get
            Return MenuItem15
        End Get
    End Property

    Friend ReadOnly Property HelpMenuItem As System.Windows.Forms.ToolStripMenuItem
        Get
            ' HelpMenuItem and ManualMenuItem return two separate items, MenuItem23 and
            ' MenuItem24.
            Return MenuItem23
        End Get
    End Property

    Friend ReadOnly Property ManualMenuItem As System.Windows.Forms.ToolStripMenuItem
        Get
            Return MenuItem24
        End Get
    End Property

    Friend ReadOnly Property NormalColorMenuItem As System.Windows.Forms.ToolStripMenuItem
        Get
            ' NormalColorMenuItem and AlphaToolStripMenuItem share MenuItem233; the Grayscale and
            ' Sepia pairs below share MenuItem243 and MenuItem253 in the same way, so each colour
            ' choice has two names.
            Return MenuItem233
        End Get
    End Property

    Friend ReadOnly Property AlphaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
        Get
            Return MenuItem233
        End Get
    End Property

    Friend ReadOnly Property GrayscaleMenuItem As System.Windows.Forms.ToolStripMenuItem
        Get
            Return MenuItem243
        End Get
    End Property

    Friend ReadOnly Property NAlphaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
        Get
            Return MenuItem243
        End Get
    End Property

    Friend ReadOnly Property SepiaMenuItem As System.Windows.Forms.ToolStripMenuItem
        Get
            Return MenuItem253
        End Get
    End Property

    Friend ReadOnly Property NNAlphaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
        Get
            Return MenuItem253
        End Get
    End Property

    Friend ReadOnly Property MaskCropMenuItem As System.Windows.Forms.ToolStripMenuItem
        Get
            ' MaskCropMenuItem returns MenuItem362, the only name here for it.
            Return MenuItem362
        End Get
    End Property

    ' Controls the designer does not hold: created here, not placed on the window.

    Friend ReadOnly AutoLoadMenuItem As New System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' These fields are not declared WithEvents, so a Handles clause cannot name them; any handler
    ''' has to be attached with AddHandler. ReadOnly fixes which object each field holds, while that
    ''' object's Text, Checked and DropDownItems can still change.
    ''' </summary>
    Friend ReadOnly FontMenuItemA As New System.Windows.Forms.ToolStripMenuItem
    Friend ReadOnly FontMenuItemB As New System.Windows.Forms.ToolStripMenuItem
    Friend ReadOnly FontMenuItemC As New System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Each item here is constructed with the form object, so it exists even if it is never added
    ''' to a menu and does not wait for the designer fields.
    ''' </summary>
    Friend ReadOnly PreviewMenuItem As New System.Windows.Forms.ToolStripMenuItem
    Friend ReadOnly LockMenuItem As New System.Windows.Forms.ToolStripMenuItem
    Friend ReadOnly SettingsLockMenuItem As New System.Windows.Forms.ToolStripMenuItem
    Friend ReadOnly PanelToggleMenuItem As New System.Windows.Forms.ToolStripMenuItem
    Friend ReadOnly ShrinkMenuItem As New System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' ivc, jat, jau and jaw are menu items built with the default constructor, like the others in
    ''' this group.
    ''' </summary>
    Friend ReadOnly ivc As New System.Windows.Forms.ToolStripMenuItem
    Friend ReadOnly jat As New System.Windows.Forms.ToolStripMenuItem
    Friend ReadOnly jau As New System.Windows.Forms.ToolStripMenuItem
    Friend ReadOnly jaw As New System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' mnu_SSHOW_N and mnu_SSHOW_Z are two separate items built in the same way.
    ''' </summary>
    Friend ReadOnly mnu_SSHOW_N As New System.Windows.Forms.ToolStripMenuItem
    Friend ReadOnly mnu_SSHOW_Z As New System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' メニュー隅ドックR1, メニュー隅ドックR2 and メニュー隅ドックR4 are three separate items, each built with no text
    ''' given here.
    ''' </summary>
    Friend ReadOnly メニュー隅ドックR1 As New System.Windows.Forms.ToolStripMenuItem
    Friend ReadOnly メニュー隅ドックR2 As New System.Windows.Forms.ToolStripMenuItem
    Friend ReadOnly メニュー隅ドックR4 As New System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' The nine panels from ToolbarPanel to NavigationPanel are separate objects with default size
    ''' and location, so sizing or filling one leaves the others unchanged.
    ''' </summary>
    Friend ReadOnly ToolbarPanel As New System.Windows.Forms.Panel
    Friend ReadOnly ToolPanel As New System.Windows.Forms.Panel
    Friend ReadOnly FloatingPanel As New System.Windows.Forms.Panel
    ''' <summary>
    ''' ExtraImagePanel and SubImagePanel are true Panel objects, distinct from the ImagePanel
    ''' property above, which is a PictureBox.
    ''' </summary>
    Friend ReadOnly ExtraImagePanel As New System.Windows.Forms.Panel
    Friend ReadOnly SubImagePanel As New System.Windows.Forms.Panel
    Friend ReadOnly InfoPanel As New System.Windows.Forms.Panel
    Friend ReadOnly PopupPanel As New System.Windows.Forms.Panel
    Friend ReadOnly BackPanel As New System.Windows.Forms.Panel
    Friend ReadOnly NavigationPanel As New System.Windows.Forms.Panel
    ''' <summary>
    ''' ViewerButton and ToolButton1 to ToolButton5 are six separate buttons with no text or
    ''' handlers set here.
    ''' </summary>
    Friend ReadOnly ViewerButton As New System.Windows.Forms.Button
    Friend ReadOnly ToolButton1 As New System.Windows.Forms.Button
    Friend ReadOnly ToolButton2 As New System.Windows.Forms.Button
    Friend ReadOnly ToolButton3 As New System.Windows.Forms.Button
    Friend ReadOnly ToolButton4 As New System.Windows.Forms.Button
    Friend ReadOnly ToolButton5 As New System.Windows.Forms.Button
    ''' <summary>
    ''' ToolWindow is a second Form built together with this one; constructing it does not show it,
    ''' and its window handle is created only once code shows it or reads its Handle.
    ''' </summary>
    Friend ReadOnly ToolWindow As New System.Windows.Forms.Form
    ''' <summary>
    ''' FadeZoomContextMenu and PasteContextMenu start with no items and are different menus from
    ''' the designer menus returned by the properties above.
    ''' </summary>
    Friend ReadOnly FadeZoomContextMenu As New System.Windows.Forms.ContextMenuStrip
    Friend ReadOnly PasteContextMenu As New System.Windows.Forms.ContextMenuStrip
    ''' <summary>
    ''' HoverTimer through PreviewTimer start disabled at the Forms timer's default 100 ms interval,
    ''' and their Tick handlers must be attached with AddHandler.
    ''' </summary>
    Friend ReadOnly HoverTimer As New System.Windows.Forms.Timer
    Friend ReadOnly FadeTimer As New System.Windows.Forms.Timer
    Friend ReadOnly PlaybackTimer As New System.Windows.Forms.Timer
    Friend ReadOnly AnimationTimer As New System.Windows.Forms.Timer
    Friend ReadOnly PreviewTimer As New System.Windows.Forms.Timer
    ''' <summary>
    ''' FrameTimer is enabled in its initializer, so it is running from the moment the form object
    ''' is built, before Load. Because it is WithEvents, a Handles clause can bind its Tick. Forms
    ''' timers raise Tick on the UI thread through the message loop, so no tick is handled until
    ''' that loop runs.
    ''' </summary>
    Friend WithEvents FrameTimer As New System.Windows.Forms.Timer With {.Enabled = True}

End Class
