<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SoundTestForm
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
        Me.SoundWorker = New System.ComponentModel.BackgroundWorker()
        Me.TestButton = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'SoundWorker
        '
        '
        'TestButton
        '
        Me.TestButton.Location = New System.Drawing.Point(240, 232)
        Me.TestButton.Name = "Button試験"
        Me.TestButton.Size = New System.Drawing.Size(80, 40)
        Me.TestButton.TabIndex = 0
        Me.TestButton.Text = "試験"
        Me.TestButton.UseVisualStyleBackColor = True
        '
        'FormSound
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(109, 0)
        Me.ControlBox = False
        Me.Controls.Add(Me.TestButton)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormSound"
        Me.Opacity = 0.01R
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Asound"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SoundWorker As System.ComponentModel.BackgroundWorker
    Friend WithEvents TestButton As System.Windows.Forms.Button
End Class
