<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ExternalOperationForm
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
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Button解析読込 = New System.Windows.Forms.Button()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.Buttonセット = New System.Windows.Forms.Button()
        Me.Button保存 = New System.Windows.Forms.Button()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.Button読込 = New System.Windows.Forms.Button()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.Button送る = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'TextBox1
        '
        Me.TextBox1.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TextBox1.Location = New System.Drawing.Point(8, 8)
        Me.TextBox1.Multiline = True
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.TextBox1.Size = New System.Drawing.Size(264, 208)
        Me.TextBox1.TabIndex = 0
        '
        'Button解析読込
        '
        Me.Button解析読込.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button解析読込.Location = New System.Drawing.Point(192, 312)
        Me.Button解析読込.Name = "Button解析読込"
        Me.Button解析読込.Size = New System.Drawing.Size(88, 40)
        Me.Button解析読込.TabIndex = 1
        Me.Button解析読込.Text = "命令実行"
        Me.Button解析読込.UseVisualStyleBackColor = True
        '
        'ComboBox1
        '
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox1.Font = New System.Drawing.Font("ＭＳ Ｐ明朝", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Items.AddRange(New Object() {"file= (画像ファイル名)", "File=AllFile (画像全部対象)", "X= (0～100)", "Y= (0～100)", "Opacity= (0～100)", "Kakudo= (0～360)", "CGsize= (0～100)", "DesktopSize= (0～100)", "Close　(強制終了フラグ)", "END　（ﾌｧｲﾙ終了フラグ）"})
        Me.ComboBox1.Location = New System.Drawing.Point(8, 224)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(288, 28)
        Me.ComboBox1.TabIndex = 2
        '
        'Buttonセット
        '
        Me.Buttonセット.Location = New System.Drawing.Point(224, 224)
        Me.Buttonセット.Name = "Buttonセット"
        Me.Buttonセット.Size = New System.Drawing.Size(56, 32)
        Me.Buttonセット.TabIndex = 3
        Me.Buttonセット.Text = "セット"
        Me.Buttonセット.UseVisualStyleBackColor = True
        '
        'Button保存
        '
        Me.Button保存.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button保存.Location = New System.Drawing.Point(192, 264)
        Me.Button保存.Name = "Button保存"
        Me.Button保存.Size = New System.Drawing.Size(88, 40)
        Me.Button保存.TabIndex = 4
        Me.Button保存.Text = "保存"
        Me.Button保存.UseVisualStyleBackColor = True
        '
        'Button読込
        '
        Me.Button読込.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button読込.Location = New System.Drawing.Point(104, 264)
        Me.Button読込.Name = "Button読込"
        Me.Button読込.Size = New System.Drawing.Size(88, 40)
        Me.Button読込.TabIndex = 5
        Me.Button読込.Text = "読込"
        Me.Button読込.UseVisualStyleBackColor = True
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'Button送る
        '
        Me.Button送る.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button送る.Location = New System.Drawing.Point(16, 264)
        Me.Button送る.Name = "Button送る"
        Me.Button送る.Size = New System.Drawing.Size(80, 40)
        Me.Button送る.TabIndex = 6
        Me.Button送る.Text = "送る"
        Me.Button送る.UseVisualStyleBackColor = True
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(284, 379)
        Me.Controls.Add(Me.Button送る)
        Me.Controls.Add(Me.Button読込)
        Me.Controls.Add(Me.Button保存)
        Me.Controls.Add(Me.Buttonセット)
        Me.Controls.Add(Me.ComboBox1)
        Me.Controls.Add(Me.Button解析読込)
        Me.Controls.Add(Me.TextBox1)
        Me.Name = "Form1"
        Me.Text = "Form1"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Button解析読込 As System.Windows.Forms.Button
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents Buttonセット As System.Windows.Forms.Button
    Friend WithEvents Button保存 As System.Windows.Forms.Button
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents Button読込 As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents Button送る As System.Windows.Forms.Button
End Class
