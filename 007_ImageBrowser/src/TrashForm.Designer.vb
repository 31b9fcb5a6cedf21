<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TrashForm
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
        Me.FolderButton = New System.Windows.Forms.Button
        Me.FolderTextBox = New System.Windows.Forms.TextBox
        Me.FileTextBox = New System.Windows.Forms.TextBox
        Me.FileDialog = New System.Windows.Forms.OpenFileDialog
        Me.SuspendLayout()
        '
        'FolderButton
        '
        Me.FolderButton.AllowDrop = True
        Me.FolderButton.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.FolderButton.Location = New System.Drawing.Point(8, 8)
        Me.FolderButton.Name = "ButtonFolda読み込み"
        Me.FolderButton.Size = New System.Drawing.Size(120, 40)
        Me.FolderButton.TabIndex = 29
        Me.FolderButton.Text = "フォルダ読み込み"
        Me.FolderButton.UseVisualStyleBackColor = False
        '
        'FolderTextBox
        '
        Me.FolderTextBox.Location = New System.Drawing.Point(0, 56)
        Me.FolderTextBox.Multiline = True
        Me.FolderTextBox.Name = "TextBoxFolda"
        Me.FolderTextBox.ReadOnly = True
        Me.FolderTextBox.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.FolderTextBox.Size = New System.Drawing.Size(800, 104)
        Me.FolderTextBox.TabIndex = 30
        '
        'FileTextBox
        '
        Me.FileTextBox.Location = New System.Drawing.Point(0, 168)
        Me.FileTextBox.Multiline = True
        Me.FileTextBox.Name = "TextBoxFile"
        Me.FileTextBox.ReadOnly = True
        Me.FileTextBox.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.FileTextBox.Size = New System.Drawing.Size(800, 104)
        Me.FileTextBox.TabIndex = 31
        '
        'FileDialog
        '
        Me.FileDialog.FileName = "OpenFileDialog1"
        '
        'Formゴミ箱もどき
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(133, 271)
        Me.Controls.Add(Me.FileTextBox)
        Me.Controls.Add(Me.FolderTextBox)
        Me.Controls.Add(Me.FolderButton)
        Me.Name = "Formゴミ箱もどき"
        Me.Text = "Form1"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents FolderButton As System.Windows.Forms.Button
    Friend WithEvents FolderTextBox As System.Windows.Forms.TextBox
    Friend WithEvents FileTextBox As System.Windows.Forms.TextBox
    Friend WithEvents FileDialog As System.Windows.Forms.OpenFileDialog


End Class
