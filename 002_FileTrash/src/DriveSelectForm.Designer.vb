<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DriveSelectForm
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
        Me.DriveList = New System.Windows.Forms.CheckedListBox()
        Me.DriveCombo = New System.Windows.Forms.ComboBox()
        Me.RefreshTimer = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'DriveList
        '
        Me.DriveList.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.DriveList.FormattingEnabled = True
        Me.DriveList.Location = New System.Drawing.Point(0, 168)
        Me.DriveList.Name = "CheckedListBox1"
        Me.DriveList.Size = New System.Drawing.Size(408, 224)
        Me.DriveList.TabIndex = 1
        '
        'DriveCombo
        '
        Me.DriveCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.DriveCombo.Font = New System.Drawing.Font("MS UI Gothic", 20.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.DriveCombo.FormattingEnabled = True
        Me.DriveCombo.Location = New System.Drawing.Point(0, 0)
        Me.DriveCombo.Name = "ComboBoxドライブ選択"
        Me.DriveCombo.Size = New System.Drawing.Size(152, 35)
        Me.DriveCombo.TabIndex = 29
        '
        'RefreshTimer
        '
        Me.RefreshTimer.Interval = 1000
        '
        'DriveSelectForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(152, 35)
        Me.Controls.Add(Me.DriveCombo)
        Me.Controls.Add(Me.DriveList)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Formドライブ選択"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "ドライブ選択"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents DriveList As System.Windows.Forms.CheckedListBox
    Friend WithEvents DriveCombo As System.Windows.Forms.ComboBox
    Friend WithEvents RefreshTimer As System.Windows.Forms.Timer
End Class
