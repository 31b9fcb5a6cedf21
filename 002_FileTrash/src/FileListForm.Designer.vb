<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FileListForm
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
        Me.FilePictureBox = New System.Windows.Forms.PictureBox()
        Me.RefreshTimer = New System.Windows.Forms.Timer(Me.components)
        Me.LabelTotalLinks = New System.Windows.Forms.Label()
        Me.TrackSize = New System.Windows.Forms.TrackBar()
        Me.LabelBottom = New System.Windows.Forms.Label()
        Me.LabelTop = New System.Windows.Forms.Label()
        Me.OrderComboBox = New System.Windows.Forms.ComboBox()
        Me.TimeCountCheckBox = New System.Windows.Forms.CheckBox()
        Me.LineBreakCheckBox = New System.Windows.Forms.CheckBox()
        Me.TopPanel = New System.Windows.Forms.Panel()
        Me.SizeLabel = New System.Windows.Forms.Label()
        Me.InvertCheckBox = New System.Windows.Forms.CheckBox()
        Me.DeleteAllCheckBox = New System.Windows.Forms.CheckBox()
        Me.BeforeOptionCheckBox = New System.Windows.Forms.CheckBox()
        Me.RestoreAllCheckBox = New System.Windows.Forms.CheckBox()
        Me.DeleteCheckedCheckBox = New System.Windows.Forms.CheckBox()
        Me.UncheckAllCheckBox = New System.Windows.Forms.CheckBox()
        Me.CheckAllCheckBox = New System.Windows.Forms.CheckBox()
        Me.FileScrollBar = New System.Windows.Forms.HScrollBar()
        Me.HintLabel = New System.Windows.Forms.Label()
        CType(Me.FilePictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrackSize, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TopPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'FilePictureBox
        '
        Me.FilePictureBox.Location = New System.Drawing.Point(0, 80)
        Me.FilePictureBox.Name = "PictureBoxLファイル"
        Me.FilePictureBox.Size = New System.Drawing.Size(800, 296)
        Me.FilePictureBox.TabIndex = 5
        Me.FilePictureBox.TabStop = False
        '
        'RefreshTimer
        '
        '
        'LabelTotalLinks
        '
        Me.LabelTotalLinks.AutoSize = True
        Me.LabelTotalLinks.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LabelTotalLinks.Location = New System.Drawing.Point(16, 384)
        Me.LabelTotalLinks.Name = "Label全リンク先数"
        Me.LabelTotalLinks.Size = New System.Drawing.Size(125, 16)
        Me.LabelTotalLinks.TabIndex = 21
        Me.LabelTotalLinks.Text = "全リンク先 : 10000"
        '
        'TrackSize
        '
        Me.TrackSize.AutoSize = False
        Me.TrackSize.LargeChange = 3
        Me.TrackSize.Location = New System.Drawing.Point(544, 40)
        Me.TrackSize.Maximum = 14
        Me.TrackSize.Minimum = 5
        Me.TrackSize.Name = "TrackBar大きさ"
        Me.TrackSize.Size = New System.Drawing.Size(120, 32)
        Me.TrackSize.TabIndex = 25
        Me.TrackSize.TickFrequency = 3
        Me.TrackSize.Value = 5
        '
        'LabelBottom
        '
        Me.LabelBottom.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LabelBottom.Location = New System.Drawing.Point(648, 376)
        Me.LabelBottom.Name = "Label下"
        Me.LabelBottom.Size = New System.Drawing.Size(48, 56)
        Me.LabelBottom.TabIndex = 26
        Me.LabelBottom.Visible = False
        '
        'LabelTop
        '
        Me.LabelTop.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LabelTop.Location = New System.Drawing.Point(648, 0)
        Me.LabelTop.Name = "Label上"
        Me.LabelTop.Size = New System.Drawing.Size(48, 80)
        Me.LabelTop.TabIndex = 27
        Me.LabelTop.Visible = False
        '
        'OrderComboBox
        '
        Me.OrderComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.OrderComboBox.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.OrderComboBox.FormattingEnabled = True
        Me.OrderComboBox.Items.AddRange(New Object() {"フルパス順", "ファイル順", "拡張子順", "更新日時順", "作成日時順", "階層順", "ファイルサイズ順"})
        Me.OrderComboBox.Location = New System.Drawing.Point(512, 8)
        Me.OrderComboBox.Name = "ComboBox順番"
        Me.OrderComboBox.Size = New System.Drawing.Size(152, 28)
        Me.OrderComboBox.TabIndex = 28
        '
        'TimeCountCheckBox
        '
        Me.TimeCountCheckBox.AutoSize = True
        Me.TimeCountCheckBox.Location = New System.Drawing.Point(360, 8)
        Me.TimeCountCheckBox.Name = "CheckBox時間と回数表示"
        Me.TimeCountCheckBox.Size = New System.Drawing.Size(131, 20)
        Me.TimeCountCheckBox.TabIndex = 32
        Me.TimeCountCheckBox.Text = "時間・回数表示"
        Me.TimeCountCheckBox.UseVisualStyleBackColor = True
        '
        'LineBreakCheckBox
        '
        Me.LineBreakCheckBox.AutoSize = True
        Me.LineBreakCheckBox.Location = New System.Drawing.Point(360, 32)
        Me.LineBreakCheckBox.Name = "CheckBox1改行"
        Me.LineBreakCheckBox.Size = New System.Drawing.Size(75, 20)
        Me.LineBreakCheckBox.TabIndex = 33
        Me.LineBreakCheckBox.Text = "複改行"
        Me.LineBreakCheckBox.UseVisualStyleBackColor = True
        '
        'TopPanel
        '
        Me.TopPanel.Controls.Add(Me.SizeLabel)
        Me.TopPanel.Controls.Add(Me.InvertCheckBox)
        Me.TopPanel.Controls.Add(Me.TrackSize)
        Me.TopPanel.Controls.Add(Me.TimeCountCheckBox)
        Me.TopPanel.Controls.Add(Me.OrderComboBox)
        Me.TopPanel.Controls.Add(Me.DeleteAllCheckBox)
        Me.TopPanel.Controls.Add(Me.BeforeOptionCheckBox)
        Me.TopPanel.Controls.Add(Me.RestoreAllCheckBox)
        Me.TopPanel.Controls.Add(Me.DeleteCheckedCheckBox)
        Me.TopPanel.Controls.Add(Me.UncheckAllCheckBox)
        Me.TopPanel.Controls.Add(Me.CheckAllCheckBox)
        Me.TopPanel.Controls.Add(Me.LabelTop)
        Me.TopPanel.Controls.Add(Me.LineBreakCheckBox)
        Me.TopPanel.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TopPanel.Location = New System.Drawing.Point(0, 0)
        Me.TopPanel.Name = "Panel1"
        Me.TopPanel.Size = New System.Drawing.Size(800, 80)
        Me.TopPanel.TabIndex = 34
        '
        'SizeLabel
        '
        Me.SizeLabel.AutoSize = True
        Me.SizeLabel.Location = New System.Drawing.Point(504, 40)
        Me.SizeLabel.Name = "Label2"
        Me.SizeLabel.Size = New System.Drawing.Size(47, 16)
        Me.SizeLabel.TabIndex = 41
        Me.SizeLabel.Text = "大きさ"
        '
        'InvertCheckBox
        '
        Me.InvertCheckBox.AutoSize = True
        Me.InvertCheckBox.Location = New System.Drawing.Point(8, 56)
        Me.InvertCheckBox.Name = "CheckBox全部のチェック反転"
        Me.InvertCheckBox.Size = New System.Drawing.Size(147, 20)
        Me.InvertCheckBox.TabIndex = 40
        Me.InvertCheckBox.Text = "全部のチェック反転"
        Me.InvertCheckBox.UseVisualStyleBackColor = True
        '
        'DeleteAllCheckBox
        '
        Me.DeleteAllCheckBox.AutoSize = True
        Me.DeleteAllCheckBox.BackColor = System.Drawing.Color.Red
        Me.DeleteAllCheckBox.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.DeleteAllCheckBox.ForeColor = System.Drawing.Color.Yellow
        Me.DeleteAllCheckBox.Location = New System.Drawing.Point(176, 56)
        Me.DeleteAllCheckBox.Name = "CheckBox問答無用全部完全削除"
        Me.DeleteAllCheckBox.Size = New System.Drawing.Size(129, 20)
        Me.DeleteAllCheckBox.TabIndex = 39
        Me.DeleteAllCheckBox.Text = "全部完全削除"
        Me.DeleteAllCheckBox.UseVisualStyleBackColor = False
        '
        'BeforeOptionCheckBox
        '
        Me.BeforeOptionCheckBox.AutoSize = True
        Me.BeforeOptionCheckBox.Location = New System.Drawing.Point(360, 56)
        Me.BeforeOptionCheckBox.Name = "CheckBoxオプション前に"
        Me.BeforeOptionCheckBox.Size = New System.Drawing.Size(113, 20)
        Me.BeforeOptionCheckBox.TabIndex = 38
        Me.BeforeOptionCheckBox.Text = "オプション前に"
        Me.BeforeOptionCheckBox.UseVisualStyleBackColor = True
        Me.BeforeOptionCheckBox.Visible = False
        '
        'RestoreAllCheckBox
        '
        Me.RestoreAllCheckBox.AutoSize = True
        Me.RestoreAllCheckBox.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.RestoreAllCheckBox.ForeColor = System.Drawing.Color.Blue
        Me.RestoreAllCheckBox.Location = New System.Drawing.Point(176, 8)
        Me.RestoreAllCheckBox.Name = "CheckBox全部元の位置に戻す"
        Me.RestoreAllCheckBox.Size = New System.Drawing.Size(138, 20)
        Me.RestoreAllCheckBox.TabIndex = 37
        Me.RestoreAllCheckBox.Text = "元の位置に戻す"
        Me.RestoreAllCheckBox.UseVisualStyleBackColor = True
        '
        'DeleteCheckedCheckBox
        '
        Me.DeleteCheckedCheckBox.AutoSize = True
        Me.DeleteCheckedCheckBox.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.DeleteCheckedCheckBox.ForeColor = System.Drawing.Color.Red
        Me.DeleteCheckedCheckBox.Location = New System.Drawing.Point(176, 32)
        Me.DeleteCheckedCheckBox.Name = "CheckBox全部チェック完全削除"
        Me.DeleteCheckedCheckBox.Size = New System.Drawing.Size(171, 20)
        Me.DeleteCheckedCheckBox.TabIndex = 36
        Me.DeleteCheckedCheckBox.Text = "チェックのみ完全削除"
        Me.DeleteCheckedCheckBox.UseVisualStyleBackColor = False
        '
        'UncheckAllCheckBox
        '
        Me.UncheckAllCheckBox.AutoSize = True
        Me.UncheckAllCheckBox.Location = New System.Drawing.Point(8, 32)
        Me.UncheckAllCheckBox.Name = "CheckBox全部チェック外す"
        Me.UncheckAllCheckBox.Size = New System.Drawing.Size(145, 20)
        Me.UncheckAllCheckBox.TabIndex = 35
        Me.UncheckAllCheckBox.Text = "全部のチェック外す"
        Me.UncheckAllCheckBox.UseVisualStyleBackColor = True
        '
        'CheckAllCheckBox
        '
        Me.CheckAllCheckBox.AutoSize = True
        Me.CheckAllCheckBox.Location = New System.Drawing.Point(8, 8)
        Me.CheckAllCheckBox.Name = "CheckBox全部チェック入れる"
        Me.CheckAllCheckBox.Size = New System.Drawing.Size(157, 20)
        Me.CheckAllCheckBox.TabIndex = 34
        Me.CheckAllCheckBox.Text = "全部にチェック入れる"
        Me.CheckAllCheckBox.UseVisualStyleBackColor = True
        '
        'FileScrollBar
        '
        Me.FileScrollBar.Location = New System.Drawing.Point(312, 376)
        Me.FileScrollBar.Minimum = 1
        Me.FileScrollBar.Name = "HScrollBarFileX"
        Me.FileScrollBar.Size = New System.Drawing.Size(384, 32)
        Me.FileScrollBar.TabIndex = 35
        Me.FileScrollBar.Value = 1
        '
        'HintLabel
        '
        Me.HintLabel.AutoSize = True
        Me.HintLabel.Font = New System.Drawing.Font("MS UI Gothic", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.HintLabel.Location = New System.Drawing.Point(0, 416)
        Me.HintLabel.Name = "Label1"
        Me.HintLabel.Size = New System.Drawing.Size(682, 14)
        Me.HintLabel.TabIndex = 36
        Me.HintLabel.Text = "上下ホイールしてファイルを選択して、左端にチェックを入れてから[元の位置に戻す/チェック完全削除]に" & _
    "チェックを入れて下さい"
        '
        'FileListForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(697, 432)
        Me.Controls.Add(Me.HintLabel)
        Me.Controls.Add(Me.FileScrollBar)
        Me.Controls.Add(Me.TopPanel)
        Me.Controls.Add(Me.LabelBottom)
        Me.Controls.Add(Me.LabelTotalLinks)
        Me.Controls.Add(Me.FilePictureBox)
        Me.MinimumSize = New System.Drawing.Size(500, 250)
        Me.Name = "Formファイル一覧"
        Me.Text = "削除復元候補ファイル一覧"
        CType(Me.FilePictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrackSize, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TopPanel.ResumeLayout(False)
        Me.TopPanel.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents FilePictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents RefreshTimer As System.Windows.Forms.Timer
    Friend WithEvents LabelTotalLinks As System.Windows.Forms.Label
    Friend WithEvents TrackSize As System.Windows.Forms.TrackBar
    Friend WithEvents LabelBottom As System.Windows.Forms.Label
    Friend WithEvents LabelTop As System.Windows.Forms.Label
    Friend WithEvents OrderComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents TimeCountCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents LineBreakCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents TopPanel As System.Windows.Forms.Panel
    Friend WithEvents FileScrollBar As System.Windows.Forms.HScrollBar
    Friend WithEvents UncheckAllCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents CheckAllCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents RestoreAllCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents DeleteCheckedCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents BeforeOptionCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents HintLabel As System.Windows.Forms.Label
    Friend WithEvents DeleteAllCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents InvertCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents SizeLabel As System.Windows.Forms.Label

End Class
