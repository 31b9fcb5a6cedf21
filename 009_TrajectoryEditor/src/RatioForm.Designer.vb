<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RatioForm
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

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.RatioUpDown = New System.Windows.Forms.NumericUpDown()
        Me.BeforeLabel = New System.Windows.Forms.Label()
        Me.AfterLabel = New System.Windows.Forms.Label()
        Me.RunButton = New System.Windows.Forms.Button()
        Me.CancelButton = New System.Windows.Forms.Button()
        CType(Me.RatioUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'NumericUpDown1
        '
        Me.RatioUpDown.DecimalPlaces = 2
        Me.RatioUpDown.Font = New System.Drawing.Font("MS UI Gothic", 20.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.RatioUpDown.Increment = New Decimal(New Integer() {5, 0, 0, 131072})
        Me.RatioUpDown.Location = New System.Drawing.Point(8, 8)
        Me.RatioUpDown.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.RatioUpDown.Name = "NumericUpDown1"
        Me.RatioUpDown.Size = New System.Drawing.Size(88, 34)
        Me.RatioUpDown.TabIndex = 0
        Me.RatioUpDown.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.RatioUpDown.Value = New Decimal(New Integer() {12, 0, 0, 65536})
        '
        'Label実行前
        '
        Me.BeforeLabel.AutoSize = True
        Me.BeforeLabel.Location = New System.Drawing.Point(8, 56)
        Me.BeforeLabel.Name = "Label実行前"
        Me.BeforeLabel.Size = New System.Drawing.Size(29, 108)
        Me.BeforeLabel.TabIndex = 1
        Me.BeforeLabel.Text = "現在" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "1" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "2" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "3" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "4"
        '
        'Label実行後
        '
        Me.AfterLabel.AutoSize = True
        Me.AfterLabel.Location = New System.Drawing.Point(136, 56)
        Me.AfterLabel.Name = "Label実行後"
        Me.AfterLabel.Size = New System.Drawing.Size(41, 12)
        Me.AfterLabel.TabIndex = 2
        Me.AfterLabel.Text = "実行後"
        '
        'Button実行
        '
        Me.RunButton.Location = New System.Drawing.Point(104, 8)
        Me.RunButton.Name = "Button実行"
        Me.RunButton.Size = New System.Drawing.Size(80, 32)
        Me.RunButton.TabIndex = 14
        Me.RunButton.Text = "実行"
        Me.RunButton.UseVisualStyleBackColor = True
        '
        'Buttonキャンセル
        '
        Me.CancelButton.Location = New System.Drawing.Point(192, 8)
        Me.CancelButton.Name = "Buttonキャンセル"
        Me.CancelButton.Size = New System.Drawing.Size(80, 32)
        Me.CancelButton.TabIndex = 15
        Me.CancelButton.Text = "キャンセル"
        Me.CancelButton.UseVisualStyleBackColor = True
        '
        'Form比率変更
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(284, 169)
        Me.Controls.Add(Me.CancelButton)
        Me.Controls.Add(Me.RunButton)
        Me.Controls.Add(Me.AfterLabel)
        Me.Controls.Add(Me.BeforeLabel)
        Me.Controls.Add(Me.RatioUpDown)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form比率変更"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Form比率変更"
        CType(Me.RatioUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents RatioUpDown As System.Windows.Forms.NumericUpDown
    Friend WithEvents BeforeLabel As System.Windows.Forms.Label
    Friend WithEvents AfterLabel As System.Windows.Forms.Label
    Friend WithEvents RunButton As System.Windows.Forms.Button
    Friend Shadows WithEvents CancelButton As System.Windows.Forms.Button
End Class
