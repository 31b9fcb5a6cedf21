<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DescriptionForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DescriptionForm))
        Me.DescriptionBox = New System.Windows.Forms.TextBox()
        Me.SizeButton = New System.Windows.Forms.Button()
        Me.TopMostCheck = New System.Windows.Forms.CheckBox()
        Me.FontSizeTrackBar = New System.Windows.Forms.TrackBar()
        Me.WordWrapCheck = New System.Windows.Forms.CheckBox()
        Me.FontSizeLabel = New System.Windows.Forms.Label()
        Me.MarkLabel = New System.Windows.Forms.Label()
        Me.DragSizeLabel = New System.Windows.Forms.Label()
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.SelectComboBox = New System.Windows.Forms.ComboBox()
        Me.HideTimer = New System.Windows.Forms.Timer(Me.components)
        CType(Me.FontSizeTrackBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'DescriptionBox
        '
        Me.DescriptionBox.BackColor = System.Drawing.Color.White
        Me.DescriptionBox.Font = New System.Drawing.Font("ＭＳ 明朝", 17.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.DescriptionBox.Location = New System.Drawing.Point(0, 48)
        Me.DescriptionBox.Multiline = True
        Me.DescriptionBox.Name = "TextBox説明"
        Me.DescriptionBox.ReadOnly = True
        Me.DescriptionBox.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.DescriptionBox.Size = New System.Drawing.Size(664, 152)
        Me.DescriptionBox.TabIndex = 61
        '
        'SizeButton
        '
        Me.SizeButton.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.SizeButton.Location = New System.Drawing.Point(568, 0)
        Me.SizeButton.Name = "Button1"
        Me.SizeButton.Size = New System.Drawing.Size(96, 48)
        Me.SizeButton.TabIndex = 62
        Me.SizeButton.Text = "大　 小"
        Me.SizeButton.UseVisualStyleBackColor = True
        '
        'TopMostCheck
        '
        Me.TopMostCheck.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TopMostCheck.Location = New System.Drawing.Point(8, 8)
        Me.TopMostCheck.Name = "CheckBox最前面に表示"
        Me.TopMostCheck.Size = New System.Drawing.Size(160, 32)
        Me.TopMostCheck.TabIndex = 63
        Me.TopMostCheck.Text = "最前面に表示"
        Me.TopMostCheck.UseVisualStyleBackColor = True
        '
        'FontSizeTrackBar
        '
        Me.FontSizeTrackBar.AutoSize = False
        Me.FontSizeTrackBar.LargeChange = 12
        Me.FontSizeTrackBar.Location = New System.Drawing.Point(504, 0)
        Me.FontSizeTrackBar.Maximum = 64
        Me.FontSizeTrackBar.Minimum = 9
        Me.FontSizeTrackBar.Name = "TrackBar1"
        Me.FontSizeTrackBar.Size = New System.Drawing.Size(160, 48)
        Me.FontSizeTrackBar.TabIndex = 64
        Me.FontSizeTrackBar.TickFrequency = 8
        Me.FontSizeTrackBar.TickStyle = System.Windows.Forms.TickStyle.Both
        Me.FontSizeTrackBar.Value = 12
        '
        'WordWrapCheck
        '
        Me.WordWrapCheck.Checked = True
        Me.WordWrapCheck.CheckState = System.Windows.Forms.CheckState.Checked
        Me.WordWrapCheck.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.WordWrapCheck.Location = New System.Drawing.Point(160, 8)
        Me.WordWrapCheck.Name = "CheckBox折り返す"
        Me.WordWrapCheck.Size = New System.Drawing.Size(112, 32)
        Me.WordWrapCheck.TabIndex = 65
        Me.WordWrapCheck.Text = "折り返す"
        Me.WordWrapCheck.UseVisualStyleBackColor = True
        '
        'FontSizeLabel
        '
        Me.FontSizeLabel.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FontSizeLabel.Location = New System.Drawing.Point(392, 8)
        Me.FontSizeLabel.Name = "Label文字サイズ"
        Me.FontSizeLabel.Size = New System.Drawing.Size(112, 32)
        Me.FontSizeLabel.TabIndex = 66
        Me.FontSizeLabel.Text = "文字サイズ"
        Me.FontSizeLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'MarkLabel
        '
        Me.MarkLabel.AutoSize = True
        Me.MarkLabel.BackColor = System.Drawing.Color.Red
        Me.MarkLabel.Font = New System.Drawing.Font("MS UI Gothic", 6.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.MarkLabel.ForeColor = System.Drawing.Color.Yellow
        Me.MarkLabel.Location = New System.Drawing.Point(368, 16)
        Me.MarkLabel.Name = "Label印"
        Me.MarkLabel.Size = New System.Drawing.Size(10, 8)
        Me.MarkLabel.TabIndex = 67
        Me.MarkLabel.Text = "*"
        '
        'DragSizeLabel
        '
        Me.DragSizeLabel.BackColor = System.Drawing.Color.Yellow
        Me.DragSizeLabel.Font = New System.Drawing.Font("MS UI Gothic", 50.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.DragSizeLabel.ForeColor = System.Drawing.Color.Red
        Me.DragSizeLabel.Location = New System.Drawing.Point(584, 120)
        Me.DragSizeLabel.Name = "LabelDragSize"
        Me.DragSizeLabel.Size = New System.Drawing.Size(80, 80)
        Me.DragSizeLabel.TabIndex = 68
        Me.DragSizeLabel.Text = "⇔"
        Me.DragSizeLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip.SetToolTip(Me.DragSizeLabel, "黄色い拡縮ボタンを数秒押し続けてからドラッグすると" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "説明画面サイズを自由に" &
        "変更させることができます" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "タッチパネルの時は長押ししてからドラッグして下さい")
        '
        'SelectComboBox
        '
        Me.SelectComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.SelectComboBox.Font = New System.Drawing.Font("MS UI Gothic", 20.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.SelectComboBox.FormattingEnabled = True
        Me.SelectComboBox.Items.AddRange(New Object() {"全部均等", "拡大EXE", "拡大ﾌｧｲﾙ", "拡大ｵﾌﾟｼｮﾝ", "拡大時刻"})
        Me.SelectComboBox.Location = New System.Drawing.Point(0, 40)
        Me.SelectComboBox.Name = "ComboBox選択"
        Me.SelectComboBox.Size = New System.Drawing.Size(656, 35)
        Me.SelectComboBox.TabIndex = 76
        Me.ToolTip.SetToolTip(Me.SelectComboBox, "選択項目のみを拡大表示させて" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "タブレットPCなどのタッチパネルで" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "見やすく操作しやす" &
        "くします")
        '
        'HideTimer
        '
        Me.HideTimer.Enabled = True
        Me.HideTimer.Interval = 1000
        '
        'DescriptionForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(666, 201)
        Me.Controls.Add(Me.SelectComboBox)
        Me.Controls.Add(Me.DragSizeLabel)
        Me.Controls.Add(Me.MarkLabel)
        Me.Controls.Add(Me.WordWrapCheck)
        Me.Controls.Add(Me.FontSizeTrackBar)
        Me.Controls.Add(Me.TopMostCheck)
        Me.Controls.Add(Me.SizeButton)
        Me.Controls.Add(Me.DescriptionBox)
        Me.Controls.Add(Me.FontSizeLabel)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(400, 150)
        Me.Name = "Form別窓"
        Me.Text = "簡易説明"
        CType(Me.FontSizeTrackBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents DescriptionBox As System.Windows.Forms.TextBox
    Friend WithEvents SizeButton As System.Windows.Forms.Button
    Friend WithEvents TopMostCheck As System.Windows.Forms.CheckBox
    Friend WithEvents FontSizeTrackBar As System.Windows.Forms.TrackBar
    Friend WithEvents WordWrapCheck As System.Windows.Forms.CheckBox
    Friend WithEvents FontSizeLabel As System.Windows.Forms.Label
    Friend WithEvents MarkLabel As System.Windows.Forms.Label
    Friend WithEvents DragSizeLabel As System.Windows.Forms.Label
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents HideTimer As System.Windows.Forms.Timer
    Friend WithEvents SelectComboBox As System.Windows.Forms.ComboBox
End Class
