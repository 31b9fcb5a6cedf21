<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class ThumbnailForm
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal [否] As Boolean)
        Try
            If [否] AndAlso 初期化未完 IsNot Nothing Then
                初期化未完.Dispose()
            End If
        Finally
            MyBase.Dispose([否])
        End Try
    End Sub

    'Windows フォーム デザイナで必要です。
    Private 初期化未完 As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.初期化未完 = New System.ComponentModel.Container()
        Dim 変数LoadX As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ThumbnailForm))
        Me.SlideTimer = New System.Windows.Forms.Timer(Me.初期化未完)
        Me.IdleTimer = New System.Windows.Forms.Timer(Me.初期化未完)
        Me.PollWorker = New System.ComponentModel.BackgroundWorker()
        Me.ThumbnailBox = New System.Windows.Forms.PictureBox()
        Me.TitleLabel = New System.Windows.Forms.Label()
        CType(Me.ThumbnailBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'SlideTimer
        '
        Me.SlideTimer.Enabled = True
        Me.SlideTimer.Interval = 50
        '
        'IdleTimer
        '
        Me.IdleTimer.Enabled = True
        Me.IdleTimer.Interval = 500
        '
        'ThumbnailBox
        '
        Me.ThumbnailBox.BackColor = System.Drawing.Color.White
        Me.ThumbnailBox.Location = New System.Drawing.Point(0, 0)
        Me.ThumbnailBox.Name = "PictureBoxD"
        Me.ThumbnailBox.Size = New System.Drawing.Size(192, 144)
        Me.ThumbnailBox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.ThumbnailBox.TabIndex = 0
        Me.ThumbnailBox.TabStop = False
        '
        'TitleLabel
        '
        Me.TitleLabel.BackColor = System.Drawing.Color.White
        Me.TitleLabel.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TitleLabel.Location = New System.Drawing.Point(0, 144)
        Me.TitleLabel.Name = "LabelTitle"
        Me.TitleLabel.Size = New System.Drawing.Size(192, 21)
        Me.TitleLabel.TabIndex = 1
        Me.TitleLabel.Text = "XXX.jpg"
        Me.TitleLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ThumbnailForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.ClientSize = New System.Drawing.Size(192, 165)
        Me.Controls.Add(Me.TitleLabel)
        Me.Controls.Add(Me.ThumbnailBox)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(変数LoadX.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Formだけ"
        Me.Opacity = 0.01R
        Me.Text = "View"
        Me.WindowState = System.Windows.Forms.FormWindowState.Minimized
        CType(Me.ThumbnailBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    '注意:  以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    Friend WithEvents SlideTimer As System.Windows.Forms.Timer
    Friend WithEvents IdleTimer As System.Windows.Forms.Timer
    Friend WithEvents PollWorker As System.ComponentModel.BackgroundWorker
    Friend WithEvents ThumbnailBox As System.Windows.Forms.PictureBox
    Friend WithEvents TitleLabel As System.Windows.Forms.Label
End Class
