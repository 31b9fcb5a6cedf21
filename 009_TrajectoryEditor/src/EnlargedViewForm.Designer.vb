<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EnlargedViewForm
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
        Me.PictureBoxLarge = New System.Windows.Forms.PictureBox()
        CType(Me.PictureBoxLarge, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PictureBoxLarge
        '
        Me.PictureBoxLarge.BackColor = System.Drawing.Color.White
        Me.PictureBoxLarge.Location = New System.Drawing.Point(0, 0)
        Me.PictureBoxLarge.Name = "PictureBox大"
        Me.PictureBoxLarge.Size = New System.Drawing.Size(216, 208)
        Me.PictureBoxLarge.TabIndex = 0
        Me.PictureBoxLarge.TabStop = False
        '
        'Form大表示
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(274, 258)
        Me.Controls.Add(Me.PictureBoxLarge)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "Form大表示"
        Me.Text = "Form大表示"
        CType(Me.PictureBoxLarge, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PictureBoxLarge As System.Windows.Forms.PictureBox
End Class
