<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TrashRestoreForm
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
        Me.SaveButton = New System.Windows.Forms.Button
        Me.SaveFileDialog = New System.Windows.Forms.OpenFileDialog
        Me.RestoreButton = New System.Windows.Forms.Button
        Me.RestoreFileDialog = New System.Windows.Forms.OpenFileDialog
        Me.SaveFolderButton = New System.Windows.Forms.Button
        Me.FolderDialog = New System.Windows.Forms.OpenFileDialog
        Me.RestoreAllButton = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'SaveButton
        '
        Me.SaveButton.Location = New System.Drawing.Point(8, 8)
        Me.SaveButton.Name = "Button保存"
        Me.SaveButton.Size = New System.Drawing.Size(88, 48)
        Me.SaveButton.TabIndex = 0
        Me.SaveButton.Text = "保存"
        Me.SaveButton.UseVisualStyleBackColor = True
        '
        'SaveFileDialog
        '
        Me.SaveFileDialog.DereferenceLinks = False
        Me.SaveFileDialog.FileName = "OpenFileDialog1"
        '
        'RestoreButton
        '
        Me.RestoreButton.Location = New System.Drawing.Point(104, 8)
        Me.RestoreButton.Name = "Button復元"
        Me.RestoreButton.Size = New System.Drawing.Size(88, 48)
        Me.RestoreButton.TabIndex = 1
        Me.RestoreButton.Text = "復元"
        Me.RestoreButton.UseVisualStyleBackColor = True
        '
        'RestoreFileDialog
        '
        Me.RestoreFileDialog.DereferenceLinks = False
        Me.RestoreFileDialog.FileName = "OpenFileDialog2"
        '
        'SaveFolderButton
        '
        Me.SaveFolderButton.Location = New System.Drawing.Point(200, 8)
        Me.SaveFolderButton.Name = "Button保存フォルダ"
        Me.SaveFolderButton.Size = New System.Drawing.Size(88, 48)
        Me.SaveFolderButton.TabIndex = 2
        Me.SaveFolderButton.Text = "保存フォルダ"
        Me.SaveFolderButton.UseVisualStyleBackColor = True
        '
        'FolderDialog
        '
        Me.FolderDialog.DereferenceLinks = False
        Me.FolderDialog.FileName = "OpenFileDialog3"
        '
        'RestoreAllButton
        '
        Me.RestoreAllButton.Location = New System.Drawing.Point(296, 8)
        Me.RestoreAllButton.Name = "Button1全部"
        Me.RestoreAllButton.Size = New System.Drawing.Size(88, 48)
        Me.RestoreAllButton.TabIndex = 3
        Me.RestoreAllButton.Text = "全部復元"
        Me.RestoreAllButton.UseVisualStyleBackColor = True
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(394, 72)
        Me.Controls.Add(Me.RestoreAllButton)
        Me.Controls.Add(Me.SaveFolderButton)
        Me.Controls.Add(Me.RestoreButton)
        Me.Controls.Add(Me.SaveButton)
        Me.Name = "Form1"
        Me.Text = "Form1"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SaveButton As System.Windows.Forms.Button
    Friend WithEvents SaveFileDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents RestoreButton As System.Windows.Forms.Button
    Friend WithEvents RestoreFileDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents SaveFolderButton As System.Windows.Forms.Button
    Friend WithEvents FolderDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents RestoreAllButton As System.Windows.Forms.Button

End Class
