<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ScreenDummyForm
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
        Me.LeftLabel = New System.Windows.Forms.Label
        Me.RightLabel = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'LeftLabel
        '
        Me.LeftLabel.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LeftLabel.Location = New System.Drawing.Point(8, 8)
        Me.LeftLabel.Name = "Label1"
        Me.LeftLabel.Size = New System.Drawing.Size(264, 368)
        Me.LeftLabel.TabIndex = 0
        Me.LeftLabel.Text = "Label1"
        '
        'RightLabel
        '
        Me.RightLabel.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.RightLabel.Location = New System.Drawing.Point(272, 8)
        Me.RightLabel.Name = "Label2"
        Me.RightLabel.Size = New System.Drawing.Size(264, 368)
        Me.RightLabel.TabIndex = 1
        Me.RightLabel.Text = "Label2"
        '
        'ScreenDummyForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(573, 391)
        Me.Controls.Add(Me.RightLabel)
        Me.Controls.Add(Me.LeftLabel)
        Me.Name = "Form仮表示文字ScreenDummy"
        Me.Text = "Form仮表示文字ScreenDummy"
        Me.TopMost = True
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LeftLabel As System.Windows.Forms.Label
    Friend WithEvents RightLabel As System.Windows.Forms.Label
End Class
