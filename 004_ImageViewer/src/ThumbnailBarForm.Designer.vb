<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ThumbnailBarForm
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
        Me.PageBox1 = New System.Windows.Forms.PictureBox()
        Me.PageBox2 = New System.Windows.Forms.PictureBox()
        Me.PageBox3 = New System.Windows.Forms.PictureBox()
        Me.PageBox4 = New System.Windows.Forms.PictureBox()
        Me.PageBox5 = New System.Windows.Forms.PictureBox()
        Me.PageBox6 = New System.Windows.Forms.PictureBox()
        Me.PageBox7 = New System.Windows.Forms.PictureBox()
        Me.PageBox8 = New System.Windows.Forms.PictureBox()
        Me.NavBar = New System.Windows.Forms.PictureBox()
        Me.ForwardLabel = New System.Windows.Forms.Label()
        Me.BackLabel = New System.Windows.Forms.Label()
        Me.HiddenPreview = New System.Windows.Forms.PictureBox()
        Me.ArrowBar = New System.Windows.Forms.PictureBox()
        CType(Me.PageBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PageBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PageBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PageBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PageBox5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PageBox6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PageBox7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PageBox8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NavBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.HiddenPreview, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ArrowBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PageBox1
        '
        Me.PageBox1.Location = New System.Drawing.Point(32, 200)
        Me.PageBox1.Name = "PictureBox1"
        Me.PageBox1.Size = New System.Drawing.Size(48, 48)
        Me.PageBox1.TabIndex = 0
        Me.PageBox1.TabStop = False
        Me.PageBox1.Visible = False
        '
        'PageBox2
        '
        Me.PageBox2.Location = New System.Drawing.Point(128, 200)
        Me.PageBox2.Name = "PictureBox2"
        Me.PageBox2.Size = New System.Drawing.Size(48, 48)
        Me.PageBox2.TabIndex = 1
        Me.PageBox2.TabStop = False
        Me.PageBox2.Visible = False
        '
        'PageBox3
        '
        Me.PageBox3.Location = New System.Drawing.Point(224, 200)
        Me.PageBox3.Name = "PictureBox3"
        Me.PageBox3.Size = New System.Drawing.Size(48, 48)
        Me.PageBox3.TabIndex = 2
        Me.PageBox3.TabStop = False
        Me.PageBox3.Visible = False
        '
        'PageBox4
        '
        Me.PageBox4.Location = New System.Drawing.Point(320, 200)
        Me.PageBox4.Name = "PictureBox4"
        Me.PageBox4.Size = New System.Drawing.Size(48, 48)
        Me.PageBox4.TabIndex = 3
        Me.PageBox4.TabStop = False
        Me.PageBox4.Visible = False
        '
        'PageBox5
        '
        Me.PageBox5.Location = New System.Drawing.Point(368, 248)
        Me.PageBox5.Name = "PictureBox5"
        Me.PageBox5.Size = New System.Drawing.Size(48, 48)
        Me.PageBox5.TabIndex = 7
        Me.PageBox5.TabStop = False
        Me.PageBox5.Visible = False
        '
        'PageBox6
        '
        Me.PageBox6.Location = New System.Drawing.Point(272, 248)
        Me.PageBox6.Name = "PictureBox6"
        Me.PageBox6.Size = New System.Drawing.Size(48, 48)
        Me.PageBox6.TabIndex = 6
        Me.PageBox6.TabStop = False
        Me.PageBox6.Visible = False
        '
        'PageBox7
        '
        Me.PageBox7.Location = New System.Drawing.Point(176, 248)
        Me.PageBox7.Name = "PictureBox7"
        Me.PageBox7.Size = New System.Drawing.Size(48, 48)
        Me.PageBox7.TabIndex = 5
        Me.PageBox7.TabStop = False
        Me.PageBox7.Visible = False
        '
        'PageBox8
        '
        Me.PageBox8.Location = New System.Drawing.Point(80, 248)
        Me.PageBox8.Name = "PictureBox8"
        Me.PageBox8.Size = New System.Drawing.Size(48, 48)
        Me.PageBox8.TabIndex = 4
        Me.PageBox8.TabStop = False
        Me.PageBox8.Visible = False
        '
        'NavBar
        '
        Me.NavBar.Location = New System.Drawing.Point(24, 48)
        Me.NavBar.Name = "PictureBoxBar"
        Me.NavBar.Size = New System.Drawing.Size(336, 40)
        Me.NavBar.TabIndex = 8
        Me.NavBar.TabStop = False
        '
        'ForwardLabel
        '
        Me.ForwardLabel.BackColor = System.Drawing.Color.White
        Me.ForwardLabel.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ForwardLabel.Location = New System.Drawing.Point(360, 48)
        Me.ForwardLabel.Name = "Label進む"
        Me.ForwardLabel.Size = New System.Drawing.Size(24, 40)
        Me.ForwardLabel.TabIndex = 9
        Me.ForwardLabel.Text = "▶"
        Me.ForwardLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BackLabel
        '
        Me.BackLabel.BackColor = System.Drawing.Color.White
        Me.BackLabel.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.BackLabel.Location = New System.Drawing.Point(0, 48)
        Me.BackLabel.Name = "Label戻る"
        Me.BackLabel.Size = New System.Drawing.Size(24, 40)
        Me.BackLabel.TabIndex = 10
        Me.BackLabel.Text = "◀"
        Me.BackLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'HiddenPreview
        '
        Me.HiddenPreview.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.HiddenPreview.Location = New System.Drawing.Point(24, 104)
        Me.HiddenPreview.Name = "PictureBox後で消す"
        Me.HiddenPreview.Size = New System.Drawing.Size(144, 136)
        Me.HiddenPreview.TabIndex = 11
        Me.HiddenPreview.TabStop = False
        '
        'ArrowBar
        '
        Me.ArrowBar.Location = New System.Drawing.Point(0, 0)
        Me.ArrowBar.Name = "PictureBoxBarT矢印含む"
        Me.ArrowBar.Size = New System.Drawing.Size(384, 40)
        Me.ArrowBar.TabIndex = 12
        Me.ArrowBar.TabStop = False
        '
        'Form画像Bar
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(384, 44)
        Me.Controls.Add(Me.ArrowBar)
        Me.Controls.Add(Me.HiddenPreview)
        Me.Controls.Add(Me.BackLabel)
        Me.Controls.Add(Me.ForwardLabel)
        Me.Controls.Add(Me.NavBar)
        Me.Controls.Add(Me.PageBox5)
        Me.Controls.Add(Me.PageBox6)
        Me.Controls.Add(Me.PageBox7)
        Me.Controls.Add(Me.PageBox8)
        Me.Controls.Add(Me.PageBox4)
        Me.Controls.Add(Me.PageBox3)
        Me.Controls.Add(Me.PageBox2)
        Me.Controls.Add(Me.PageBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Location = New System.Drawing.Point(0, -80)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form画像Bar"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Form画像Bar"
        Me.TopMost = True
        CType(Me.PageBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PageBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PageBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PageBox4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PageBox5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PageBox6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PageBox7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PageBox8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NavBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.HiddenPreview, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ArrowBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PageBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents PageBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents PageBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents PageBox4 As System.Windows.Forms.PictureBox
    Friend WithEvents PageBox5 As System.Windows.Forms.PictureBox
    Friend WithEvents PageBox6 As System.Windows.Forms.PictureBox
    Friend WithEvents PageBox7 As System.Windows.Forms.PictureBox
    Friend WithEvents PageBox8 As System.Windows.Forms.PictureBox
    Friend WithEvents NavBar As System.Windows.Forms.PictureBox
    Friend WithEvents ForwardLabel As System.Windows.Forms.Label
    Friend WithEvents BackLabel As System.Windows.Forms.Label
    Friend WithEvents HiddenPreview As System.Windows.Forms.PictureBox
    Friend WithEvents ArrowBar As System.Windows.Forms.PictureBox
End Class
