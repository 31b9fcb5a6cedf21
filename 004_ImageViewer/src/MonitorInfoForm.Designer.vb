<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MonitorInfoForm
    Inherits System.Windows.Forms.Form

    'フォームは Dispose をオーバーライドしてコンポーネント一覧をクリーンアップします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If Not (components Is Nothing) Then
                    components.Dispose()
                End If
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは、Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.DisplayNumberLabel = New System.Windows.Forms.Label
        Me.PixelLabel = New System.Windows.Forms.Label
        Me.ScaleLabel = New System.Windows.Forms.Label
        Me.PreviewBox = New System.Windows.Forms.PictureBox
        CType(Me.PreviewBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'DisplayNumberLabel
        '
        Me.DisplayNumberLabel.AutoSize = True
        Me.DisplayNumberLabel.Font = New System.Drawing.Font("MS UI Gothic", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.DisplayNumberLabel.Location = New System.Drawing.Point(8, 8)
        Me.DisplayNumberLabel.Name = "Labelディスプレイ番号"
        Me.DisplayNumberLabel.Size = New System.Drawing.Size(288, 33)
        Me.DisplayNumberLabel.TabIndex = 0
        Me.DisplayNumberLabel.Text = "メインディスプレイ ＃６"
        '
        'PixelLabel
        '
        Me.PixelLabel.AutoSize = True
        Me.PixelLabel.Font = New System.Drawing.Font("MS UI Gothic", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.PixelLabel.Location = New System.Drawing.Point(8, 56)
        Me.PixelLabel.Name = "Labelピクセル"
        Me.PixelLabel.Size = New System.Drawing.Size(250, 33)
        Me.PixelLabel.TabIndex = 1
        Me.PixelLabel.Text = "4000×3000 Pixel"
        '
        'ScaleLabel
        '
        Me.ScaleLabel.AutoSize = True
        Me.ScaleLabel.Font = New System.Drawing.Font("MS UI Gothic", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ScaleLabel.Location = New System.Drawing.Point(8, 104)
        Me.ScaleLabel.Name = "Label拡大率"
        Me.ScaleLabel.Size = New System.Drawing.Size(196, 33)
        Me.ScaleLabel.TabIndex = 2
        Me.ScaleLabel.Text = "拡大率　350%"
        '
        'PreviewBox
        '
        Me.PreviewBox.Location = New System.Drawing.Point(0, 152)
        Me.PreviewBox.Name = "PictureBox1"
        Me.PreviewBox.Size = New System.Drawing.Size(400, 100)
        Me.PreviewBox.TabIndex = 3
        Me.PreviewBox.TabStop = False
        '
        'MonitorInfoForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Snow
        Me.ClientSize = New System.Drawing.Size(322, 96)
        Me.Controls.Add(Me.PreviewBox)
        Me.Controls.Add(Me.ScaleLabel)
        Me.Controls.Add(Me.PixelLabel)
        Me.Controls.Add(Me.DisplayNumberLabel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "Formモニタ識別"
        Me.Opacity = 1.0E-02
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "モニタ識別"
        Me.TopMost = True
        CType(Me.PreviewBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents DisplayNumberLabel As System.Windows.Forms.Label
    Friend WithEvents PixelLabel As System.Windows.Forms.Label
    Friend WithEvents ScaleLabel As System.Windows.Forms.Label
    Friend WithEvents PreviewBox As System.Windows.Forms.PictureBox
End Class
