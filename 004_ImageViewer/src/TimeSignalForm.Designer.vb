Option Strict On
Partial Public Class TimeSignalForm
	Inherits System.Windows.Forms.Form

#Region "Windows フォーム デザイナで生成されたコード "
	'Form はコンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		Try
			If Disposing Then
				If Not _Components Is Nothing Then
					_Components.Dispose()
				End If
			End If
		Finally
			MyBase.Dispose(Disposing)
		End Try
	End Sub
	'Windows フォーム デザイナで必要です。
	Private _Components As System.ComponentModel.IContainer
	Friend WithEvents Timer1 As System.Windows.Forms.Timer
	'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
	'Windows フォーム デザイナを使用して変更できます。  
	'コード エディタを使って変更しないでください。
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me._Components = New System.ComponentModel.Container
		Me.Timer1 = New System.Windows.Forms.Timer(Me._Components)
		Me.SuspendLayout()
		'
		'Timer1
		'
		Me.Timer1.Enabled = True
		'
		'Form時報
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(109, 21)
		Me.ControlBox = False
		Me.MinimizeBox = False
		Me.Name = "Form時報"
		Me.Opacity = 0.01
		Me.ShowIcon = False
		Me.ShowInTaskbar = False
		Me.Text = "時報"
		Me.ResumeLayout(False)

	End Sub
#End Region

End Class
