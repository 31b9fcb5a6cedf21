' Edits a GDI+ ColorMatrix through scroll bars and publishes it to ColorTables.ColorTransform for
' the viewer, keeping preset rows in ColorTables.PaletteTable. Scroll handlers copy a bar into a
' percentage field, ApplyColorMatrix turns the fields into the matrix, and SyncScrollBars and
' UpdateValueLabels push the fields back to the bars and labels, so the fields are the state every
' path shares. LoadPreset and SavePreset move the fourteen fields to and from a palette row, and
' RenderWithMatrix draws a copy of the source image through the current fields for the five
' preview boxes. UpdateTimer_Tick regenerates those previews when the palette is marked dirty,
' saves scroll changes at most once a second and clears hover highlights after a few seconds.
Imports System.Drawing.Imaging

Partial Public Class ColorSettingsForm
    '列挙
    Public Enum PresetSlot
        ''' <summary>
        ''' Values 0 to 8 match the rows SavePreset accepts: row 0 holds the working settings, rows
        ''' 1 to 5 back the preview boxes, and rows 6 to 8 hold the identity, gray and sepia
        ''' references that DetectActivePreset compares against.
        ''' </summary>
        Slot0 = 0
        Slot1 = 1
        Slot2 = 2
        Slot3 = 3
        Slot4 = 4
        Slot5 = 5
        Slot6 = 6
        Slot7 = 7
        Slot8 = 8
    End Enum
    Public Enum ToggleMode
        Disabled = 0
        Enabled = 1
    End Enum
    Public Enum ColorSource
        Mode0 = 0
        Mode1 = 1
        Mode2 = 2
        Mode3 = 3
        Mode4 = 4
    End Enum
    '加算の調整 赤青緑の三色
    Private _addRed As Integer
    ''' <summary>
    ''' _addRed, _addGreen and _addBlue are offsets in percent of full intensity, added to each
    ''' output channel after scaling by _strengthValue; SetIdentityValues sets them to 0, and
    ''' LoadDefaultPresets uses values from -20 to 30.
    ''' </summary>
    Private _addGreen As Integer
    Private _addBlue As Integer
    '成分変更
    Private _redRed As Integer
    ''' <summary>
    ''' The nine coefficients are percentages of ColorMatrix entries: the first word names the input
    ''' channel and the second the output it feeds, so _redGreen = 50 adds half of a pixel's red to
    ''' its green; 100 on the diagonal with 0 elsewhere is the identity.
    ''' </summary>
    Private _redGreen As Integer
    Private _redBlue As Integer
    Private _greenRed As Integer
    Private _greenGreen As Integer
    Private _greenBlue As Integer
    Private _blueRed As Integer
    Private _blueGreen As Integer
    Private _blueBlue As Integer
    '白黒カラー変更
    Private _monochromeValue As Integer = 100
    Private _autoColorChange As Boolean = True
    Private _dragMode As Integer = 0
    Private _dragEnabled As Boolean = True
    ''' <summary>
    ''' HighlightPanel sets _highlightPending and _highlightTime, and UpdateTimer_Tick reads them to
    ''' restore the default panel colors once three seconds have passed.
    ''' </summary>
    Private _highlightPending As Boolean = False
    Private _highlightTime As Date = Now
    '加算強弱
    Public _strengthValue As Integer
    ''' <summary>
    ''' With _presetMode 0, a preview click loads that row into the working settings; with 1, it
    ''' saves the working settings into the row after confirmation. LoadColorsCheckBox toggles the
    ''' mode, and several routines force it back to 0.
    ''' </summary>
    Private _presetMode As Integer = 0
    ''' <summary>
    ''' _sourceImage is a clone of ViewerState.ImageChecked, taken on load and on each preview
    ''' refresh, and every preview is rendered from it.
    ''' </summary>
    Private _sourceImage As Bitmap
    ''' <summary>
    ''' Every Scroll handler sets _scrollChanged, and UpdateTimer_Tick clears it when it saves the
    ''' settings, so a drag produces a few saves instead of one per step.
    ''' </summary>
    Private _scrollChanged As Boolean = False
    ''' <summary>
    ''' _firstLoad stays True until ColorSettingsForm_Load ends; while it is True, SavePreset may
    ''' write rows 7 and 8, and LoadColorsCheckBox cannot enter save mode.
    ''' </summary>
    Private _firstLoad As Boolean = True
    Public _imagePath As String
    Public _dataFolder As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
    Private _updating As Boolean = False


