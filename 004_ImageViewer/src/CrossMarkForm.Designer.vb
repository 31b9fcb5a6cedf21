<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CrossMarkForm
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
        Me.Mark = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'Mark
        '
        Me.Mark.BackColor = System.Drawing.Color.Blue
        Me.Mark.Font = New System.Drawing.Font("MS UI Gothic", 30.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Mark.ForeColor = System.Drawing.Color.Yellow
        Me.Mark.Location = New System.Drawing.Point(72, 64)
        Me.Mark.Name = "Labelバツ"
        Me.Mark.Size = New System.Drawing.Size(40, 40)
        Me.Mark.TabIndex = 0
        Me.Mark.Text = "△"
        Me.Mark.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'CrossMarkForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Red
        Me.ClientSize = New System.Drawing.Size(40, 40)
        Me.ControlBox = False
        Me.Controls.Add(Me.Mark)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Formバツ"
        Me.Opacity = 0.1
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "△"
        Me.TopMost = True
        Me.TransparencyKey = System.Drawing.Color.Green
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Mark As System.Windows.Forms.Label
End Class
