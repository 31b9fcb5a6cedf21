Namespace Screens
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MarkMakerForm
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
        Me.PreviewPicture = New System.Windows.Forms.PictureBox()
        Me.FontList = New System.Windows.Forms.ListBox()
        Me.ErrorList = New System.Windows.Forms.ListBox()
        Me.SampleText = New System.Windows.Forms.TextBox()
        Me.SizeInput = New System.Windows.Forms.NumericUpDown()
        Me.MarginLabel = New System.Windows.Forms.Label()
        Me.OffsetXLabel = New System.Windows.Forms.Label()
        Me.OffsetXInput = New System.Windows.Forms.NumericUpDown()
        Me.OffsetYLabel = New System.Windows.Forms.Label()
        Me.OffsetYInput = New System.Windows.Forms.NumericUpDown()
        Me.GuideCheck = New System.Windows.Forms.CheckBox()
        Me.UsedFontList = New System.Windows.Forms.ListBox()
        Me.CharCountLabel = New System.Windows.Forms.Label()
        Me.AllFontsLabel = New System.Windows.Forms.Label()
        Me.UsedFontsLabel = New System.Windows.Forms.Label()
        Me.CharColorButton = New System.Windows.Forms.Button()
        Me.CircleColorButton = New System.Windows.Forms.Button()
        Me.CircleInnerColorButton = New System.Windows.Forms.Button()
        Me.ColorPicker = New System.Windows.Forms.ColorDialog()
        Me.OutlineColorButton = New System.Windows.Forms.Button()
        CType(Me.PreviewPicture, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SizeInput, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.OffsetXInput, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.OffsetYInput, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PictureBox1
        '
        Me.PreviewPicture.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.PreviewPicture.Location = New System.Drawing.Point(8, 8)
        Me.PreviewPicture.Name = "PictureBox1"
        Me.PreviewPicture.Size = New System.Drawing.Size(256, 256)
        Me.PreviewPicture.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PreviewPicture.TabIndex = 0
        Me.PreviewPicture.TabStop = False
        '
        'lstFonts
        '
        Me.FontList.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FontList.ItemHeight = 16
        Me.FontList.Location = New System.Drawing.Point(392, 32)
        Me.FontList.Name = "lstFonts"
        Me.FontList.Size = New System.Drawing.Size(216, 132)
        Me.FontList.TabIndex = 233
        '
        'ListBoxError
        '
        Me.ErrorList.ItemHeight = 12
        Me.ErrorList.Location = New System.Drawing.Point(368, 336)
        Me.ErrorList.Name = "ListBoxError"
        Me.ErrorList.Size = New System.Drawing.Size(216, 64)
        Me.ErrorList.TabIndex = 234
        '
        'TextBox1
        '
        Me.SampleText.Font = New System.Drawing.Font("MS UI Gothic", 36.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.SampleText.Location = New System.Drawing.Point(272, 200)
        Me.SampleText.Name = "TextBox1"
        Me.SampleText.Size = New System.Drawing.Size(104, 55)
        Me.SampleText.TabIndex = 235
        '
        'NumericUpDownSize
        '
        Me.SizeInput.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.SizeInput.Increment = New Decimal(New Integer() {5, 0, 0, 0})
        Me.SizeInput.Location = New System.Drawing.Point(328, 56)
        Me.SizeInput.Maximum = New Decimal(New Integer() {200, 0, 0, 0})
        Me.SizeInput.Name = "NumericUpDownSize"
        Me.SizeInput.Size = New System.Drawing.Size(48, 23)
        Me.SizeInput.TabIndex = 236
        Me.SizeInput.Value = New Decimal(New Integer() {50, 0, 0, 0})
        '
        'Label1
        '
        Me.MarginLabel.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.MarginLabel.Location = New System.Drawing.Point(272, 56)
        Me.MarginLabel.Name = "Label1"
        Me.MarginLabel.Size = New System.Drawing.Size(40, 24)
        Me.MarginLabel.TabIndex = 237
        Me.MarginLabel.Text = "余白"
        Me.MarginLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.OffsetXLabel.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.OffsetXLabel.Location = New System.Drawing.Point(272, 96)
        Me.OffsetXLabel.Name = "Label2"
        Me.OffsetXLabel.Size = New System.Drawing.Size(50, 24)
        Me.OffsetXLabel.TabIndex = 239
        Me.OffsetXLabel.Text = "X補正"
        Me.OffsetXLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'NumericUpDownX
        '
        Me.OffsetXInput.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.OffsetXInput.Increment = New Decimal(New Integer() {5, 0, 0, 0})
        Me.OffsetXInput.Location = New System.Drawing.Point(328, 96)
        Me.OffsetXInput.Maximum = New Decimal(New Integer() {200, 0, 0, 0})
        Me.OffsetXInput.Minimum = New Decimal(New Integer() {200, 0, 0, -2147483648})
        Me.OffsetXInput.Name = "NumericUpDownX"
        Me.OffsetXInput.Size = New System.Drawing.Size(48, 23)
        Me.OffsetXInput.TabIndex = 238
        '
        'Label3
        '
        Me.OffsetYLabel.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.OffsetYLabel.Location = New System.Drawing.Point(272, 136)
        Me.OffsetYLabel.Name = "Label3"
        Me.OffsetYLabel.Size = New System.Drawing.Size(49, 24)
        Me.OffsetYLabel.TabIndex = 241
        Me.OffsetYLabel.Text = "Y補正"
        Me.OffsetYLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'NumericUpDownY
        '
        Me.OffsetYInput.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.OffsetYInput.Increment = New Decimal(New Integer() {5, 0, 0, 0})
        Me.OffsetYInput.Location = New System.Drawing.Point(328, 136)
        Me.OffsetYInput.Maximum = New Decimal(New Integer() {200, 0, 0, 0})
        Me.OffsetYInput.Minimum = New Decimal(New Integer() {200, 0, 0, -2147483648})
        Me.OffsetYInput.Name = "NumericUpDownY"
        Me.OffsetYInput.Size = New System.Drawing.Size(48, 23)
        Me.OffsetYInput.TabIndex = 240
        '
        'CheckBox補助線
        '
        Me.GuideCheck.AutoSize = True
        Me.GuideCheck.Checked = True
        Me.GuideCheck.CheckState = System.Windows.Forms.CheckState.Checked
        Me.GuideCheck.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.GuideCheck.Location = New System.Drawing.Point(280, 8)
        Me.GuideCheck.Name = "CheckBox補助線"
        Me.GuideCheck.Size = New System.Drawing.Size(75, 20)
        Me.GuideCheck.TabIndex = 242
        Me.GuideCheck.Text = "補助線"
        Me.GuideCheck.UseVisualStyleBackColor = True
        '
        'ListBox使った
        '
        Me.UsedFontList.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.UsedFontList.ItemHeight = 16
        Me.UsedFontList.Location = New System.Drawing.Point(392, 200)
        Me.UsedFontList.Name = "ListBox使った"
        Me.UsedFontList.Size = New System.Drawing.Size(216, 116)
        Me.UsedFontList.TabIndex = 243
        '
        'Label4
        '
        Me.CharCountLabel.AutoSize = True
        Me.CharCountLabel.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CharCountLabel.Location = New System.Drawing.Point(272, 176)
        Me.CharCountLabel.Name = "Label4"
        Me.CharCountLabel.Size = New System.Drawing.Size(51, 16)
        Me.CharCountLabel.TabIndex = 244
        Me.CharCountLabel.Text = "１文字"
        '
        'Label5
        '
        Me.AllFontsLabel.AutoSize = True
        Me.AllFontsLabel.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.AllFontsLabel.Location = New System.Drawing.Point(392, 8)
        Me.AllFontsLabel.Name = "Label5"
        Me.AllFontsLabel.Size = New System.Drawing.Size(69, 16)
        Me.AllFontsLabel.TabIndex = 245
        Me.AllFontsLabel.Text = "全フォント"
        '
        'Label6
        '
        Me.UsedFontsLabel.AutoSize = True
        Me.UsedFontsLabel.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.UsedFontsLabel.Location = New System.Drawing.Point(392, 176)
        Me.UsedFontsLabel.Name = "Label6"
        Me.UsedFontsLabel.Size = New System.Drawing.Size(92, 16)
        Me.UsedFontsLabel.TabIndex = 246
        Me.UsedFontsLabel.Text = "使ったフォント"
        '
        'Button文字色
        '
        Me.CharColorButton.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CharColorButton.Location = New System.Drawing.Point(8, 272)
        Me.CharColorButton.Name = "Button文字色"
        Me.CharColorButton.Size = New System.Drawing.Size(88, 48)
        Me.CharColorButton.TabIndex = 247
        Me.CharColorButton.Text = "文字色 "
        Me.CharColorButton.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CharColorButton.UseVisualStyleBackColor = True
        '
        'Button円色
        '
        Me.CircleColorButton.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CircleColorButton.Location = New System.Drawing.Point(104, 272)
        Me.CircleColorButton.Name = "Button円色"
        Me.CircleColorButton.Size = New System.Drawing.Size(88, 48)
        Me.CircleColorButton.TabIndex = 248
        Me.CircleColorButton.Text = "円色 "
        Me.CircleColorButton.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CircleColorButton.UseVisualStyleBackColor = True
        '
        'Button円内色
        '
        Me.CircleInnerColorButton.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CircleInnerColorButton.Location = New System.Drawing.Point(200, 272)
        Me.CircleInnerColorButton.Name = "Button円内色"
        Me.CircleInnerColorButton.Size = New System.Drawing.Size(88, 48)
        Me.CircleInnerColorButton.TabIndex = 249
        Me.CircleInnerColorButton.Text = "円内色 "
        Me.CircleInnerColorButton.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CircleInnerColorButton.UseVisualStyleBackColor = True
        '
        'Button文字枠色
        '
        Me.OutlineColorButton.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.OutlineColorButton.Location = New System.Drawing.Point(296, 272)
        Me.OutlineColorButton.Name = "Button文字枠色"
        Me.OutlineColorButton.Size = New System.Drawing.Size(88, 48)
        Me.OutlineColorButton.TabIndex = 250
        Me.OutlineColorButton.Text = "文字枠"
        Me.OutlineColorButton.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.OutlineColorButton.UseVisualStyleBackColor = True
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(619, 328)
        Me.Controls.Add(Me.OutlineColorButton)
        Me.Controls.Add(Me.CircleInnerColorButton)
        Me.Controls.Add(Me.CircleColorButton)
        Me.Controls.Add(Me.CharColorButton)
        Me.Controls.Add(Me.UsedFontsLabel)
        Me.Controls.Add(Me.AllFontsLabel)
        Me.Controls.Add(Me.CharCountLabel)
        Me.Controls.Add(Me.UsedFontList)
        Me.Controls.Add(Me.GuideCheck)
        Me.Controls.Add(Me.OffsetYLabel)
        Me.Controls.Add(Me.OffsetYInput)
        Me.Controls.Add(Me.OffsetXLabel)
        Me.Controls.Add(Me.OffsetXInput)
        Me.Controls.Add(Me.MarginLabel)
        Me.Controls.Add(Me.SizeInput)
        Me.Controls.Add(Me.SampleText)
        Me.Controls.Add(Me.ErrorList)
        Me.Controls.Add(Me.FontList)
        Me.Controls.Add(Me.PreviewPicture)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "Form1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "マーク作成"
        CType(Me.PreviewPicture, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SizeInput, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.OffsetXInput, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.OffsetYInput, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PreviewPicture As System.Windows.Forms.PictureBox
    Friend WithEvents FontList As System.Windows.Forms.ListBox
    Friend WithEvents ErrorList As System.Windows.Forms.ListBox
    Friend WithEvents SampleText As System.Windows.Forms.TextBox
    Friend WithEvents SizeInput As System.Windows.Forms.NumericUpDown
    Friend WithEvents MarginLabel As System.Windows.Forms.Label
    Friend WithEvents OffsetXLabel As System.Windows.Forms.Label
    Friend WithEvents OffsetXInput As System.Windows.Forms.NumericUpDown
    Friend WithEvents OffsetYLabel As System.Windows.Forms.Label
    Friend WithEvents OffsetYInput As System.Windows.Forms.NumericUpDown
    Friend WithEvents GuideCheck As System.Windows.Forms.CheckBox
    Friend WithEvents UsedFontList As System.Windows.Forms.ListBox
    Friend WithEvents CharCountLabel As System.Windows.Forms.Label
    Friend WithEvents AllFontsLabel As System.Windows.Forms.Label
    Friend WithEvents UsedFontsLabel As System.Windows.Forms.Label
    Friend WithEvents CharColorButton As System.Windows.Forms.Button
    Friend WithEvents CircleColorButton As System.Windows.Forms.Button
    Friend WithEvents CircleInnerColorButton As System.Windows.Forms.Button
    Friend WithEvents ColorPicker As System.Windows.Forms.ColorDialog
    Friend WithEvents OutlineColorButton As System.Windows.Forms.Button

End Class
End Namespace
