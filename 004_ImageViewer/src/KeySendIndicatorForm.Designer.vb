<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class KeySendIndicatorForm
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
        Me.KeyLabel = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'KeyLabel
        '
        Me.KeyLabel.AutoSize = True
        Me.KeyLabel.Font = New System.Drawing.Font("MS UI Gothic", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.KeyLabel.ForeColor = System.Drawing.Color.White
        Me.KeyLabel.Location = New System.Drawing.Point(0, 0)
        Me.KeyLabel.Name = "Label1"
        Me.KeyLabel.Size = New System.Drawing.Size(34, 33)
        Me.KeyLabel.TabIndex = 0
        Me.KeyLabel.Text = "X"
        '
        'FormSendKey用角
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Red
        Me.ClientSize = New System.Drawing.Size(32, 32)
        Me.Controls.Add(Me.KeyLabel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "FormSendKey用角"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "FormSendKey用角"
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents KeyLabel As System.Windows.Forms.Label
End Class
