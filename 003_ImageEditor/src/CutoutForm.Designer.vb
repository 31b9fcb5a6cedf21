<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CutoutForm
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ShapeCutButton = New System.Windows.Forms.Button()
        Me.UpdateTimer = New System.Windows.Forms.Timer(Me.components)
        Me.PartialTransparentButton = New System.Windows.Forms.Button()
        Me.InvertOpacityButton = New System.Windows.Forms.Button()
        Me.ColorPickerDialog = New System.Windows.Forms.ColorDialog()
        Me.FullOpaqueButton = New System.Windows.Forms.Button()
        Me.CutPositionButton = New System.Windows.Forms.Button()
        Me.BorderTransparentButton = New System.Windows.Forms.Button()
        Me.ApproxColorRangeLabel = New System.Windows.Forms.Label()
        Me.ApproxColorRangeScrollBar = New System.Windows.Forms.HScrollBar()
        Me.PenSizeLabel = New System.Windows.Forms.Label()
        Me.PenSizeScrollBar = New System.Windows.Forms.HScrollBar()
        Me.DragTransparentButton = New System.Windows.Forms.Button()
        Me.ColorTransparentButton = New System.Windows.Forms.Button()
        Me.WhiteTransparentButton = New System.Windows.Forms.Button()
        Me.RightButtonHintLabel = New System.Windows.Forms.Label()
        Me.LeftButtonHintLabel = New System.Windows.Forms.Label()
        Me.SelectAllButton = New System.Windows.Forms.Button()
        Me.CutAndReturnButton = New System.Windows.Forms.Button()
        Me.DateLabel = New System.Windows.Forms.Label()
        Me.SelectionSizeLabel = New System.Windows.Forms.Label()
        Me.TransparentSaveButton = New System.Windows.Forms.Button()
        Me.QuickSaveButton = New System.Windows.Forms.Button()
        Me.CutSelectionButton = New System.Windows.Forms.Button()
        Me.SelectionRangeLabel = New System.Windows.Forms.Label()
        Me.WholeImageSizeLabel = New System.Windows.Forms.Label()
        Me.CoarseFineButton = New System.Windows.Forms.Button()
        Me.LoadButton = New System.Windows.Forms.Button()
        Me.MainPictureBox = New System.Windows.Forms.PictureBox()
        Me.CutPointLabel = New System.Windows.Forms.Label()
        Me.OpenImageDialog = New System.Windows.Forms.OpenFileDialog()
        Me.ToolPanelUpperLabel = New System.Windows.Forms.Label()
        Me.ToolPanelMiddleLabel = New System.Windows.Forms.Label()
        Me.ModeIndicatorLabel = New System.Windows.Forms.Label()
        Me.SaveImageDialog = New System.Windows.Forms.SaveFileDialog()
        Me.ToolPanelLowerLabel = New System.Windows.Forms.Label()
        Me.ToolPanelBottomLabel = New System.Windows.Forms.Label()
        Me.HelpToolTip = New System.Windows.Forms.ToolTip(Me.components)
        CType(Me.MainPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ShapeCutButton
        '
        Me.ShapeCutButton.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ShapeCutButton.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ShapeCutButton.ForeColor = System.Drawing.Color.Red
        Me.ShapeCutButton.Location = New System.Drawing.Point(824, 184)
        Me.ShapeCutButton.Name = "Button形状切抜"
        Me.ShapeCutButton.Size = New System.Drawing.Size(80, 32)
        Me.ShapeCutButton.TabIndex = 65
        Me.ShapeCutButton.Text = "形状切抜"
        Me.HelpToolTip.SetToolTip(Me.ShapeCutButton, "指定した型に切り抜きます")
        Me.ShapeCutButton.UseVisualStyleBackColor = False
        '
        'PartialTransparentButton
        '
        Me.PartialTransparentButton.Location = New System.Drawing.Point(824, 592)
        Me.PartialTransparentButton.Name = "Button_Saibu"
        Me.PartialTransparentButton.Size = New System.Drawing.Size(80, 24)
        Me.PartialTransparentButton.TabIndex = 62
        Me.PartialTransparentButton.Text = "細部透明"
        Me.HelpToolTip.SetToolTip(Me.PartialTransparentButton, "細部を拡大して１ピクセル単位で" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "透明設定します")
        Me.PartialTransparentButton.UseVisualStyleBackColor = True
        '
        'InvertOpacityButton
        '
        Me.InvertOpacityButton.Location = New System.Drawing.Point(824, 360)
        Me.InvertOpacityButton.Name = "Button_Hanten"
        Me.InvertOpacityButton.Size = New System.Drawing.Size(80, 32)
        Me.InvertOpacityButton.TabIndex = 61
        Me.InvertOpacityButton.Text = "不透明反転"
        Me.HelpToolTip.SetToolTip(Me.InvertOpacityButton, "透明と不透明の部分を反転します")
        Me.InvertOpacityButton.UseVisualStyleBackColor = True
        '
        'FullOpaqueButton
        '
        Me.FullOpaqueButton.Location = New System.Drawing.Point(824, 320)
        Me.FullOpaqueButton.Name = "Button_ZenHutoumei"
        Me.FullOpaqueButton.Size = New System.Drawing.Size(80, 32)
        Me.FullOpaqueButton.TabIndex = 59
        Me.FullOpaqueButton.Text = "全不透明"
        Me.HelpToolTip.SetToolTip(Me.FullOpaqueButton, "透明にした部分を全て不透明に戻します")
        Me.FullOpaqueButton.UseVisualStyleBackColor = True
        '
        'CutPositionButton
        '
        Me.CutPositionButton.Location = New System.Drawing.Point(824, 64)
        Me.CutPositionButton.Name = "Button_KiriIti"
        Me.CutPositionButton.Size = New System.Drawing.Size(80, 32)
        Me.CutPositionButton.TabIndex = 55
        Me.CutPositionButton.Text = "切抜位置"
        Me.HelpToolTip.SetToolTip(Me.CutPositionButton, "切り抜き位置変更モードにします" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "このモードでは明るい四角領域の" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "右下と左上の頂点をドラッグして" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "切り抜き位置を変更できます")
        Me.CutPositionButton.UseVisualStyleBackColor = True
        '
        'BorderTransparentButton
        '
        Me.BorderTransparentButton.Location = New System.Drawing.Point(824, 496)
        Me.BorderTransparentButton.Name = "Button_Kyoukai"
        Me.BorderTransparentButton.Size = New System.Drawing.Size(80, 32)
        Me.BorderTransparentButton.TabIndex = 54
        Me.BorderTransparentButton.Text = "境界透明"
        Me.HelpToolTip.SetToolTip(Me.BorderTransparentButton, "色透明モードでドラッグ時に" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "透明部分と不透明部分の境界部分を" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "透明にするかどうかを変更します")
        Me.BorderTransparentButton.UseVisualStyleBackColor = True
        '
        'ApproxColorRangeLabel
        '
        Me.ApproxColorRangeLabel.AutoSize = True
        Me.ApproxColorRangeLabel.Location = New System.Drawing.Point(824, 456)
        Me.ApproxColorRangeLabel.Name = "Label3"
        Me.ApproxColorRangeLabel.Size = New System.Drawing.Size(65, 12)
        Me.ApproxColorRangeLabel.TabIndex = 53
        Me.ApproxColorRangeLabel.Text = "近似色範囲"
        '
        'ApproxColorRangeScrollBar
        '
        Me.ApproxColorRangeScrollBar.Location = New System.Drawing.Point(824, 472)
        Me.ApproxColorRangeScrollBar.Maximum = 150
        Me.ApproxColorRangeScrollBar.Minimum = 1
        Me.ApproxColorRangeScrollBar.Name = "HScrollBar2_Hanni"
        Me.ApproxColorRangeScrollBar.Size = New System.Drawing.Size(80, 16)
        Me.ApproxColorRangeScrollBar.TabIndex = 52
        Me.HelpToolTip.SetToolTip(Me.ApproxColorRangeScrollBar, "ドラッグしたポイントに近い色を" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "透明にする時の該当範囲を変更します")
        Me.ApproxColorRangeScrollBar.Value = 30
        '
        'PenSizeLabel
        '
        Me.PenSizeLabel.AutoSize = True
        Me.PenSizeLabel.Location = New System.Drawing.Point(832, 280)
        Me.PenSizeLabel.Name = "Label2"
        Me.PenSizeLabel.Size = New System.Drawing.Size(53, 12)
        Me.PenSizeLabel.TabIndex = 51
        Me.PenSizeLabel.Text = "ペンサイズ"
        '
        'PenSizeScrollBar
        '
        Me.PenSizeScrollBar.Location = New System.Drawing.Point(824, 296)
        Me.PenSizeScrollBar.Minimum = 2
        Me.PenSizeScrollBar.Name = "HScrollBar1_EnnSize"
        Me.PenSizeScrollBar.Size = New System.Drawing.Size(80, 16)
        Me.PenSizeScrollBar.TabIndex = 50
        Me.HelpToolTip.SetToolTip(Me.PenSizeScrollBar, "透明にする円カーソルの大きさを変更します")
        Me.PenSizeScrollBar.Value = 10
        '
        'DragTransparentButton
        '
        Me.DragTransparentButton.Location = New System.Drawing.Point(824, 240)
        Me.DragTransparentButton.Name = "Button_paint"
        Me.DragTransparentButton.Size = New System.Drawing.Size(80, 32)
        Me.DragTransparentButton.TabIndex = 49
        Me.DragTransparentButton.Text = "ドラッグ透明"
        Me.HelpToolTip.SetToolTip(Me.DragTransparentButton, "ドラッグ透明モードにします" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "左ドラッグでカーソル円内を透明に" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "右ドラッグで不透明に描画できます")
        Me.DragTransparentButton.UseVisualStyleBackColor = True
        '
        'ColorTransparentButton
        '
        Me.ColorTransparentButton.Location = New System.Drawing.Point(824, 416)
        Me.ColorTransparentButton.Name = "Button_ColorToumei"
        Me.ColorTransparentButton.Size = New System.Drawing.Size(80, 32)
        Me.ColorTransparentButton.TabIndex = 48
        Me.ColorTransparentButton.Text = "色を透明に"
        Me.HelpToolTip.SetToolTip(Me.ColorTransparentButton, "色透明モードにします" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "このモードにするとドラッグ位置のポイント" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "に近い色を全て透明にできます" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "ただし、ドラッグ透明モードで透明にした部分は" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "不透明にリセットさされます")
        Me.ColorTransparentButton.UseVisualStyleBackColor = True
        '
        'WhiteTransparentButton
        '
        Me.WhiteTransparentButton.Location = New System.Drawing.Point(824, 536)
        Me.WhiteTransparentButton.Name = "Button_SiroToumei"
        Me.WhiteTransparentButton.Size = New System.Drawing.Size(80, 32)
        Me.WhiteTransparentButton.TabIndex = 47
        Me.WhiteTransparentButton.Text = "白を透明に"
        Me.HelpToolTip.SetToolTip(Me.WhiteTransparentButton, "白に近い色を透明色に変換します")
        Me.WhiteTransparentButton.UseVisualStyleBackColor = True
        '
        'RightButtonHintLabel
        '
        Me.RightButtonHintLabel.Location = New System.Drawing.Point(152, 640)
        Me.RightButtonHintLabel.Name = "Label_migi"
        Me.RightButtonHintLabel.Size = New System.Drawing.Size(160, 32)
        Me.RightButtonHintLabel.TabIndex = 46
        Me.RightButtonHintLabel.Text = "右ボタン　：　長方形切り抜き"
        Me.RightButtonHintLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.RightButtonHintLabel.Visible = False
        '
        'LeftButtonHintLabel
        '
        Me.LeftButtonHintLabel.Location = New System.Drawing.Point(0, 640)
        Me.LeftButtonHintLabel.Name = "Label_hidari"
        Me.LeftButtonHintLabel.Size = New System.Drawing.Size(160, 32)
        Me.LeftButtonHintLabel.TabIndex = 45
        Me.LeftButtonHintLabel.Text = "左ボタン　：　正方形切り抜き"
        Me.LeftButtonHintLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LeftButtonHintLabel.Visible = False
        '
        'SelectAllButton
        '
        Me.SelectAllButton.Location = New System.Drawing.Point(824, 104)
        Me.SelectAllButton.Name = "Button_Zentai"
        Me.SelectAllButton.Size = New System.Drawing.Size(80, 32)
        Me.SelectAllButton.TabIndex = 44
        Me.SelectAllButton.Text = "全体選択"
        Me.HelpToolTip.SetToolTip(Me.SelectAllButton, "画面全体を選択します")
        '
        'CutAndReturnButton
        '
        Me.CutAndReturnButton.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.CutAndReturnButton.Location = New System.Drawing.Point(824, 16)
        Me.CutAndReturnButton.Name = "Button_Modoru"
        Me.CutAndReturnButton.Size = New System.Drawing.Size(80, 32)
        Me.CutAndReturnButton.TabIndex = 43
        Me.CutAndReturnButton.Text = "切り抜き"
        Me.HelpToolTip.SetToolTip(Me.CutAndReturnButton, "選択領域を切り抜いてメイン画面に戻ります")
        Me.CutAndReturnButton.UseVisualStyleBackColor = False
        '
        'DateLabel
        '
        Me.DateLabel.Location = New System.Drawing.Point(592, 640)
        Me.DateLabel.Name = "Label1"
        Me.DateLabel.Size = New System.Drawing.Size(216, 16)
        Me.DateLabel.TabIndex = 42
        Me.DateLabel.Text = "2008/04/25 "
        Me.DateLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.DateLabel.Visible = False
        '
        'SelectionSizeLabel
        '
        Me.SelectionSizeLabel.ForeColor = System.Drawing.Color.Black
        Me.SelectionSizeLabel.Location = New System.Drawing.Point(640, 616)
        Me.SelectionSizeLabel.Name = "Label_SentakuSize"
        Me.SelectionSizeLabel.Size = New System.Drawing.Size(168, 32)
        Me.SelectionSizeLabel.TabIndex = 41
        Me.SelectionSizeLabel.Text = "選択サイズ (1000×1000) "
        Me.SelectionSizeLabel.Visible = False
        '
        'TransparentSaveButton
        '
        Me.TransparentSaveButton.Location = New System.Drawing.Point(168, 672)
        Me.TransparentSaveButton.Name = "Button_ToumeiSave"
        Me.TransparentSaveButton.Size = New System.Drawing.Size(72, 24)
        Me.TransparentSaveButton.TabIndex = 40
        Me.TransparentSaveButton.Text = "透含保存"
        Me.TransparentSaveButton.Visible = False
        '
        'QuickSaveButton
        '
        Me.QuickSaveButton.Location = New System.Drawing.Point(240, 672)
        Me.QuickSaveButton.Name = "Button_QuickSave"
        Me.QuickSaveButton.Size = New System.Drawing.Size(72, 24)
        Me.QuickSaveButton.TabIndex = 39
        Me.QuickSaveButton.Text = "高速保存"
        Me.QuickSaveButton.Visible = False
        '
        'CutSelectionButton
        '
        Me.CutSelectionButton.Location = New System.Drawing.Point(312, 672)
        Me.CutSelectionButton.Name = "Button_kirinuki"
        Me.CutSelectionButton.Size = New System.Drawing.Size(40, 24)
        Me.CutSelectionButton.TabIndex = 38
        Me.CutSelectionButton.Text = "切り抜き"
        Me.CutSelectionButton.Visible = False
        '
        'SelectionRangeLabel
        '
        Me.SelectionRangeLabel.Location = New System.Drawing.Point(304, 616)
        Me.SelectionRangeLabel.Name = "Label_Sentaku"
        Me.SelectionRangeLabel.Size = New System.Drawing.Size(208, 32)
        Me.SelectionRangeLabel.TabIndex = 37
        Me.SelectionRangeLabel.Text = "選択部分 (100,100)～(1000,1000)"
        Me.SelectionRangeLabel.Visible = False
        '
        'WholeImageSizeLabel
        '
        Me.WholeImageSizeLabel.Location = New System.Drawing.Point(8, 616)
        Me.WholeImageSizeLabel.Name = "Label_ZentaiSize"
        Me.WholeImageSizeLabel.Size = New System.Drawing.Size(184, 40)
        Me.WholeImageSizeLabel.TabIndex = 36
        Me.WholeImageSizeLabel.Text = "画像全体 (1000*1000)Pixel"
        Me.WholeImageSizeLabel.Visible = False
        '
        'CoarseFineButton
        '
        Me.CoarseFineButton.Location = New System.Drawing.Point(824, 144)
        Me.CoarseFineButton.Name = "Button_Arasa"
        Me.CoarseFineButton.Size = New System.Drawing.Size(80, 32)
        Me.CoarseFineButton.TabIndex = 35
        Me.CoarseFineButton.Text = "細かい"
        Me.HelpToolTip.SetToolTip(Me.CoarseFineButton, "移動の最小幅の粗い/細かいを変更します")
        '
        'LoadButton
        '
        Me.LoadButton.Location = New System.Drawing.Point(96, 672)
        Me.LoadButton.Name = "Button_load"
        Me.LoadButton.Size = New System.Drawing.Size(72, 24)
        Me.LoadButton.TabIndex = 34
        Me.LoadButton.Text = "読み込み"
        Me.LoadButton.Visible = False
        '
        'MainPictureBox
        '
        Me.MainPictureBox.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.MainPictureBox.Location = New System.Drawing.Point(8, 8)
        Me.MainPictureBox.Name = "PictureBoxMain"
        Me.MainPictureBox.Size = New System.Drawing.Size(800, 600)
        Me.MainPictureBox.TabIndex = 33
        Me.MainPictureBox.TabStop = False
        '
        'CutPointLabel
        '
        Me.CutPointLabel.BackColor = System.Drawing.Color.Red
        Me.CutPointLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.CutPointLabel.Location = New System.Drawing.Point(816, 8)
        Me.CutPointLabel.Name = "Label_kiriten"
        Me.CutPointLabel.Size = New System.Drawing.Size(96, 48)
        Me.CutPointLabel.TabIndex = 64
        '
        'ToolPanelUpperLabel
        '
        Me.ToolPanelUpperLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.ToolPanelUpperLabel.Location = New System.Drawing.Point(816, 56)
        Me.ToolPanelUpperLabel.Name = "Label4"
        Me.ToolPanelUpperLabel.Size = New System.Drawing.Size(96, 168)
        Me.ToolPanelUpperLabel.TabIndex = 56
        '
        'ToolPanelMiddleLabel
        '
        Me.ToolPanelMiddleLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.ToolPanelMiddleLabel.Location = New System.Drawing.Point(816, 232)
        Me.ToolPanelMiddleLabel.Name = "Label5"
        Me.ToolPanelMiddleLabel.Size = New System.Drawing.Size(96, 168)
        Me.ToolPanelMiddleLabel.TabIndex = 57
        '
        'ModeIndicatorLabel
        '
        Me.ModeIndicatorLabel.BackColor = System.Drawing.Color.Gray
        Me.ModeIndicatorLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.ModeIndicatorLabel.Location = New System.Drawing.Point(816, 56)
        Me.ModeIndicatorLabel.Name = "Label_mode"
        Me.ModeIndicatorLabel.Size = New System.Drawing.Size(96, 48)
        Me.ModeIndicatorLabel.TabIndex = 60
        '
        'ToolPanelLowerLabel
        '
        Me.ToolPanelLowerLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.ToolPanelLowerLabel.Location = New System.Drawing.Point(816, 408)
        Me.ToolPanelLowerLabel.Name = "Label6"
        Me.ToolPanelLowerLabel.Size = New System.Drawing.Size(96, 168)
        Me.ToolPanelLowerLabel.TabIndex = 58
        '
        'ToolPanelBottomLabel
        '
        Me.ToolPanelBottomLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.ToolPanelBottomLabel.Location = New System.Drawing.Point(816, 584)
        Me.ToolPanelBottomLabel.Name = "Label7"
        Me.ToolPanelBottomLabel.Size = New System.Drawing.Size(96, 40)
        Me.ToolPanelBottomLabel.TabIndex = 63
        '
        'CutoutForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(920, 631)
        Me.Controls.Add(Me.ShapeCutButton)
        Me.Controls.Add(Me.PartialTransparentButton)
        Me.Controls.Add(Me.InvertOpacityButton)
        Me.Controls.Add(Me.FullOpaqueButton)
        Me.Controls.Add(Me.CutPositionButton)
        Me.Controls.Add(Me.BorderTransparentButton)
        Me.Controls.Add(Me.ApproxColorRangeLabel)
        Me.Controls.Add(Me.ApproxColorRangeScrollBar)
        Me.Controls.Add(Me.PenSizeLabel)
        Me.Controls.Add(Me.PenSizeScrollBar)
        Me.Controls.Add(Me.DragTransparentButton)
        Me.Controls.Add(Me.ColorTransparentButton)
        Me.Controls.Add(Me.WhiteTransparentButton)
        Me.Controls.Add(Me.RightButtonHintLabel)
        Me.Controls.Add(Me.LeftButtonHintLabel)
        Me.Controls.Add(Me.SelectAllButton)
        Me.Controls.Add(Me.CutAndReturnButton)
        Me.Controls.Add(Me.DateLabel)
        Me.Controls.Add(Me.SelectionSizeLabel)
        Me.Controls.Add(Me.TransparentSaveButton)
        Me.Controls.Add(Me.QuickSaveButton)
        Me.Controls.Add(Me.CutSelectionButton)
        Me.Controls.Add(Me.SelectionRangeLabel)
        Me.Controls.Add(Me.WholeImageSizeLabel)
        Me.Controls.Add(Me.CoarseFineButton)
        Me.Controls.Add(Me.LoadButton)
        Me.Controls.Add(Me.MainPictureBox)
        Me.Controls.Add(Me.CutPointLabel)
        Me.Controls.Add(Me.ToolPanelUpperLabel)
        Me.Controls.Add(Me.ToolPanelMiddleLabel)
        Me.Controls.Add(Me.ModeIndicatorLabel)
        Me.Controls.Add(Me.ToolPanelLowerLabel)
        Me.Controls.Add(Me.ToolPanelBottomLabel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Name = "FormCopy用Dummy"
        Me.Text = "FormCopy用Dummy"
        CType(Me.MainPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ShapeCutButton As System.Windows.Forms.Button
    Friend WithEvents HelpToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents UpdateTimer As System.Windows.Forms.Timer
    Friend WithEvents PartialTransparentButton As System.Windows.Forms.Button
    Friend WithEvents InvertOpacityButton As System.Windows.Forms.Button
    Friend WithEvents ColorPickerDialog As System.Windows.Forms.ColorDialog
    Friend WithEvents FullOpaqueButton As System.Windows.Forms.Button
    Friend WithEvents CutPositionButton As System.Windows.Forms.Button
    Friend WithEvents BorderTransparentButton As System.Windows.Forms.Button
    Friend WithEvents ApproxColorRangeLabel As System.Windows.Forms.Label
    Friend WithEvents ApproxColorRangeScrollBar As System.Windows.Forms.HScrollBar
    Friend WithEvents PenSizeLabel As System.Windows.Forms.Label
    Friend WithEvents PenSizeScrollBar As System.Windows.Forms.HScrollBar
    Friend WithEvents DragTransparentButton As System.Windows.Forms.Button
    Friend WithEvents ColorTransparentButton As System.Windows.Forms.Button
    Friend WithEvents WhiteTransparentButton As System.Windows.Forms.Button
    Friend WithEvents RightButtonHintLabel As System.Windows.Forms.Label
    Friend WithEvents LeftButtonHintLabel As System.Windows.Forms.Label
    Friend WithEvents SelectAllButton As System.Windows.Forms.Button
    Friend WithEvents CutAndReturnButton As System.Windows.Forms.Button
    Friend WithEvents DateLabel As System.Windows.Forms.Label
    Friend WithEvents SelectionSizeLabel As System.Windows.Forms.Label
    Friend WithEvents TransparentSaveButton As System.Windows.Forms.Button
    Friend WithEvents QuickSaveButton As System.Windows.Forms.Button
    Friend WithEvents CutSelectionButton As System.Windows.Forms.Button
    Friend WithEvents SelectionRangeLabel As System.Windows.Forms.Label
    Friend WithEvents WholeImageSizeLabel As System.Windows.Forms.Label
    Friend WithEvents CoarseFineButton As System.Windows.Forms.Button
    Friend WithEvents LoadButton As System.Windows.Forms.Button
    Friend WithEvents MainPictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents CutPointLabel As System.Windows.Forms.Label
    Friend WithEvents OpenImageDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents ToolPanelUpperLabel As System.Windows.Forms.Label
    Friend WithEvents ToolPanelMiddleLabel As System.Windows.Forms.Label
    Friend WithEvents ModeIndicatorLabel As System.Windows.Forms.Label
    Friend WithEvents SaveImageDialog As System.Windows.Forms.SaveFileDialog
    Friend WithEvents ToolPanelLowerLabel As System.Windows.Forms.Label
    Friend WithEvents ToolPanelBottomLabel As System.Windows.Forms.Label

End Class
