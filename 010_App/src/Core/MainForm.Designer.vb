Namespace Core
    <Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
    Partial Class MainForm
        Inherits System.Windows.Forms.Form

        'Form は Dispose をオーバーライドしてコンポーネントの一覧をクリーンアップします。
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
            Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MainForm))
            Me.ImageView = New System.Windows.Forms.PictureBox()
            Me.SlideTimer = New System.Windows.Forms.Timer(Me.components)
            Me.FitWidthRadio = New System.Windows.Forms.RadioButton()
            Me.FitHeightRadio = New System.Windows.Forms.RadioButton()
            Me.StretchFitRadio = New System.Windows.Forms.RadioButton()
            Me.TileRadio = New System.Windows.Forms.RadioButton()
            Me.CenterRadio = New System.Windows.Forms.RadioButton()
            Me.IntervalComboBox = New System.Windows.Forms.ComboBox()
            Me.ShowCheckBox = New System.Windows.Forms.CheckBox()
            Me.DisplayModePanel = New System.Windows.Forms.Panel()
            Me.FullFillRadio = New System.Windows.Forms.RadioButton()
            Me.InfoLabel = New System.Windows.Forms.Label()
            Me.IntervalLabel = New System.Windows.Forms.Label()
            Me.TimedChangeCheckBox = New System.Windows.Forms.CheckBox()
            Me.OpacityScrollBar = New System.Windows.Forms.HScrollBar()
            Me.OpacityLabel = New System.Windows.Forms.Label()
            Me.ChangeFolderButton = New System.Windows.Forms.Button()
            Me.FolderPathLabel = New System.Windows.Forms.Label()
            Me.FolderDialog = New System.Windows.Forms.FolderBrowserDialog()
            Me.StatusLabel = New System.Windows.Forms.Label()
            Me.SoundCheckBox = New System.Windows.Forms.CheckBox()
            Me.StartupCheckBox = New System.Windows.Forms.CheckBox()
            Me.ResetButton = New System.Windows.Forms.Button()
            Me.NextButton = New System.Windows.Forms.Button()
            Me.RandomOrderCheckBox = New System.Windows.Forms.CheckBox()
            Me.ExitTimer = New System.Windows.Forms.Timer(Me.components)
            Me.RefreshOnStartCheckBox = New System.Windows.Forms.CheckBox()
            Me.RestTimer = New System.Windows.Forms.Timer(Me.components)
            CType(Me.ImageView, System.ComponentModel.ISupportInitialize).BeginInit()
            Me.DisplayModePanel.SuspendLayout()
            Me.SuspendLayout()
            '
            'ImageView
            '
            Me.ImageView.Location = New System.Drawing.Point(16, 16)
            Me.ImageView.Name = "PictureBox縮小表示"
            Me.ImageView.Size = New System.Drawing.Size(264, 192)
            Me.ImageView.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
            Me.ImageView.TabIndex = 0
            Me.ImageView.TabStop = False
            '
            'SlideTimer
            '
            Me.SlideTimer.Interval = 1000
            '
            'FitWidthRadio
            '
            Me.FitWidthRadio.AutoSize = True
            Me.FitWidthRadio.Font = New System.Drawing.Font("MS UI Gothic", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
            Me.FitWidthRadio.Location = New System.Drawing.Point(8, 16)
            Me.FitWidthRadio.Name = "RadioButton横幅に合わせる"
            Me.FitWidthRadio.Size = New System.Drawing.Size(177, 28)
            Me.FitWidthRadio.TabIndex = 1
            Me.FitWidthRadio.TabStop = True
            Me.FitWidthRadio.Text = "横幅に合わせる"
            Me.FitWidthRadio.UseVisualStyleBackColor = True
            '
            'FitHeightRadio
            '
            Me.FitHeightRadio.AutoSize = True
            Me.FitHeightRadio.Font = New System.Drawing.Font("MS UI Gothic", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
            Me.FitHeightRadio.Location = New System.Drawing.Point(8, 48)
            Me.FitHeightRadio.Name = "RadioButton縦幅に合わせる"
            Me.FitHeightRadio.Size = New System.Drawing.Size(177, 28)
            Me.FitHeightRadio.TabIndex = 2
            Me.FitHeightRadio.TabStop = True
            Me.FitHeightRadio.Text = "縦幅に合わせる"
            Me.FitHeightRadio.UseVisualStyleBackColor = True
            '
            'StretchFitRadio
            '
            Me.StretchFitRadio.AutoSize = True
            Me.StretchFitRadio.Font = New System.Drawing.Font("MS UI Gothic", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
            Me.StretchFitRadio.Location = New System.Drawing.Point(8, 80)
            Me.StretchFitRadio.Name = "RadioButton画面に合わせて伸縮"
            Me.StretchFitRadio.Size = New System.Drawing.Size(226, 28)
            Me.StretchFitRadio.TabIndex = 3
            Me.StretchFitRadio.TabStop = True
            Me.StretchFitRadio.Text = "画面に合わせて伸縮"
            Me.StretchFitRadio.UseVisualStyleBackColor = True
            '
            'TileRadio
            '
            Me.TileRadio.AutoSize = True
            Me.TileRadio.Font = New System.Drawing.Font("MS UI Gothic", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
            Me.TileRadio.Location = New System.Drawing.Point(8, 112)
            Me.TileRadio.Name = "RadioButton並べて表示"
            Me.TileRadio.Size = New System.Drawing.Size(139, 28)
            Me.TileRadio.TabIndex = 4
            Me.TileRadio.TabStop = True
            Me.TileRadio.Text = "並べて表示"
            Me.TileRadio.UseVisualStyleBackColor = True
            '
            'CenterRadio
            '
            Me.CenterRadio.AutoSize = True
            Me.CenterRadio.Font = New System.Drawing.Font("MS UI Gothic", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
            Me.CenterRadio.Location = New System.Drawing.Point(8, 144)
            Me.CenterRadio.Name = "RadioButton中央に表示"
            Me.CenterRadio.Size = New System.Drawing.Size(143, 28)
            Me.CenterRadio.TabIndex = 5
            Me.CenterRadio.TabStop = True
            Me.CenterRadio.Text = "中央に表示"
            Me.CenterRadio.UseVisualStyleBackColor = True
            '
            'IntervalComboBox
            '
            Me.IntervalComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
            Me.IntervalComboBox.Font = New System.Drawing.Font("MS UI Gothic", 20.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
            Me.IntervalComboBox.FormattingEnabled = True
            Me.IntervalComboBox.Items.AddRange(New Object() {"１秒", "５秒", "１０秒", "３０秒", "１分", "３分", "５分", "１０分", "１５分", "２０分", "３０分", "１時間", "２時間", "３時間", "４時間", "６時間", "１２時間"})
            Me.IntervalComboBox.Location = New System.Drawing.Point(16, 272)
            Me.IntervalComboBox.Name = "ComboBox1"
            Me.IntervalComboBox.Size = New System.Drawing.Size(112, 35)
            Me.IntervalComboBox.TabIndex = 6
            '
            'ShowCheckBox
            '
            Me.ShowCheckBox.AutoSize = True
            Me.ShowCheckBox.Font = New System.Drawing.Font("MS UI Gothic", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
            Me.ShowCheckBox.Location = New System.Drawing.Point(304, 240)
            Me.ShowCheckBox.Name = "CheckBox表示する"
            Me.ShowCheckBox.Size = New System.Drawing.Size(115, 28)
            Me.ShowCheckBox.TabIndex = 7
            Me.ShowCheckBox.Text = "表示する"
            Me.ShowCheckBox.UseVisualStyleBackColor = True
            '
            'DisplayModePanel
            '
            Me.DisplayModePanel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
            Me.DisplayModePanel.Controls.Add(Me.FullFillRadio)
            Me.DisplayModePanel.Controls.Add(Me.FitWidthRadio)
            Me.DisplayModePanel.Controls.Add(Me.FitHeightRadio)
            Me.DisplayModePanel.Controls.Add(Me.StretchFitRadio)
            Me.DisplayModePanel.Controls.Add(Me.CenterRadio)
            Me.DisplayModePanel.Controls.Add(Me.TileRadio)
            Me.DisplayModePanel.Location = New System.Drawing.Point(296, 16)
            Me.DisplayModePanel.Name = "Panel1"
            Me.DisplayModePanel.Size = New System.Drawing.Size(248, 216)
            Me.DisplayModePanel.TabIndex = 8
            '
            'FullFillRadio
            '
            Me.FullFillRadio.AutoSize = True
            Me.FullFillRadio.Font = New System.Drawing.Font("MS UI Gothic", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
            Me.FullFillRadio.Location = New System.Drawing.Point(8, 176)
            Me.FullFillRadio.Name = "RadioButtonすっぽり最大"
            Me.FullFillRadio.Size = New System.Drawing.Size(147, 28)
            Me.FullFillRadio.TabIndex = 6
            Me.FullFillRadio.TabStop = True
            Me.FullFillRadio.Text = "すっぽり最大"
            Me.FullFillRadio.UseVisualStyleBackColor = True
            '
            'InfoLabel
            '
            Me.InfoLabel.AutoSize = True
            Me.InfoLabel.Location = New System.Drawing.Point(16, 440)
            Me.InfoLabel.Name = "Label1"
            Me.InfoLabel.Size = New System.Drawing.Size(38, 12)
            Me.InfoLabel.TabIndex = 9
            Me.InfoLabel.Text = "Label1"
            '
            'IntervalLabel
            '
            Me.IntervalLabel.Font = New System.Drawing.Font("MS UI Gothic", 20.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
            Me.IntervalLabel.Location = New System.Drawing.Point(136, 272)
            Me.IntervalLabel.Name = "Label間隔で表示"
            Me.IntervalLabel.Size = New System.Drawing.Size(144, 32)
            Me.IntervalLabel.TabIndex = 10
            Me.IntervalLabel.Text = "間隔で更新"
            Me.IntervalLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
            '
            'TimedChangeCheckBox
            '
            Me.TimedChangeCheckBox.AutoSize = True
            Me.TimedChangeCheckBox.Font = New System.Drawing.Font("MS UI Gothic", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
            Me.TimedChangeCheckBox.Location = New System.Drawing.Point(304, 304)
            Me.TimedChangeCheckBox.Name = "CheckBox定時で自動変更"
            Me.TimedChangeCheckBox.Size = New System.Drawing.Size(241, 28)
            Me.TimedChangeCheckBox.TabIndex = 11
            Me.TimedChangeCheckBox.Text = "一定時間で画像更新"
            Me.TimedChangeCheckBox.UseVisualStyleBackColor = True
            '
            'OpacityScrollBar
            '
            Me.OpacityScrollBar.Location = New System.Drawing.Point(120, 224)
            Me.OpacityScrollBar.Maximum = 109
            Me.OpacityScrollBar.Name = "HScrollBar透明度"
            Me.OpacityScrollBar.Size = New System.Drawing.Size(144, 32)
            Me.OpacityScrollBar.TabIndex = 12
            Me.OpacityScrollBar.Value = 100
            '
            'OpacityLabel
            '
            Me.OpacityLabel.Font = New System.Drawing.Font("MS UI Gothic", 20.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
            Me.OpacityLabel.Location = New System.Drawing.Point(16, 224)
            Me.OpacityLabel.Name = "Label2"
            Me.OpacityLabel.Size = New System.Drawing.Size(96, 32)
            Me.OpacityLabel.TabIndex = 13
            Me.OpacityLabel.Text = "透明度"
            Me.OpacityLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
            '
            'ChangeFolderButton
            '
            Me.ChangeFolderButton.AllowDrop = True
            Me.ChangeFolderButton.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
            Me.ChangeFolderButton.Location = New System.Drawing.Point(16, 320)
            Me.ChangeFolderButton.Name = "Buttonフォルダ変更"
            Me.ChangeFolderButton.Size = New System.Drawing.Size(120, 40)
            Me.ChangeFolderButton.TabIndex = 14
            Me.ChangeFolderButton.Text = "フォルダ変更"
            Me.ChangeFolderButton.UseVisualStyleBackColor = True
            '
            'FolderPathLabel
            '
            Me.FolderPathLabel.Location = New System.Drawing.Point(16, 400)
            Me.FolderPathLabel.Name = "LabelFolda"
            Me.FolderPathLabel.Size = New System.Drawing.Size(528, 16)
            Me.FolderPathLabel.TabIndex = 15
            Me.FolderPathLabel.Text = "フォルダを変更して下さい"
            '
            'StatusLabel
            '
            Me.StatusLabel.AutoSize = True
            Me.StatusLabel.Location = New System.Drawing.Point(296, 440)
            Me.StatusLabel.Name = "Labeltest5"
            Me.StatusLabel.Size = New System.Drawing.Size(38, 12)
            Me.StatusLabel.TabIndex = 16
            Me.StatusLabel.Text = "Label3"
            '
            'SoundCheckBox
            '
            Me.SoundCheckBox.AutoSize = True
            Me.SoundCheckBox.Font = New System.Drawing.Font("MS UI Gothic", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
            Me.SoundCheckBox.Location = New System.Drawing.Point(440, 240)
            Me.SoundCheckBox.Name = "CheckBox音"
            Me.SoundCheckBox.Size = New System.Drawing.Size(101, 28)
            Me.SoundCheckBox.TabIndex = 17
            Me.SoundCheckBox.Text = "確認音"
            Me.SoundCheckBox.UseVisualStyleBackColor = True
            '
            'StartupCheckBox
            '
            Me.StartupCheckBox.AutoSize = True
            Me.StartupCheckBox.Font = New System.Drawing.Font("MS UI Gothic", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
            Me.StartupCheckBox.Location = New System.Drawing.Point(304, 272)
            Me.StartupCheckBox.Name = "CheckBoxスタートアップ自動起動"
            Me.StartupCheckBox.Size = New System.Drawing.Size(247, 28)
            Me.StartupCheckBox.TabIndex = 18
            Me.StartupCheckBox.Text = "スタートアップ自動起動"
            Me.StartupCheckBox.UseVisualStyleBackColor = True
            '
            'ResetButton
            '
            Me.ResetButton.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
            Me.ResetButton.Location = New System.Drawing.Point(144, 320)
            Me.ResetButton.Name = "Buttonリセット"
            Me.ResetButton.Size = New System.Drawing.Size(88, 40)
            Me.ResetButton.TabIndex = 19
            Me.ResetButton.Text = "リセット"
            Me.ResetButton.UseVisualStyleBackColor = True
            '
            'NextButton
            '
            Me.NextButton.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
            Me.NextButton.Location = New System.Drawing.Point(240, 320)
            Me.NextButton.Name = "Button次"
            Me.NextButton.Size = New System.Drawing.Size(40, 40)
            Me.NextButton.TabIndex = 20
            Me.NextButton.Text = "次"
            Me.NextButton.UseVisualStyleBackColor = True
            '
            'RandomOrderCheckBox
            '
            Me.RandomOrderCheckBox.AutoSize = True
            Me.RandomOrderCheckBox.Font = New System.Drawing.Font("MS UI Gothic", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
            Me.RandomOrderCheckBox.Location = New System.Drawing.Point(304, 368)
            Me.RandomOrderCheckBox.Name = "CheckBox表示順番ランダム"
            Me.RandomOrderCheckBox.Size = New System.Drawing.Size(197, 28)
            Me.RandomOrderCheckBox.TabIndex = 21
            Me.RandomOrderCheckBox.Text = "表示順番ランダム"
            Me.RandomOrderCheckBox.UseVisualStyleBackColor = True
            '
            'ExitTimer
            '
            Me.ExitTimer.Interval = 3000
            '
            'RefreshOnStartCheckBox
            '
            Me.RefreshOnStartCheckBox.AutoSize = True
            Me.RefreshOnStartCheckBox.Font = New System.Drawing.Font("MS UI Gothic", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
            Me.RefreshOnStartCheckBox.Location = New System.Drawing.Point(304, 336)
            Me.RefreshOnStartCheckBox.Name = "CheckBox起動の度に画像更新"
            Me.RefreshOnStartCheckBox.Size = New System.Drawing.Size(236, 28)
            Me.RefreshOnStartCheckBox.TabIndex = 22
            Me.RefreshOnStartCheckBox.Text = "起動の度に画像更新"
            Me.RefreshOnStartCheckBox.UseVisualStyleBackColor = True
            '
            'RestTimer
            '
            Me.RestTimer.Interval = 1000
            '
            'MainForm
            '
            Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
            Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
            Me.ClientSize = New System.Drawing.Size(561, 416)
            Me.Controls.Add(Me.RefreshOnStartCheckBox)
            Me.Controls.Add(Me.NextButton)
            Me.Controls.Add(Me.ResetButton)
            Me.Controls.Add(Me.StartupCheckBox)
            Me.Controls.Add(Me.SoundCheckBox)
            Me.Controls.Add(Me.StatusLabel)
            Me.Controls.Add(Me.FolderPathLabel)
            Me.Controls.Add(Me.ChangeFolderButton)
            Me.Controls.Add(Me.OpacityLabel)
            Me.Controls.Add(Me.OpacityScrollBar)
            Me.Controls.Add(Me.TimedChangeCheckBox)
            Me.Controls.Add(Me.IntervalLabel)
            Me.Controls.Add(Me.InfoLabel)
            Me.Controls.Add(Me.DisplayModePanel)
            Me.Controls.Add(Me.ShowCheckBox)
            Me.Controls.Add(Me.IntervalComboBox)
            Me.Controls.Add(Me.ImageView)
            Me.Controls.Add(Me.RandomOrderCheckBox)
            Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
            Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
            Me.MaximizeBox = False
            Me.Name = "Form1"
            Me.Text = "透け紙チェンジャー."
            Me.TopMost = True
            Me.WindowState = System.Windows.Forms.FormWindowState.Minimized
            CType(Me.ImageView, System.ComponentModel.ISupportInitialize).EndInit()
            Me.DisplayModePanel.ResumeLayout(False)
            Me.DisplayModePanel.PerformLayout()
            Me.ResumeLayout(False)
            Me.PerformLayout()

        End Sub
        Friend WithEvents ImageView As System.Windows.Forms.PictureBox
        Friend WithEvents SlideTimer As System.Windows.Forms.Timer
        Friend WithEvents FitWidthRadio As System.Windows.Forms.RadioButton
        Friend WithEvents FitHeightRadio As System.Windows.Forms.RadioButton
        Friend WithEvents StretchFitRadio As System.Windows.Forms.RadioButton
        Friend WithEvents TileRadio As System.Windows.Forms.RadioButton
        Friend WithEvents CenterRadio As System.Windows.Forms.RadioButton
        Friend WithEvents IntervalComboBox As System.Windows.Forms.ComboBox
        Friend WithEvents ShowCheckBox As System.Windows.Forms.CheckBox
        Friend WithEvents DisplayModePanel As System.Windows.Forms.Panel
        Friend WithEvents InfoLabel As System.Windows.Forms.Label
        Friend WithEvents IntervalLabel As System.Windows.Forms.Label
        Friend WithEvents TimedChangeCheckBox As System.Windows.Forms.CheckBox
        Friend WithEvents OpacityScrollBar As System.Windows.Forms.HScrollBar
        Friend WithEvents OpacityLabel As System.Windows.Forms.Label
        Friend WithEvents ChangeFolderButton As System.Windows.Forms.Button
        Friend WithEvents FolderPathLabel As System.Windows.Forms.Label
        Friend WithEvents FolderDialog As System.Windows.Forms.FolderBrowserDialog
        Friend WithEvents StatusLabel As System.Windows.Forms.Label
        Friend WithEvents FullFillRadio As System.Windows.Forms.RadioButton
        Friend WithEvents SoundCheckBox As System.Windows.Forms.CheckBox
        Friend WithEvents StartupCheckBox As System.Windows.Forms.CheckBox
        Friend WithEvents ResetButton As System.Windows.Forms.Button
        Friend WithEvents NextButton As System.Windows.Forms.Button
        Friend WithEvents RandomOrderCheckBox As System.Windows.Forms.CheckBox
        Friend WithEvents ExitTimer As System.Windows.Forms.Timer
        Friend WithEvents RefreshOnStartCheckBox As System.Windows.Forms.CheckBox
        Friend WithEvents RestTimer As System.Windows.Forms.Timer

    End Class
End Namespace
