<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class OptionsDialog
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.BlurComboBox = New System.Windows.Forms.ComboBox
        Me.PositionComboBox = New System.Windows.Forms.ComboBox
        Me.HelpLinkLabel = New System.Windows.Forms.LinkLabel
        Me.TransparentRadio = New System.Windows.Forms.RadioButton
        Me.SlideShowRadio = New System.Windows.Forms.RadioButton
        Me.CircleRadio = New System.Windows.Forms.RadioButton
        Me.CloseRadio = New System.Windows.Forms.RadioButton
        Me.CaptureRadio = New System.Windows.Forms.RadioButton
        Me.DoodleRadio = New System.Windows.Forms.RadioButton
        Me.CutOutRadio = New System.Windows.Forms.RadioButton
        Me.TracingPaperRadio = New System.Windows.Forms.RadioButton
        Me.UnusedRadio = New System.Windows.Forms.RadioButton
        Me.ManualRadio = New System.Windows.Forms.RadioButton
        Me.HelpRadio = New System.Windows.Forms.RadioButton
        Me.SettingsScreenRadio = New System.Windows.Forms.RadioButton
        Me.PrintScreenRadio = New System.Windows.Forms.RadioButton
        Me.ClockRadio = New System.Windows.Forms.RadioButton
        Me.ColorChangeRadio = New System.Windows.Forms.RadioButton
        Me.SaveImageRadio = New System.Windows.Forms.RadioButton
        Me.CountTimer = New System.Windows.Forms.Timer(Me.components)
        Me.CloseButton = New System.Windows.Forms.Button
        Me.ContinuousCaptureRadio = New System.Windows.Forms.RadioButton
        Me.RotationComboBox = New System.Windows.Forms.ComboBox
        Me.ViewerCommandRadio = New System.Windows.Forms.RadioButton
        Me.ViewerTrayRadio = New System.Windows.Forms.RadioButton
        Me.GifSettingsRadio = New System.Windows.Forms.RadioButton
        Me.TextCompositeRadio = New System.Windows.Forms.RadioButton
        Me.ExactTransparentRadio = New System.Windows.Forms.RadioButton
        Me.CropRadio = New System.Windows.Forms.RadioButton
        Me.RenameRadio = New System.Windows.Forms.RadioButton
        Me.GridPaperRadio = New System.Windows.Forms.RadioButton
        Me.OpacityComboBox = New System.Windows.Forms.ComboBox
        Me.TransparentGifSaveRadio = New System.Windows.Forms.RadioButton
        Me.VersionInfoRadio = New System.Windows.Forms.RadioButton
        Me.ListKeyRadio = New System.Windows.Forms.RadioButton
        Me.SameDialogCheckBox = New System.Windows.Forms.CheckBox
        Me.BigDisplayCheckBox = New System.Windows.Forms.CheckBox
        Me.UpDownButton = New System.Windows.Forms.Button
        Me.SimpleButtonRadio = New System.Windows.Forms.RadioButton
        Me.NextButton = New System.Windows.Forms.Button
        Me.PrevButton = New System.Windows.Forms.Button
        Me.ButtonFrameLabel = New System.Windows.Forms.Label
        Me.Radio36Button = New System.Windows.Forms.RadioButton
        Me.SemiTransparentPasteRadio = New System.Windows.Forms.RadioButton
        Me.ModeComboBox = New System.Windows.Forms.ComboBox
        Me.SimpleHelpRadio = New System.Windows.Forms.RadioButton
        Me.FollowCursorRadio = New System.Windows.Forms.RadioButton
        Me.IconGenRadio = New System.Windows.Forms.RadioButton
        Me.FineTuneRadio = New System.Windows.Forms.RadioButton
        Me.SuspendLayout()
        '
        'BlurComboBox
        '
        Me.BlurComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.BlurComboBox.Font = New System.Drawing.Font("ＭＳ 明朝", 16.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.BlurComboBox.FormattingEnabled = True
        Me.BlurComboBox.Items.AddRange(New Object() {"ぼかし", "ぼかさない", "楕円", "フチぼかし", "円状ぼかし"})
        Me.BlurComboBox.Location = New System.Drawing.Point(13, 7)
        Me.BlurComboBox.Margin = New System.Windows.Forms.Padding(6)
        Me.BlurComboBox.Name = "ComboBoxぼかし"
        Me.BlurComboBox.Size = New System.Drawing.Size(137, 29)
        Me.BlurComboBox.TabIndex = 0
        '
        'PositionComboBox
        '
        Me.PositionComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.PositionComboBox.Font = New System.Drawing.Font("ＭＳ 明朝", 16.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.PositionComboBox.FormattingEnabled = True
        Me.PositionComboBox.Items.AddRange(New Object() {"位置とサイズ", "中央に表示", "大きく表示", "右に表示", "左に表示", "元型表示", "平均的大きさ", "400%で表示", "280%で表示", "200%で表示", "140%で表示", "100%で表示", "70%で表示", "50%で表示", "35%で表示", "25%で表示"})
        Me.PositionComboBox.Location = New System.Drawing.Point(157, 7)
        Me.PositionComboBox.Margin = New System.Windows.Forms.Padding(6)
        Me.PositionComboBox.Name = "ComboBox位置"
        Me.PositionComboBox.Size = New System.Drawing.Size(179, 29)
        Me.PositionComboBox.TabIndex = 2
        '
        'HelpLinkLabel
        '
        Me.HelpLinkLabel.AutoSize = True
        Me.HelpLinkLabel.Location = New System.Drawing.Point(738, 414)
        Me.HelpLinkLabel.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.HelpLinkLabel.Name = "LinkLabel1"
        Me.HelpLinkLabel.Size = New System.Drawing.Size(82, 23)
        Me.HelpLinkLabel.TabIndex = 3
        Me.HelpLinkLabel.TabStop = True
        Me.HelpLinkLabel.Text = "ヘルプ"
        '
        'TransparentRadio
        '
        Me.TransparentRadio.AutoSize = True
        Me.TransparentRadio.Location = New System.Drawing.Point(16, 48)
        Me.TransparentRadio.Margin = New System.Windows.Forms.Padding(6)
        Me.TransparentRadio.Name = "RadioButton透過"
        Me.TransparentRadio.Size = New System.Drawing.Size(76, 27)
        Me.TransparentRadio.TabIndex = 11
        Me.TransparentRadio.Text = "透過"
        Me.TransparentRadio.UseVisualStyleBackColor = True
        '
        'SlideShowRadio
        '
        Me.SlideShowRadio.AutoSize = True
        Me.SlideShowRadio.Location = New System.Drawing.Point(280, 72)
        Me.SlideShowRadio.Margin = New System.Windows.Forms.Padding(6)
        Me.SlideShowRadio.Name = "RadioButtonスライドショー"
        Me.SlideShowRadio.Size = New System.Drawing.Size(124, 27)
        Me.SlideShowRadio.TabIndex = 10
        Me.SlideShowRadio.Text = "ｽﾗｲﾄﾞｼｮｰ"
        Me.SlideShowRadio.UseVisualStyleBackColor = True
        '
        'CircleRadio
        '
        Me.CircleRadio.AutoSize = True
        Me.CircleRadio.Location = New System.Drawing.Point(144, 48)
        Me.CircleRadio.Margin = New System.Windows.Forms.Padding(6)
        Me.CircleRadio.Name = "RadioButton円陣"
        Me.CircleRadio.Size = New System.Drawing.Size(124, 27)
        Me.CircleRadio.TabIndex = 9
        Me.CircleRadio.Text = "円陣表示"
        Me.CircleRadio.UseVisualStyleBackColor = True
        '
        'CloseRadio
        '
        Me.CloseRadio.AutoSize = True
        Me.CloseRadio.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.CloseRadio.Location = New System.Drawing.Point(795, 7)
        Me.CloseRadio.Margin = New System.Windows.Forms.Padding(6)
        Me.CloseRadio.Name = "RadioButton閉じる"
        Me.CloseRadio.Size = New System.Drawing.Size(100, 27)
        Me.CloseRadio.TabIndex = 8
        Me.CloseRadio.Text = "閉じる"
        Me.CloseRadio.UseVisualStyleBackColor = True
        '
        'CaptureRadio
        '
        Me.CaptureRadio.AutoSize = True
        Me.CaptureRadio.Location = New System.Drawing.Point(416, 72)
        Me.CaptureRadio.Margin = New System.Windows.Forms.Padding(6)
        Me.CaptureRadio.Name = "RadioButtonキャプチャ"
        Me.CaptureRadio.Size = New System.Drawing.Size(148, 27)
        Me.CaptureRadio.TabIndex = 15
        Me.CaptureRadio.Text = "画面ｷｬﾌﾟﾁｬ"
        Me.CaptureRadio.UseVisualStyleBackColor = True
        '
        'DoodleRadio
        '
        Me.DoodleRadio.AutoSize = True
        Me.DoodleRadio.Location = New System.Drawing.Point(416, 48)
        Me.DoodleRadio.Margin = New System.Windows.Forms.Padding(6)
        Me.DoodleRadio.Name = "RadioButton落書き"
        Me.DoodleRadio.Size = New System.Drawing.Size(100, 27)
        Me.DoodleRadio.TabIndex = 14
        Me.DoodleRadio.Text = "落書き"
        Me.DoodleRadio.UseVisualStyleBackColor = True
        '
        'CutOutRadio
        '
        Me.CutOutRadio.AutoSize = True
        Me.CutOutRadio.Location = New System.Drawing.Point(280, 96)
        Me.CutOutRadio.Margin = New System.Windows.Forms.Padding(6)
        Me.CutOutRadio.Name = "RadioButton型抜き"
        Me.CutOutRadio.Size = New System.Drawing.Size(100, 27)
        Me.CutOutRadio.TabIndex = 13
        Me.CutOutRadio.Text = "型抜き"
        Me.CutOutRadio.UseVisualStyleBackColor = True
        '
        'TracingPaperRadio
        '
        Me.TracingPaperRadio.AutoSize = True
        Me.TracingPaperRadio.Location = New System.Drawing.Point(16, 72)
        Me.TracingPaperRadio.Margin = New System.Windows.Forms.Padding(6)
        Me.TracingPaperRadio.Name = "RadioButton透け紙"
        Me.TracingPaperRadio.Size = New System.Drawing.Size(100, 27)
        Me.TracingPaperRadio.TabIndex = 12
        Me.TracingPaperRadio.Text = "透け紙"
        Me.TracingPaperRadio.UseVisualStyleBackColor = True
        '
        'UnusedRadio
        '
        Me.UnusedRadio.AutoSize = True
        Me.UnusedRadio.Location = New System.Drawing.Point(738, 383)
        Me.UnusedRadio.Margin = New System.Windows.Forms.Padding(6)
        Me.UnusedRadio.Name = "RadioButton9"
        Me.UnusedRadio.Size = New System.Drawing.Size(172, 27)
        Me.UnusedRadio.TabIndex = 23
        Me.UnusedRadio.Text = "RadioButton9"
        Me.UnusedRadio.UseVisualStyleBackColor = True
        '
        'ManualRadio
        '
        Me.ManualRadio.AutoSize = True
        Me.ManualRadio.Location = New System.Drawing.Point(576, 96)
        Me.ManualRadio.Margin = New System.Windows.Forms.Padding(6)
        Me.ManualRadio.Name = "RadioButton説明書"
        Me.ManualRadio.Size = New System.Drawing.Size(100, 27)
        Me.ManualRadio.TabIndex = 22
        Me.ManualRadio.Text = "説明書"
        Me.ManualRadio.UseVisualStyleBackColor = True
        '
        'HelpRadio
        '
        Me.HelpRadio.AutoSize = True
        Me.HelpRadio.Location = New System.Drawing.Point(576, 72)
        Me.HelpRadio.Margin = New System.Windows.Forms.Padding(6)
        Me.HelpRadio.Name = "RadioButtonヘルプ"
        Me.HelpRadio.Size = New System.Drawing.Size(148, 27)
        Me.HelpRadio.TabIndex = 21
        Me.HelpRadio.Text = "標準ヘルプ"
        Me.HelpRadio.UseVisualStyleBackColor = True
        '
        'SettingsScreenRadio
        '
        Me.SettingsScreenRadio.AutoSize = True
        Me.SettingsScreenRadio.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.SettingsScreenRadio.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.SettingsScreenRadio.Location = New System.Drawing.Point(576, 120)
        Me.SettingsScreenRadio.Margin = New System.Windows.Forms.Padding(6)
        Me.SettingsScreenRadio.Name = "RadioButton設定画面"
        Me.SettingsScreenRadio.Size = New System.Drawing.Size(124, 27)
        Me.SettingsScreenRadio.TabIndex = 20
        Me.SettingsScreenRadio.Text = "設定画面"
        Me.SettingsScreenRadio.UseVisualStyleBackColor = False
        '
        'PrintScreenRadio
        '
        Me.PrintScreenRadio.AutoSize = True
        Me.PrintScreenRadio.Location = New System.Drawing.Point(144, 120)
        Me.PrintScreenRadio.Margin = New System.Windows.Forms.Padding(6)
        Me.PrintScreenRadio.Name = "RadioButton印刷画面"
        Me.PrintScreenRadio.Size = New System.Drawing.Size(124, 27)
        Me.PrintScreenRadio.TabIndex = 19
        Me.PrintScreenRadio.Text = "印刷画面"
        Me.PrintScreenRadio.UseVisualStyleBackColor = True
        '
        'ClockRadio
        '
        Me.ClockRadio.AutoSize = True
        Me.ClockRadio.Location = New System.Drawing.Point(16, 96)
        Me.ClockRadio.Margin = New System.Windows.Forms.Padding(6)
        Me.ClockRadio.Name = "RadioButton時計表示"
        Me.ClockRadio.Size = New System.Drawing.Size(124, 27)
        Me.ClockRadio.TabIndex = 18
        Me.ClockRadio.Text = "時計表示"
        Me.ClockRadio.UseVisualStyleBackColor = True
        '
        'ColorChangeRadio
        '
        Me.ColorChangeRadio.AutoSize = True
        Me.ColorChangeRadio.Location = New System.Drawing.Point(280, 48)
        Me.ColorChangeRadio.Margin = New System.Windows.Forms.Padding(6)
        Me.ColorChangeRadio.Name = "RadioButton色変更"
        Me.ColorChangeRadio.Size = New System.Drawing.Size(100, 27)
        Me.ColorChangeRadio.TabIndex = 17
        Me.ColorChangeRadio.Text = "色変更"
        Me.ColorChangeRadio.UseVisualStyleBackColor = True
        '
        'SaveImageRadio
        '
        Me.SaveImageRadio.AutoSize = True
        Me.SaveImageRadio.Location = New System.Drawing.Point(144, 96)
        Me.SaveImageRadio.Margin = New System.Windows.Forms.Padding(6)
        Me.SaveImageRadio.Name = "RadioButton保存"
        Me.SaveImageRadio.Size = New System.Drawing.Size(124, 27)
        Me.SaveImageRadio.TabIndex = 16
        Me.SaveImageRadio.Text = "画像保存"
        Me.SaveImageRadio.UseVisualStyleBackColor = True
        '
        'CountTimer
        '
        Me.CountTimer.Enabled = True
        Me.CountTimer.Interval = 3000
        '
        'CloseButton
        '
        Me.CloseButton.BackColor = System.Drawing.Color.Red
        Me.CloseButton.ForeColor = System.Drawing.Color.Yellow
        Me.CloseButton.Location = New System.Drawing.Point(664, 0)
        Me.CloseButton.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.CloseButton.Name = "Buttonバツ"
        Me.CloseButton.Size = New System.Drawing.Size(59, 46)
        Me.CloseButton.TabIndex = 24
        Me.CloseButton.Text = "×"
        Me.CloseButton.UseVisualStyleBackColor = False
        '
        'ContinuousCaptureRadio
        '
        Me.ContinuousCaptureRadio.AutoSize = True
        Me.ContinuousCaptureRadio.Location = New System.Drawing.Point(416, 96)
        Me.ContinuousCaptureRadio.Margin = New System.Windows.Forms.Padding(6)
        Me.ContinuousCaptureRadio.Name = "RadioButton連続キャプチャ"
        Me.ContinuousCaptureRadio.Size = New System.Drawing.Size(148, 27)
        Me.ContinuousCaptureRadio.TabIndex = 25
        Me.ContinuousCaptureRadio.Text = "連続ｷｬﾌﾟﾁｬ"
        Me.ContinuousCaptureRadio.UseVisualStyleBackColor = True
        '
        'RotationComboBox
        '
        Me.RotationComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.RotationComboBox.Font = New System.Drawing.Font("ＭＳ 明朝", 16.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.RotationComboBox.FormattingEnabled = True
        Me.RotationComboBox.Items.AddRange(New Object() {"回転と品質", "右90度回転", "180度回転", "左90度回転", "鏡像反転", "おまかせ品質", "通常品質", "弱モザイク状", "低品質", "高品質", "品質BL", "品質BC", "高品質HQBL", "高品質HQBC"})
        Me.RotationComboBox.Location = New System.Drawing.Point(343, 7)
        Me.RotationComboBox.Margin = New System.Windows.Forms.Padding(6)
        Me.RotationComboBox.Name = "ComboBox回転"
        Me.RotationComboBox.Size = New System.Drawing.Size(159, 29)
        Me.RotationComboBox.TabIndex = 26
        '
        'ViewerCommandRadio
        '
        Me.ViewerCommandRadio.AutoSize = True
        Me.ViewerCommandRadio.Font = New System.Drawing.Font("ＭＳ 明朝", 13.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ViewerCommandRadio.Location = New System.Drawing.Point(280, 144)
        Me.ViewerCommandRadio.Margin = New System.Windows.Forms.Padding(6)
        Me.ViewerCommandRadio.Name = "RadioButtonViewerのコマンド"
        Me.ViewerCommandRadio.Size = New System.Drawing.Size(125, 22)
        Me.ViewerCommandRadio.TabIndex = 27
        Me.ViewerCommandRadio.Text = "Viewerｺﾏﾝﾄﾞ"
        Me.ViewerCommandRadio.UseVisualStyleBackColor = True
        '
        'ViewerTrayRadio
        '
        Me.ViewerTrayRadio.AutoSize = True
        Me.ViewerTrayRadio.Font = New System.Drawing.Font("ＭＳ 明朝", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ViewerTrayRadio.Location = New System.Drawing.Point(416, 144)
        Me.ViewerTrayRadio.Margin = New System.Windows.Forms.Padding(6)
        Me.ViewerTrayRadio.Name = "RadioButtonViewer用トレイ表示"
        Me.ViewerTrayRadio.Size = New System.Drawing.Size(146, 20)
        Me.ViewerTrayRadio.TabIndex = 28
        Me.ViewerTrayRadio.Text = "Viewer用ﾄﾚｲ表示"
        Me.ViewerTrayRadio.UseVisualStyleBackColor = True
        '
        'GifSettingsRadio
        '
        Me.GifSettingsRadio.AutoSize = True
        Me.GifSettingsRadio.Location = New System.Drawing.Point(144, 144)
        Me.GifSettingsRadio.Margin = New System.Windows.Forms.Padding(6)
        Me.GifSettingsRadio.Name = "RadioButtonGIF設定"
        Me.GifSettingsRadio.Size = New System.Drawing.Size(112, 27)
        Me.GifSettingsRadio.TabIndex = 29
        Me.GifSettingsRadio.Text = "GIF設定"
        Me.GifSettingsRadio.UseVisualStyleBackColor = True
        '
        'TextCompositeRadio
        '
        Me.TextCompositeRadio.AutoSize = True
        Me.TextCompositeRadio.Location = New System.Drawing.Point(16, 120)
        Me.TextCompositeRadio.Margin = New System.Windows.Forms.Padding(6)
        Me.TextCompositeRadio.Name = "RadioButton文字合成"
        Me.TextCompositeRadio.Size = New System.Drawing.Size(124, 27)
        Me.TextCompositeRadio.TabIndex = 30
        Me.TextCompositeRadio.Text = "文字合成"
        Me.TextCompositeRadio.UseVisualStyleBackColor = True
        '
        'ExactTransparentRadio
        '
        Me.ExactTransparentRadio.AutoSize = True
        Me.ExactTransparentRadio.Font = New System.Drawing.Font("ＭＳ 明朝", 13.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ExactTransparentRadio.Location = New System.Drawing.Point(16, 144)
        Me.ExactTransparentRadio.Margin = New System.Windows.Forms.Padding(6)
        Me.ExactTransparentRadio.Name = "RadioButtonぴったり透過"
        Me.ExactTransparentRadio.Size = New System.Drawing.Size(134, 22)
        Me.ExactTransparentRadio.TabIndex = 31
        Me.ExactTransparentRadio.Text = "ぴったり透過"
        Me.ExactTransparentRadio.UseVisualStyleBackColor = True
        '
        'CropRadio
        '
        Me.CropRadio.AutoSize = True
        Me.CropRadio.Location = New System.Drawing.Point(280, 120)
        Me.CropRadio.Margin = New System.Windows.Forms.Padding(6)
        Me.CropRadio.Name = "RadioButton切り抜き"
        Me.CropRadio.Size = New System.Drawing.Size(124, 27)
        Me.CropRadio.TabIndex = 32
        Me.CropRadio.Text = "切り抜き"
        Me.CropRadio.UseVisualStyleBackColor = True
        '
        'RenameRadio
        '
        Me.RenameRadio.AutoSize = True
        Me.RenameRadio.Location = New System.Drawing.Point(576, 144)
        Me.RenameRadio.Margin = New System.Windows.Forms.Padding(6)
        Me.RenameRadio.Name = "RadioButton名前変更"
        Me.RenameRadio.Size = New System.Drawing.Size(124, 27)
        Me.RenameRadio.TabIndex = 33
        Me.RenameRadio.Text = "名前変更"
        Me.RenameRadio.UseVisualStyleBackColor = True
        '
        'GridPaperRadio
        '
        Me.GridPaperRadio.AutoSize = True
        Me.GridPaperRadio.Location = New System.Drawing.Point(416, 120)
        Me.GridPaperRadio.Margin = New System.Windows.Forms.Padding(6)
        Me.GridPaperRadio.Name = "RadioButton方眼紙"
        Me.GridPaperRadio.Size = New System.Drawing.Size(100, 27)
        Me.GridPaperRadio.TabIndex = 34
        Me.GridPaperRadio.Text = "方眼紙"
        Me.GridPaperRadio.UseVisualStyleBackColor = True
        '
        'OpacityComboBox
        '
        Me.OpacityComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.OpacityComboBox.Font = New System.Drawing.Font("ＭＳ 明朝", 16.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.OpacityComboBox.FormattingEnabled = True
        Me.OpacityComboBox.Items.AddRange(New Object() {"透明度", "100%", "80%", "60%", "50%", "40%", "20%", "10%", "不透明", "背色白", "背色黒", "背色灰"})
        Me.OpacityComboBox.Location = New System.Drawing.Point(507, 7)
        Me.OpacityComboBox.Margin = New System.Windows.Forms.Padding(6)
        Me.OpacityComboBox.Name = "ComboBox透明度"
        Me.OpacityComboBox.Size = New System.Drawing.Size(103, 29)
        Me.OpacityComboBox.TabIndex = 35
        '
        'TransparentGifSaveRadio
        '
        Me.TransparentGifSaveRadio.AutoSize = True
        Me.TransparentGifSaveRadio.Font = New System.Drawing.Font("ＭＳ 明朝", 13.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TransparentGifSaveRadio.Location = New System.Drawing.Point(144, 168)
        Me.TransparentGifSaveRadio.Margin = New System.Windows.Forms.Padding(6)
        Me.TransparentGifSaveRadio.Name = "RadioButton透過GIF保存"
        Me.TransparentGifSaveRadio.Size = New System.Drawing.Size(125, 22)
        Me.TransparentGifSaveRadio.TabIndex = 36
        Me.TransparentGifSaveRadio.Text = "透過GIF保存"
        Me.TransparentGifSaveRadio.UseVisualStyleBackColor = True
        '
        'VersionInfoRadio
        '
        Me.VersionInfoRadio.AutoSize = True
        Me.VersionInfoRadio.Font = New System.Drawing.Font("ＭＳ 明朝", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.VersionInfoRadio.Location = New System.Drawing.Point(416, 190)
        Me.VersionInfoRadio.Margin = New System.Windows.Forms.Padding(6)
        Me.VersionInfoRadio.Name = "RadioButtonバージョン情報"
        Me.VersionInfoRadio.Size = New System.Drawing.Size(138, 20)
        Me.VersionInfoRadio.TabIndex = 37
        Me.VersionInfoRadio.Text = "バージョン情報"
        Me.VersionInfoRadio.UseVisualStyleBackColor = True
        '
        'ListKeyRadio
        '
        Me.ListKeyRadio.AutoSize = True
        Me.ListKeyRadio.Font = New System.Drawing.Font("ＭＳ 明朝", 13.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ListKeyRadio.Location = New System.Drawing.Point(576, 168)
        Me.ListKeyRadio.Margin = New System.Windows.Forms.Padding(6)
        Me.ListKeyRadio.Name = "RadioButton一覧キー"
        Me.ListKeyRadio.Size = New System.Drawing.Size(98, 22)
        Me.ListKeyRadio.TabIndex = 38
        Me.ListKeyRadio.Text = "一覧キー"
        Me.ListKeyRadio.UseVisualStyleBackColor = True
        '
        'SameDialogCheckBox
        '
        Me.SameDialogCheckBox.AutoSize = True
        Me.SameDialogCheckBox.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.SameDialogCheckBox.Font = New System.Drawing.Font("ＭＳ 明朝", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.SameDialogCheckBox.Location = New System.Drawing.Point(16, 216)
        Me.SameDialogCheckBox.Name = "CheckBoxダイアログ同一画面"
        Me.SameDialogCheckBox.Size = New System.Drawing.Size(178, 24)
        Me.SameDialogCheckBox.TabIndex = 39
        Me.SameDialogCheckBox.Text = "ﾀﾞｲｱﾛｸﾞ同一画面"
        Me.SameDialogCheckBox.UseVisualStyleBackColor = False
        '
        'BigDisplayCheckBox
        '
        Me.BigDisplayCheckBox.AutoSize = True
        Me.BigDisplayCheckBox.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.BigDisplayCheckBox.Font = New System.Drawing.Font("ＭＳ 明朝", 13.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.BigDisplayCheckBox.Location = New System.Drawing.Point(576, 192)
        Me.BigDisplayCheckBox.Name = "CheckBoxこの画面大きく"
        Me.BigDisplayCheckBox.Size = New System.Drawing.Size(81, 22)
        Me.BigDisplayCheckBox.TabIndex = 40
        Me.BigDisplayCheckBox.Text = "大きく" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.BigDisplayCheckBox.UseVisualStyleBackColor = False
        '
        'UpDownButton
        '
        Me.UpDownButton.BackColor = System.Drawing.Color.Yellow
        Me.UpDownButton.Location = New System.Drawing.Point(616, 0)
        Me.UpDownButton.Name = "Button上下"
        Me.UpDownButton.Size = New System.Drawing.Size(48, 46)
        Me.UpDownButton.TabIndex = 41
        Me.UpDownButton.Text = "↕"
        Me.UpDownButton.UseVisualStyleBackColor = False
        '
        'SimpleButtonRadio
        '
        Me.SimpleButtonRadio.AutoSize = True
        Me.SimpleButtonRadio.Font = New System.Drawing.Font("ＭＳ 明朝", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.SimpleButtonRadio.Location = New System.Drawing.Point(280, 168)
        Me.SimpleButtonRadio.Margin = New System.Windows.Forms.Padding(6)
        Me.SimpleButtonRadio.Name = "RadioButton簡易ボタン"
        Me.SimpleButtonRadio.Size = New System.Drawing.Size(106, 20)
        Me.SimpleButtonRadio.TabIndex = 42
        Me.SimpleButtonRadio.Text = "簡易ボタン"
        Me.SimpleButtonRadio.UseVisualStyleBackColor = True
        '
        'NextButton
        '
        Me.NextButton.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.NextButton.Location = New System.Drawing.Point(696, 184)
        Me.NextButton.Name = "Button進む"
        Me.NextButton.Size = New System.Drawing.Size(24, 24)
        Me.NextButton.TabIndex = 44
        Me.NextButton.Text = "＞"
        Me.NextButton.UseVisualStyleBackColor = True
        '
        'PrevButton
        '
        Me.PrevButton.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.PrevButton.Location = New System.Drawing.Point(672, 184)
        Me.PrevButton.Name = "Button戻る"
        Me.PrevButton.Size = New System.Drawing.Size(24, 24)
        Me.PrevButton.TabIndex = 43
        Me.PrevButton.Text = "＜"
        Me.PrevButton.UseVisualStyleBackColor = True
        '
        'ButtonFrameLabel
        '
        Me.ButtonFrameLabel.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ButtonFrameLabel.Location = New System.Drawing.Point(664, 176)
        Me.ButtonFrameLabel.Name = "Labelボタン囲み"
        Me.ButtonFrameLabel.Size = New System.Drawing.Size(64, 40)
        Me.ButtonFrameLabel.TabIndex = 45
        '
        'Radio36Button
        '
        Me.Radio36Button.AutoSize = True
        Me.Radio36Button.Location = New System.Drawing.Point(144, 72)
        Me.Radio36Button.Margin = New System.Windows.Forms.Padding(6)
        Me.Radio36Button.Name = "RadioButton36陣"
        Me.Radio36Button.Size = New System.Drawing.Size(124, 27)
        Me.Radio36Button.TabIndex = 46
        Me.Radio36Button.Text = "36陣表示"
        Me.Radio36Button.UseVisualStyleBackColor = True
        '
        'SemiTransparentPasteRadio
        '
        Me.SemiTransparentPasteRadio.AutoSize = True
        Me.SemiTransparentPasteRadio.Font = New System.Drawing.Font("ＭＳ 明朝", 13.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.SemiTransparentPasteRadio.Location = New System.Drawing.Point(16, 168)
        Me.SemiTransparentPasteRadio.Margin = New System.Windows.Forms.Padding(6)
        Me.SemiTransparentPasteRadio.Name = "RadioButton半透明貼付"
        Me.SemiTransparentPasteRadio.Size = New System.Drawing.Size(116, 22)
        Me.SemiTransparentPasteRadio.TabIndex = 47
        Me.SemiTransparentPasteRadio.Text = "半透明貼付"
        Me.SemiTransparentPasteRadio.UseVisualStyleBackColor = True
        '
        'ModeComboBox
        '
        Me.ModeComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ModeComboBox.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ModeComboBox.FormattingEnabled = True
        Me.ModeComboBox.Items.AddRange(New Object() {"表示/シンプル/全機能モード", "表示のみモード", "シンプルモード", "全機能モード"})
        Me.ModeComboBox.Location = New System.Drawing.Point(280, 208)
        Me.ModeComboBox.Margin = New System.Windows.Forms.Padding(7)
        Me.ModeComboBox.Name = "ComboBoxモード"
        Me.ModeComboBox.Size = New System.Drawing.Size(272, 28)
        Me.ModeComboBox.TabIndex = 97
        '
        'SimpleHelpRadio
        '
        Me.SimpleHelpRadio.AutoSize = True
        Me.SimpleHelpRadio.Font = New System.Drawing.Font("ＭＳ 明朝", 17.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.SimpleHelpRadio.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.SimpleHelpRadio.Location = New System.Drawing.Point(576, 48)
        Me.SimpleHelpRadio.Margin = New System.Windows.Forms.Padding(6)
        Me.SimpleHelpRadio.Name = "RadioButton簡易ヘルプ"
        Me.SimpleHelpRadio.Size = New System.Drawing.Size(148, 27)
        Me.SimpleHelpRadio.TabIndex = 98
        Me.SimpleHelpRadio.Text = "簡易ヘルプ"
        Me.SimpleHelpRadio.UseVisualStyleBackColor = True
        '
        'FollowCursorRadio
        '
        Me.FollowCursorRadio.AutoSize = True
        Me.FollowCursorRadio.Font = New System.Drawing.Font("ＭＳ 明朝", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FollowCursorRadio.Location = New System.Drawing.Point(416, 168)
        Me.FollowCursorRadio.Margin = New System.Windows.Forms.Padding(6)
        Me.FollowCursorRadio.Name = "RadioButton追いかけ"
        Me.FollowCursorRadio.Size = New System.Drawing.Size(154, 20)
        Me.FollowCursorRadio.TabIndex = 99
        Me.FollowCursorRadio.Text = "カーソル追いかけ"
        Me.FollowCursorRadio.UseVisualStyleBackColor = True
        '
        'IconGenRadio
        '
        Me.IconGenRadio.AutoSize = True
        Me.IconGenRadio.Font = New System.Drawing.Font("ＭＳ 明朝", 13.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.IconGenRadio.Location = New System.Drawing.Point(16, 192)
        Me.IconGenRadio.Margin = New System.Windows.Forms.Padding(6)
        Me.IconGenRadio.Name = "RadioButton1アイコン生成"
        Me.IconGenRadio.Size = New System.Drawing.Size(134, 22)
        Me.IconGenRadio.TabIndex = 100
        Me.IconGenRadio.Text = "簡易ｱｲｺﾝ生成"
        Me.IconGenRadio.UseVisualStyleBackColor = True
        '
        'FineTuneRadio
        '
        Me.FineTuneRadio.AutoSize = True
        Me.FineTuneRadio.Font = New System.Drawing.Font("ＭＳ 明朝", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FineTuneRadio.Location = New System.Drawing.Point(280, 190)
        Me.FineTuneRadio.Margin = New System.Windows.Forms.Padding(6)
        Me.FineTuneRadio.Name = "RadioButton微調整"
        Me.FineTuneRadio.Size = New System.Drawing.Size(74, 20)
        Me.FineTuneRadio.TabIndex = 101
        Me.FineTuneRadio.Text = "微調整"
        Me.FineTuneRadio.UseVisualStyleBackColor = True
        '
        'OptionsDialog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(12.0!, 23.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(728, 236)
        Me.Controls.Add(Me.IconGenRadio)
        Me.Controls.Add(Me.SimpleHelpRadio)
        Me.Controls.Add(Me.ModeComboBox)
        Me.Controls.Add(Me.SemiTransparentPasteRadio)
        Me.Controls.Add(Me.GifSettingsRadio)
        Me.Controls.Add(Me.Radio36Button)
        Me.Controls.Add(Me.NextButton)
        Me.Controls.Add(Me.PrevButton)
        Me.Controls.Add(Me.ButtonFrameLabel)
        Me.Controls.Add(Me.SimpleButtonRadio)
        Me.Controls.Add(Me.UpDownButton)
        Me.Controls.Add(Me.BigDisplayCheckBox)
        Me.Controls.Add(Me.ListKeyRadio)
        Me.Controls.Add(Me.SameDialogCheckBox)
        Me.Controls.Add(Me.VersionInfoRadio)
        Me.Controls.Add(Me.TransparentGifSaveRadio)
        Me.Controls.Add(Me.OpacityComboBox)
        Me.Controls.Add(Me.GridPaperRadio)
        Me.Controls.Add(Me.RenameRadio)
        Me.Controls.Add(Me.CropRadio)
        Me.Controls.Add(Me.ExactTransparentRadio)
        Me.Controls.Add(Me.ViewerTrayRadio)
        Me.Controls.Add(Me.ViewerCommandRadio)
        Me.Controls.Add(Me.ManualRadio)
        Me.Controls.Add(Me.HelpRadio)
        Me.Controls.Add(Me.SettingsScreenRadio)
        Me.Controls.Add(Me.ContinuousCaptureRadio)
        Me.Controls.Add(Me.CaptureRadio)
        Me.Controls.Add(Me.DoodleRadio)
        Me.Controls.Add(Me.ColorChangeRadio)
        Me.Controls.Add(Me.CutOutRadio)
        Me.Controls.Add(Me.SlideShowRadio)
        Me.Controls.Add(Me.PrintScreenRadio)
        Me.Controls.Add(Me.SaveImageRadio)
        Me.Controls.Add(Me.CircleRadio)
        Me.Controls.Add(Me.RotationComboBox)
        Me.Controls.Add(Me.CloseButton)
        Me.Controls.Add(Me.UnusedRadio)
        Me.Controls.Add(Me.ClockRadio)
        Me.Controls.Add(Me.TracingPaperRadio)
        Me.Controls.Add(Me.TransparentRadio)
        Me.Controls.Add(Me.HelpLinkLabel)
        Me.Controls.Add(Me.PositionComboBox)
        Me.Controls.Add(Me.BlurComboBox)
        Me.Controls.Add(Me.CloseRadio)
        Me.Controls.Add(Me.TextCompositeRadio)
        Me.Controls.Add(Me.FollowCursorRadio)
        Me.Controls.Add(Me.FineTuneRadio)
        Me.Font = New System.Drawing.Font("ＭＳ 明朝", 17.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Margin = New System.Windows.Forms.Padding(6)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form何かする"
        Me.Opacity = 0.01
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "何かする"
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents BlurComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents PositionComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents HelpLinkLabel As System.Windows.Forms.LinkLabel
    Friend WithEvents TransparentRadio As System.Windows.Forms.RadioButton
    Friend WithEvents SlideShowRadio As System.Windows.Forms.RadioButton
    Friend WithEvents CircleRadio As System.Windows.Forms.RadioButton
    Friend WithEvents CloseRadio As System.Windows.Forms.RadioButton
    Friend WithEvents CaptureRadio As System.Windows.Forms.RadioButton
    Friend WithEvents DoodleRadio As System.Windows.Forms.RadioButton
    Friend WithEvents CutOutRadio As System.Windows.Forms.RadioButton
    Friend WithEvents TracingPaperRadio As System.Windows.Forms.RadioButton
    Friend WithEvents UnusedRadio As System.Windows.Forms.RadioButton
    Friend WithEvents ManualRadio As System.Windows.Forms.RadioButton
    Friend WithEvents HelpRadio As System.Windows.Forms.RadioButton
    Friend WithEvents SettingsScreenRadio As System.Windows.Forms.RadioButton
    Friend WithEvents PrintScreenRadio As System.Windows.Forms.RadioButton
    Friend WithEvents ClockRadio As System.Windows.Forms.RadioButton
    Friend WithEvents ColorChangeRadio As System.Windows.Forms.RadioButton
    Friend WithEvents SaveImageRadio As System.Windows.Forms.RadioButton
    Friend WithEvents CountTimer As System.Windows.Forms.Timer
    Friend WithEvents CloseButton As System.Windows.Forms.Button
    Friend WithEvents ContinuousCaptureRadio As System.Windows.Forms.RadioButton
    Friend WithEvents RotationComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents ViewerCommandRadio As System.Windows.Forms.RadioButton
    Friend WithEvents ViewerTrayRadio As System.Windows.Forms.RadioButton
    Friend WithEvents GifSettingsRadio As System.Windows.Forms.RadioButton
    Friend WithEvents TextCompositeRadio As System.Windows.Forms.RadioButton
    Friend WithEvents ExactTransparentRadio As System.Windows.Forms.RadioButton
    Friend WithEvents CropRadio As System.Windows.Forms.RadioButton
    Friend WithEvents RenameRadio As System.Windows.Forms.RadioButton
    Friend WithEvents GridPaperRadio As System.Windows.Forms.RadioButton
    Friend WithEvents OpacityComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents TransparentGifSaveRadio As System.Windows.Forms.RadioButton
    Friend WithEvents VersionInfoRadio As System.Windows.Forms.RadioButton
    Friend WithEvents ListKeyRadio As System.Windows.Forms.RadioButton
    Friend WithEvents SameDialogCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents BigDisplayCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents UpDownButton As System.Windows.Forms.Button
    Friend WithEvents SimpleButtonRadio As System.Windows.Forms.RadioButton
    Friend WithEvents NextButton As System.Windows.Forms.Button
    Friend WithEvents PrevButton As System.Windows.Forms.Button
    Friend WithEvents ButtonFrameLabel As System.Windows.Forms.Label
    Friend WithEvents Radio36Button As System.Windows.Forms.RadioButton
    Friend WithEvents SemiTransparentPasteRadio As System.Windows.Forms.RadioButton
    Friend WithEvents ModeComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents SimpleHelpRadio As System.Windows.Forms.RadioButton
    Friend WithEvents FollowCursorRadio As System.Windows.Forms.RadioButton
    Friend WithEvents IconGenRadio As System.Windows.Forms.RadioButton
    Friend WithEvents FineTuneRadio As System.Windows.Forms.RadioButton
End Class
