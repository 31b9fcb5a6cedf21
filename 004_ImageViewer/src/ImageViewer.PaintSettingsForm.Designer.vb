<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PaintSettingsForm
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
        Me.LoadButton = New System.Windows.Forms.Button()
        Me.SaveButton = New System.Windows.Forms.Button()
        Me.FileOpenDialog = New System.Windows.Forms.OpenFileDialog()
        Me.FileSaveDialog = New System.Windows.Forms.SaveFileDialog()
        Me.CloseButton = New System.Windows.Forms.Button()
        Me.ConfirmButton = New System.Windows.Forms.Button()
        Me.ColorPictureBox = New System.Windows.Forms.PictureBox()
        Me.PenRadioButton = New System.Windows.Forms.RadioButton()
        Me.EraserRadioButton = New System.Windows.Forms.RadioButton()
        Me.TextRadioButton = New System.Windows.Forms.RadioButton()
        Me.TextInputBox = New System.Windows.Forms.TextBox()
        Me.PenSizeScrollBar = New System.Windows.Forms.HScrollBar()
        Me.TransparencyScrollBar = New System.Windows.Forms.HScrollBar()
        Me.SizeLabel = New System.Windows.Forms.Label()
        Me.TransparencyLabel = New System.Windows.Forms.Label()
        Me.ExitButton = New System.Windows.Forms.Button()
        CType(Me.ColorPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LoadButton
        '
        Me.LoadButton.Location = New System.Drawing.Point(8, 8)
        Me.LoadButton.Name = "Button読み込み"
        Me.LoadButton.Size = New System.Drawing.Size(64, 40)
        Me.LoadButton.TabIndex = 0
        Me.LoadButton.Text = "読み込み"
        Me.LoadButton.UseVisualStyleBackColor = True
        '
        'SaveButton
        '
        Me.SaveButton.Location = New System.Drawing.Point(80, 8)
        Me.SaveButton.Name = "Button保存"
        Me.SaveButton.Size = New System.Drawing.Size(64, 40)
        Me.SaveButton.TabIndex = 1
        Me.SaveButton.Text = "保存"
        Me.SaveButton.UseVisualStyleBackColor = True
        '
        'FileOpenDialog
        '
        Me.FileOpenDialog.FileName = "OpenFileDialog1"
        '
        'CloseButton
        '
        Me.CloseButton.BackColor = System.Drawing.Color.Yellow
        Me.CloseButton.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CloseButton.ForeColor = System.Drawing.Color.Red
        Me.CloseButton.Location = New System.Drawing.Point(192, 8)
        Me.CloseButton.Name = "Button閉じる"
        Me.CloseButton.Size = New System.Drawing.Size(56, 40)
        Me.CloseButton.TabIndex = 2
        Me.CloseButton.Text = "塗る"
        Me.CloseButton.UseVisualStyleBackColor = False
        '
        'ConfirmButton
        '
        Me.ConfirmButton.BackColor = System.Drawing.Color.Red
        Me.ConfirmButton.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ConfirmButton.ForeColor = System.Drawing.Color.Yellow
        Me.ConfirmButton.Location = New System.Drawing.Point(152, 8)
        Me.ConfirmButton.Name = "Button終了"
        Me.ConfirmButton.Size = New System.Drawing.Size(40, 40)
        Me.ConfirmButton.TabIndex = 3
        Me.ConfirmButton.Text = "決"
        Me.ConfirmButton.UseVisualStyleBackColor = False
        '
        'ColorPictureBox
        '
        Me.ColorPictureBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ColorPictureBox.Location = New System.Drawing.Point(8, 56)
        Me.ColorPictureBox.Name = "PictureBox色"
        Me.ColorPictureBox.Size = New System.Drawing.Size(272, 96)
        Me.ColorPictureBox.TabIndex = 4
        Me.ColorPictureBox.TabStop = False
        '
        'PenRadioButton
        '
        Me.PenRadioButton.AutoSize = True
        Me.PenRadioButton.Checked = True
        Me.PenRadioButton.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.PenRadioButton.Location = New System.Drawing.Point(200, 232)
        Me.PenRadioButton.Name = "RadioButtonペン"
        Me.PenRadioButton.Size = New System.Drawing.Size(51, 20)
        Me.PenRadioButton.TabIndex = 5
        Me.PenRadioButton.TabStop = True
        Me.PenRadioButton.Text = "ペン"
        Me.PenRadioButton.UseVisualStyleBackColor = True
        '
        'EraserRadioButton
        '
        Me.EraserRadioButton.AutoSize = True
        Me.EraserRadioButton.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.EraserRadioButton.Location = New System.Drawing.Point(200, 256)
        Me.EraserRadioButton.Name = "RadioButton消しゴム"
        Me.EraserRadioButton.Size = New System.Drawing.Size(79, 20)
        Me.EraserRadioButton.TabIndex = 6
        Me.EraserRadioButton.Text = "消しゴム"
        Me.EraserRadioButton.UseVisualStyleBackColor = True
        '
        'TextRadioButton
        '
        Me.TextRadioButton.AutoSize = True
        Me.TextRadioButton.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TextRadioButton.Location = New System.Drawing.Point(200, 280)
        Me.TextRadioButton.Name = "RadioButton文字"
        Me.TextRadioButton.Size = New System.Drawing.Size(58, 20)
        Me.TextRadioButton.TabIndex = 7
        Me.TextRadioButton.Text = "文字"
        Me.TextRadioButton.UseVisualStyleBackColor = True
        '
        'TextInputBox
        '
        Me.TextInputBox.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TextInputBox.Location = New System.Drawing.Point(8, 160)
        Me.TextInputBox.Multiline = True
        Me.TextInputBox.Name = "TextBox1"
        Me.TextInputBox.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.TextInputBox.Size = New System.Drawing.Size(272, 64)
        Me.TextInputBox.TabIndex = 8
        Me.TextInputBox.Text = "文字描画"
        '
        'PenSizeScrollBar
        '
        Me.PenSizeScrollBar.Location = New System.Drawing.Point(72, 232)
        Me.PenSizeScrollBar.Minimum = 3
        Me.PenSizeScrollBar.Name = "HScrollBarペンサイズ"
        Me.PenSizeScrollBar.Size = New System.Drawing.Size(112, 32)
        Me.PenSizeScrollBar.TabIndex = 9
        Me.PenSizeScrollBar.Value = 3
        '
        'TransparencyScrollBar
        '
        Me.TransparencyScrollBar.LargeChange = 32
        Me.TransparencyScrollBar.Location = New System.Drawing.Point(72, 272)
        Me.TransparencyScrollBar.Maximum = 200
        Me.TransparencyScrollBar.Minimum = 10
        Me.TransparencyScrollBar.Name = "HScrollBar透明度"
        Me.TransparencyScrollBar.Size = New System.Drawing.Size(112, 32)
        Me.TransparencyScrollBar.TabIndex = 10
        Me.TransparencyScrollBar.Value = 10
        '
        'SizeLabel
        '
        Me.SizeLabel.AutoSize = True
        Me.SizeLabel.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.SizeLabel.Location = New System.Drawing.Point(8, 240)
        Me.SizeLabel.Name = "Label1"
        Me.SizeLabel.Size = New System.Drawing.Size(46, 16)
        Me.SizeLabel.TabIndex = 11
        Me.SizeLabel.Text = "サイズ"
        '
        'TransparencyLabel
        '
        Me.TransparencyLabel.AutoSize = True
        Me.TransparencyLabel.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TransparencyLabel.Location = New System.Drawing.Point(8, 280)
        Me.TransparencyLabel.Name = "Label2"
        Me.TransparencyLabel.Size = New System.Drawing.Size(56, 16)
        Me.TransparencyLabel.TabIndex = 12
        Me.TransparencyLabel.Text = "透明度"
        '
        'ExitButton
        '
        Me.ExitButton.BackColor = System.Drawing.Color.Red
        Me.ExitButton.Font = New System.Drawing.Font("MS UI Gothic", 24.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ExitButton.ForeColor = System.Drawing.Color.Yellow
        Me.ExitButton.Location = New System.Drawing.Point(248, 8)
        Me.ExitButton.Name = "Button終わり"
        Me.ExitButton.Size = New System.Drawing.Size(40, 40)
        Me.ExitButton.TabIndex = 13
        Me.ExitButton.Text = "×"
        Me.ExitButton.UseVisualStyleBackColor = False
        '
        'PaintSettingsForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(291, 302)
        Me.ControlBox = False
        Me.Controls.Add(Me.ExitButton)
        Me.Controls.Add(Me.TransparencyLabel)
        Me.Controls.Add(Me.SizeLabel)
        Me.Controls.Add(Me.TransparencyScrollBar)
        Me.Controls.Add(Me.PenSizeScrollBar)
        Me.Controls.Add(Me.TextInputBox)
        Me.Controls.Add(Me.TextRadioButton)
        Me.Controls.Add(Me.EraserRadioButton)
        Me.Controls.Add(Me.PenRadioButton)
        Me.Controls.Add(Me.ColorPictureBox)
        Me.Controls.Add(Me.ConfirmButton)
        Me.Controls.Add(Me.CloseButton)
        Me.Controls.Add(Me.SaveButton)
        Me.Controls.Add(Me.LoadButton)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form描画メニュー"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "落書き描画設定"
        Me.TopMost = True
        CType(Me.ColorPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LoadButton As System.Windows.Forms.Button
    Friend WithEvents SaveButton As System.Windows.Forms.Button
    Friend WithEvents FileOpenDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents FileSaveDialog As System.Windows.Forms.SaveFileDialog
    Friend WithEvents CloseButton As System.Windows.Forms.Button
    Friend WithEvents ConfirmButton As System.Windows.Forms.Button
    Friend WithEvents ColorPictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents PenRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents EraserRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents TextRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents TextInputBox As System.Windows.Forms.TextBox
    Friend WithEvents PenSizeScrollBar As System.Windows.Forms.HScrollBar
    Friend WithEvents TransparencyScrollBar As System.Windows.Forms.HScrollBar
    Friend WithEvents SizeLabel As System.Windows.Forms.Label
    Friend WithEvents TransparencyLabel As System.Windows.Forms.Label
    Friend WithEvents ExitButton As System.Windows.Forms.Button
End Class
