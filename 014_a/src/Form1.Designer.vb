<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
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
        Me.Buttonフォルダ開く = New System.Windows.Forms.Button()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.Button設定削除 = New System.Windows.Forms.Button()
        Me.ButtonWebP画像読込 = New System.Windows.Forms.Button()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.OpenFileDialogWebP画像 = New System.Windows.Forms.OpenFileDialog()
        Me.Button再表示試験 = New System.Windows.Forms.Button()
        Me.Timer2 = New System.Windows.Forms.Timer(Me.components)
        Me.Button設定方法を見る = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Buttonフォルダ開く
        '
        Me.Buttonフォルダ開く.Location = New System.Drawing.Point(24, 64)
        Me.Buttonフォルダ開く.Name = "Buttonフォルダ開く"
        Me.Buttonフォルダ開く.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Buttonフォルダ開く.Size = New System.Drawing.Size(104, 40)
        Me.Buttonフォルダ開く.TabIndex = 0
        Me.Buttonフォルダ開く.Text = "設定する"
        Me.Buttonフォルダ開く.UseVisualStyleBackColor = True
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'Button設定削除
        '
        Me.Button設定削除.Location = New System.Drawing.Point(24, 112)
        Me.Button設定削除.Name = "Button設定削除"
        Me.Button設定削除.Size = New System.Drawing.Size(104, 40)
        Me.Button設定削除.TabIndex = 1
        Me.Button設定削除.Text = "設定削除"
        Me.Button設定削除.UseVisualStyleBackColor = True
        '
        'ButtonWebP画像読込
        '
        Me.ButtonWebP画像読込.Location = New System.Drawing.Point(24, 160)
        Me.ButtonWebP画像読込.Name = "ButtonWebP画像読込"
        Me.ButtonWebP画像読込.Size = New System.Drawing.Size(104, 40)
        Me.ButtonWebP画像読込.TabIndex = 2
        Me.ButtonWebP画像読込.Text = "WebP読込試験"
        Me.ButtonWebP画像読込.UseVisualStyleBackColor = True
        '
        'PictureBox1
        '
        Me.PictureBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox1.Location = New System.Drawing.Point(144, 24)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(160, 160)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox1.TabIndex = 3
        Me.PictureBox1.TabStop = False
        '
        'OpenFileDialogWebP画像
        '
        Me.OpenFileDialogWebP画像.FileName = "OpenFileDialog1"
        '
        'Button再表示試験
        '
        Me.Button再表示試験.Location = New System.Drawing.Point(176, 216)
        Me.Button再表示試験.Name = "Button再表示試験"
        Me.Button再表示試験.Size = New System.Drawing.Size(104, 40)
        Me.Button再表示試験.TabIndex = 4
        Me.Button再表示試験.Text = "再表示試験"
        Me.Button再表示試験.UseVisualStyleBackColor = True
        Me.Button再表示試験.Visible = False
        '
        'Timer2
        '
        Me.Timer2.Interval = 1000
        '
        'Button設定方法を見る
        '
        Me.Button設定方法を見る.Location = New System.Drawing.Point(24, 16)
        Me.Button設定方法を見る.Name = "Button設定方法を見る"
        Me.Button設定方法を見る.Size = New System.Drawing.Size(104, 40)
        Me.Button設定方法を見る.TabIndex = 5
        Me.Button設定方法を見る.Text = "設定方法を見る"
        Me.Button設定方法を見る.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(8, 32)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(13, 12)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "１"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(8, 80)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(13, 12)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "２"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(8, 128)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(13, 12)
        Me.Label3.TabIndex = 8
        Me.Label3.Text = "３"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(8, 176)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(13, 12)
        Me.Label4.TabIndex = 9
        Me.Label4.Text = "４"
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(326, 214)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Button設定方法を見る)
        Me.Controls.Add(Me.Button再表示試験)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.ButtonWebP画像読込)
        Me.Controls.Add(Me.Button設定削除)
        Me.Controls.Add(Me.Buttonフォルダ開く)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Name = "Form1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "WebP設定"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Buttonフォルダ開く As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents Button設定削除 As System.Windows.Forms.Button
    Friend WithEvents ButtonWebP画像読込 As System.Windows.Forms.Button
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents OpenFileDialogWebP画像 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents Button再表示試験 As System.Windows.Forms.Button
    Friend WithEvents Timer2 As System.Windows.Forms.Timer
    Friend WithEvents Button設定方法を見る As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label

End Class
