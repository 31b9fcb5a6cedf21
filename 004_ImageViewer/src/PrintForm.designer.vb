<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PrintForm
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
        Me.PrintDoc = New System.Drawing.Printing.PrintDocument()
        Me.TrayBox = New System.Windows.Forms.ComboBox()
        Me.PaperSizeBox = New System.Windows.Forms.ComboBox()
        Me.PrintDialogControl = New System.Windows.Forms.PrintDialog()
        Me.PrintButton = New System.Windows.Forms.Button()
        Me.CopiesLabel = New System.Windows.Forms.Label()
        Me.CopiesSpin = New System.Windows.Forms.NumericUpDown()
        Me.MarginLabel = New System.Windows.Forms.Label()
        Me.MarginSpin = New System.Windows.Forms.NumericUpDown()
        Me.PaperInfoLabel = New System.Windows.Forms.Label()
        Me.LoadImageButton = New System.Windows.Forms.Button()
        Me.OpenFileDialogControl = New System.Windows.Forms.OpenFileDialog()
        Me.PreviewPicture = New System.Windows.Forms.PictureBox()
        Me.PrinterLink = New System.Windows.Forms.LinkLabel()
        Me.ToneBox = New System.Windows.Forms.ComboBox()
        Me.ShowFileNameBox = New System.Windows.Forms.CheckBox()
        CType(Me.CopiesSpin, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MarginSpin, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PreviewPicture, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TrayBox
        '
        Me.TrayBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.TrayBox.Font = New System.Drawing.Font("MS UI Gothic", 20.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TrayBox.FormattingEnabled = True
        Me.TrayBox.Location = New System.Drawing.Point(16, 40)
        Me.TrayBox.Name = "ComboBoxトレイ"
        Me.TrayBox.Size = New System.Drawing.Size(416, 35)
        Me.TrayBox.TabIndex = 12
        '
        'PaperSizeBox
        '
        Me.PaperSizeBox.DropDownHeight = 606
        Me.PaperSizeBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.PaperSizeBox.Font = New System.Drawing.Font("MS UI Gothic", 20.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.PaperSizeBox.FormattingEnabled = True
        Me.PaperSizeBox.IntegralHeight = False
        Me.PaperSizeBox.Location = New System.Drawing.Point(16, 88)
        Me.PaperSizeBox.Name = "ComboBox紙サイズ"
        Me.PaperSizeBox.Size = New System.Drawing.Size(416, 35)
        Me.PaperSizeBox.TabIndex = 13
        '
        'PrintDialogControl
        '
        Me.PrintDialogControl.UseEXDialog = True
        '
        'PrintButton
        '
        Me.PrintButton.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.PrintButton.Location = New System.Drawing.Point(208, 248)
        Me.PrintButton.Name = "Button印刷"
        Me.PrintButton.Size = New System.Drawing.Size(104, 40)
        Me.PrintButton.TabIndex = 15
        Me.PrintButton.Text = "印刷"
        Me.PrintButton.UseVisualStyleBackColor = True
        '
        'CopiesLabel
        '
        Me.CopiesLabel.AutoSize = True
        Me.CopiesLabel.Location = New System.Drawing.Point(328, 168)
        Me.CopiesLabel.Name = "Label7"
        Me.CopiesLabel.Size = New System.Drawing.Size(29, 12)
        Me.CopiesLabel.TabIndex = 18
        Me.CopiesLabel.Text = "枚数"
        '
        'CopiesSpin
        '
        Me.CopiesSpin.Font = New System.Drawing.Font("MS UI Gothic", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CopiesSpin.Location = New System.Drawing.Point(328, 192)
        Me.CopiesSpin.Maximum = New Decimal(New Integer() {20, 0, 0, 0})
        Me.CopiesSpin.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.CopiesSpin.Name = "NumericUpDown印刷枚数"
        Me.CopiesSpin.Size = New System.Drawing.Size(104, 39)
        Me.CopiesSpin.TabIndex = 17
        Me.CopiesSpin.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.CopiesSpin.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'MarginLabel
        '
        Me.MarginLabel.AutoSize = True
        Me.MarginLabel.Location = New System.Drawing.Point(208, 168)
        Me.MarginLabel.Name = "Label6"
        Me.MarginLabel.Size = New System.Drawing.Size(54, 12)
        Me.MarginLabel.TabIndex = 20
        Me.MarginLabel.Text = "さらに余白"
        '
        'MarginSpin
        '
        Me.MarginSpin.DecimalPlaces = 1
        Me.MarginSpin.Font = New System.Drawing.Font("MS UI Gothic", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.MarginSpin.Location = New System.Drawing.Point(208, 192)
        Me.MarginSpin.Maximum = New Decimal(New Integer() {30, 0, 0, 0})
        Me.MarginSpin.Name = "NumericUpDown余白"
        Me.MarginSpin.Size = New System.Drawing.Size(104, 39)
        Me.MarginSpin.TabIndex = 19
        Me.MarginSpin.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'PaperInfoLabel
        '
        Me.PaperInfoLabel.AutoSize = True
        Me.PaperInfoLabel.Location = New System.Drawing.Point(16, 136)
        Me.PaperInfoLabel.Name = "Label5"
        Me.PaperInfoLabel.Size = New System.Drawing.Size(38, 12)
        Me.PaperInfoLabel.TabIndex = 21
        Me.PaperInfoLabel.Text = "Label5"
        '
        'LoadImageButton
        '
        Me.LoadImageButton.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LoadImageButton.Location = New System.Drawing.Point(16, 336)
        Me.LoadImageButton.Name = "Button画像読込"
        Me.LoadImageButton.Size = New System.Drawing.Size(112, 56)
        Me.LoadImageButton.TabIndex = 22
        Me.LoadImageButton.Text = "画像読込"
        Me.LoadImageButton.UseVisualStyleBackColor = True
        '
        'OpenFileDialogControl
        '
        Me.OpenFileDialogControl.FileName = "OpenFileDialog1"
        '
        'PreviewPicture
        '
        Me.PreviewPicture.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.PreviewPicture.Location = New System.Drawing.Point(16, 168)
        Me.PreviewPicture.Name = "PictureBox1"
        Me.PreviewPicture.Size = New System.Drawing.Size(176, 136)
        Me.PreviewPicture.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PreviewPicture.TabIndex = 23
        Me.PreviewPicture.TabStop = False
        '
        'PrinterLink
        '
        Me.PrinterLink.AutoSize = True
        Me.PrinterLink.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.PrinterLink.Location = New System.Drawing.Point(16, 8)
        Me.PrinterLink.Name = "LinkLabelプリンタ名"
        Me.PrinterLink.Size = New System.Drawing.Size(98, 20)
        Me.PrinterLink.TabIndex = 24
        Me.PrinterLink.TabStop = True
        Me.PrinterLink.Text = "LinkLabel1"
        '
        'ToneBox
        '
        Me.ToneBox.DropDownHeight = 606
        Me.ToneBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ToneBox.Font = New System.Drawing.Font("MS UI Gothic", 20.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ToneBox.FormattingEnabled = True
        Me.ToneBox.IntegralHeight = False
        Me.ToneBox.Items.AddRange(New Object() {"色合い", "通常色", "白黒", "セピア", "色１", "色２", "色３", "色４", "色５"})
        Me.ToneBox.Location = New System.Drawing.Point(328, 248)
        Me.ToneBox.Name = "ComboBox色合い"
        Me.ToneBox.Size = New System.Drawing.Size(104, 35)
        Me.ToneBox.TabIndex = 25
        '
        'ShowFileNameBox
        '
        Me.ShowFileNameBox.AutoSize = True
        Me.ShowFileNameBox.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ShowFileNameBox.Location = New System.Drawing.Point(208, 296)
        Me.ShowFileNameBox.Name = "CheckBoxファイル名表示"
        Me.ShowFileNameBox.Size = New System.Drawing.Size(220, 24)
        Me.ShowFileNameBox.TabIndex = 26
        Me.ShowFileNameBox.Text = "印刷時にファイル名表示"
        Me.ShowFileNameBox.UseVisualStyleBackColor = True
        '
        'PrintForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(451, 321)
        Me.Controls.Add(Me.ShowFileNameBox)
        Me.Controls.Add(Me.ToneBox)
        Me.Controls.Add(Me.PrinterLink)
        Me.Controls.Add(Me.PreviewPicture)
        Me.Controls.Add(Me.LoadImageButton)
        Me.Controls.Add(Me.PaperInfoLabel)
        Me.Controls.Add(Me.MarginLabel)
        Me.Controls.Add(Me.MarginSpin)
        Me.Controls.Add(Me.CopiesLabel)
        Me.Controls.Add(Me.CopiesSpin)
        Me.Controls.Add(Me.PrintButton)
        Me.Controls.Add(Me.PaperSizeBox)
        Me.Controls.Add(Me.TrayBox)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form印刷"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "簡易印刷"
        Me.TopMost = True
        CType(Me.CopiesSpin, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MarginSpin, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PreviewPicture, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PrintDoc As System.Drawing.Printing.PrintDocument
    Friend WithEvents TrayBox As System.Windows.Forms.ComboBox
    Friend WithEvents PaperSizeBox As System.Windows.Forms.ComboBox
    Friend WithEvents PrintDialogControl As System.Windows.Forms.PrintDialog
    Friend WithEvents PrintButton As System.Windows.Forms.Button
    Friend WithEvents CopiesLabel As System.Windows.Forms.Label
    Friend WithEvents CopiesSpin As System.Windows.Forms.NumericUpDown
    Friend WithEvents MarginLabel As System.Windows.Forms.Label
    Friend WithEvents MarginSpin As System.Windows.Forms.NumericUpDown
    Friend WithEvents PaperInfoLabel As System.Windows.Forms.Label
    Friend WithEvents LoadImageButton As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialogControl As System.Windows.Forms.OpenFileDialog
    Friend WithEvents PreviewPicture As System.Windows.Forms.PictureBox
    Friend WithEvents PrinterLink As System.Windows.Forms.LinkLabel
    Friend WithEvents ToneBox As System.Windows.Forms.ComboBox
    Friend WithEvents ShowFileNameBox As System.Windows.Forms.CheckBox
End Class
