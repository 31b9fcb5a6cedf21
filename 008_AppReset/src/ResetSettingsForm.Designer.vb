<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ResetSettingsForm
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ResetSettingsForm))
        Me.ResetTimer = New System.Windows.Forms.Timer(Me.components)
        Me.SemiTransparentShortcutCheck = New System.Windows.Forms.CheckBox()
        Me.SampleShortcutCheck = New System.Windows.Forms.CheckBox()
        Me.OptionRemoveCheck = New System.Windows.Forms.CheckBox()
        Me.SampleShortcut4Check = New System.Windows.Forms.CheckBox()
        Me.SphericalShortcutCheck = New System.Windows.Forms.CheckBox()
        Me.TrailFolderCheck = New System.Windows.Forms.CheckBox()
        Me.MaskFolderCheck = New System.Windows.Forms.CheckBox()
        Me.StartUpFolderCheck = New System.Windows.Forms.CheckBox()
        Me.SendToFolderCheck = New System.Windows.Forms.CheckBox()
        Me.ScreenSaverCheck = New System.Windows.Forms.CheckBox()
        Me.DeleteAllCheck = New System.Windows.Forms.CheckBox()
        Me.Item12Check = New System.Windows.Forms.CheckBox()
        Me.Item13Check = New System.Windows.Forms.CheckBox()
        Me.Item14Check = New System.Windows.Forms.CheckBox()
        Me.Item15Check = New System.Windows.Forms.CheckBox()
        Me.Item16Check = New System.Windows.Forms.CheckBox()
        Me.Item17Check = New System.Windows.Forms.CheckBox()
        Me.Item18Check = New System.Windows.Forms.CheckBox()
        Me.ResetButton = New System.Windows.Forms.Button()
        Me.ExitButton = New System.Windows.Forms.Button()
        Me.OptionsPanel = New System.Windows.Forms.Panel()
        Me.SettingsFolderCheck = New System.Windows.Forms.CheckBox()
        Me.SettingsFileCheck = New System.Windows.Forms.CheckBox()
        Me.VerifyInfoCheck = New System.Windows.Forms.CheckBox()
        Me.InfoLabel = New System.Windows.Forms.Label()
        Me.OptionsPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'ResetTimer
        '
        Me.ResetTimer.Interval = 5000
        '
        'SemiTransparentShortcutCheck
        '
        Me.SemiTransparentShortcutCheck.AutoSize = True
        Me.SemiTransparentShortcutCheck.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.SemiTransparentShortcutCheck.Location = New System.Drawing.Point(16, 8)
        Me.SemiTransparentShortcutCheck.Name = "CheckBox1_半透明短切削除"
        Me.SemiTransparentShortcutCheck.Size = New System.Drawing.Size(168, 24)
        Me.SemiTransparentShortcutCheck.TabIndex = 1
        Me.SemiTransparentShortcutCheck.Text = "半透明短切削除"
        Me.SemiTransparentShortcutCheck.UseVisualStyleBackColor = True
        '
        'SampleShortcutCheck
        '
        Me.SampleShortcutCheck.AutoSize = True
        Me.SampleShortcutCheck.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.SampleShortcutCheck.Location = New System.Drawing.Point(656, 144)
        Me.SampleShortcutCheck.Name = "CheckBox2_Sample短切削除"
        Me.SampleShortcutCheck.Size = New System.Drawing.Size(175, 24)
        Me.SampleShortcutCheck.TabIndex = 2
        Me.SampleShortcutCheck.Text = "_Sample短切削除"
        Me.SampleShortcutCheck.UseVisualStyleBackColor = True
        '
        'OptionRemoveCheck
        '
        Me.OptionRemoveCheck.AutoSize = True
        Me.OptionRemoveCheck.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.OptionRemoveCheck.Location = New System.Drawing.Point(16, 40)
        Me.OptionRemoveCheck.Name = "CheckBox3_半オプション消去"
        Me.OptionRemoveCheck.Size = New System.Drawing.Size(159, 24)
        Me.OptionRemoveCheck.TabIndex = 3
        Me.OptionRemoveCheck.Text = "半オプション削除"
        Me.OptionRemoveCheck.UseVisualStyleBackColor = True
        '
        'SampleShortcut4Check
        '
        Me.SampleShortcut4Check.AutoSize = True
        Me.SampleShortcut4Check.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.SampleShortcut4Check.Location = New System.Drawing.Point(16, 72)
        Me.SampleShortcut4Check.Name = "CheckBox4_Sample短切削除"
        Me.SampleShortcut4Check.Size = New System.Drawing.Size(170, 24)
        Me.SampleShortcut4Check.TabIndex = 4
        Me.SampleShortcut4Check.Text = "サンプル短切削除"
        Me.SampleShortcut4Check.UseVisualStyleBackColor = True
        '
        'SphericalShortcutCheck
        '
        Me.SphericalShortcutCheck.AutoSize = True
        Me.SphericalShortcutCheck.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.SphericalShortcutCheck.Location = New System.Drawing.Point(16, 104)
        Me.SphericalShortcutCheck.Name = "CheckBox5_Sample球状短切削除"
        Me.SphericalShortcutCheck.Size = New System.Drawing.Size(148, 24)
        Me.SphericalShortcutCheck.TabIndex = 5
        Me.SphericalShortcutCheck.Text = "球状短切削除"
        Me.SphericalShortcutCheck.UseVisualStyleBackColor = True
        '
        'TrailFolderCheck
        '
        Me.TrailFolderCheck.AutoSize = True
        Me.TrailFolderCheck.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TrailFolderCheck.Location = New System.Drawing.Point(224, 8)
        Me.TrailFolderCheck.Name = "CheckBox6_軌跡Folda_MyPicture消去"
        Me.TrailFolderCheck.Size = New System.Drawing.Size(165, 24)
        Me.TrailFolderCheck.TabIndex = 6
        Me.TrailFolderCheck.Text = "軌跡フォルダ削除"
        Me.TrailFolderCheck.UseVisualStyleBackColor = True
        '
        'MaskFolderCheck
        '
        Me.MaskFolderCheck.AutoSize = True
        Me.MaskFolderCheck.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.MaskFolderCheck.Location = New System.Drawing.Point(224, 40)
        Me.MaskFolderCheck.Name = "CheckBox_型マスクFolda_MyPicture消去"
        Me.MaskFolderCheck.Size = New System.Drawing.Size(189, 24)
        Me.MaskFolderCheck.TabIndex = 7
        Me.MaskFolderCheck.Text = "型マスクフォルダ削除"
        Me.MaskFolderCheck.UseVisualStyleBackColor = True
        '
        'StartUpFolderCheck
        '
        Me.StartUpFolderCheck.AutoSize = True
        Me.StartUpFolderCheck.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.StartUpFolderCheck.Location = New System.Drawing.Point(224, 72)
        Me.StartUpFolderCheck.Name = "CheckBox8_StartUpFoldaから削除"
        Me.StartUpFolderCheck.Size = New System.Drawing.Size(154, 24)
        Me.StartUpFolderCheck.TabIndex = 8
        Me.StartUpFolderCheck.Text = "StartUp内削除"
        Me.StartUpFolderCheck.UseVisualStyleBackColor = True
        '
        'SendToFolderCheck
        '
        Me.SendToFolderCheck.AutoSize = True
        Me.SendToFolderCheck.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.SendToFolderCheck.Location = New System.Drawing.Point(224, 104)
        Me.SendToFolderCheck.Name = "CheckBox9_SendTopFoldaから削除"
        Me.SendToFolderCheck.Size = New System.Drawing.Size(162, 24)
        Me.SendToFolderCheck.TabIndex = 9
        Me.SendToFolderCheck.Text = "SendToから削除"
        Me.SendToFolderCheck.UseVisualStyleBackColor = True
        '
        'ScreenSaverCheck
        '
        Me.ScreenSaverCheck.AutoSize = True
        Me.ScreenSaverCheck.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ScreenSaverCheck.Location = New System.Drawing.Point(16, 168)
        Me.ScreenSaverCheck.Name = "CheckBox10_スクリーンセーバーName"
        Me.ScreenSaverCheck.Size = New System.Drawing.Size(205, 24)
        Me.ScreenSaverCheck.TabIndex = 10
        Me.ScreenSaverCheck.Text = "スクリーンセーバー削除"
        Me.ScreenSaverCheck.UseVisualStyleBackColor = True
        '
        'DeleteAllCheck
        '
        Me.DeleteAllCheck.AutoSize = True
        Me.DeleteAllCheck.Font = New System.Drawing.Font("MS UI Gothic", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.DeleteAllCheck.ForeColor = System.Drawing.Color.Red
        Me.DeleteAllCheck.Location = New System.Drawing.Point(24, 224)
        Me.DeleteAllCheck.Name = "CheckBox全部削除"
        Me.DeleteAllCheck.Size = New System.Drawing.Size(173, 28)
        Me.DeleteAllCheck.TabIndex = 11
        Me.DeleteAllCheck.Text = "項目全部削除"
        Me.DeleteAllCheck.UseVisualStyleBackColor = True
        '
        'Item12Check
        '
        Me.Item12Check.AutoSize = True
        Me.Item12Check.Location = New System.Drawing.Point(656, 24)
        Me.Item12Check.Name = "CheckBox12"
        Me.Item12Check.Size = New System.Drawing.Size(88, 16)
        Me.Item12Check.TabIndex = 12
        Me.Item12Check.Text = "CheckBox12"
        Me.Item12Check.UseVisualStyleBackColor = True
        '
        'Item13Check
        '
        Me.Item13Check.AutoSize = True
        Me.Item13Check.Location = New System.Drawing.Point(656, 40)
        Me.Item13Check.Name = "CheckBox13"
        Me.Item13Check.Size = New System.Drawing.Size(88, 16)
        Me.Item13Check.TabIndex = 13
        Me.Item13Check.Text = "CheckBox13"
        Me.Item13Check.UseVisualStyleBackColor = True
        '
        'Item14Check
        '
        Me.Item14Check.AutoSize = True
        Me.Item14Check.Location = New System.Drawing.Point(656, 56)
        Me.Item14Check.Name = "CheckBox14"
        Me.Item14Check.Size = New System.Drawing.Size(88, 16)
        Me.Item14Check.TabIndex = 14
        Me.Item14Check.Text = "CheckBox14"
        Me.Item14Check.UseVisualStyleBackColor = True
        '
        'Item15Check
        '
        Me.Item15Check.AutoSize = True
        Me.Item15Check.Location = New System.Drawing.Point(656, 72)
        Me.Item15Check.Name = "CheckBox15"
        Me.Item15Check.Size = New System.Drawing.Size(88, 16)
        Me.Item15Check.TabIndex = 15
        Me.Item15Check.Text = "CheckBox15"
        Me.Item15Check.UseVisualStyleBackColor = True
        '
        'Item16Check
        '
        Me.Item16Check.AutoSize = True
        Me.Item16Check.Location = New System.Drawing.Point(656, 88)
        Me.Item16Check.Name = "CheckBox16"
        Me.Item16Check.Size = New System.Drawing.Size(88, 16)
        Me.Item16Check.TabIndex = 12
        Me.Item16Check.Text = "CheckBox12"
        Me.Item16Check.UseVisualStyleBackColor = True
        '
        'Item17Check
        '
        Me.Item17Check.AutoSize = True
        Me.Item17Check.Location = New System.Drawing.Point(656, 104)
        Me.Item17Check.Name = "CheckBox17"
        Me.Item17Check.Size = New System.Drawing.Size(88, 16)
        Me.Item17Check.TabIndex = 13
        Me.Item17Check.Text = "CheckBox13"
        Me.Item17Check.UseVisualStyleBackColor = True
        '
        'Item18Check
        '
        Me.Item18Check.AutoSize = True
        Me.Item18Check.Location = New System.Drawing.Point(656, 120)
        Me.Item18Check.Name = "CheckBox18"
        Me.Item18Check.Size = New System.Drawing.Size(88, 16)
        Me.Item18Check.TabIndex = 15
        Me.Item18Check.Text = "CheckBox15"
        Me.Item18Check.UseVisualStyleBackColor = True
        '
        'ResetButton
        '
        Me.ResetButton.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ResetButton.ForeColor = System.Drawing.Color.Red
        Me.ResetButton.Location = New System.Drawing.Point(192, 216)
        Me.ResetButton.Name = "Buttonリセット実行"
        Me.ResetButton.Size = New System.Drawing.Size(128, 48)
        Me.ResetButton.TabIndex = 16
        Me.ResetButton.Text = "リセット実行"
        Me.ResetButton.UseVisualStyleBackColor = True
        '
        'ExitButton
        '
        Me.ExitButton.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ExitButton.ForeColor = System.Drawing.Color.Blue
        Me.ExitButton.Location = New System.Drawing.Point(328, 216)
        Me.ExitButton.Name = "Button未実行終了"
        Me.ExitButton.Size = New System.Drawing.Size(128, 48)
        Me.ExitButton.TabIndex = 17
        Me.ExitButton.Text = "未実行終了"
        Me.ExitButton.UseVisualStyleBackColor = True
        '
        'OptionsPanel
        '
        Me.OptionsPanel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.OptionsPanel.Controls.Add(Me.SettingsFolderCheck)
        Me.OptionsPanel.Controls.Add(Me.SettingsFileCheck)
        Me.OptionsPanel.Controls.Add(Me.VerifyInfoCheck)
        Me.OptionsPanel.Controls.Add(Me.SemiTransparentShortcutCheck)
        Me.OptionsPanel.Controls.Add(Me.OptionRemoveCheck)
        Me.OptionsPanel.Controls.Add(Me.SampleShortcut4Check)
        Me.OptionsPanel.Controls.Add(Me.SphericalShortcutCheck)
        Me.OptionsPanel.Controls.Add(Me.MaskFolderCheck)
        Me.OptionsPanel.Controls.Add(Me.TrailFolderCheck)
        Me.OptionsPanel.Controls.Add(Me.StartUpFolderCheck)
        Me.OptionsPanel.Controls.Add(Me.SendToFolderCheck)
        Me.OptionsPanel.Controls.Add(Me.ScreenSaverCheck)
        Me.OptionsPanel.Location = New System.Drawing.Point(8, 8)
        Me.OptionsPanel.Name = "Panel1"
        Me.OptionsPanel.Size = New System.Drawing.Size(448, 200)
        Me.OptionsPanel.TabIndex = 18
        '
        'SettingsFolderCheck
        '
        Me.SettingsFolderCheck.AutoSize = True
        Me.SettingsFolderCheck.Checked = True
        Me.SettingsFolderCheck.CheckState = System.Windows.Forms.CheckState.Checked
        Me.SettingsFolderCheck.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.SettingsFolderCheck.Location = New System.Drawing.Point(224, 136)
        Me.SettingsFolderCheck.Name = "CheckBox12保存設定フォルダ全削除"
        Me.SettingsFolderCheck.Size = New System.Drawing.Size(225, 24)
        Me.SettingsFolderCheck.TabIndex = 13
        Me.SettingsFolderCheck.Text = "保存設定フォルダ全削除"
        Me.SettingsFolderCheck.UseVisualStyleBackColor = True
        '
        'SettingsFileCheck
        '
        Me.SettingsFileCheck.AutoSize = True
        Me.SettingsFileCheck.Checked = True
        Me.SettingsFileCheck.CheckState = System.Windows.Forms.CheckState.Checked
        Me.SettingsFileCheck.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.SettingsFileCheck.Location = New System.Drawing.Point(224, 168)
        Me.SettingsFileCheck.Name = "CheckBox11保存設定削除"
        Me.SettingsFileCheck.Size = New System.Drawing.Size(148, 24)
        Me.SettingsFileCheck.TabIndex = 12
        Me.SettingsFileCheck.Text = "保存設定削除"
        Me.SettingsFileCheck.UseVisualStyleBackColor = True
        '
        'VerifyInfoCheck
        '
        Me.VerifyInfoCheck.AutoSize = True
        Me.VerifyInfoCheck.Checked = True
        Me.VerifyInfoCheck.CheckState = System.Windows.Forms.CheckState.Checked
        Me.VerifyInfoCheck.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.VerifyInfoCheck.Location = New System.Drawing.Point(16, 136)
        Me.VerifyInfoCheck.Name = "CheckBox1動作確認情報削除"
        Me.VerifyInfoCheck.Size = New System.Drawing.Size(188, 24)
        Me.VerifyInfoCheck.TabIndex = 11
        Me.VerifyInfoCheck.Text = "動作確認情報削除"
        Me.VerifyInfoCheck.UseVisualStyleBackColor = True
        '
        'InfoLabel
        '
        Me.InfoLabel.AutoSize = True
        Me.InfoLabel.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.InfoLabel.Location = New System.Drawing.Point(8, 272)
        Me.InfoLabel.Name = "Label1"
        Me.InfoLabel.Size = New System.Drawing.Size(384, 48)
        Me.InfoLabel.TabIndex = 19
        Me.InfoLabel.Text = "実行前に必ず半透明Viewerに関する全てのEXEを終了し、" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "関係のあるフォルダとファイルを全て閉じて下さい" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "そうしな" & _
    "いと削除が不完全なままでで終了します"
        '
        'ResetSettingsForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(470, 330)
        Me.Controls.Add(Me.InfoLabel)
        Me.Controls.Add(Me.OptionsPanel)
        Me.Controls.Add(Me.ExitButton)
        Me.Controls.Add(Me.ResetButton)
        Me.Controls.Add(Me.Item18Check)
        Me.Controls.Add(Me.Item15Check)
        Me.Controls.Add(Me.Item17Check)
        Me.Controls.Add(Me.Item14Check)
        Me.Controls.Add(Me.Item16Check)
        Me.Controls.Add(Me.Item13Check)
        Me.Controls.Add(Me.DeleteAllCheck)
        Me.Controls.Add(Me.Item12Check)
        Me.Controls.Add(Me.SampleShortcutCheck)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form1"
        Me.Text = "設定リセット"
        Me.OptionsPanel.ResumeLayout(False)
        Me.OptionsPanel.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ResetTimer As System.Windows.Forms.Timer
    Friend WithEvents SemiTransparentShortcutCheck As System.Windows.Forms.CheckBox
    Friend WithEvents SampleShortcutCheck As System.Windows.Forms.CheckBox
    Friend WithEvents OptionRemoveCheck As System.Windows.Forms.CheckBox
    Friend WithEvents SampleShortcut4Check As System.Windows.Forms.CheckBox
    Friend WithEvents SphericalShortcutCheck As System.Windows.Forms.CheckBox
    Friend WithEvents TrailFolderCheck As System.Windows.Forms.CheckBox
    Friend WithEvents MaskFolderCheck As System.Windows.Forms.CheckBox
    Friend WithEvents StartUpFolderCheck As System.Windows.Forms.CheckBox
    Friend WithEvents SendToFolderCheck As System.Windows.Forms.CheckBox
    Friend WithEvents ScreenSaverCheck As System.Windows.Forms.CheckBox
    Friend WithEvents DeleteAllCheck As System.Windows.Forms.CheckBox
    Friend WithEvents Item12Check As System.Windows.Forms.CheckBox
    Friend WithEvents Item13Check As System.Windows.Forms.CheckBox
    Friend WithEvents Item14Check As System.Windows.Forms.CheckBox
    Friend WithEvents Item15Check As System.Windows.Forms.CheckBox
    Friend WithEvents Item16Check As System.Windows.Forms.CheckBox
    Friend WithEvents Item17Check As System.Windows.Forms.CheckBox
    Friend WithEvents Item18Check As System.Windows.Forms.CheckBox
    Friend WithEvents ResetButton As System.Windows.Forms.Button
    Friend WithEvents ExitButton As System.Windows.Forms.Button
    Friend WithEvents OptionsPanel As System.Windows.Forms.Panel
    Friend WithEvents VerifyInfoCheck As System.Windows.Forms.CheckBox
    Friend WithEvents SettingsFileCheck As System.Windows.Forms.CheckBox
    Friend WithEvents SettingsFolderCheck As System.Windows.Forms.CheckBox
    Friend WithEvents InfoLabel As System.Windows.Forms.Label

End Class
