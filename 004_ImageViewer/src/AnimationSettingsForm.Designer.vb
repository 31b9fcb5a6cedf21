<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AnimationSettingsForm
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために Dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal 指定 As Boolean)
        Try
            If 指定 AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(指定)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.FrameSkipCheckBox = New System.Windows.Forms.CheckBox
        Me.Speed1xRadio = New System.Windows.Forms.RadioButton
        Me.Speed2xRadio = New System.Windows.Forms.RadioButton
        Me.Speed14xRadio = New System.Windows.Forms.RadioButton
        Me.Speed12xRadio = New System.Windows.Forms.RadioButton
        Me.Speed4xRadio = New System.Windows.Forms.RadioButton
        Me.Speed6Radio = New System.Windows.Forms.RadioButton
        Me.StopRadio = New System.Windows.Forms.RadioButton
        Me.Speed15xRadio = New System.Windows.Forms.RadioButton
        Me.Speed2Radio = New System.Windows.Forms.RadioButton
        Me.Speed34xRadio = New System.Windows.Forms.RadioButton
        Me.DisplayLabel = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'FrameSkipCheckBox
        '
        Me.FrameSkipCheckBox.AutoSize = True
        Me.FrameSkipCheckBox.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FrameSkipCheckBox.Location = New System.Drawing.Point(16, 8)
        Me.FrameSkipCheckBox.Name = "CheckBoxフレーム間引きF"
        Me.FrameSkipCheckBox.Size = New System.Drawing.Size(120, 20)
        Me.FrameSkipCheckBox.TabIndex = 4
        Me.FrameSkipCheckBox.Text = "フレーム間引き"
        Me.FrameSkipCheckBox.UseVisualStyleBackColor = True
        '
        'Speed1xRadio
        '
        Me.Speed1xRadio.AutoSize = True
        Me.Speed1xRadio.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Speed1xRadio.Location = New System.Drawing.Point(16, 40)
        Me.Speed1xRadio.Name = "RadioButton1倍速"
        Me.Speed1xRadio.Size = New System.Drawing.Size(69, 20)
        Me.Speed1xRadio.TabIndex = 6
        Me.Speed1xRadio.TabStop = True
        Me.Speed1xRadio.Text = "１倍速"
        Me.Speed1xRadio.UseVisualStyleBackColor = True
        '
        'Speed2xRadio
        '
        Me.Speed2xRadio.AutoSize = True
        Me.Speed2xRadio.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Speed2xRadio.Location = New System.Drawing.Point(16, 88)
        Me.Speed2xRadio.Name = "RadioButton2倍速"
        Me.Speed2xRadio.Size = New System.Drawing.Size(69, 20)
        Me.Speed2xRadio.TabIndex = 7
        Me.Speed2xRadio.TabStop = True
        Me.Speed2xRadio.Text = "２倍速"
        Me.Speed2xRadio.UseVisualStyleBackColor = True
        '
        'Speed14xRadio
        '
        Me.Speed14xRadio.AutoSize = True
        Me.Speed14xRadio.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Speed14xRadio.Location = New System.Drawing.Point(112, 112)
        Me.Speed14xRadio.Name = "RadioButton1_4倍速"
        Me.Speed14xRadio.Size = New System.Drawing.Size(88, 20)
        Me.Speed14xRadio.TabIndex = 8
        Me.Speed14xRadio.TabStop = True
        Me.Speed14xRadio.Text = "１/４倍速"
        Me.Speed14xRadio.UseVisualStyleBackColor = True
        '
        'Speed12xRadio
        '
        Me.Speed12xRadio.AutoSize = True
        Me.Speed12xRadio.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Speed12xRadio.Location = New System.Drawing.Point(112, 88)
        Me.Speed12xRadio.Name = "RadioButton1_2倍速"
        Me.Speed12xRadio.Size = New System.Drawing.Size(88, 20)
        Me.Speed12xRadio.TabIndex = 9
        Me.Speed12xRadio.TabStop = True
        Me.Speed12xRadio.Text = "１/２倍速"
        Me.Speed12xRadio.UseVisualStyleBackColor = True
        '
        'Speed4xRadio
        '
        Me.Speed4xRadio.AutoSize = True
        Me.Speed4xRadio.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Speed4xRadio.Location = New System.Drawing.Point(16, 112)
        Me.Speed4xRadio.Name = "RadioButton4倍速"
        Me.Speed4xRadio.Size = New System.Drawing.Size(69, 20)
        Me.Speed4xRadio.TabIndex = 10
        Me.Speed4xRadio.TabStop = True
        Me.Speed4xRadio.Text = "４倍速"
        Me.Speed4xRadio.UseVisualStyleBackColor = True
        '
        'Speed6Radio
        '
        Me.Speed6Radio.AutoSize = True
        Me.Speed6Radio.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Speed6Radio.Location = New System.Drawing.Point(16, 240)
        Me.Speed6Radio.Name = "RadioButton6"
        Me.Speed6Radio.Size = New System.Drawing.Size(81, 24)
        Me.Speed6Radio.TabIndex = 11
        Me.Speed6Radio.TabStop = True
        Me.Speed6Radio.Text = "１倍速"
        Me.Speed6Radio.UseVisualStyleBackColor = True
        '
        'StopRadio
        '
        Me.StopRadio.AutoSize = True
        Me.StopRadio.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.StopRadio.Location = New System.Drawing.Point(112, 40)
        Me.StopRadio.Name = "RadioButton停止"
        Me.StopRadio.Size = New System.Drawing.Size(58, 20)
        Me.StopRadio.TabIndex = 12
        Me.StopRadio.TabStop = True
        Me.StopRadio.Text = "停止"
        Me.StopRadio.UseVisualStyleBackColor = True
        '
        'Speed15xRadio
        '
        Me.Speed15xRadio.AutoSize = True
        Me.Speed15xRadio.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Speed15xRadio.Location = New System.Drawing.Point(16, 64)
        Me.Speed15xRadio.Name = "RadioButton1点5倍速"
        Me.Speed15xRadio.Size = New System.Drawing.Size(88, 20)
        Me.Speed15xRadio.TabIndex = 13
        Me.Speed15xRadio.TabStop = True
        Me.Speed15xRadio.Text = "１．5倍速"
        Me.Speed15xRadio.UseVisualStyleBackColor = True
        '
        'Speed2Radio
        '
        Me.Speed2Radio.AutoSize = True
        Me.Speed2Radio.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Speed2Radio.Location = New System.Drawing.Point(128, 240)
        Me.Speed2Radio.Name = "RadioButton2"
        Me.Speed2Radio.Size = New System.Drawing.Size(81, 24)
        Me.Speed2Radio.TabIndex = 14
        Me.Speed2Radio.TabStop = True
        Me.Speed2Radio.Text = "１倍速"
        Me.Speed2Radio.UseVisualStyleBackColor = True
        '
        'Speed34xRadio
        '
        Me.Speed34xRadio.AutoSize = True
        Me.Speed34xRadio.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Speed34xRadio.Location = New System.Drawing.Point(112, 64)
        Me.Speed34xRadio.Name = "RadioButton3_4倍速"
        Me.Speed34xRadio.Size = New System.Drawing.Size(88, 20)
        Me.Speed34xRadio.TabIndex = 15
        Me.Speed34xRadio.TabStop = True
        Me.Speed34xRadio.Text = "３/４倍速"
        Me.Speed34xRadio.UseVisualStyleBackColor = True
        '
        'DisplayLabel
        '
        Me.DisplayLabel.AutoSize = True
        Me.DisplayLabel.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.DisplayLabel.Location = New System.Drawing.Point(136, 8)
        Me.DisplayLabel.Name = "Label表示"
        Me.DisplayLabel.Size = New System.Drawing.Size(90, 16)
        Me.DisplayLabel.TabIndex = 16
        Me.DisplayLabel.Text = "(10)999/999"
        '
        'FormアニメGIF
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(228, 138)
        Me.Controls.Add(Me.DisplayLabel)
        Me.Controls.Add(Me.Speed34xRadio)
        Me.Controls.Add(Me.Speed2Radio)
        Me.Controls.Add(Me.Speed15xRadio)
        Me.Controls.Add(Me.StopRadio)
        Me.Controls.Add(Me.Speed6Radio)
        Me.Controls.Add(Me.Speed4xRadio)
        Me.Controls.Add(Me.Speed12xRadio)
        Me.Controls.Add(Me.Speed14xRadio)
        Me.Controls.Add(Me.Speed2xRadio)
        Me.Controls.Add(Me.Speed1xRadio)
        Me.Controls.Add(Me.FrameSkipCheckBox)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormアニメGIF"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "GIFアニメ設定"
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents FrameSkipCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents Speed1xRadio As System.Windows.Forms.RadioButton
    Friend WithEvents Speed2xRadio As System.Windows.Forms.RadioButton
    Friend WithEvents Speed14xRadio As System.Windows.Forms.RadioButton
    Friend WithEvents Speed12xRadio As System.Windows.Forms.RadioButton
    Friend WithEvents Speed4xRadio As System.Windows.Forms.RadioButton
    Friend WithEvents Speed6Radio As System.Windows.Forms.RadioButton
    Friend WithEvents StopRadio As System.Windows.Forms.RadioButton
    Friend WithEvents Speed15xRadio As System.Windows.Forms.RadioButton
    Friend WithEvents Speed2Radio As System.Windows.Forms.RadioButton
    Friend WithEvents Speed34xRadio As System.Windows.Forms.RadioButton
    Friend WithEvents DisplayLabel As System.Windows.Forms.Label
End Class