#Region "色変更系"

    ''' <summary>
    ''' Only a close by the user is intercepted. It is cancelled and the form is hidden, so the
    ''' instance and its fields survive for the next Show, while closes for other reasons go ahead.
    ''' Clearing ColorTables.IsInverted keeps UpdateTimer_Tick from regenerating previews while the
    ''' form is hidden, because that refresh requires the flag; the viewer's TopMost is restored
    ''' from its own setting.
    ''' </summary>
    Private Sub ColorSettingsForm_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If e.CloseReason <> CloseReason.UserClosing Then Exit Sub
        ViewerState.IsTopMost = ViewerState.ViewerWindowInstance.TopMostSetting
        ViewerState.ViewerWindowInstance.TopMost = ViewerState.IsTopMost
        ColorTables.IsInverted = False
        Me.Hide()
        ColorTables.IsGrayscale = True
        e.Cancel = True
    End Sub

    ''' <summary>
    ''' Rebuilds rows 1 to 5 and their previews from built-in settings: sepia, gray, identity
    ''' rotated once by SwapColorValues, identity rotated twice, and plain identity. Each SavePreset
    ''' stores the fields just set, and RenderWithMatrix renders with those same fields, so each
    ''' set-save-render group must stay in this order. If cloning _sourceImage throws, for example
    ''' while it is still Nothing, a blank 32×32 bitmap is used.
    ''' </summary>
    Private Sub CreatePreviewImages()
        Dim baseImage As Bitmap
        Try
            baseImage = CType(_sourceImage.Clone(), Bitmap)
        Catch ex As Exception
            baseImage = New Bitmap(32, 32)
        End Try
        SetSepiaValues()
        SavePreset(1)
        Preview1PictureBox.Image = CType(RenderWithMatrix(baseImage).Clone(), Image)
        SetGrayValues()
        SavePreset(2)
        Preview2PictureBox.Image = CType(RenderWithMatrix(baseImage).Clone(), Image)
        SetIdentityValues()
        ' Starting from identity, one rotation moves each row one channel along: red input now
        ' feeds green, green feeds blue, and blue feeds red.
        SwapColorValues()
        SavePreset(3)
        Preview3PictureBox.Image = CType(RenderWithMatrix(baseImage).Clone(), Image)
        ' A second rotation from there makes red feed blue, green feed red and blue feed green; a
        ' third would return to identity.
        SwapColorValues()
        SavePreset(4)
        Preview4PictureBox.Image = CType(RenderWithMatrix(baseImage).Clone(), Image)
        SetIdentityValues()
        SavePreset(5)
        Preview5PictureBox.Image = CType(RenderWithMatrix(baseImage).Clone(), Image)
    End Sub

    ''' <summary>
    ''' Writes the factory rows 1 to 5 and resets row 0 to identity. ApplyMonochromeLevel rewrites
    ''' only the nine coefficients, so the offsets and strength set before each call carry into the
    ''' row. Row 1 is level 30: diagonal 53 and off-diagonal 23, a partly desaturated image with no
    ''' offset and strength 50.
    ''' </summary>
    Public Sub LoadDefaultPresets()
        SetIdentityValues()
        _monochromeValue = 30
        ApplyMonochromeLevel()
        SavePreset(1)
        ' Row 2 uses level 40, which gives diagonal 60 and off-diagonal 20. Offsets of -20 at
        ' strength 90 subtract 0.18 from each channel, which darkens the image.
        _monochromeValue = 40
        _strengthValue = 90
        _addRed = -20
        _addGreen = -20
        _addBlue = -20
        ApplyMonochromeLevel()
        SavePreset(2)
        '加算設定（赤）
        SetIdentityValues()
        _strengthValue = 70
        _addRed = 30
        _addGreen = 10
        _addBlue = 10
        ApplyMonochromeLevel()
        SavePreset(3)

        '加算設定（緑）
        _strengthValue = 70
        _addRed = 0
        _addGreen = 30
        _addBlue = 10
        ApplyMonochromeLevel()
        SavePreset(4)

        '加算設定（青）
        _strengthValue = 70
        _addRed = 0
        _addGreen = 10
        _addBlue = 30
        ApplyMonochromeLevel()
        SavePreset(5)

        SetIdentityValues()
        SavePreset(0)
        ' Marking the palette dirty makes the next UpdateTimer_Tick, when ColorTables.IsInverted
        ' is set, re-render all five previews from the new rows; the form returns to load mode
        ' with the matching caption before CanvasController.SavePresetFile is called.
        ColorTables.IsPaletteDirty = True
        _presetMode = 0
        LoadColorsCheckBox.Text = "色読込"
        App.Settings.Core.Imaging2.CanvasController.SavePresetFile()
    End Sub

    ''' <summary>
    ''' Returns a new bitmap the size of img, holding img drawn through the current fields.
    ''' ApplyColorMatrix runs first, so ColorTables.ColorTransform reflects whatever LoadPreset or a
    ''' Set routine has just put in the fields. It also resets ViewerState.ColumnWidth to 0, which
    ''' is why UpdateTimer_Tick saves and restores that value around its rendering loop.
    ''' </summary>
    Private Function RenderWithMatrix(ByRef img As Bitmap) As Bitmap
        '画像加工作成
        Dim returnimg As New Bitmap(img.Width, img.Height)
        '描画先とするImageオブジェクトを作成する
        Dim g As Graphics = Graphics.FromImage(returnimg)
        ApplyColorMatrix()
        'ImageAttributesオブジェクトの作成
        Dim ia As New ImageAttributes()
        'ColorMatrixを設定する
        ia.SetColorMatrix(ColorTables.ColorTransform)
        'ImageAttributes属性を指定して描画
        Dim destRect As System.Drawing.Rectangle
        Dim width As Integer = img.Width
        Dim height As Integer = img.Height
        destRect = New Rectangle(0, 0, img.Width, img.Height)
        ' The whole source rectangle maps onto a destination of equal size, so pixels are
        ' recolored without any scaling.
        g.DrawImage(img, destRect, 0, 0, width, height, GraphicsUnit.Pixel, ia)
        Return returnimg
    End Function

    ''' <summary>
    ''' The timer is held off while the fields, bars and source image are set up, so no tick
    ''' refreshes previews from a half-built form. ViewerState.ColumnWidth is saved first, because
    ''' SyncScrollBars and ApplyColorMatrix reset it to 0.
    ''' </summary>
    Private Sub ColorSettingsForm_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        UpdateTimer.Enabled = False
        _presetMode = 0
        PositionWindow()
        '一時格納
        Dim savedMode As Integer = ViewerState.ColumnWidth
        _sourceImage = CType(ViewerState.ImageChecked.Clone(), Bitmap)
        SyncScrollBars()
        ApplyColorMatrix()
        UpdateValueLabels()
        UpdateTimer.Enabled = True
        ' When these values differ from the current state, the CheckedChanged handlers run. With
        ' MainComponentCheckBox checked, the off-diagonal bars and AddCheckBox end up disabled,
        ' and LoadColorsCheckBox settles in load mode because _firstLoad is still True.
        MainComponentCheckBox.Checked = True
        ComponentCheckBox.Checked = True
        LoadColorsCheckBox.Checked = True
        System.Threading.Thread.Sleep(100)
        '一時格納エリア復元
        ViewerState.ColumnWidth = savedMode
        ColorTables.IsPaletteDirty = True
        _firstLoad = False
    End Sub

    ''' <summary>
    ''' Switches preview clicks to saving, but leaves LoadColorsCheckBox's caption unchanged.
    ''' </summary>
    Public Sub EnterSavePresetMode()
        _presetMode = 1
    End Sub

    ''' <summary>
    ''' Each of these three public routines sets the fields, copies them to the bars, publishes the
    ''' matrix and refreshes the labels. Unlike the button handlers, they do not set ColumnWidth
    ''' afterwards, so ApplyColorMatrix leaves it at 0; this one loads the identity values.
    ''' </summary>
    Public Sub UseIdentityMatrix()
        SetIdentityValues()
        SyncScrollBars()
        ApplyColorMatrix()
        UpdateValueLabels()
    End Sub

    Public Sub ResetAdjustments()
        ' Loads the all-33 gray values rather than identity.
        SetGrayValues()
        SyncScrollBars()
        ApplyColorMatrix()
        UpdateValueLabels()
    End Sub

    Public Sub ApplyMonochromeAdjustments()
        ' Loads the sepia weights from SetSepiaValues.
        SetSepiaValues()
        SyncScrollBars()
        ApplyColorMatrix()
        UpdateValueLabels()
    End Sub

    ''' <summary>
    ''' The checkbox gates the offset panel and the strength bar; MainComponentCheckBox forces it
    ''' off and disables it while the off-diagonal bars are locked.
    ''' </summary>
    Private Sub AddCheckBox_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles AddCheckBox.CheckedChanged
        Dim pushOption As Boolean = AddCheckBox.Checked
        AddPanel.Enabled = pushOption
        AddStrengthScrollBar.Enabled = pushOption
        AddWeakLabel.Enabled = pushOption
        AddStrengthLabel.Enabled = pushOption
    End Sub

    ''' <summary>
    ''' Enables or disables the three channel panels, the level panel and MainComponentCheckBox
    ''' together.
    ''' </summary>
    Private Sub ComponentCheckBox_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles ComponentCheckBox.CheckedChanged
        Dim pushComponent As Boolean = ComponentCheckBox.Checked
        RedPanel.Enabled = pushComponent
        BluePanel.Enabled = pushComponent
        GreenPanel.Enabled = pushComponent
        MonochromePanel.Enabled = pushComponent
        MainComponentCheckBox.Enabled = pushComponent
    End Sub

    ''' <summary>
    ''' Each MouseEnter handler passes a color index for the output channel its bar feeds (1 red, 3
    ''' green, 2 blue, 4 for strength and level), and each MouseLeave handler passes 0 for the
    ''' default color; every call also restarts the highlight timeout.
    ''' </summary>
    Private Sub AddRedScrollBar_MouseEnter(sender As Object, e As EventArgs) Handles AddRedScrollBar.MouseEnter
        HighlightPanel("", 1)
    End Sub
    Private Sub AddScrollBars_MouseLeave(sender As Object, e As EventArgs) Handles AddRedScrollBar.MouseLeave, AddGreenScrollBar.MouseLeave, AddBlueScrollBar.MouseLeave, AddStrengthScrollBar.MouseLeave
        HighlightPanel("", 0)
    End Sub
    Private Sub AddGreenScrollBar_MouseEnter(sender As Object, e As EventArgs) Handles AddGreenScrollBar.MouseEnter
        HighlightPanel("", 3)
    End Sub
    Private Sub AddBlueScrollBar_MouseEnter(sender As Object, e As EventArgs) Handles AddBlueScrollBar.MouseEnter
        HighlightPanel("", 2)
    End Sub
    Private Sub AddStrengthScrollBar_MouseEnter(sender As Object, e As EventArgs) Handles AddStrengthScrollBar.MouseEnter
        HighlightPanel("", 4)
    End Sub
    Private Sub RedScrollBars_MouseLeave(sender As Object, e As EventArgs) Handles RedScrollBar.MouseLeave, RedGreenScrollBar.MouseLeave, RedBlueScrollBar.MouseLeave
        HighlightPanel("", 0)
    End Sub
    Private Sub RedScrollBar_MouseEnter(sender As Object, e As EventArgs) Handles RedScrollBar.MouseEnter
        HighlightPanel("", 1)
    End Sub
    Private Sub RedGreenScrollBar_MouseEnter(sender As Object, e As EventArgs) Handles RedGreenScrollBar.MouseEnter
        HighlightPanel("", 3)
    End Sub
    Private Sub RedBlueScrollBar_MouseEnter(sender As Object, e As EventArgs) Handles RedBlueScrollBar.MouseEnter
        HighlightPanel("", 2)
    End Sub
    Private Sub GreenScrollBars_MouseLeave(sender As Object, e As EventArgs) Handles GreenRedScrollBar.MouseLeave, GreenScrollBar.MouseLeave, GreenBlueScrollBar.MouseLeave
        HighlightPanel("", 0)
    End Sub
    Private Sub GreenRedScrollBar_MouseEnter(sender As Object, e As EventArgs) Handles GreenRedScrollBar.MouseEnter
        HighlightPanel("", 1)
    End Sub
    Private Sub GreenScrollBar_MouseEnter(sender As Object, e As EventArgs) Handles GreenScrollBar.MouseEnter
        HighlightPanel("", 3)
    End Sub
    Private Sub GreenBlueScrollBar_MouseEnter(sender As Object, e As EventArgs) Handles GreenBlueScrollBar.MouseEnter
        HighlightPanel("", 2)
    End Sub
    Private Sub BlueScrollBars_MouseLeave(sender As Object, e As EventArgs) Handles BlueRedScrollBar.MouseLeave, BlueGreenScrollBar.MouseLeave, BlueBlueScrollBar.MouseLeave
        HighlightPanel("", 0)
    End Sub
    Private Sub BlueRedScrollBar_MouseEnter(sender As Object, e As EventArgs) Handles BlueRedScrollBar.MouseEnter
        HighlightPanel("", 1)
    End Sub
    Private Sub BlueGreenScrollBar_MouseEnter(sender As Object, e As EventArgs) Handles BlueGreenScrollBar.MouseEnter
        HighlightPanel("", 3)
    End Sub
    Private Sub BlueBlueScrollBar_MouseEnter(sender As Object, e As EventArgs) Handles BlueBlueScrollBar.MouseEnter
        HighlightPanel("", 2)
    End Sub
    Private Sub MonochromeScrollBar_MouseLeave(sender As Object, e As EventArgs) Handles MonochromeScrollBar.MouseLeave
        HighlightPanel("", 0)
    End Sub
    Private Sub MonochromeScrollBar_MouseEnter(sender As Object, e As EventArgs) Handles MonochromeScrollBar.MouseEnter
        HighlightPanel("", 4)
    End Sub

    ''' <summary>
    ''' colorIndex takes the tint from a channel label (1 red, 2 blue, 3 green, 4 gray); any other
    ''' value gives the default control color. panelName then chooses which panel receives the tint.
    ''' Every call records the time, so UpdateTimer_Tick can restore the default colors three
    ''' seconds later.
    ''' </summary>
    Private Sub HighlightPanel(panelName As String, colorIndex As Integer)
        Dim panelColor As Color = Control.DefaultBackColor
        Select Case colorIndex
            Case 1
                panelColor = RedChannelLabel.BackColor
            Case 2
                panelColor = BlueChannelLabel.BackColor
            Case 3
                panelColor = GreenChannelLabel.BackColor
            Case 4
                panelColor = GrayChannelLabel.BackColor
        End Select
        Select Case panelName
            Case "赤"
                RedPanel.BackColor = panelColor
            Case "緑"
                GreenPanel.BackColor = panelColor
            Case "青"
                BluePanel.BackColor = panelColor
            Case "白黒"
                MonochromePanel.BackColor = panelColor
            Case "加算"
                AddPanel.BackColor = panelColor
        End Select
        _highlightPending = True
        _highlightTime = Now
    End Sub

    ''' <summary>
    ''' Offset bars change only the translation row, which does not enter
    ''' UpdateMonochromeFromMatrix, so these handlers go straight to ApplyColorMatrix; setting
    ''' _scrollChanged lets the timer save the change.
    ''' </summary>
    Private Sub AddRedScrollBar_Scroll(sender As System.Object, e As System.Windows.Forms.ScrollEventArgs) Handles AddRedScrollBar.Scroll
        _addRed = AddRedScrollBar.Value
        _scrollChanged = True
        ApplyColorMatrix()
    End Sub
    Private Sub AddGreenScrollBar_Scroll(sender As System.Object, e As System.Windows.Forms.ScrollEventArgs) Handles AddGreenScrollBar.Scroll
        _addGreen = AddGreenScrollBar.Value
        _scrollChanged = True
        ApplyColorMatrix()
    End Sub
    Private Sub AddBlueScrollBar_Scroll(sender As System.Object, e As System.Windows.Forms.ScrollEventArgs) Handles AddBlueScrollBar.Scroll
        _scrollChanged = True
        _addBlue = AddBlueScrollBar.Value
        ApplyColorMatrix()
    End Sub
    ''' <summary>
    ''' Coefficient handlers re-estimate the level bar from the new coefficients before publishing
    ''' the matrix, so the level bar follows manual edits.
    ''' </summary>
    Private Sub RedScrollBar_Scroll(sender As System.Object, e As System.Windows.Forms.ScrollEventArgs) Handles RedScrollBar.Scroll
        _scrollChanged = True
        _redRed = RedScrollBar.Value
        UpdateMonochromeFromMatrix()
        ApplyColorMatrix()
    End Sub
    Private Sub RedGreenScrollBar_Scroll(sender As System.Object, e As System.Windows.Forms.ScrollEventArgs) Handles RedGreenScrollBar.Scroll
        _scrollChanged = True
        _redGreen = RedGreenScrollBar.Value
        UpdateMonochromeFromMatrix()
        ApplyColorMatrix()
    End Sub
    Private Sub RedBlueScrollBar_Scroll(sender As System.Object, e As System.Windows.Forms.ScrollEventArgs) Handles RedBlueScrollBar.Scroll
        _scrollChanged = True
        _redBlue = RedBlueScrollBar.Value
        UpdateMonochromeFromMatrix()
        ApplyColorMatrix()
    End Sub
    Private Sub GreenRedScrollBar_Scroll(sender As System.Object, e As System.Windows.Forms.ScrollEventArgs) Handles GreenRedScrollBar.Scroll
        _scrollChanged = True
        _greenRed = GreenRedScrollBar.Value
        UpdateMonochromeFromMatrix()
        ApplyColorMatrix()
    End Sub
    Private Sub GreenScrollBar_Scroll(sender As System.Object, e As System.Windows.Forms.ScrollEventArgs) Handles GreenScrollBar.Scroll
        _scrollChanged = True
        _greenGreen = GreenScrollBar.Value
        UpdateMonochromeFromMatrix()
        ApplyColorMatrix()
    End Sub
    Private Sub GreenBlueScrollBar_Scroll(sender As System.Object, e As System.Windows.Forms.ScrollEventArgs) Handles GreenBlueScrollBar.Scroll
        _scrollChanged = True
        _greenBlue = GreenBlueScrollBar.Value
        UpdateMonochromeFromMatrix()
        ApplyColorMatrix()
    End Sub
    Private Sub BlueRedScrollBar_Scroll(sender As System.Object, e As System.Windows.Forms.ScrollEventArgs) Handles BlueRedScrollBar.Scroll
        _scrollChanged = True
        _blueRed = BlueRedScrollBar.Value
        UpdateMonochromeFromMatrix()
        ApplyColorMatrix()
    End Sub
    Private Sub BlueGreenScrollBar_Scroll(sender As System.Object, e As System.Windows.Forms.ScrollEventArgs) Handles BlueGreenScrollBar.Scroll
        _scrollChanged = True
        _blueGreen = BlueGreenScrollBar.Value
        UpdateMonochromeFromMatrix()
        ApplyColorMatrix()
    End Sub
    Private Sub BlueBlueScrollBar_Scroll(sender As System.Object, e As System.Windows.Forms.ScrollEventArgs) Handles BlueBlueScrollBar.Scroll
        _scrollChanged = True
        _blueBlue = BlueBlueScrollBar.Value
        UpdateMonochromeFromMatrix()
        ApplyColorMatrix()
    End Sub

    ''' <summary>
    ''' Builds the matrix from the fields, starting from the identity that a new ColorMatrix holds,
    ''' so the alpha and constant entries stay 1. GDI+ multiplies each pixel as a row vector: entry
    ''' (i, j) weights input channel i into output j, and row 4 adds constants. The labels are
    ''' refreshed first from the bars, not from the fields.
    ''' </summary>
    Private Sub ApplyColorMatrix()
        UpdateValueLabels()
        Dim changematrix As New ColorMatrix
        changematrix = New ColorMatrix
        ' In VB, '/' on Integers yields a Double, so nothing is truncated. For example, _addRed =
        ' 30 with _strengthValue = 70 gives 0.3 × 0.7 = 0.21, about 54 of 255 added to red.
        changematrix.Matrix40 = CSng(_addRed / 100 * _strengthValue / 100)
        changematrix.Matrix41 = CSng(_addGreen / 100 * _strengthValue / 100)
        changematrix.Matrix42 = CSng(_addBlue / 100 * _strengthValue / 100)
        changematrix.Matrix00 = CSng(_redRed / 100)
        changematrix.Matrix01 = CSng(_redGreen / 100)
        changematrix.Matrix02 = CSng(_redBlue / 100)
        changematrix.Matrix10 = CSng(_greenRed / 100)
        changematrix.Matrix11 = CSng(_greenGreen / 100)
        changematrix.Matrix12 = CSng(_greenBlue / 100)
        changematrix.Matrix20 = CSng(_blueRed / 100)
        changematrix.Matrix21 = CSng(_blueGreen / 100)
        changematrix.Matrix22 = CSng(_blueBlue / 100)
        changematrix.Matrix33 = 1
        ColorTables.ColorTransform = changematrix
        ' Any change here clears the built-in preset marker: ColumnWidth goes to 0 and its three
        ' menu items are unchecked. Callers that select a built-in preset must therefore set
        ' ColumnWidth after this call.
        If ViewerState.ColumnWidth <> 0 Then
            ViewerState.ColumnWidth = 0
            ViewerState.ViewerWindowInstance.AlphaToolStripMenuItem.Checked = False
            ViewerState.ViewerWindowInstance.NAlphaToolStripMenuItem.Checked = False
            ViewerState.ViewerWindowInstance.NNAlphaToolStripMenuItem.Checked = False
        End If
        If Not ViewerState.IsAutoPlay Then
            ColorTables.IsGrayscale = True
        End If
    End Sub

    ''' <summary>
    ''' Copies every field into its bar. Assigning Value does not raise Scroll, so this never loops
    ''' back into the handlers, but a field outside a bar's Minimum to Maximum range makes the
    ''' assignment throw. It ends by publishing the matrix, so syncing alone also updates
    ''' ColorTables.ColorTransform.
    ''' </summary>
    Public Sub SyncScrollBars()
        AddRedScrollBar.Value = _addRed
        AddGreenScrollBar.Value = _addGreen
        AddBlueScrollBar.Value = _addBlue
        RedScrollBar.Value = _redRed
        RedGreenScrollBar.Value = _redGreen
        RedBlueScrollBar.Value = _redBlue
        GreenRedScrollBar.Value = _greenRed
        GreenScrollBar.Value = _greenGreen
        GreenBlueScrollBar.Value = _greenBlue
        BlueRedScrollBar.Value = _blueRed
        BlueGreenScrollBar.Value = _blueGreen
        BlueBlueScrollBar.Value = _blueBlue
        AddStrengthScrollBar.Value = _strengthValue
        MonochromeScrollBar.Value = _monochromeValue
        ApplyColorMatrix()
    End Sub

    ''' <summary>
    ''' Estimates the level bar from the nine coefficients as a rough inverse of
    ''' ApplyMonochromeLevel. Diagonal entries are floored at 33 and off-diagonal entries capped at
    ''' 33. For identity the averages are 100 and 0, giving 100 × 1.5 − 50 = 100, 100 − 0 = 100 and
    ''' (2 × 100 + 100) / 3 = 100. For all-33 gray, CInt(−0.5) = 0 and 100 − 99 = 1, giving level 0.
    ''' </summary>
    Private Sub UpdateMonochromeFromMatrix()
        '横バーで変えていく
        Dim ans, nowBlueBlue, nowBlueGreen, nowBlueRed, nowGreenBlue, nowGreenGreen, nowGreenRed, aiteri, nowhairo, nowDiagonal, nowcol, nowRedBlue, nowRedGreen As Integer
        Dim nowre As Integer = _redRed + 0
        If nowre < 33 Then
            nowre = 33
        End If
        nowRedGreen = _redGreen
        If nowRedGreen > 33 Then
            nowRedGreen = 33
        End If
        nowRedBlue = _redBlue
        If nowRedBlue > 33 Then
            nowRedBlue = 33
        End If
        nowGreenRed = _greenRed
        If nowGreenRed > 33 Then
            nowGreenRed = 33
        End If
        nowGreenGreen = _greenGreen + 0
        If nowGreenGreen < 33 Then
            nowGreenGreen = 33
        End If
        nowGreenBlue = _greenBlue
        If nowGreenBlue > 33 Then
            nowGreenBlue = 33
        End If
        nowBlueRed = _blueRed
        If nowBlueRed > 33 Then
            nowBlueRed = 33
        End If
        nowBlueGreen = _blueGreen
        If nowBlueGreen > 33 Then
            nowBlueGreen = 33
        End If
        nowBlueBlue = _blueBlue + 0
        If nowBlueBlue < 33 Then
            nowBlueBlue = 33
        End If
        ' The averages use CInt, which rounds halves to the nearest even number, so level 50
        ' (diagonal 67, off-diagonal 16) comes back as 51 rather than 50.
        nowDiagonal = CInt((nowre + nowGreenGreen + nowBlueBlue) / 3)
        nowcol = CInt((nowRedGreen + nowRedBlue + nowGreenRed + nowGreenBlue + nowBlueRed + nowBlueGreen) / 6)
        aiteri = CInt(nowDiagonal * 3 / 2 - 50)
        nowhairo = (0 - nowcol) * 3 + 100
        ans = CInt((aiteri * 2 + nowhairo * 1) / 3)
        ' Off-diagonal values below 0 push the blend above 100, and diagonals below 50 push it
        ' under 0, so the result is clamped to the 0 to 100 range that ApplyMonochromeLevel uses.
        If ans < 0 Then
            ans = 0
        End If
        If ans > 100 Then
            ans = 100
        End If
        _monochromeValue = ans
        ' Setting Value here raises no Scroll event, so ApplyMonochromeLevel does not run and the
        ' hand-edited coefficients are kept.
        MonochromeScrollBar.Value = _monochromeValue
        UpdateValueLabels()
    End Sub

    ''' <summary>
    ''' Reads the bars rather than the fields, so the labels show field values only after
    ''' SyncScrollBars or a Set routine has pushed them. Refresh repaints each label at once instead
    ''' of waiting for the message loop, which keeps the labels current while a bar is dragged.
    ''' </summary>
    Public Sub UpdateValueLabels()
        AddRedValueLabel.Text = AddRedScrollBar.Value & "%"
        AddGreenValueLabel.Text = AddGreenScrollBar.Value & "%"
        AddBlueValueLabel.Text = AddBlueScrollBar.Value & "%"
        RedValueLabel.Text = RedScrollBar.Value & "%"
        RedGreenValueLabel.Text = RedGreenScrollBar.Value & "%"
        RedBlueValueLabel.Text = RedBlueScrollBar.Value & "%"
        GreenRedValueLabel.Text = GreenRedScrollBar.Value & "%"
        GreenGreenValueLabel.Text = GreenScrollBar.Value & "%"
        GreenBlueValueLabel.Text = GreenBlueScrollBar.Value & "%"
        BlueRedValueLabel.Text = BlueRedScrollBar.Value & "%"
        BlueGreenValueLabel.Text = BlueGreenScrollBar.Value & "%"
        BlueBlueValueLabel.Text = BlueBlueScrollBar.Value & "%"
        MonochromeValueLabel.Text = MonochromeScrollBar.Value & "%"
        AddRedValueLabel.Refresh()
        AddGreenValueLabel.Refresh()
        AddBlueValueLabel.Refresh()
        RedValueLabel.Refresh()
        RedGreenValueLabel.Refresh()
        RedBlueValueLabel.Refresh()
        GreenRedValueLabel.Refresh()
        GreenGreenValueLabel.Refresh()
        GreenBlueValueLabel.Refresh()
        BlueRedValueLabel.Refresh()
        BlueGreenValueLabel.Refresh()
        BlueBlueValueLabel.Refresh()
    End Sub

    Private Sub LoadImageButton_Click(sender As System.Object, e As System.EventArgs) Handles LoadImageButton.Click
    End Sub

    Public Sub HandleOriginalClick(sender As System.Object, e As System.EventArgs) Handles OriginalColorsButton.Click
        ApplyOriginalPreset()
    End Sub

    ''' <summary>
    ''' Order matters here. ColumnWidth = 1 and the first menu item are set after ApplyColorMatrix,
    ''' which would otherwise reset them, and SaveColorSettings then stores the identity state.
    ''' </summary>
    Public Sub ApplyOriginalPreset()
        SetIdentityValues()
        ApplyColorMatrix()
        UpdateValueLabels()
        ViewerState.ColumnWidth = 1
        ViewerState.ViewerWindowInstance.AlphaToolStripMenuItem.Checked = True
        ViewerState.ViewerWindowInstance.NAlphaToolStripMenuItem.Checked = False
        ViewerState.ViewerWindowInstance.NNAlphaToolStripMenuItem.Checked = False
        ViewerState.CanvasInstance.SaveColorSettings()
    End Sub

    ''' <summary>
    ''' GridStep is 30 only while the confirmation is open and returns to 0 whichever button is
    ''' pressed; answering No leaves every color untouched.
    ''' </summary>
    Private Sub ResetColorsButton_Click(sender As System.Object, e As System.EventArgs) Handles ResetColorsButton.Click
        '色リセット
        ViewerState.GridStep = 30
        If ViewerState.ShowMessage("全色情報を放棄して全色リセットしますか", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
            ViewerState.GridStep = 0
            Exit Sub
        End If
        ViewerState.GridStep = 0
        ResetAllColors()
    End Sub

    ''' <summary>
    ''' MainComponentCheckBox is cleared and then set again, so its handler runs for the checked
    ''' state even if the box was already checked. The net result is that the off-diagonal bars are
    ''' locked, AddCheckBox is unchecked and disabled, and the channel panels are enabled.
    ''' ApplyOriginalPreset then makes identity the working state, marks the first built-in preset
    ''' and saves.
    ''' </summary>
    Public Sub ResetAllColors()
        '色リセット実行
        LoadDefaultPresets()
        MainComponentCheckBox.Checked = False
        AddCheckBox.Checked = True
        ComponentCheckBox.Checked = True
        MainComponentCheckBox.Checked = True
        ViewerState.ViewerWindowInstance.AlphaToolStripMenuItem.Checked = True
        ViewerState.ViewerWindowInstance.NAlphaToolStripMenuItem.Checked = False
        ViewerState.ViewerWindowInstance.NNAlphaToolStripMenuItem.Checked = False
        ApplyOriginalPreset()
    End Sub

    ''' <summary>
    ''' A new ColorMatrix is the identity, so this yields 100 on the diagonal and 0 everywhere else;
    ''' strength returns to 50 and the level to 100. Unlike SetGrayValues and SetSepiaValues, it
    ''' also writes the bars, but it does not publish the matrix.
    ''' </summary>
    Private Sub SetIdentityValues()
        Dim changematrix As New ColorMatrix
        _addRed = CInt(changematrix.Matrix40 * 100)
        _addGreen = CInt(changematrix.Matrix41 * 100)
        _addBlue = CInt(changematrix.Matrix42 * 100)
        _redRed = CInt(changematrix.Matrix00 * 100)
        _redGreen = CInt(changematrix.Matrix01 * 100)
        _redBlue = CInt(changematrix.Matrix02 * 100)

        _greenRed = CInt(changematrix.Matrix10 * 100)
        _greenGreen = CInt(changematrix.Matrix11 * 100)
        _greenBlue = CInt(changematrix.Matrix12 * 100)

        _blueRed = CInt(changematrix.Matrix20 * 100)
        _blueGreen = CInt(changematrix.Matrix21 * 100)
        _blueBlue = CInt(changematrix.Matrix22 * 100)
        _strengthValue = 50
        _monochromeValue = 100
        AddRedScrollBar.Value = _addRed
        AddGreenScrollBar.Value = _addGreen
        AddBlueScrollBar.Value = _addBlue
        RedScrollBar.Value = _redRed
        RedGreenScrollBar.Value = _redGreen
        RedBlueScrollBar.Value = _redBlue

        GreenRedScrollBar.Value = _greenRed
        GreenScrollBar.Value = _greenGreen
        GreenBlueScrollBar.Value = _greenBlue

        BlueRedScrollBar.Value = _blueRed
        BlueGreenScrollBar.Value = _blueGreen
        BlueBlueScrollBar.Value = _blueBlue
        AddStrengthScrollBar.Value = _strengthValue

        MonochromeScrollBar.Value = _monochromeValue
    End Sub

    ''' <summary>
    ''' Each tick runs four independent jobs: a preview refresh when the palette is dirty and
    ''' ColorTables.IsInverted is set, a throttled save of scroll changes, mirroring looping into
    ''' TopMost, and expiring hover highlights.
    ''' </summary>
    Private Sub UpdateTimer_Tick(sender As Object, e As System.EventArgs) Handles UpdateTimer.Tick
        Dim savedMode, i_change As Integer
        If ColorTables.IsPaletteDirty AndAlso ColorTables.IsInverted Then
            ' IsFilled stays True during the refresh. The working settings are parked in row 0 and
            ' load mode is forced, so ApplyPreviewSlot loads each of rows 1 to 5 into the fields
            ' for RenderWithMatrix to draw. ApplyPreviewSlot also syncs the bars, clears the menu
            ' checks and saves settings for each row.
            ViewerState.IsFilled = True
            _sourceImage = CType(ViewerState.ImageChecked.Clone(), Bitmap)
            ColorTables.IsPaletteDirty = False
            savedMode = ViewerState.ColumnWidth
            SavePreset(0)
            _presetMode = 0
            For i_change = 1 To 5
                ApplyPreviewSlot(i_change)
                Select Case i_change
                    Case 1
                        Preview1PictureBox.Image = CType(RenderWithMatrix(_sourceImage).Clone(), Image)
                    Case 2
                        Preview2PictureBox.Image = CType(RenderWithMatrix(_sourceImage).Clone(), Image)
                    Case 3
                        Preview3PictureBox.Image = CType(RenderWithMatrix(_sourceImage).Clone(), Image)
                    Case 4
                        Preview4PictureBox.Image = CType(RenderWithMatrix(_sourceImage).Clone(), Image)
                    Case 5
                        Preview5PictureBox.Image = CType(RenderWithMatrix(_sourceImage).Clone(), Image)
                End Select
            Next
            ' Reloading row 0 and the saved ColumnWidth puts back the user's state. The matching
            ' menu item is checked again because ApplyPreviewSlot cleared all three.
            LoadPreset(0)
            ApplyColorMatrix()
            SyncScrollBars()
            ApplyColorMatrix()
            ViewerState.ColumnWidth = savedMode
            With ViewerState.ViewerWindowInstance
                Select Case ViewerState.ColumnWidth
                    Case 1
                        .AlphaToolStripMenuItem.Checked = True
                    Case 2
                        .NAlphaToolStripMenuItem.Checked = True
                    Case 3
                        .NNAlphaToolStripMenuItem.Checked = True
                End Select
            End With
            ViewerState.IsFilled = False
            ViewerState.CanvasInstance.SaveColorSettings()
        End If

        ' Saves at most once per new wall-clock second while _scrollChanged is set. Seconds
        ' divisible by 5 are skipped, so a change waiting at second 10 is saved at second 11. The
        ' Static lastSecond keeps its value across ticks.
        Dim currentSecond As Integer
        Dim elapsed As Long
        Static lastSecond As Integer = 0
        currentSecond = Now.Second
        If currentSecond <> lastSecond Then
            lastSecond = currentSecond
            If _scrollChanged AndAlso lastSecond Mod 5 <> 0 Then
                _scrollChanged = False
                ViewerState.CanvasInstance.SaveColorSettings()
            End If
        End If

        ' The Static lastLooping starts at the current looping flag, so the first tick never
        ' changes TopMost; after that, each change of ViewerState.IsLoopingEnabled sets TopMost to
        ' match.
        Static lastLooping As Boolean = ViewerState.IsLoopingEnabled
        If lastLooping <> ViewerState.IsLoopingEnabled Then
            lastLooping = ViewerState.IsLoopingEnabled
            If ViewerState.IsLoopingEnabled Then
                TopMost = True
            Else
                TopMost = False
            End If
        End If
        ' The Static running flag makes a tick that re-enters while the highlight check runs
        ' return immediately.
        Static running As Boolean = False
        If running Then
            Exit Sub
        End If
        running = True
        If _highlightPending Then
            ' Once DateDiff reports at least three seconds since the last HighlightPanel call, all
            ' panels go back to the default color and the pending flag is cleared.
            elapsed = DateDiff(DateInterval.Second, _highlightTime, Now)
            If elapsed >= 3 Then
                HighlightPanel("", 0)
                HighlightPanel("", 0)
                HighlightPanel("", 0)
                HighlightPanel("", 0)
                HighlightPanel("", 0)
                _highlightPending = False
            End If
        End If
        running = True
        running = False
    End Sub

    ''' <summary>
    ''' The level rewrites all nine coefficients through ApplyMonochromeLevel, which discards manual
    ''' coefficient edits but keeps the offsets and strength. SyncScrollBars then moves the
    ''' coefficient bars to the new values.
    ''' </summary>
    Private Sub MonochromeScrollBar_Scroll(sender As System.Object, e As System.Windows.Forms.ScrollEventArgs) Handles MonochromeScrollBar.Scroll
        _scrollChanged = True
        _monochromeValue = MonochromeScrollBar.Value
        ApplyMonochromeLevel()
        SyncScrollBars()
        ApplyColorMatrix()
        ColorTables.IsGrayscale = True
    End Sub

    ''' <summary>
    ''' Blends between gray and identity. The diagonal is 33.3 + level × 2/3 and each off-diagonal
    ''' is 33 − level × 0.33, both rounded by CInt. Level 100 gives 100 and 0 (identity), level 0
    ''' gives 33 and 33 (gray), and level 30 gives 53 and 23. Only the fields change; callers
    ''' publish or sync afterwards.
    ''' </summary>
    Private Sub ApplyMonochromeLevel()
        Dim offDiagonal, diagonal As Integer
        Dim changematrix As New ColorMatrix
        diagonal = CInt(_monochromeValue / 100 * 100 / 3 * 2 + 100 / 3)
        offDiagonal = CInt(33 - _monochromeValue / 100 * 33)
        _redRed = diagonal
        _redGreen = offDiagonal
        _redBlue = offDiagonal
        _greenRed = offDiagonal
        _greenGreen = diagonal
        _greenBlue = offDiagonal
        _blueRed = offDiagonal
        _blueGreen = offDiagonal
        _blueBlue = diagonal
    End Sub

    ''' <summary>
    ''' Strength only scales the offsets in ApplyColorMatrix, so no level estimate is needed here.
    ''' </summary>
    Private Sub AddStrengthScrollBar_Scroll(sender As System.Object, e As System.Windows.Forms.ScrollEventArgs) Handles AddStrengthScrollBar.Scroll
        _scrollChanged = True
        _strengthValue = AddStrengthScrollBar.Value
        ApplyColorMatrix()
    End Sub

    ''' <summary>
    ''' Setting every coefficient to 33 makes each output channel 0.33 × (R + G + B), a gray image
    ''' at 99% brightness. Offsets are cleared and the level field is set to 0; strength and the
    ''' bars are left as they are.
    ''' </summary>
    Private Sub SetGrayValues()
        _addRed = 0
        _addGreen = 0
        _addBlue = 0
        _redRed = 33
        _redGreen = 33
        _redBlue = 33
        _greenRed = 33
        _greenGreen = 33
        _greenBlue = 33
        _blueRed = 33
        _blueGreen = 33
        _blueBlue = 33
        _monochromeValue = 0
    End Sub

    ''' <summary>
    ''' Sets fixed warm-tone weights: red output becomes 0.39 R + 0.76 G + 0.19 B, and blue output
    ''' becomes 0.27 R + 0.53 G + 0.13 B. Each weight is stored back as a percentage, so 0.76
    ''' becomes 76. Offsets go to 0 and the level field to 50; strength and the bars are untouched.
    ''' </summary>
    Private Sub SetSepiaValues()
        Dim changematrix As New ColorMatrix
        changematrix.Matrix40 = 0
        changematrix.Matrix41 = 0
        changematrix.Matrix42 = 0
        changematrix.Matrix00 = 0.39F
        changematrix.Matrix01 = 0.35F
        changematrix.Matrix02 = 0.27F
        changematrix.Matrix10 = 0.76F
        changematrix.Matrix11 = 0.68F
        changematrix.Matrix12 = 0.53F
        changematrix.Matrix20 = 0.19F
        changematrix.Matrix21 = 0.17F
        changematrix.Matrix22 = 0.13F
        _addRed = CInt(changematrix.Matrix40 * 100)
        _addGreen = CInt(changematrix.Matrix41 * 100)
        _addBlue = CInt(changematrix.Matrix42 * 100)

        _redRed = CInt(changematrix.Matrix00 * 100)
        _redGreen = CInt(changematrix.Matrix01 * 100)
        _redBlue = CInt(changematrix.Matrix02 * 100)

        _greenRed = CInt(changematrix.Matrix10 * 100)
        _greenGreen = CInt(changematrix.Matrix11 * 100)
        _greenBlue = CInt(changematrix.Matrix12 * 100)

        _blueRed = CInt(changematrix.Matrix20 * 100)
        _blueGreen = CInt(changematrix.Matrix21 * 100)
        _blueBlue = CInt(changematrix.Matrix22 * 100)

        _monochromeValue = 50
    End Sub

    ''' <summary>
    ''' Applies the all-33 gray values and marks the second built-in preset. ColumnWidth 2 and its
    ''' menu item are set after ApplyColorMatrix, which would otherwise reset them.
    ''' </summary>
    Public Sub HandleNeutralPresetClick(sender As System.Object, e As System.EventArgs) Handles MonochromeButton.Click
        SetGrayValues()
        SyncScrollBars()
        ApplyColorMatrix()
        ColorTables.IsGrayscale = True
        ViewerState.ColumnWidth = 2
        ViewerState.ViewerWindowInstance.AlphaToolStripMenuItem.Checked = False
        ViewerState.ViewerWindowInstance.NNAlphaToolStripMenuItem.Checked = False
        ViewerState.ViewerWindowInstance.NAlphaToolStripMenuItem.Checked = True
        ViewerState.CanvasInstance.SaveColorSettings()
    End Sub
    ''' <summary>
    ''' Applies the sepia weights and marks the third built-in preset, again setting ColumnWidth 3
    ''' and its menu item after ApplyColorMatrix.
    ''' </summary>
    Public Sub HandleMonochromeClick(sender As System.Object, e As System.EventArgs) Handles SepiaButton.Click
        SetSepiaValues()
        SyncScrollBars()
        ApplyColorMatrix()
        ColorTables.IsGrayscale = True
        ViewerState.ColumnWidth = 3
        ViewerState.ViewerWindowInstance.AlphaToolStripMenuItem.Checked = False
        ViewerState.ViewerWindowInstance.NAlphaToolStripMenuItem.Checked = False
        ViewerState.ViewerWindowInstance.NNAlphaToolStripMenuItem.Checked = True
        ViewerState.CanvasInstance.SaveColorSettings()
    End Sub
    ''' <summary>
    ''' Rotates the channels of the current settings and clears all three menu items, since
    ''' ApplyColorMatrix has already set ColumnWidth to 0.
    ''' </summary>
    Private Sub SwapColorsButton_Click(sender As System.Object, e As System.EventArgs) Handles SwapColorsButton.Click
        SwapColorValues()
        SyncScrollBars()
        ApplyColorMatrix()
        ColorTables.IsGrayscale = True
        ViewerState.ViewerWindowInstance.AlphaToolStripMenuItem.Checked = False
        ViewerState.ViewerWindowInstance.NAlphaToolStripMenuItem.Checked = False
        ViewerState.ViewerWindowInstance.NNAlphaToolStripMenuItem.Checked = False
        ViewerState.CanvasInstance.SaveColorSettings()
    End Sub
    ''' <summary>
    ''' Rotates the coefficient rows: the new red-input row is the old green-input row, green takes
    ''' blue's row, and blue takes red's. The offsets rotate the same way, with red taking green's.
    ''' Values pass through Single divided by 100 and come back through CInt, so whole percentages
    ''' survive unchanged.
    ''' </summary>
    Private Sub SwapColorValues()
        Dim getar, getag, getab, getbr, getbg, getbb, getcr, getcg, getcb, getomr, getomg, getomb As Single
        Dim changematrix As New ColorMatrix
        getar = _redRed
        getag = _redGreen
        getab = _redBlue

        getbr = _greenRed
        getbg = _greenGreen
        getbb = _greenBlue

        getcr = _blueRed
        getcg = _blueGreen
        getcb = _blueBlue
        getomr = _addRed
        getomg = _addGreen
        getomb = _addBlue

        changematrix.Matrix40 = getomg / 100
        changematrix.Matrix41 = getomb / 100
        changematrix.Matrix42 = getomr / 100

        changematrix.Matrix00 = getbr / 100
        changematrix.Matrix01 = getbg / 100
        changematrix.Matrix02 = getbb / 100

        changematrix.Matrix10 = getcr / 100
        changematrix.Matrix11 = getcg / 100
        changematrix.Matrix12 = getcb / 100

        changematrix.Matrix20 = getar / 100
        changematrix.Matrix21 = getag / 100
        changematrix.Matrix22 = getab / 100

        _addRed = CInt(changematrix.Matrix40 * 100)
        _addGreen = CInt(changematrix.Matrix41 * 100)
        _addBlue = CInt(changematrix.Matrix42 * 100)

        _redRed = CInt(changematrix.Matrix00 * 100)
        _redGreen = CInt(changematrix.Matrix01 * 100)
        _redBlue = CInt(changematrix.Matrix02 * 100)

        _greenRed = CInt(changematrix.Matrix10 * 100)
        _greenGreen = CInt(changematrix.Matrix11 * 100)
        _greenBlue = CInt(changematrix.Matrix12 * 100)

        _blueRed = CInt(changematrix.Matrix20 * 100)
        _blueGreen = CInt(changematrix.Matrix21 * 100)
        _blueBlue = CInt(changematrix.Matrix22 * 100)
    End Sub
    ''' <summary>
    ''' When checked, this locks the six off-diagonal bars and forces AddCheckBox off and disabled;
    ''' when unchecked, it unlocks them and re-enables AddCheckBox without checking it. The Static
    ''' busy flag ignores re-entrant calls while it runs.
    ''' </summary>
    Private Sub MainComponentCheckBox_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles MainComponentCheckBox.CheckedChanged
        Dim pushAddDeleteColor As Boolean
        Static busy As Boolean = False
        If busy Then
            Exit Sub
        End If
        busy = True
        _updating = True
        pushAddDeleteColor = Not MainComponentCheckBox.Checked
        If Not pushAddDeleteColor Then
            AddCheckBox.Checked = pushAddDeleteColor
        End If
        AddCheckBox.Enabled = pushAddDeleteColor
        RedGreenScrollBar.Enabled = pushAddDeleteColor
        RedBlueScrollBar.Enabled = pushAddDeleteColor
        GreenRedScrollBar.Enabled = pushAddDeleteColor
        GreenBlueScrollBar.Enabled = pushAddDeleteColor
        BlueRedScrollBar.Enabled = pushAddDeleteColor
        BlueGreenScrollBar.Enabled = pushAddDeleteColor
        RedGreenScrollBar.Refresh()
        RedBlueScrollBar.Refresh()
        GreenRedScrollBar.Refresh()
        GreenBlueScrollBar.Refresh()
        BlueRedScrollBar.Refresh()
        BlueGreenScrollBar.Refresh()
        _updating = False
        busy = False
    End Sub
    ''' <summary>
    ''' Copies one PaletteTable row into the fourteen fields in column order: 0 to 2 are the red,
    ''' green and blue offsets, 3 to 11 the coefficients row by row, 12 the level and 13 the
    ''' strength. Rows outside 0 to 6 are silently ignored, so the reference rows 7 and 8 cannot be
    ''' loaded here. Neither the bars nor the matrix are updated; callers sync and apply afterwards.
    ''' </summary>
    Public Sub LoadPreset(ByVal index As Integer)
        If index < 0 Then Exit Sub
        If index > 6 Then Exit Sub
        Dim position As Integer = -1
        position += 1
        _addRed = ColorTables.PaletteTable(index, position)
        position += 1
        _addGreen = ColorTables.PaletteTable(index, position)
        position += 1
        _addBlue = ColorTables.PaletteTable(index, position)
        position += 1
        _redRed = ColorTables.PaletteTable(index, position)
        position += 1
        _redGreen = ColorTables.PaletteTable(index, position)
        position += 1
        _redBlue = ColorTables.PaletteTable(index, position)
        position += 1
        _greenRed = ColorTables.PaletteTable(index, position)
        position += 1
        _greenGreen = ColorTables.PaletteTable(index, position)
        position += 1
        _greenBlue = ColorTables.PaletteTable(index, position)
        position += 1
        _blueRed = ColorTables.PaletteTable(index, position)
        position += 1
        _blueGreen = ColorTables.PaletteTable(index, position)
        position += 1
        _blueBlue = ColorTables.PaletteTable(index, position)
        position += 1
        _monochromeValue = ColorTables.PaletteTable(index, position)
        position += 1
        _strengthValue = ColorTables.PaletteTable(index, position)
    End Sub

    ''' <summary>
    ''' Writes the fourteen fields into the row in LoadPreset's column order. Rows outside 0 to 8
    ''' are ignored, and rows 7 and 8 are written only while _firstLoad is True, so the gray and
    ''' sepia references can change only before the form has loaded.
    ''' </summary>
    Public Sub SavePreset(ByVal index As Integer)
        If index < 0 Then Exit Sub
        If index > 8 Then Exit Sub
        If index > 6 And Not _firstLoad Then
            Exit Sub
        End If
        Dim position As Integer = -1
        position += 1
        ColorTables.PaletteTable(index, position) = _addRed
        position += 1
        ColorTables.PaletteTable(index, position) = _addGreen
        position += 1
        ColorTables.PaletteTable(index, position) = _addBlue
        position += 1
        ColorTables.PaletteTable(index, position) = _redRed
        position += 1
        ColorTables.PaletteTable(index, position) = _redGreen
        position += 1
        ColorTables.PaletteTable(index, position) = _redBlue
        position += 1
        ColorTables.PaletteTable(index, position) = _greenRed
        position += 1
        ColorTables.PaletteTable(index, position) = _greenGreen
        position += 1
        ColorTables.PaletteTable(index, position) = _greenBlue
        position += 1
        ColorTables.PaletteTable(index, position) = _blueRed
        position += 1
        ColorTables.PaletteTable(index, position) = _blueGreen
        position += 1
        ColorTables.PaletteTable(index, position) = _blueBlue
        position += 1
        ColorTables.PaletteTable(index, position) = _monochromeValue
        position += 1
        ColorTables.PaletteTable(index, position) = _strengthValue
    End Sub
    ''' <summary>
    ''' Each preview box maps to the palette row with its number; whether a click loads or saves
    ''' depends on _presetMode.
    ''' </summary>
    Private Sub Preview1PictureBox_Click(sender As System.Object, e As System.EventArgs) Handles Preview1PictureBox.Click
        ApplyPreviewSlot(1)
    End Sub
    Private Sub Preview2PictureBox_Click(sender As System.Object, e As System.EventArgs) Handles Preview2PictureBox.Click
        ApplyPreviewSlot(2)
    End Sub
    Private Sub Preview3PictureBox_Click(sender As System.Object, e As System.EventArgs) Handles Preview3PictureBox.Click
        ApplyPreviewSlot(3)
    End Sub
    Private Sub Preview4PictureBox_Click(sender As System.Object, e As System.EventArgs) Handles Preview4PictureBox.Click
        ApplyPreviewSlot(4)
    End Sub
    Private Sub Preview5PictureBox_Click(sender As System.Object, e As System.EventArgs) Handles Preview5PictureBox.Click
        ApplyPreviewSlot(5)
    End Sub


    ''' <summary>
    ''' In load mode, the row becomes the working state and is saved, with all menu items cleared
    ''' because ApplyColorMatrix has zeroed ColumnWidth. In save mode, after confirmation, the
    ''' working fields overwrite the row and that preview is re-rendered from them before
    ''' CanvasController.SavePresetFile is called. Only indexes 1 to 5 have a preview to refresh,
    ''' and any other _presetMode value does nothing.
    ''' </summary>
    Public Sub ApplyPreviewSlot(ByVal index As Integer)
        If _presetMode = 0 Then
            LoadPreset(index)
            ApplyColorMatrix()
            SyncScrollBars()
            ApplyColorMatrix()
            ColorTables.IsGrayscale = True
            With ViewerState.ViewerWindowInstance
                .AlphaToolStripMenuItem.Checked = False
                .NAlphaToolStripMenuItem.Checked = False
                .NNAlphaToolStripMenuItem.Checked = False
            End With
            ViewerState.CanvasInstance.SaveColorSettings()
        ElseIf _presetMode = 1 Then
            ViewerState.GridStep = 30
            If ViewerState.ShowMessage(index & "番に現在の色情報を保存しますか", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                ViewerState.GridStep = 0
                Exit Sub
            End If
            ViewerState.GridStep = 0
            SavePreset(index)
            Select Case index
                Case 1
                    Preview1PictureBox.Image = CType(RenderWithMatrix(_sourceImage).Clone(), Image)
                Case 2
                    Preview2PictureBox.Image = CType(RenderWithMatrix(_sourceImage).Clone(), Image)
                Case 3
                    Preview3PictureBox.Image = CType(RenderWithMatrix(_sourceImage).Clone(), Image)
                Case 4
                    Preview4PictureBox.Image = CType(RenderWithMatrix(_sourceImage).Clone(), Image)
                Case 5
                    Preview5PictureBox.Image = CType(RenderWithMatrix(_sourceImage).Clone(), Image)
            End Select
            App.Settings.Core.Imaging2.CanvasController.SavePresetFile()
        End If
    End Sub

    ''' <summary>
    ''' Works as a toggle button that always stays checked. Each click flips between load mode and
    ''' save mode along with the caption, then checks the box again; the Static flag makes the
    ''' CheckedChanged raised by that re-check return at once. Before the form has loaded, it always
    ''' settles in load mode.
    ''' </summary>
    Private Sub LoadColorsCheckBox_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles LoadColorsCheckBox.CheckedChanged
        Static check色読込 As Boolean = False
        If check色読込 Then
            Exit Sub
        End If
        check色読込 = True
        If Not _firstLoad AndAlso _presetMode = 0 Then
            _presetMode = 1
            LoadColorsCheckBox.Text = "色保存"
        Else
            _presetMode = 0
            LoadColorsCheckBox.Text = "色読込"
        End If
        LoadColorsCheckBox.Checked = True
        check色読込 = False
    End Sub

    ''' <summary>
    ''' Copies the box state into ViewerState.IsMultiSelect, and saves options through
    ''' CanvasController.SaveOptions only while ColorTables.IsInverted is set.
    ''' </summary>
    Private Sub StartupKeepCheckBox_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles StartupKeepCheckBox.CheckedChanged
        ViewerState.IsMultiSelect = StartupKeepCheckBox.Checked
        If ColorTables.IsInverted Then
            App.Settings.Core.Imaging2.CanvasController.SaveOptions()
        End If
    End Sub
    ''' <summary>
    ''' Fills the reference rows (6 identity, 7 gray, 8 sepia), then reloads row 0 into the fields.
    ''' It must run while _firstLoad is True, before ColorSettingsForm_Load finishes, or SavePreset
    ''' silently skips rows 7 and 8. All three rows keep strength 50 from SetIdentityValues, because
    ''' the gray and sepia routines leave strength alone.
    ''' </summary>
    Public Sub InitializeDefaultPresets()
        SetIdentityValues()
        SavePreset(6)
        SetGrayValues()
        SavePreset(7)
        SetSepiaValues()
        SavePreset(8)
        LoadPreset(0)
        Dim index As Integer = ColorTables.PaletteTable(0, 0)
    End Sub

    ''' <summary>
    ''' Compares rows 6, 7 and 8, in that order, with row 0 across columns 0 to 25, skipping column
    ''' 12 (the level) so the level never affects a match. The first matching row wins, and setting
    ''' slot to 1000 ends the loop. For example, row 0 holding identity at strength 50 matches row 6
    ''' and yields ColumnWidth 1 with the first menu item checked; with no match, ColumnWidth
    ''' becomes 0 and all three items stay cleared.
    ''' </summary>
    Public Sub DetectActivePreset()
        Dim matchedSlot As Integer = -1
        Dim slot, column As Integer
        For slot = 6 To 8
            Dim isMatch As Boolean = True
            For column = 0 To 25
                If column <> 12 AndAlso ColorTables.PaletteTable(slot, column) <> ColorTables.PaletteTable(0, column) Then
                    isMatch = False
                End If
            Next
            If isMatch Then
                matchedSlot = slot
                slot = 1000
            End If
        Next
        ViewerState.ViewerWindowInstance.AlphaToolStripMenuItem.Checked = False
        ViewerState.ViewerWindowInstance.NAlphaToolStripMenuItem.Checked = False
        ViewerState.ViewerWindowInstance.NNAlphaToolStripMenuItem.Checked = False
        If matchedSlot = 6 Then
            ViewerState.ColumnWidth = 1
            ViewerState.ViewerWindowInstance.AlphaToolStripMenuItem.Checked = True
        ElseIf matchedSlot = 7 Then
            ViewerState.ColumnWidth = 2
            ViewerState.ViewerWindowInstance.NAlphaToolStripMenuItem.Checked = True
        ElseIf matchedSlot = 8 Then
            ViewerState.ColumnWidth = 3
            ViewerState.ViewerWindowInstance.NNAlphaToolStripMenuItem.Checked = True
        ElseIf matchedSlot = -1 Then
            ViewerState.ColumnWidth = 0
        End If
    End Sub

    ''' <summary>
    ''' Places the form in the bottom-right corner of a rectangle from ViewerState.RectPairs, with a
    ''' 10-pixel margin, after the viewer has updated its layout. The first pair is used when there
    ''' is at most one pair or RetryCount is 0; otherwise the pair at RetryCount is used. For
    ''' example, a pair at (0, 0) of size 1920×1080 and a 400×300 form give a location of (1510,
    ''' 770).
    ''' </summary>
    Public Sub PositionWindow()
        ViewerState.ViewerWindowInstance.UpdateLayout()
        Dim di As ViewerState.RectPair
        If ViewerState.RectPairs.Count() <= 1 Then
            di = ViewerState.RectPairs(0)
        ElseIf ViewerState.RetryCount = 0 Then
            di = ViewerState.RectPairs(0)
        Else
            di = ViewerState.RectPairs(ViewerState.RetryCount)
        End If
        Dim locationX As Integer = di.Size.Width - Me.Width + di.Location.X - 10
        Dim locationY As Integer = di.Size.Height - Me.Height + di.Location.Y - 10
        Me.Location = New System.Drawing.Point(locationX, locationY)
        Me.Refresh()
    End Sub
#End Region
End Class
