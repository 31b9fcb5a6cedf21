Namespace TranslucentViewer
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TrayForm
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
        Me.components = New System.ComponentModel.Container
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.FileNameMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.FileNameStringMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.OptionBeforeMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.OptionBeforeStringMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.OptionAfterMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.OptionAfterStringMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.DragDropMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.RunAboveMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.RunImmediateMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ButtonClose = New System.Windows.Forms.Button
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.OpenMenuMenuItem = New System.Windows.Forms.ToolStripMenuItem
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'PictureBox1
        '
        Me.PictureBox1.ContextMenuStrip = Me.ContextMenuStrip1
        Me.PictureBox1.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(128, 128)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        Me.ToolTip1.SetToolTip(Me.PictureBox1, "ここにファイルをドラッグドロップすると" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "今のEXE、今のオプション、ドラッグドロップしたファイルの" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "組み合わせで、即実行できます")
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileNameMenuItem, Me.FileNameStringMenuItem, Me.OptionBeforeMenuItem, Me.OptionBeforeStringMenuItem, Me.OptionAfterMenuItem, Me.OptionAfterStringMenuItem, Me.DragDropMenuItem, Me.RunAboveMenuItem, Me.RunImmediateMenuItem, Me.OpenMenuMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(341, 246)
        '
        'FileNameMenuItem
        '
        Me.FileNameMenuItem.Enabled = False
        Me.FileNameMenuItem.Name = "実行ファイル名ToolStripMenuItem"
        Me.FileNameMenuItem.Size = New System.Drawing.Size(340, 22)
        Me.FileNameMenuItem.Text = "実行ファイル名"
        '
        'FileNameStringMenuItem
        '
        Me.FileNameStringMenuItem.Enabled = False
        Me.FileNameStringMenuItem.Name = "実行ファイル名StringToolStripMenuItem"
        Me.FileNameStringMenuItem.Size = New System.Drawing.Size(340, 22)
        Me.FileNameStringMenuItem.Text = "実行ファイル名String"
        '
        'OptionBeforeMenuItem
        '
        Me.OptionBeforeMenuItem.Enabled = False
        Me.OptionBeforeMenuItem.Name = "オプション前ToolStripMenuItem"
        Me.OptionBeforeMenuItem.Size = New System.Drawing.Size(340, 22)
        Me.OptionBeforeMenuItem.Text = "オプション文字"
        '
        'OptionBeforeStringMenuItem
        '
        Me.OptionBeforeStringMenuItem.Enabled = False
        Me.OptionBeforeStringMenuItem.Name = "オプション前StringToolStripMenuItem"
        Me.OptionBeforeStringMenuItem.Size = New System.Drawing.Size(340, 22)
        Me.OptionBeforeStringMenuItem.Text = "オプション前String"
        '
        'OptionAfterMenuItem
        '
        Me.OptionAfterMenuItem.Enabled = False
        Me.OptionAfterMenuItem.Name = "オプション後ToolStripMenuItem"
        Me.OptionAfterMenuItem.Size = New System.Drawing.Size(340, 22)
        Me.OptionAfterMenuItem.Text = "オプション後"
        Me.OptionAfterMenuItem.Visible = False
        '
        'OptionAfterStringMenuItem
        '
        Me.OptionAfterStringMenuItem.Enabled = False
        Me.OptionAfterStringMenuItem.Name = "オプション後StringToolStripMenuItem"
        Me.OptionAfterStringMenuItem.Size = New System.Drawing.Size(340, 22)
        Me.OptionAfterStringMenuItem.Text = "オプション後String"
        Me.OptionAfterStringMenuItem.Visible = False
        '
        'DragDropMenuItem
        '
        Me.DragDropMenuItem.Enabled = False
        Me.DragDropMenuItem.Name = "このトレイにファイルをドラッグドロップするとToolStripMenuItem"
        Me.DragDropMenuItem.Size = New System.Drawing.Size(340, 22)
        Me.DragDropMenuItem.Text = "このトレイにファイルをドラッグドロップすると"
        '
        'RunAboveMenuItem
        '
        Me.RunAboveMenuItem.Enabled = False
        Me.RunAboveMenuItem.Name = "以上の設定でEXE実行ファイルが実行されますToolStripMenuItem"
        Me.RunAboveMenuItem.Size = New System.Drawing.Size(340, 22)
        Me.RunAboveMenuItem.Text = "以上の設定にファイルを加えた組み合わせで"
        '
        'RunImmediateMenuItem
        '
        Me.RunImmediateMenuItem.Enabled = False
        Me.RunImmediateMenuItem.Name = "EXEが即実行されますToolStripMenuItem"
        Me.RunImmediateMenuItem.Size = New System.Drawing.Size(340, 22)
        Me.RunImmediateMenuItem.Text = "EXEが即実行されます"
        '
        'ButtonClose
        '
        Me.ButtonClose.AllowDrop = True
        Me.ButtonClose.BackColor = System.Drawing.Color.Red
        Me.ButtonClose.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ButtonClose.ForeColor = System.Drawing.Color.Yellow
        Me.ButtonClose.Location = New System.Drawing.Point(96, 0)
        Me.ButtonClose.Name = "ButtonClose"
        Me.ButtonClose.Size = New System.Drawing.Size(32, 32)
        Me.ButtonClose.TabIndex = 1
        Me.ButtonClose.Text = "×"
        Me.ButtonClose.UseVisualStyleBackColor = False
        '
        'OpenMenuMenuItem
        '
        Me.OpenMenuMenuItem.Name = "メニュー開くToolStripMenuItem"
        Me.OpenMenuMenuItem.Size = New System.Drawing.Size(340, 22)
        Me.OpenMenuMenuItem.Text = "メニュー開く"
        '
        'TrayForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(128, 128)
        Me.Controls.Add(Me.ButtonClose)
        Me.Controls.Add(Me.PictureBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Formトレイ_実行用"
        Me.Opacity = 0.01
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "トレイ"
        Me.TopMost = True
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents ButtonClose As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents FileNameMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FileNameStringMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OptionBeforeMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OptionBeforeStringMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OptionAfterMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OptionAfterStringMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DragDropMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RunAboveMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RunImmediateMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenMenuMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
End Namespace
