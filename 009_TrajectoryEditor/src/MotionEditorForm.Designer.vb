<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MotionEditorForm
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
        Me.PositionText = New System.Windows.Forms.TextBox
        Me.ScaleText = New System.Windows.Forms.TextBox
        Me.RotationText = New System.Windows.Forms.TextBox
        Me.PositionLabel = New System.Windows.Forms.Label
        Me.ScaleLabel = New System.Windows.Forms.Label
        Me.RotationLabel = New System.Windows.Forms.Label
        Me.PositionTimeInput = New System.Windows.Forms.NumericUpDown
        Me.PositionXInput = New System.Windows.Forms.NumericUpDown
        Me.PositionYInput = New System.Windows.Forms.NumericUpDown
        Me.PositionPictureBox = New System.Windows.Forms.PictureBox
        Me.PositionWaitInput = New System.Windows.Forms.NumericUpDown
        Me.MainTabControl = New System.Windows.Forms.TabControl
        Me.PositionTab = New System.Windows.Forms.TabPage
        Me.ScaleTab = New System.Windows.Forms.TabPage
        Me.ScaleWaitInput = New System.Windows.Forms.NumericUpDown
        Me.ScalePictureBox = New System.Windows.Forms.PictureBox
        Me.ScalePercentInput = New System.Windows.Forms.NumericUpDown
        Me.ScaleTimeInput = New System.Windows.Forms.NumericUpDown
        Me.RotationTab = New System.Windows.Forms.TabPage
        Me.RotationFractionCheckBox = New System.Windows.Forms.CheckBox
        Me.RotationWaitInput = New System.Windows.Forms.NumericUpDown
        Me.RotationPercentInput = New System.Windows.Forms.NumericUpDown
        Me.RotationPictureBox = New System.Windows.Forms.PictureBox
        Me.RotationTimeInput = New System.Windows.Forms.NumericUpDown
        Me.TransparencyTab = New System.Windows.Forms.TabPage
        Me.TransparencyWaitInput = New System.Windows.Forms.NumericUpDown
        Me.TransparencyPictureBox = New System.Windows.Forms.PictureBox
        Me.TransparencyPercentInput = New System.Windows.Forms.NumericUpDown
        Me.TransparencyTimeInput = New System.Windows.Forms.NumericUpDown
        Me.ExecuteTab = New System.Windows.Forms.TabPage
        Me.SaveTrajectoryButton = New System.Windows.Forms.Button
        Me.LoadTrajectoryButton = New System.Windows.Forms.Button
        Me.ViewerLoopButton = New System.Windows.Forms.Button
        Me.ViewerRunButton = New System.Windows.Forms.Button
        Me.RunLargerButton = New System.Windows.Forms.Button
        Me.RunSmallerButton = New System.Windows.Forms.Button
        Me.SmallImagePictureBox = New System.Windows.Forms.PictureBox
        Me.ImageSizeLabel = New System.Windows.Forms.Label
        Me.LoadImageButton = New System.Windows.Forms.Button
        Me.TimeRatioUnitLabel = New System.Windows.Forms.Label
        Me.ScaleRatioLabel = New System.Windows.Forms.Label
        Me.ImageRatioUnitLabel = New System.Windows.Forms.Label
        Me.TimeRatioInput = New System.Windows.Forms.NumericUpDown
        Me.TimeRatioLabel = New System.Windows.Forms.Label
        Me.ImageDesktopRatioInput = New System.Windows.Forms.NumericUpDown
        Me.ChangeRatioButton = New System.Windows.Forms.Button
        Me.ImageDesktopRatioLabelTop = New System.Windows.Forms.Label
        Me.ExecuteScaleRatioLabel = New System.Windows.Forms.Label
        Me.ExecuteScaleUnitLabel = New System.Windows.Forms.Label
        Me.ExecuteScaleInput = New System.Windows.Forms.NumericUpDown
        Me.ImageDesktopRatioLabelLeft = New System.Windows.Forms.Label
        Me.ExecuteTimeRatioLabel = New System.Windows.Forms.Label
        Me.ExecuteChangeRatioButton = New System.Windows.Forms.Button
        Me.ExecuteTimeRatioInput = New System.Windows.Forms.NumericUpDown
        Me.ImageDesktopRatioLabelBottom = New System.Windows.Forms.Label
        Me.ViewerRunButtonAlt = New System.Windows.Forms.Button
        Me.PreviewPictureBox = New System.Windows.Forms.PictureBox
        Me.SizeLabel = New System.Windows.Forms.Label
        Me.LoadPreviewButton = New System.Windows.Forms.Button
        Me.ImageDesktopRatioLabelRight = New System.Windows.Forms.Label
        Me.ScaleUnitLabelPreview = New System.Windows.Forms.Label
        Me.ScaleRatioLabelPreview = New System.Windows.Forms.Label
        Me.ScaleRatioUnitLabel = New System.Windows.Forms.Label
        Me.ScaleRatioInput = New System.Windows.Forms.NumericUpDown
        Me.ImageDesktopRatioLabelUpper = New System.Windows.Forms.Label
        Me.TimeRatioLabelPreview = New System.Windows.Forms.Label
        Me.ChangeRatioButtonPreview = New System.Windows.Forms.Button
        Me.TimeRatioInputPreview = New System.Windows.Forms.NumericUpDown
        Me.EditTrajectoryButton = New System.Windows.Forms.Button
        CType(Me.PositionTimeInput, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PositionXInput, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PositionYInput, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PositionPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PositionWaitInput, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MainTabControl.SuspendLayout()
        Me.PositionTab.SuspendLayout()
        Me.ScaleTab.SuspendLayout()
        CType(Me.ScaleWaitInput, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ScalePictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ScalePercentInput, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ScaleTimeInput, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.RotationTab.SuspendLayout()
        CType(Me.RotationWaitInput, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RotationPercentInput, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RotationPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RotationTimeInput, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TransparencyTab.SuspendLayout()
        CType(Me.TransparencyWaitInput, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TransparencyPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TransparencyPercentInput, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TransparencyTimeInput, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ExecuteTab.SuspendLayout()
        CType(Me.SmallImagePictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TimeRatioInput, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ImageDesktopRatioInput, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ExecuteScaleInput, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ExecuteTimeRatioInput, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PreviewPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ScaleRatioInput, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TimeRatioInputPreview, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PositionText
        '
        Me.PositionText.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.PositionText.Font = New System.Drawing.Font("ＭＳ 明朝", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.PositionText.Location = New System.Drawing.Point(8, 424)
        Me.PositionText.Multiline = True
        Me.PositionText.Name = "TextBox位置"
        Me.PositionText.ReadOnly = True
        Me.PositionText.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.PositionText.Size = New System.Drawing.Size(200, 96)
        Me.PositionText.TabIndex = 1
        Me.PositionText.Text = "0 1000 100,100" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "1 2000 100,100" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "2 3000 50,50"
        '
        'ScaleText
        '
        Me.ScaleText.Font = New System.Drawing.Font("ＭＳ 明朝", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ScaleText.Location = New System.Drawing.Point(224, 424)
        Me.ScaleText.Multiline = True
        Me.ScaleText.Name = "TextBox拡大"
        Me.ScaleText.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.ScaleText.Size = New System.Drawing.Size(200, 96)
        Me.ScaleText.TabIndex = 2
        Me.ScaleText.Text = "0 1000 100" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "2 2000 150" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "3 3000 200 " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "4 5000 50"
        '
        'RotationText
        '
        Me.RotationText.Font = New System.Drawing.Font("ＭＳ 明朝", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.RotationText.Location = New System.Drawing.Point(448, 424)
        Me.RotationText.Multiline = True
        Me.RotationText.Name = "TextBox回転"
        Me.RotationText.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.RotationText.Size = New System.Drawing.Size(200, 96)
        Me.RotationText.TabIndex = 3
        Me.RotationText.Text = "0 1000 30" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "1 2000 360" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "2 3000 100"
        '
        'PositionLabel
        '
        Me.PositionLabel.AutoSize = True
        Me.PositionLabel.Location = New System.Drawing.Point(12, 2)
        Me.PositionLabel.Name = "Label1"
        Me.PositionLabel.Size = New System.Drawing.Size(49, 20)
        Me.PositionLabel.TabIndex = 4
        Me.PositionLabel.Text = "位置"
        '
        'ScaleLabel
        '
        Me.ScaleLabel.AutoSize = True
        Me.ScaleLabel.Location = New System.Drawing.Point(8, 0)
        Me.ScaleLabel.Name = "Label2"
        Me.ScaleLabel.Size = New System.Drawing.Size(49, 20)
        Me.ScaleLabel.TabIndex = 5
        Me.ScaleLabel.Text = "拡大"
        '
        'RotationLabel
        '
        Me.RotationLabel.AutoSize = True
        Me.RotationLabel.Location = New System.Drawing.Point(12, 2)
        Me.RotationLabel.Name = "Label3"
        Me.RotationLabel.Size = New System.Drawing.Size(49, 20)
        Me.RotationLabel.TabIndex = 6
        Me.RotationLabel.Text = "回転"
        '
        'PositionTimeInput
        '
        Me.PositionTimeInput.Enabled = False
        Me.PositionTimeInput.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.PositionTimeInput.Increment = New Decimal(New Integer() {10, 0, 0, 0})
        Me.PositionTimeInput.Location = New System.Drawing.Point(24, 112)
        Me.PositionTimeInput.Maximum = New Decimal(New Integer() {100000, 0, 0, 0})
        Me.PositionTimeInput.Name = "NumericUpDown位置Time"
        Me.PositionTimeInput.Size = New System.Drawing.Size(64, 23)
        Me.PositionTimeInput.TabIndex = 7
        Me.PositionTimeInput.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.PositionTimeInput.Value = New Decimal(New Integer() {1000, 0, 0, 0})
        '
        'PositionXInput
        '
        Me.PositionXInput.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.PositionXInput.Increment = New Decimal(New Integer() {10, 0, 0, 0})
        Me.PositionXInput.Location = New System.Drawing.Point(152, 112)
        Me.PositionXInput.Maximum = New Decimal(New Integer() {150, 0, 0, 0})
        Me.PositionXInput.Minimum = New Decimal(New Integer() {50, 0, 0, -2147483648})
        Me.PositionXInput.Name = "NumericUpDown位置X"
        Me.PositionXInput.Size = New System.Drawing.Size(48, 23)
        Me.PositionXInput.TabIndex = 8
        Me.PositionXInput.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.PositionXInput.Value = New Decimal(New Integer() {150, 0, 0, 0})
        '
        'PositionYInput
        '
        Me.PositionYInput.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.PositionYInput.Increment = New Decimal(New Integer() {10, 0, 0, 0})
        Me.PositionYInput.Location = New System.Drawing.Point(200, 112)
        Me.PositionYInput.Maximum = New Decimal(New Integer() {150, 0, 0, 0})
        Me.PositionYInput.Minimum = New Decimal(New Integer() {50, 0, 0, -2147483648})
        Me.PositionYInput.Name = "NumericUpDown位置Y"
        Me.PositionYInput.Size = New System.Drawing.Size(48, 23)
        Me.PositionYInput.TabIndex = 9
        Me.PositionYInput.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.PositionYInput.Value = New Decimal(New Integer() {150, 0, 0, 0})
        '
        'PositionPictureBox
        '
        Me.PositionPictureBox.BackColor = System.Drawing.Color.White
        Me.PositionPictureBox.Location = New System.Drawing.Point(0, 0)
        Me.PositionPictureBox.Name = "PictureBox位置"
        Me.PositionPictureBox.Size = New System.Drawing.Size(632, 112)
        Me.PositionPictureBox.TabIndex = 10
        Me.PositionPictureBox.TabStop = False
        '
        'PositionWaitInput
        '
        Me.PositionWaitInput.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.PositionWaitInput.Increment = New Decimal(New Integer() {10, 0, 0, 0})
        Me.PositionWaitInput.Location = New System.Drawing.Point(256, 112)
        Me.PositionWaitInput.Maximum = New Decimal(New Integer() {100000, 0, 0, 0})
        Me.PositionWaitInput.Name = "NumericUpDown位置Wait"
        Me.PositionWaitInput.Size = New System.Drawing.Size(64, 23)
        Me.PositionWaitInput.TabIndex = 11
        Me.PositionWaitInput.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.PositionWaitInput.Value = New Decimal(New Integer() {1000, 0, 0, 0})
        '
        'MainTabControl
        '
        Me.MainTabControl.Controls.Add(Me.PositionTab)
        Me.MainTabControl.Controls.Add(Me.ScaleTab)
        Me.MainTabControl.Controls.Add(Me.RotationTab)
        Me.MainTabControl.Controls.Add(Me.TransparencyTab)
        Me.MainTabControl.Controls.Add(Me.ExecuteTab)
        Me.MainTabControl.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.MainTabControl.Location = New System.Drawing.Point(8, 8)
        Me.MainTabControl.Name = "TabControl1"
        Me.MainTabControl.SelectedIndex = 0
        Me.MainTabControl.Size = New System.Drawing.Size(640, 176)
        Me.MainTabControl.TabIndex = 12
        '
        'PositionTab
        '
        Me.PositionTab.Controls.Add(Me.PositionPictureBox)
        Me.PositionTab.Controls.Add(Me.PositionWaitInput)
        Me.PositionTab.Controls.Add(Me.PositionLabel)
        Me.PositionTab.Controls.Add(Me.PositionTimeInput)
        Me.PositionTab.Controls.Add(Me.PositionYInput)
        Me.PositionTab.Controls.Add(Me.PositionXInput)
        Me.PositionTab.Location = New System.Drawing.Point(4, 30)
        Me.PositionTab.Name = "TabPage位置"
        Me.PositionTab.Padding = New System.Windows.Forms.Padding(3)
        Me.PositionTab.Size = New System.Drawing.Size(632, 142)
        Me.PositionTab.TabIndex = 0
        Me.PositionTab.Text = "  位置  "
        Me.PositionTab.UseVisualStyleBackColor = True
        '
        'ScaleTab
        '
        Me.ScaleTab.Controls.Add(Me.ScaleWaitInput)
        Me.ScaleTab.Controls.Add(Me.ScalePictureBox)
        Me.ScaleTab.Controls.Add(Me.ScalePercentInput)
        Me.ScaleTab.Controls.Add(Me.ScaleLabel)
        Me.ScaleTab.Controls.Add(Me.ScaleTimeInput)
        Me.ScaleTab.Location = New System.Drawing.Point(4, 30)
        Me.ScaleTab.Name = "TabPage拡大"
        Me.ScaleTab.Padding = New System.Windows.Forms.Padding(3)
        Me.ScaleTab.Size = New System.Drawing.Size(632, 142)
        Me.ScaleTab.TabIndex = 1
        Me.ScaleTab.Text = "  拡大  "
        Me.ScaleTab.UseVisualStyleBackColor = True
        '
        'ScaleWaitInput
        '
        Me.ScaleWaitInput.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ScaleWaitInput.Increment = New Decimal(New Integer() {10, 0, 0, 0})
        Me.ScaleWaitInput.Location = New System.Drawing.Point(264, 112)
        Me.ScaleWaitInput.Maximum = New Decimal(New Integer() {100000, 0, 0, 0})
        Me.ScaleWaitInput.Name = "NumericUpDown拡大Wait"
        Me.ScaleWaitInput.Size = New System.Drawing.Size(64, 23)
        Me.ScaleWaitInput.TabIndex = 18
        Me.ScaleWaitInput.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ScaleWaitInput.Value = New Decimal(New Integer() {1000, 0, 0, 0})
        '
        'ScalePictureBox
        '
        Me.ScalePictureBox.BackColor = System.Drawing.Color.White
        Me.ScalePictureBox.Location = New System.Drawing.Point(0, 0)
        Me.ScalePictureBox.Name = "PictureBox拡大"
        Me.ScalePictureBox.Size = New System.Drawing.Size(632, 112)
        Me.ScalePictureBox.TabIndex = 11
        Me.ScalePictureBox.TabStop = False
        '
        'ScalePercentInput
        '
        Me.ScalePercentInput.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ScalePercentInput.Increment = New Decimal(New Integer() {10, 0, 0, 0})
        Me.ScalePercentInput.Location = New System.Drawing.Point(152, 112)
        Me.ScalePercentInput.Maximum = New Decimal(New Integer() {150, 0, 0, 0})
        Me.ScalePercentInput.Minimum = New Decimal(New Integer() {50, 0, 0, -2147483648})
        Me.ScalePercentInput.Name = "NumericUpDown拡大Per"
        Me.ScalePercentInput.Size = New System.Drawing.Size(48, 23)
        Me.ScalePercentInput.TabIndex = 16
        Me.ScalePercentInput.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ScalePercentInput.Value = New Decimal(New Integer() {150, 0, 0, 0})
        '
        'ScaleTimeInput
        '
        Me.ScaleTimeInput.Enabled = False
        Me.ScaleTimeInput.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ScaleTimeInput.Increment = New Decimal(New Integer() {10, 0, 0, 0})
        Me.ScaleTimeInput.Location = New System.Drawing.Point(32, 112)
        Me.ScaleTimeInput.Maximum = New Decimal(New Integer() {100000, 0, 0, 0})
        Me.ScaleTimeInput.Name = "NumericUpDown拡大Time"
        Me.ScaleTimeInput.Size = New System.Drawing.Size(64, 23)
        Me.ScaleTimeInput.TabIndex = 15
        Me.ScaleTimeInput.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ScaleTimeInput.Value = New Decimal(New Integer() {1000, 0, 0, 0})
        '
        'RotationTab
        '
        Me.RotationTab.Controls.Add(Me.RotationFractionCheckBox)
        Me.RotationTab.Controls.Add(Me.RotationWaitInput)
        Me.RotationTab.Controls.Add(Me.RotationPercentInput)
        Me.RotationTab.Controls.Add(Me.RotationPictureBox)
        Me.RotationTab.Controls.Add(Me.RotationLabel)
        Me.RotationTab.Controls.Add(Me.RotationTimeInput)
        Me.RotationTab.Location = New System.Drawing.Point(4, 30)
        Me.RotationTab.Name = "TabPage回転"
        Me.RotationTab.Size = New System.Drawing.Size(632, 142)
        Me.RotationTab.TabIndex = 2
        Me.RotationTab.Text = "  回転  "
        Me.RotationTab.UseVisualStyleBackColor = True
        '
        'RotationFractionCheckBox
        '
        Me.RotationFractionCheckBox.AutoSize = True
        Me.RotationFractionCheckBox.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.RotationFractionCheckBox.Location = New System.Drawing.Point(104, 112)
        Me.RotationFractionCheckBox.Name = "CheckBox回転端数"
        Me.RotationFractionCheckBox.Size = New System.Drawing.Size(48, 16)
        Me.RotationFractionCheckBox.TabIndex = 22
        Me.RotationFractionCheckBox.Text = "端数"
        Me.RotationFractionCheckBox.UseVisualStyleBackColor = True
        '
        'RotationWaitInput
        '
        Me.RotationWaitInput.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.RotationWaitInput.Increment = New Decimal(New Integer() {10, 0, 0, 0})
        Me.RotationWaitInput.Location = New System.Drawing.Point(264, 112)
        Me.RotationWaitInput.Maximum = New Decimal(New Integer() {100000, 0, 0, 0})
        Me.RotationWaitInput.Name = "NumericUpDown回転Wait"
        Me.RotationWaitInput.Size = New System.Drawing.Size(64, 23)
        Me.RotationWaitInput.TabIndex = 21
        Me.RotationWaitInput.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.RotationWaitInput.Value = New Decimal(New Integer() {1000, 0, 0, 0})
        '
        'RotationPercentInput
        '
        Me.RotationPercentInput.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.RotationPercentInput.Increment = New Decimal(New Integer() {10, 0, 0, 0})
        Me.RotationPercentInput.Location = New System.Drawing.Point(152, 112)
        Me.RotationPercentInput.Maximum = New Decimal(New Integer() {1080, 0, 0, 0})
        Me.RotationPercentInput.Minimum = New Decimal(New Integer() {1080, 0, 0, -2147483648})
        Me.RotationPercentInput.Name = "NumericUpDown回転Per"
        Me.RotationPercentInput.Size = New System.Drawing.Size(48, 23)
        Me.RotationPercentInput.TabIndex = 20
        Me.RotationPercentInput.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.RotationPercentInput.Value = New Decimal(New Integer() {150, 0, 0, 0})
        '
        'RotationPictureBox
        '
        Me.RotationPictureBox.BackColor = System.Drawing.Color.White
        Me.RotationPictureBox.Location = New System.Drawing.Point(0, 0)
        Me.RotationPictureBox.Name = "PictureBox回転"
        Me.RotationPictureBox.Size = New System.Drawing.Size(632, 112)
        Me.RotationPictureBox.TabIndex = 12
        Me.RotationPictureBox.TabStop = False
        '
        'RotationTimeInput
        '
        Me.RotationTimeInput.Enabled = False
        Me.RotationTimeInput.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.RotationTimeInput.Increment = New Decimal(New Integer() {10, 0, 0, 0})
        Me.RotationTimeInput.Location = New System.Drawing.Point(32, 112)
        Me.RotationTimeInput.Maximum = New Decimal(New Integer() {100000, 0, 0, 0})
        Me.RotationTimeInput.Name = "NumericUpDown回転Time"
        Me.RotationTimeInput.Size = New System.Drawing.Size(64, 23)
        Me.RotationTimeInput.TabIndex = 19
        Me.RotationTimeInput.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.RotationTimeInput.Value = New Decimal(New Integer() {1000, 0, 0, 0})
        '
        'TransparencyTab
        '
        Me.TransparencyTab.Controls.Add(Me.TransparencyWaitInput)
        Me.TransparencyTab.Controls.Add(Me.TransparencyPictureBox)
        Me.TransparencyTab.Controls.Add(Me.TransparencyPercentInput)
        Me.TransparencyTab.Controls.Add(Me.TransparencyTimeInput)
        Me.TransparencyTab.Location = New System.Drawing.Point(4, 30)
        Me.TransparencyTab.Name = "TabPage透明"
        Me.TransparencyTab.Size = New System.Drawing.Size(632, 142)
        Me.TransparencyTab.TabIndex = 3
        Me.TransparencyTab.Text = "  透明   "
        Me.TransparencyTab.UseVisualStyleBackColor = True
        '
        'TransparencyWaitInput
        '
        Me.TransparencyWaitInput.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TransparencyWaitInput.Increment = New Decimal(New Integer() {10, 0, 0, 0})
        Me.TransparencyWaitInput.Location = New System.Drawing.Point(264, 112)
        Me.TransparencyWaitInput.Maximum = New Decimal(New Integer() {100000, 0, 0, 0})
        Me.TransparencyWaitInput.Name = "NumericUpDown透明Wait"
        Me.TransparencyWaitInput.Size = New System.Drawing.Size(64, 23)
        Me.TransparencyWaitInput.TabIndex = 22
        Me.TransparencyWaitInput.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TransparencyWaitInput.Value = New Decimal(New Integer() {1000, 0, 0, 0})
        '
        'TransparencyPictureBox
        '
        Me.TransparencyPictureBox.BackColor = System.Drawing.Color.White
        Me.TransparencyPictureBox.Location = New System.Drawing.Point(0, 0)
        Me.TransparencyPictureBox.Name = "PictureBox透明"
        Me.TransparencyPictureBox.Size = New System.Drawing.Size(632, 112)
        Me.TransparencyPictureBox.TabIndex = 19
        Me.TransparencyPictureBox.TabStop = False
        '
        'TransparencyPercentInput
        '
        Me.TransparencyPercentInput.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TransparencyPercentInput.Increment = New Decimal(New Integer() {10, 0, 0, 0})
        Me.TransparencyPercentInput.Location = New System.Drawing.Point(152, 112)
        Me.TransparencyPercentInput.Minimum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.TransparencyPercentInput.Name = "NumericUpDown透明Per"
        Me.TransparencyPercentInput.Size = New System.Drawing.Size(48, 23)
        Me.TransparencyPercentInput.TabIndex = 21
        Me.TransparencyPercentInput.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TransparencyPercentInput.Value = New Decimal(New Integer() {100, 0, 0, 0})
        '
        'TransparencyTimeInput
        '
        Me.TransparencyTimeInput.Enabled = False
        Me.TransparencyTimeInput.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TransparencyTimeInput.Increment = New Decimal(New Integer() {10, 0, 0, 0})
        Me.TransparencyTimeInput.Location = New System.Drawing.Point(32, 112)
        Me.TransparencyTimeInput.Maximum = New Decimal(New Integer() {100000, 0, 0, 0})
        Me.TransparencyTimeInput.Name = "NumericUpDown透明Time"
        Me.TransparencyTimeInput.Size = New System.Drawing.Size(64, 23)
        Me.TransparencyTimeInput.TabIndex = 20
        Me.TransparencyTimeInput.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TransparencyTimeInput.Value = New Decimal(New Integer() {1000, 0, 0, 0})
        '
        'ExecuteTab
        '
        Me.ExecuteTab.Controls.Add(Me.EditTrajectoryButton)
        Me.ExecuteTab.Controls.Add(Me.SaveTrajectoryButton)
        Me.ExecuteTab.Controls.Add(Me.LoadTrajectoryButton)
        Me.ExecuteTab.Controls.Add(Me.ViewerLoopButton)
        Me.ExecuteTab.Controls.Add(Me.ViewerRunButton)
        Me.ExecuteTab.Controls.Add(Me.RunLargerButton)
        Me.ExecuteTab.Controls.Add(Me.RunSmallerButton)
        Me.ExecuteTab.Controls.Add(Me.SmallImagePictureBox)
        Me.ExecuteTab.Controls.Add(Me.ImageSizeLabel)
        Me.ExecuteTab.Controls.Add(Me.LoadImageButton)
        Me.ExecuteTab.Controls.Add(Me.TimeRatioUnitLabel)
        Me.ExecuteTab.Controls.Add(Me.ScaleRatioLabel)
        Me.ExecuteTab.Controls.Add(Me.ImageRatioUnitLabel)
        Me.ExecuteTab.Controls.Add(Me.TimeRatioInput)
        Me.ExecuteTab.Controls.Add(Me.TimeRatioLabel)
        Me.ExecuteTab.Controls.Add(Me.ImageDesktopRatioInput)
        Me.ExecuteTab.Location = New System.Drawing.Point(4, 30)
        Me.ExecuteTab.Name = "TabPage実行"
        Me.ExecuteTab.Size = New System.Drawing.Size(632, 142)
        Me.ExecuteTab.TabIndex = 4
        Me.ExecuteTab.Text = "　実行　"
        Me.ExecuteTab.UseVisualStyleBackColor = True
        '
        'SaveTrajectoryButton
        '
        Me.SaveTrajectoryButton.Location = New System.Drawing.Point(96, 104)
        Me.SaveTrajectoryButton.Name = "Button軌跡保存"
        Me.SaveTrajectoryButton.Size = New System.Drawing.Size(112, 32)
        Me.SaveTrajectoryButton.TabIndex = 34
        Me.SaveTrajectoryButton.Text = "軌跡保存"
        Me.SaveTrajectoryButton.UseVisualStyleBackColor = True
        '
        'LoadTrajectoryButton
        '
        Me.LoadTrajectoryButton.Location = New System.Drawing.Point(96, 72)
        Me.LoadTrajectoryButton.Name = "Button軌跡読込"
        Me.LoadTrajectoryButton.Size = New System.Drawing.Size(112, 32)
        Me.LoadTrajectoryButton.TabIndex = 33
        Me.LoadTrajectoryButton.Text = "軌跡読込"
        Me.LoadTrajectoryButton.UseVisualStyleBackColor = True
        '
        'ViewerLoopButton
        '
        Me.ViewerLoopButton.Location = New System.Drawing.Point(488, 56)
        Me.ViewerLoopButton.Name = "ButtonViewerLoop"
        Me.ViewerLoopButton.Size = New System.Drawing.Size(136, 32)
        Me.ViewerLoopButton.TabIndex = 32
        Me.ViewerLoopButton.Text = "ViewerLoop"
        Me.ViewerLoopButton.UseVisualStyleBackColor = True
        '
        'ViewerRunButton
        '
        Me.ViewerRunButton.Location = New System.Drawing.Point(488, 16)
        Me.ViewerRunButton.Name = "ButtonViewer実行"
        Me.ViewerRunButton.Size = New System.Drawing.Size(136, 32)
        Me.ViewerRunButton.TabIndex = 31
        Me.ViewerRunButton.Text = "Viewer実行"
        Me.ViewerRunButton.UseVisualStyleBackColor = True
        '
        'RunLargerButton
        '
        Me.RunLargerButton.Location = New System.Drawing.Point(352, 56)
        Me.RunLargerButton.Name = "Button大きく実行"
        Me.RunLargerButton.Size = New System.Drawing.Size(128, 32)
        Me.RunLargerButton.TabIndex = 30
        Me.RunLargerButton.Text = "大きく実行"
        Me.RunLargerButton.UseVisualStyleBackColor = True
        '
        'RunSmallerButton
        '
        Me.RunSmallerButton.Location = New System.Drawing.Point(352, 16)
        Me.RunSmallerButton.Name = "Button小さく実行"
        Me.RunSmallerButton.Size = New System.Drawing.Size(128, 32)
        Me.RunSmallerButton.TabIndex = 29
        Me.RunSmallerButton.Text = "小さく実行"
        Me.RunSmallerButton.UseVisualStyleBackColor = True
        '
        'SmallImagePictureBox
        '
        Me.SmallImagePictureBox.Location = New System.Drawing.Point(216, 8)
        Me.SmallImagePictureBox.Name = "PictureBox画像小"
        Me.SmallImagePictureBox.Size = New System.Drawing.Size(112, 88)
        Me.SmallImagePictureBox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.SmallImagePictureBox.TabIndex = 13
        Me.SmallImagePictureBox.TabStop = False
        '
        'ImageSizeLabel
        '
        Me.ImageSizeLabel.AutoSize = True
        Me.ImageSizeLabel.Location = New System.Drawing.Point(344, 112)
        Me.ImageSizeLabel.Name = "Label画像サイズ"
        Me.ImageSizeLabel.Size = New System.Drawing.Size(55, 20)
        Me.ImageSizeLabel.TabIndex = 13
        Me.ImageSizeLabel.Text = "サイズ"
        '
        'LoadImageButton
        '
        Me.LoadImageButton.Location = New System.Drawing.Point(216, 104)
        Me.LoadImageButton.Name = "Button画像読込"
        Me.LoadImageButton.Size = New System.Drawing.Size(112, 32)
        Me.LoadImageButton.TabIndex = 28
        Me.LoadImageButton.Text = "画像読込"
        Me.LoadImageButton.UseVisualStyleBackColor = True
        '
        'TimeRatioUnitLabel
        '
        Me.TimeRatioUnitLabel.AutoSize = True
        Me.TimeRatioUnitLabel.Location = New System.Drawing.Point(184, 8)
        Me.TimeRatioUnitLabel.Name = "Label12"
        Me.TimeRatioUnitLabel.Size = New System.Drawing.Size(19, 20)
        Me.TimeRatioUnitLabel.TabIndex = 26
        Me.TimeRatioUnitLabel.Text = "%"
        '
        'ScaleRatioLabel
        '
        Me.ScaleRatioLabel.AutoSize = True
        Me.ScaleRatioLabel.Location = New System.Drawing.Point(16, 40)
        Me.ScaleRatioLabel.Name = "Label7"
        Me.ScaleRatioLabel.Size = New System.Drawing.Size(89, 20)
        Me.ScaleRatioLabel.TabIndex = 25
        Me.ScaleRatioLabel.Text = "拡大比率"
        '
        'ImageRatioUnitLabel
        '
        Me.ImageRatioUnitLabel.AutoSize = True
        Me.ImageRatioUnitLabel.Location = New System.Drawing.Point(184, 40)
        Me.ImageRatioUnitLabel.Name = "Label5"
        Me.ImageRatioUnitLabel.Size = New System.Drawing.Size(19, 20)
        Me.ImageRatioUnitLabel.TabIndex = 24
        Me.ImageRatioUnitLabel.Text = "%"
        '
        'TimeRatioInput
        '
        Me.TimeRatioInput.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TimeRatioInput.Increment = New Decimal(New Integer() {10, 0, 0, 0})
        Me.TimeRatioInput.Location = New System.Drawing.Point(112, 8)
        Me.TimeRatioInput.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.TimeRatioInput.Minimum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.TimeRatioInput.Name = "NumericUpDownデスクトップ時間比率"
        Me.TimeRatioInput.Size = New System.Drawing.Size(64, 23)
        Me.TimeRatioInput.TabIndex = 14
        Me.TimeRatioInput.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TimeRatioInput.Value = New Decimal(New Integer() {100, 0, 0, 0})
        '
        'TimeRatioLabel
        '
        Me.TimeRatioLabel.AutoSize = True
        Me.TimeRatioLabel.Location = New System.Drawing.Point(16, 8)
        Me.TimeRatioLabel.Name = "Label6"
        Me.TimeRatioLabel.Size = New System.Drawing.Size(89, 20)
        Me.TimeRatioLabel.TabIndex = 12
        Me.TimeRatioLabel.Text = "時間比率"
        '
        'ImageDesktopRatioInput
        '
        Me.ImageDesktopRatioInput.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ImageDesktopRatioInput.Increment = New Decimal(New Integer() {10, 0, 0, 0})
        Me.ImageDesktopRatioInput.Location = New System.Drawing.Point(112, 40)
        Me.ImageDesktopRatioInput.Minimum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.ImageDesktopRatioInput.Name = "NumericUpDownデスクトップ画像比"
        Me.ImageDesktopRatioInput.Size = New System.Drawing.Size(64, 23)
        Me.ImageDesktopRatioInput.TabIndex = 22
        Me.ImageDesktopRatioInput.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ImageDesktopRatioInput.Value = New Decimal(New Integer() {100, 0, 0, 0})
        '
        'ChangeRatioButton
        '
        Me.ChangeRatioButton.Location = New System.Drawing.Point(500, 198)
        Me.ChangeRatioButton.Name = "Button1"
        Me.ChangeRatioButton.Size = New System.Drawing.Size(104, 32)
        Me.ChangeRatioButton.TabIndex = 13
        Me.ChangeRatioButton.Text = "比率変更"
        Me.ChangeRatioButton.UseVisualStyleBackColor = True
        '
        'ImageDesktopRatioLabelTop
        '
        Me.ImageDesktopRatioLabelTop.AutoSize = True
        Me.ImageDesktopRatioLabelTop.Location = New System.Drawing.Point(324, 206)
        Me.ImageDesktopRatioLabelTop.Name = "Label4"
        Me.ImageDesktopRatioLabelTop.Size = New System.Drawing.Size(99, 12)
        Me.ImageDesktopRatioLabelTop.TabIndex = 23
        Me.ImageDesktopRatioLabelTop.Text = "画像/ﾃﾞｽｸﾄｯﾌﾟ比="
        '
        'ExecuteScaleRatioLabel
        '
        Me.ExecuteScaleRatioLabel.AutoSize = True
        Me.ExecuteScaleRatioLabel.Location = New System.Drawing.Point(16, 48)
        Me.ExecuteScaleRatioLabel.Name = "Label8"
        Me.ExecuteScaleRatioLabel.Size = New System.Drawing.Size(53, 12)
        Me.ExecuteScaleRatioLabel.TabIndex = 25
        Me.ExecuteScaleRatioLabel.Text = "拡大比率"
        '
        'ExecuteScaleUnitLabel
        '
        Me.ExecuteScaleUnitLabel.AutoSize = True
        Me.ExecuteScaleUnitLabel.Location = New System.Drawing.Point(176, 48)
        Me.ExecuteScaleUnitLabel.Name = "Label9"
        Me.ExecuteScaleUnitLabel.Size = New System.Drawing.Size(11, 12)
        Me.ExecuteScaleUnitLabel.TabIndex = 24
        Me.ExecuteScaleUnitLabel.Text = "%"
        '
        'ExecuteScaleInput
        '
        Me.ExecuteScaleInput.DecimalPlaces = 2
        Me.ExecuteScaleInput.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ExecuteScaleInput.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.ExecuteScaleInput.Location = New System.Drawing.Point(104, 16)
        Me.ExecuteScaleInput.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.ExecuteScaleInput.Name = "NumericUpDown1"
        Me.ExecuteScaleInput.Size = New System.Drawing.Size(64, 23)
        Me.ExecuteScaleInput.TabIndex = 14
        Me.ExecuteScaleInput.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ExecuteScaleInput.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'ImageDesktopRatioLabelLeft
        '
        Me.ImageDesktopRatioLabelLeft.AutoSize = True
        Me.ImageDesktopRatioLabelLeft.Location = New System.Drawing.Point(8, 88)
        Me.ImageDesktopRatioLabelLeft.Name = "Label10"
        Me.ImageDesktopRatioLabelLeft.Size = New System.Drawing.Size(99, 12)
        Me.ImageDesktopRatioLabelLeft.TabIndex = 23
        Me.ImageDesktopRatioLabelLeft.Text = "画像/ﾃﾞｽｸﾄｯﾌﾟ比="
        '
        'ExecuteTimeRatioLabel
        '
        Me.ExecuteTimeRatioLabel.AutoSize = True
        Me.ExecuteTimeRatioLabel.Location = New System.Drawing.Point(16, 16)
        Me.ExecuteTimeRatioLabel.Name = "Label11"
        Me.ExecuteTimeRatioLabel.Size = New System.Drawing.Size(53, 12)
        Me.ExecuteTimeRatioLabel.TabIndex = 12
        Me.ExecuteTimeRatioLabel.Text = "時間比率"
        '
        'ExecuteChangeRatioButton
        '
        Me.ExecuteChangeRatioButton.Location = New System.Drawing.Point(192, 104)
        Me.ExecuteChangeRatioButton.Name = "Button2"
        Me.ExecuteChangeRatioButton.Size = New System.Drawing.Size(104, 32)
        Me.ExecuteChangeRatioButton.TabIndex = 13
        Me.ExecuteChangeRatioButton.Text = "比率変更"
        Me.ExecuteChangeRatioButton.UseVisualStyleBackColor = True
        '
        'ExecuteTimeRatioInput
        '
        Me.ExecuteTimeRatioInput.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ExecuteTimeRatioInput.Increment = New Decimal(New Integer() {10, 0, 0, 0})
        Me.ExecuteTimeRatioInput.Location = New System.Drawing.Point(104, 48)
        Me.ExecuteTimeRatioInput.Minimum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.ExecuteTimeRatioInput.Name = "NumericUpDown2"
        Me.ExecuteTimeRatioInput.Size = New System.Drawing.Size(64, 23)
        Me.ExecuteTimeRatioInput.TabIndex = 22
        Me.ExecuteTimeRatioInput.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ExecuteTimeRatioInput.Value = New Decimal(New Integer() {100, 0, 0, 0})
        '
        'ImageDesktopRatioLabelBottom
        '
        Me.ImageDesktopRatioLabelBottom.AutoSize = True
        Me.ImageDesktopRatioLabelBottom.Location = New System.Drawing.Point(324, 238)
        Me.ImageDesktopRatioLabelBottom.Name = "Label13"
        Me.ImageDesktopRatioLabelBottom.Size = New System.Drawing.Size(99, 12)
        Me.ImageDesktopRatioLabelBottom.TabIndex = 27
        Me.ImageDesktopRatioLabelBottom.Text = "画像/ﾃﾞｽｸﾄｯﾌﾟ比="
        '
        'ViewerRunButtonAlt
        '
        Me.ViewerRunButtonAlt.Location = New System.Drawing.Point(264, 72)
        Me.ViewerRunButtonAlt.Name = "Button4"
        Me.ViewerRunButtonAlt.Size = New System.Drawing.Size(128, 32)
        Me.ViewerRunButtonAlt.TabIndex = 29
        Me.ViewerRunButtonAlt.Text = "Viewer実行"
        Me.ViewerRunButtonAlt.UseVisualStyleBackColor = True
        '
        'PreviewPictureBox
        '
        Me.PreviewPictureBox.Location = New System.Drawing.Point(24, 80)
        Me.PreviewPictureBox.Name = "PictureBox1"
        Me.PreviewPictureBox.Size = New System.Drawing.Size(76, 54)
        Me.PreviewPictureBox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PreviewPictureBox.TabIndex = 13
        Me.PreviewPictureBox.TabStop = False
        '
        'SizeLabel
        '
        Me.SizeLabel.AutoSize = True
        Me.SizeLabel.Location = New System.Drawing.Point(112, 112)
        Me.SizeLabel.Name = "Label14"
        Me.SizeLabel.Size = New System.Drawing.Size(34, 12)
        Me.SizeLabel.TabIndex = 13
        Me.SizeLabel.Text = "サイズ"
        '
        'LoadPreviewButton
        '
        Me.LoadPreviewButton.Location = New System.Drawing.Point(112, 80)
        Me.LoadPreviewButton.Name = "Button5"
        Me.LoadPreviewButton.Size = New System.Drawing.Size(112, 32)
        Me.LoadPreviewButton.TabIndex = 28
        Me.LoadPreviewButton.Text = "画像読込"
        Me.LoadPreviewButton.UseVisualStyleBackColor = True
        '
        'ImageDesktopRatioLabelRight
        '
        Me.ImageDesktopRatioLabelRight.AutoSize = True
        Me.ImageDesktopRatioLabelRight.Location = New System.Drawing.Point(344, 48)
        Me.ImageDesktopRatioLabelRight.Name = "Label15"
        Me.ImageDesktopRatioLabelRight.Size = New System.Drawing.Size(99, 12)
        Me.ImageDesktopRatioLabelRight.TabIndex = 27
        Me.ImageDesktopRatioLabelRight.Text = "画像/ﾃﾞｽｸﾄｯﾌﾟ比="
        '
        'ScaleUnitLabelPreview
        '
        Me.ScaleUnitLabelPreview.AutoSize = True
        Me.ScaleUnitLabelPreview.Location = New System.Drawing.Point(184, 16)
        Me.ScaleUnitLabelPreview.Name = "Label16"
        Me.ScaleUnitLabelPreview.Size = New System.Drawing.Size(11, 12)
        Me.ScaleUnitLabelPreview.TabIndex = 26
        Me.ScaleUnitLabelPreview.Text = "%"
        '
        'ScaleRatioLabelPreview
        '
        Me.ScaleRatioLabelPreview.AutoSize = True
        Me.ScaleRatioLabelPreview.Location = New System.Drawing.Point(16, 48)
        Me.ScaleRatioLabelPreview.Name = "Label17"
        Me.ScaleRatioLabelPreview.Size = New System.Drawing.Size(53, 12)
        Me.ScaleRatioLabelPreview.TabIndex = 25
        Me.ScaleRatioLabelPreview.Text = "拡大比率"
        '
        'ScaleRatioUnitLabel
        '
        Me.ScaleRatioUnitLabel.AutoSize = True
        Me.ScaleRatioUnitLabel.Location = New System.Drawing.Point(184, 48)
        Me.ScaleRatioUnitLabel.Name = "Label18"
        Me.ScaleRatioUnitLabel.Size = New System.Drawing.Size(11, 12)
        Me.ScaleRatioUnitLabel.TabIndex = 24
        Me.ScaleRatioUnitLabel.Text = "%"
        '
        'ScaleRatioInput
        '
        Me.ScaleRatioInput.DecimalPlaces = 2
        Me.ScaleRatioInput.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ScaleRatioInput.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.ScaleRatioInput.Location = New System.Drawing.Point(112, 16)
        Me.ScaleRatioInput.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.ScaleRatioInput.Name = "NumericUpDown3"
        Me.ScaleRatioInput.Size = New System.Drawing.Size(64, 23)
        Me.ScaleRatioInput.TabIndex = 14
        Me.ScaleRatioInput.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ScaleRatioInput.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'ImageDesktopRatioLabelUpper
        '
        Me.ImageDesktopRatioLabelUpper.AutoSize = True
        Me.ImageDesktopRatioLabelUpper.Location = New System.Drawing.Point(344, 16)
        Me.ImageDesktopRatioLabelUpper.Name = "Label19"
        Me.ImageDesktopRatioLabelUpper.Size = New System.Drawing.Size(99, 12)
        Me.ImageDesktopRatioLabelUpper.TabIndex = 23
        Me.ImageDesktopRatioLabelUpper.Text = "画像/ﾃﾞｽｸﾄｯﾌﾟ比="
        '
        'TimeRatioLabelPreview
        '
        Me.TimeRatioLabelPreview.AutoSize = True
        Me.TimeRatioLabelPreview.Location = New System.Drawing.Point(16, 16)
        Me.TimeRatioLabelPreview.Name = "Label20"
        Me.TimeRatioLabelPreview.Size = New System.Drawing.Size(53, 12)
        Me.TimeRatioLabelPreview.TabIndex = 12
        Me.TimeRatioLabelPreview.Text = "時間比率"
        '
        'ChangeRatioButtonPreview
        '
        Me.ChangeRatioButtonPreview.Location = New System.Drawing.Point(520, 8)
        Me.ChangeRatioButtonPreview.Name = "Button6"
        Me.ChangeRatioButtonPreview.Size = New System.Drawing.Size(104, 32)
        Me.ChangeRatioButtonPreview.TabIndex = 13
        Me.ChangeRatioButtonPreview.Text = "比率変更"
        Me.ChangeRatioButtonPreview.UseVisualStyleBackColor = True
        '
        'TimeRatioInputPreview
        '
        Me.TimeRatioInputPreview.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TimeRatioInputPreview.Increment = New Decimal(New Integer() {10, 0, 0, 0})
        Me.TimeRatioInputPreview.Location = New System.Drawing.Point(112, 48)
        Me.TimeRatioInputPreview.Minimum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.TimeRatioInputPreview.Name = "NumericUpDown4"
        Me.TimeRatioInputPreview.Size = New System.Drawing.Size(64, 23)
        Me.TimeRatioInputPreview.TabIndex = 22
        Me.TimeRatioInputPreview.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TimeRatioInputPreview.Value = New Decimal(New Integer() {100, 0, 0, 0})
        '
        'EditTrajectoryButton
        '
        Me.EditTrajectoryButton.Font = New System.Drawing.Font("MS UI Gothic", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.EditTrajectoryButton.Location = New System.Drawing.Point(8, 72)
        Me.EditTrajectoryButton.Name = "Button軌跡編集"
        Me.EditTrajectoryButton.Size = New System.Drawing.Size(80, 64)
        Me.EditTrajectoryButton.TabIndex = 35
        Me.EditTrajectoryButton.Text = "軌跡一覧" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "読書編集"
        Me.EditTrajectoryButton.UseVisualStyleBackColor = True
        '
        'MotionEditorForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(652, 183)
        Me.Controls.Add(Me.MainTabControl)
        Me.Controls.Add(Me.RotationText)
        Me.Controls.Add(Me.ScaleText)
        Me.Controls.Add(Me.PositionText)
        Me.Controls.Add(Me.ImageDesktopRatioLabelTop)
        Me.Controls.Add(Me.ChangeRatioButton)
        Me.Controls.Add(Me.ImageDesktopRatioLabelBottom)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "Form数値"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "数値修正"
        CType(Me.PositionTimeInput, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PositionXInput, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PositionYInput, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PositionPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PositionWaitInput, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MainTabControl.ResumeLayout(False)
        Me.PositionTab.ResumeLayout(False)
        Me.PositionTab.PerformLayout()
        Me.ScaleTab.ResumeLayout(False)
        Me.ScaleTab.PerformLayout()
        CType(Me.ScaleWaitInput, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ScalePictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ScalePercentInput, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ScaleTimeInput, System.ComponentModel.ISupportInitialize).EndInit()
        Me.RotationTab.ResumeLayout(False)
        Me.RotationTab.PerformLayout()
        CType(Me.RotationWaitInput, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RotationPercentInput, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RotationPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RotationTimeInput, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TransparencyTab.ResumeLayout(False)
        CType(Me.TransparencyWaitInput, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TransparencyPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TransparencyPercentInput, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TransparencyTimeInput, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ExecuteTab.ResumeLayout(False)
        Me.ExecuteTab.PerformLayout()
        CType(Me.SmallImagePictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TimeRatioInput, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ImageDesktopRatioInput, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ExecuteScaleInput, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ExecuteTimeRatioInput, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PreviewPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ScaleRatioInput, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TimeRatioInputPreview, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PositionText As System.Windows.Forms.TextBox
    Friend WithEvents ScaleText As System.Windows.Forms.TextBox
    Friend WithEvents RotationText As System.Windows.Forms.TextBox
    Friend WithEvents PositionLabel As System.Windows.Forms.Label
    Friend WithEvents ScaleLabel As System.Windows.Forms.Label
    Friend WithEvents RotationLabel As System.Windows.Forms.Label
    Friend WithEvents PositionTimeInput As System.Windows.Forms.NumericUpDown
    Friend WithEvents PositionXInput As System.Windows.Forms.NumericUpDown
    Friend WithEvents PositionYInput As System.Windows.Forms.NumericUpDown
    Friend WithEvents PositionPictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents PositionWaitInput As System.Windows.Forms.NumericUpDown
    Friend WithEvents MainTabControl As System.Windows.Forms.TabControl
    Friend WithEvents PositionTab As System.Windows.Forms.TabPage
    Friend WithEvents ScaleTab As System.Windows.Forms.TabPage
    Friend WithEvents ScalePictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents RotationTab As System.Windows.Forms.TabPage
    Friend WithEvents RotationPictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents TransparencyTab As System.Windows.Forms.TabPage
    Friend WithEvents ScaleWaitInput As System.Windows.Forms.NumericUpDown
    Friend WithEvents ScaleTimeInput As System.Windows.Forms.NumericUpDown
    Friend WithEvents ScalePercentInput As System.Windows.Forms.NumericUpDown
    Friend WithEvents RotationWaitInput As System.Windows.Forms.NumericUpDown
    Friend WithEvents RotationPercentInput As System.Windows.Forms.NumericUpDown
    Friend WithEvents RotationTimeInput As System.Windows.Forms.NumericUpDown
    Friend WithEvents TransparencyWaitInput As System.Windows.Forms.NumericUpDown
    Friend WithEvents TransparencyPictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents TransparencyPercentInput As System.Windows.Forms.NumericUpDown
    Friend WithEvents TransparencyTimeInput As System.Windows.Forms.NumericUpDown
    Friend WithEvents RotationFractionCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents ImageDesktopRatioLabelTop As System.Windows.Forms.Label
    Friend WithEvents ImageDesktopRatioInput As System.Windows.Forms.NumericUpDown
    Friend WithEvents ImageRatioUnitLabel As System.Windows.Forms.Label
    Friend WithEvents ChangeRatioButton As System.Windows.Forms.Button
    Friend WithEvents TimeRatioLabel As System.Windows.Forms.Label
    Friend WithEvents TimeRatioInput As System.Windows.Forms.NumericUpDown
    Friend WithEvents ExecuteTab As System.Windows.Forms.TabPage
    Friend WithEvents TimeRatioUnitLabel As System.Windows.Forms.Label
    Friend WithEvents ScaleRatioLabel As System.Windows.Forms.Label
    Friend WithEvents ExecuteScaleRatioLabel As System.Windows.Forms.Label
    Friend WithEvents ExecuteScaleUnitLabel As System.Windows.Forms.Label
    Friend WithEvents ExecuteScaleInput As System.Windows.Forms.NumericUpDown
    Friend WithEvents ImageDesktopRatioLabelLeft As System.Windows.Forms.Label
    Friend WithEvents ExecuteTimeRatioLabel As System.Windows.Forms.Label
    Friend WithEvents ExecuteChangeRatioButton As System.Windows.Forms.Button
    Friend WithEvents ExecuteTimeRatioInput As System.Windows.Forms.NumericUpDown
    Friend WithEvents LoadImageButton As System.Windows.Forms.Button
    Friend WithEvents ImageDesktopRatioLabelBottom As System.Windows.Forms.Label
    Friend WithEvents SmallImagePictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents ImageSizeLabel As System.Windows.Forms.Label
    Friend WithEvents ViewerRunButton As System.Windows.Forms.Button
    Friend WithEvents RunLargerButton As System.Windows.Forms.Button
    Friend WithEvents RunSmallerButton As System.Windows.Forms.Button
    Friend WithEvents ViewerRunButtonAlt As System.Windows.Forms.Button
    Friend WithEvents PreviewPictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents SizeLabel As System.Windows.Forms.Label
    Friend WithEvents LoadPreviewButton As System.Windows.Forms.Button
    Friend WithEvents ImageDesktopRatioLabelRight As System.Windows.Forms.Label
    Friend WithEvents ScaleUnitLabelPreview As System.Windows.Forms.Label
    Friend WithEvents ScaleRatioLabelPreview As System.Windows.Forms.Label
    Friend WithEvents ScaleRatioUnitLabel As System.Windows.Forms.Label
    Friend WithEvents ScaleRatioInput As System.Windows.Forms.NumericUpDown
    Friend WithEvents ImageDesktopRatioLabelUpper As System.Windows.Forms.Label
    Friend WithEvents TimeRatioLabelPreview As System.Windows.Forms.Label
    Friend WithEvents ChangeRatioButtonPreview As System.Windows.Forms.Button
    Friend WithEvents TimeRatioInputPreview As System.Windows.Forms.NumericUpDown
    Friend WithEvents ViewerLoopButton As System.Windows.Forms.Button
    Friend WithEvents SaveTrajectoryButton As System.Windows.Forms.Button
    Friend WithEvents LoadTrajectoryButton As System.Windows.Forms.Button
    Friend WithEvents EditTrajectoryButton As System.Windows.Forms.Button
End Class
