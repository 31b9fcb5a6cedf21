<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ControlPanelForm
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
        Me.PictureBox縮小 = New System.Windows.Forms.PictureBox()
        Me.Button何 = New System.Windows.Forms.Button()
        Me.Buttonヘルプ = New System.Windows.Forms.Button()
        Me.Button円 = New System.Windows.Forms.Button()
        Me.Button進む = New System.Windows.Forms.Button()
        Me.Label濃く薄く = New System.Windows.Forms.Label()
        Me.Button戻る = New System.Windows.Forms.Button()
        Me.Button小 = New System.Windows.Forms.Button()
        Me.Button大 = New System.Windows.Forms.Button()
        Me.Buttonバツ = New System.Windows.Forms.Button()
        Me.Button中心 = New System.Windows.Forms.Button()
        Me.Button元型 = New System.Windows.Forms.Button()
        Me.Button右 = New System.Windows.Forms.Button()
        Me.Button左 = New System.Windows.Forms.Button()
        Me.Button下 = New System.Windows.Forms.Button()
        Me.Button上 = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Buttonチョット下 = New System.Windows.Forms.Button()
        Me.Buttonチョット上 = New System.Windows.Forms.Button()
        Me.Buttonかなり下 = New System.Windows.Forms.Button()
        Me.Buttonかなり上 = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel普通 = New System.Windows.Forms.Panel()
        Me.Panel3数値入力 = New System.Windows.Forms.Panel()
        Me.RadioButton半透明 = New System.Windows.Forms.RadioButton()
        Me.RadioButton不透明 = New System.Windows.Forms.RadioButton()
        Me.Button下矢印 = New System.Windows.Forms.Button()
        Me.Button濃く薄く = New System.Windows.Forms.Button()
        Me.Button微サイズ = New System.Windows.Forms.Button()
        Me.Button1通常に戻す = New System.Windows.Forms.Button()
        Me.Label座標表示 = New System.Windows.Forms.Label()
        Me.Button上矢印 = New System.Windows.Forms.Button()
        Me.Button左矢印 = New System.Windows.Forms.Button()
        Me.Button右矢印 = New System.Windows.Forms.Button()
        Me.NumericUpDownYsize = New System.Windows.Forms.NumericUpDown()
        Me.NumericUpDownXsize = New System.Windows.Forms.NumericUpDown()
        Me.Button角度 = New System.Windows.Forms.Button()
        Me.Label100濃く薄く = New System.Windows.Forms.Label()
        Me.Label角度 = New System.Windows.Forms.Label()
        CType(Me.PictureBox縮小, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.Panel普通.SuspendLayout()
        Me.Panel3数値入力.SuspendLayout()
        CType(Me.NumericUpDownYsize, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDownXsize, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PictureBox縮小
        '
        Me.PictureBox縮小.Location = New System.Drawing.Point(0, 192)
        Me.PictureBox縮小.Margin = New System.Windows.Forms.Padding(6, 5, 6, 5)
        Me.PictureBox縮小.Name = "PictureBox縮小"
        Me.PictureBox縮小.Size = New System.Drawing.Size(147, 134)
        Me.PictureBox縮小.TabIndex = 31
        Me.PictureBox縮小.TabStop = False
        '
        'Button何
        '
        Me.Button何.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button何.Location = New System.Drawing.Point(0, 0)
        Me.Button何.Margin = New System.Windows.Forms.Padding(6, 5, 6, 5)
        Me.Button何.Name = "Button何"
        Me.Button何.Size = New System.Drawing.Size(44, 40)
        Me.Button何.TabIndex = 30
        Me.Button何.Text = "何"
        Me.Button何.UseVisualStyleBackColor = True
        '
        'Buttonヘルプ
        '
        Me.Buttonヘルプ.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Buttonヘルプ.Location = New System.Drawing.Point(0, 80)
        Me.Buttonヘルプ.Margin = New System.Windows.Forms.Padding(6, 5, 6, 5)
        Me.Buttonヘルプ.Name = "Buttonヘルプ"
        Me.Buttonヘルプ.Size = New System.Drawing.Size(44, 40)
        Me.Buttonヘルプ.TabIndex = 29
        Me.Buttonヘルプ.Text = "？"
        Me.Buttonヘルプ.UseVisualStyleBackColor = True
        '
        'Button円
        '
        Me.Button円.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button円.Location = New System.Drawing.Point(88, 0)
        Me.Button円.Margin = New System.Windows.Forms.Padding(6, 5, 6, 5)
        Me.Button円.Name = "Button円"
        Me.Button円.Size = New System.Drawing.Size(44, 40)
        Me.Button円.TabIndex = 28
        Me.Button円.Text = "〇"
        Me.Button円.UseVisualStyleBackColor = True
        '
        'Button進む
        '
        Me.Button進む.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button進む.Location = New System.Drawing.Point(132, 120)
        Me.Button進む.Margin = New System.Windows.Forms.Padding(6, 5, 6, 5)
        Me.Button進む.Name = "Button進む"
        Me.Button進む.Size = New System.Drawing.Size(44, 40)
        Me.Button進む.TabIndex = 27
        Me.Button進む.Text = "＞"
        Me.Button進む.UseVisualStyleBackColor = True
        '
        'Label濃く薄く
        '
        Me.Label濃く薄く.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label濃く薄く.Font = New System.Drawing.Font("MS UI Gothic", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label濃く薄く.Location = New System.Drawing.Point(133, 40)
        Me.Label濃く薄く.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.Label濃く薄く.Name = "Label濃く薄く"
        Me.Label濃く薄く.Size = New System.Drawing.Size(42, 78)
        Me.Label濃く薄く.TabIndex = 26
        Me.Label濃く薄く.Text = "濃く" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "薄く"
        Me.Label濃く薄く.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Button戻る
        '
        Me.Button戻る.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button戻る.Location = New System.Drawing.Point(88, 120)
        Me.Button戻る.Margin = New System.Windows.Forms.Padding(6, 5, 6, 5)
        Me.Button戻る.Name = "Button戻る"
        Me.Button戻る.Size = New System.Drawing.Size(44, 40)
        Me.Button戻る.TabIndex = 25
        Me.Button戻る.Text = "＜"
        Me.Button戻る.UseVisualStyleBackColor = True
        '
        'Button小
        '
        Me.Button小.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button小.Location = New System.Drawing.Point(0, 120)
        Me.Button小.Margin = New System.Windows.Forms.Padding(6, 5, 6, 5)
        Me.Button小.Name = "Button小"
        Me.Button小.Size = New System.Drawing.Size(44, 40)
        Me.Button小.TabIndex = 24
        Me.Button小.Text = "小"
        Me.Button小.UseVisualStyleBackColor = True
        '
        'Button大
        '
        Me.Button大.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button大.Location = New System.Drawing.Point(44, 120)
        Me.Button大.Margin = New System.Windows.Forms.Padding(6, 5, 6, 5)
        Me.Button大.Name = "Button大"
        Me.Button大.Size = New System.Drawing.Size(44, 40)
        Me.Button大.TabIndex = 23
        Me.Button大.Text = "大"
        Me.Button大.UseVisualStyleBackColor = True
        '
        'Buttonバツ
        '
        Me.Buttonバツ.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Buttonバツ.Location = New System.Drawing.Point(132, 0)
        Me.Buttonバツ.Margin = New System.Windows.Forms.Padding(6, 5, 6, 5)
        Me.Buttonバツ.Name = "Buttonバツ"
        Me.Buttonバツ.Size = New System.Drawing.Size(44, 40)
        Me.Buttonバツ.TabIndex = 22
        Me.Buttonバツ.Text = "微"
        Me.Buttonバツ.UseVisualStyleBackColor = True
        '
        'Button中心
        '
        Me.Button中心.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button中心.Location = New System.Drawing.Point(44, 40)
        Me.Button中心.Margin = New System.Windows.Forms.Padding(6, 5, 6, 5)
        Me.Button中心.Name = "Button中心"
        Me.Button中心.Size = New System.Drawing.Size(44, 40)
        Me.Button中心.TabIndex = 21
        Me.Button中心.Text = "↑" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "←　　　→" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "↓"
        Me.Button中心.UseVisualStyleBackColor = True
        '
        'Button元型
        '
        Me.Button元型.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button元型.Location = New System.Drawing.Point(88, 80)
        Me.Button元型.Margin = New System.Windows.Forms.Padding(6, 5, 6, 5)
        Me.Button元型.Name = "Button元型"
        Me.Button元型.Size = New System.Drawing.Size(44, 40)
        Me.Button元型.TabIndex = 20
        Me.Button元型.Text = "元型"
        Me.Button元型.UseVisualStyleBackColor = True
        '
        'Button右
        '
        Me.Button右.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button右.Location = New System.Drawing.Point(88, 40)
        Me.Button右.Margin = New System.Windows.Forms.Padding(6, 5, 6, 5)
        Me.Button右.Name = "Button右"
        Me.Button右.Size = New System.Drawing.Size(44, 40)
        Me.Button右.TabIndex = 19
        Me.Button右.Text = "右"
        Me.Button右.UseVisualStyleBackColor = True
        '
        'Button左
        '
        Me.Button左.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button左.Location = New System.Drawing.Point(0, 40)
        Me.Button左.Margin = New System.Windows.Forms.Padding(6, 5, 6, 5)
        Me.Button左.Name = "Button左"
        Me.Button左.Size = New System.Drawing.Size(44, 40)
        Me.Button左.TabIndex = 18
        Me.Button左.Text = "左"
        Me.Button左.UseVisualStyleBackColor = True
        '
        'Button下
        '
        Me.Button下.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button下.Location = New System.Drawing.Point(44, 80)
        Me.Button下.Margin = New System.Windows.Forms.Padding(6, 5, 6, 5)
        Me.Button下.Name = "Button下"
        Me.Button下.Size = New System.Drawing.Size(44, 40)
        Me.Button下.TabIndex = 17
        Me.Button下.Text = "下"
        Me.Button下.UseVisualStyleBackColor = True
        '
        'Button上
        '
        Me.Button上.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button上.Location = New System.Drawing.Point(44, 0)
        Me.Button上.Margin = New System.Windows.Forms.Padding(6, 5, 6, 5)
        Me.Button上.Name = "Button上"
        Me.Button上.Size = New System.Drawing.Size(44, 40)
        Me.Button上.TabIndex = 16
        Me.Button上.Text = "上"
        Me.Button上.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(176, 306)
        Me.Label1.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(64, 20)
        Me.Label1.TabIndex = 32
        Me.Label1.Text = "Label1"
        Me.Label1.Visible = False
        '
        'Buttonチョット下
        '
        Me.Buttonチョット下.Font = New System.Drawing.Font("MS UI Gothic", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Buttonチョット下.Location = New System.Drawing.Point(66, 60)
        Me.Buttonチョット下.Margin = New System.Windows.Forms.Padding(6, 5, 6, 5)
        Me.Buttonチョット下.Name = "Buttonチョット下"
        Me.Buttonチョット下.Size = New System.Drawing.Size(66, 60)
        Me.Buttonチョット下.TabIndex = 55
        Me.Buttonチョット下.Text = "↓"
        Me.Buttonチョット下.UseVisualStyleBackColor = True
        '
        'Buttonチョット上
        '
        Me.Buttonチョット上.Font = New System.Drawing.Font("MS UI Gothic", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Buttonチョット上.Location = New System.Drawing.Point(64, 0)
        Me.Buttonチョット上.Margin = New System.Windows.Forms.Padding(6, 5, 6, 5)
        Me.Buttonチョット上.Name = "Buttonチョット上"
        Me.Buttonチョット上.Size = New System.Drawing.Size(66, 60)
        Me.Buttonチョット上.TabIndex = 54
        Me.Buttonチョット上.Text = "↑▲"
        Me.Buttonチョット上.UseVisualStyleBackColor = True
        '
        'Buttonかなり下
        '
        Me.Buttonかなり下.Font = New System.Drawing.Font("MS UI Gothic", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Buttonかなり下.Location = New System.Drawing.Point(0, 60)
        Me.Buttonかなり下.Margin = New System.Windows.Forms.Padding(6, 5, 6, 5)
        Me.Buttonかなり下.Name = "Buttonかなり下"
        Me.Buttonかなり下.Size = New System.Drawing.Size(66, 60)
        Me.Buttonかなり下.TabIndex = 53
        Me.Buttonかなり下.Text = "↓↓"
        Me.Buttonかなり下.UseVisualStyleBackColor = True
        '
        'Buttonかなり上
        '
        Me.Buttonかなり上.Font = New System.Drawing.Font("MS UI Gothic", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Buttonかなり上.Location = New System.Drawing.Point(0, 0)
        Me.Buttonかなり上.Margin = New System.Windows.Forms.Padding(6, 5, 6, 5)
        Me.Buttonかなり上.Name = "Buttonかなり上"
        Me.Buttonかなり上.Size = New System.Drawing.Size(66, 60)
        Me.Buttonかなり上.TabIndex = 52
        Me.Buttonかなり上.Text = "↑↑"
        Me.Buttonかなり上.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Yellow
        Me.Panel1.Controls.Add(Me.Buttonチョット下)
        Me.Panel1.Controls.Add(Me.Buttonかなり上)
        Me.Panel1.Controls.Add(Me.Buttonチョット上)
        Me.Panel1.Controls.Add(Me.Buttonかなり下)
        Me.Panel1.Location = New System.Drawing.Point(280, 192)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(6, 5, 6, 5)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(132, 120)
        Me.Panel1.TabIndex = 56
        '
        'Panel普通
        '
        Me.Panel普通.Controls.Add(Me.Button元型)
        Me.Panel普通.Controls.Add(Me.Button上)
        Me.Panel普通.Controls.Add(Me.Button下)
        Me.Panel普通.Controls.Add(Me.Button何)
        Me.Panel普通.Controls.Add(Me.Button左)
        Me.Panel普通.Controls.Add(Me.Buttonヘルプ)
        Me.Panel普通.Controls.Add(Me.Button右)
        Me.Panel普通.Controls.Add(Me.Button円)
        Me.Panel普通.Controls.Add(Me.Button中心)
        Me.Panel普通.Controls.Add(Me.Button進む)
        Me.Panel普通.Controls.Add(Me.Buttonバツ)
        Me.Panel普通.Controls.Add(Me.Label濃く薄く)
        Me.Panel普通.Controls.Add(Me.Button大)
        Me.Panel普通.Controls.Add(Me.Button戻る)
        Me.Panel普通.Controls.Add(Me.Button小)
        Me.Panel普通.Location = New System.Drawing.Point(0, 0)
        Me.Panel普通.Margin = New System.Windows.Forms.Padding(2, 1, 2, 1)
        Me.Panel普通.Name = "Panel普通"
        Me.Panel普通.Size = New System.Drawing.Size(204, 186)
        Me.Panel普通.TabIndex = 57
        '
        'Panel3数値入力
        '
        Me.Panel3数値入力.Controls.Add(Me.Label角度)
        Me.Panel3数値入力.Controls.Add(Me.Button角度)
        Me.Panel3数値入力.Controls.Add(Me.RadioButton半透明)
        Me.Panel3数値入力.Controls.Add(Me.RadioButton不透明)
        Me.Panel3数値入力.Controls.Add(Me.Button下矢印)
        Me.Panel3数値入力.Controls.Add(Me.Label100濃く薄く)
        Me.Panel3数値入力.Controls.Add(Me.Button濃く薄く)
        Me.Panel3数値入力.Controls.Add(Me.Button微サイズ)
        Me.Panel3数値入力.Controls.Add(Me.Button1通常に戻す)
        Me.Panel3数値入力.Controls.Add(Me.Label座標表示)
        Me.Panel3数値入力.Controls.Add(Me.Button上矢印)
        Me.Panel3数値入力.Controls.Add(Me.Button左矢印)
        Me.Panel3数値入力.Controls.Add(Me.Button右矢印)
        Me.Panel3数値入力.Location = New System.Drawing.Point(208, 0)
        Me.Panel3数値入力.Margin = New System.Windows.Forms.Padding(2, 1, 2, 1)
        Me.Panel3数値入力.Name = "Panel3数値入力"
        Me.Panel3数値入力.Size = New System.Drawing.Size(204, 186)
        Me.Panel3数値入力.TabIndex = 58
        '
        'RadioButton半透明
        '
        Me.RadioButton半透明.AutoSize = True
        Me.RadioButton半透明.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.RadioButton半透明.Location = New System.Drawing.Point(8, 112)
        Me.RadioButton半透明.Name = "RadioButton半透明"
        Me.RadioButton半透明.Size = New System.Drawing.Size(59, 16)
        Me.RadioButton半透明.TabIndex = 14
        Me.RadioButton半透明.TabStop = True
        Me.RadioButton半透明.Text = "半透明"
        Me.RadioButton半透明.UseVisualStyleBackColor = True
        '
        'RadioButton不透明
        '
        Me.RadioButton不透明.AutoSize = True
        Me.RadioButton不透明.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.RadioButton不透明.Location = New System.Drawing.Point(8, 94)
        Me.RadioButton不透明.Name = "RadioButton不透明"
        Me.RadioButton不透明.Size = New System.Drawing.Size(59, 16)
        Me.RadioButton不透明.TabIndex = 13
        Me.RadioButton不透明.TabStop = True
        Me.RadioButton不透明.Text = "不透明"
        Me.RadioButton不透明.UseVisualStyleBackColor = True
        '
        'Button下矢印
        '
        Me.Button下矢印.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button下矢印.Location = New System.Drawing.Point(72, 87)
        Me.Button下矢印.Margin = New System.Windows.Forms.Padding(2, 1, 2, 1)
        Me.Button下矢印.Name = "Button下矢印"
        Me.Button下矢印.Size = New System.Drawing.Size(32, 48)
        Me.Button下矢印.TabIndex = 4
        Me.Button下矢印.Text = "－" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "＋" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "↓"
        Me.Button下矢印.UseVisualStyleBackColor = True
        '
        'Button濃く薄く
        '
        Me.Button濃く薄く.Font = New System.Drawing.Font("MS UI Gothic", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button濃く薄く.Location = New System.Drawing.Point(8, 2)
        Me.Button濃く薄く.Name = "Button濃く薄く"
        Me.Button濃く薄く.Size = New System.Drawing.Size(56, 32)
        Me.Button濃く薄く.TabIndex = 11
        Me.Button濃く薄く.Text = "－薄濃＋"
        Me.Button濃く薄く.UseVisualStyleBackColor = True
        '
        'Button微サイズ
        '
        Me.Button微サイズ.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button微サイズ.Location = New System.Drawing.Point(72, 55)
        Me.Button微サイズ.Name = "Button微サイズ"
        Me.Button微サイズ.Size = New System.Drawing.Size(32, 32)
        Me.Button微サイズ.TabIndex = 10
        Me.Button微サイズ.Text = "±1"
        Me.Button微サイズ.UseVisualStyleBackColor = True
        '
        'Button1通常に戻す
        '
        Me.Button1通常に戻す.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button1通常に戻す.Location = New System.Drawing.Point(110, 2)
        Me.Button1通常に戻す.Margin = New System.Windows.Forms.Padding(6, 5, 6, 5)
        Me.Button1通常に戻す.Name = "Button1通常に戻す"
        Me.Button1通常に戻す.Size = New System.Drawing.Size(48, 46)
        Me.Button1通常に戻す.TabIndex = 9
        Me.Button1通常に戻す.Text = "簡易へ"
        Me.Button1通常に戻す.UseVisualStyleBackColor = True
        '
        'Label座標表示
        '
        Me.Label座標表示.AutoSize = True
        Me.Label座標表示.Font = New System.Drawing.Font("ＭＳ 明朝", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label座標表示.Location = New System.Drawing.Point(7, 134)
        Me.Label座標表示.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label座標表示.Name = "Label座標表示"
        Me.Label座標表示.Size = New System.Drawing.Size(101, 24)
        Me.Label座標表示.TabIndex = 8
        Me.Label座標表示.Text = "X座標 1000～1280" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Y座標 1000～1080"
        '
        'Button上矢印
        '
        Me.Button上矢印.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button上矢印.Location = New System.Drawing.Point(72, 7)
        Me.Button上矢印.Margin = New System.Windows.Forms.Padding(2, 1, 2, 1)
        Me.Button上矢印.Name = "Button上矢印"
        Me.Button上矢印.Size = New System.Drawing.Size(32, 48)
        Me.Button上矢印.TabIndex = 5
        Me.Button上矢印.Text = "↑" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "＋" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "－"
        Me.Button上矢印.UseVisualStyleBackColor = True
        '
        'Button左矢印
        '
        Me.Button左矢印.Font = New System.Drawing.Font("MS UI Gothic", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button左矢印.Location = New System.Drawing.Point(24, 55)
        Me.Button左矢印.Margin = New System.Windows.Forms.Padding(2, 1, 2, 1)
        Me.Button左矢印.Name = "Button左矢印"
        Me.Button左矢印.Size = New System.Drawing.Size(49, 32)
        Me.Button左矢印.TabIndex = 3
        Me.Button左矢印.Text = "←＋－"
        Me.Button左矢印.UseVisualStyleBackColor = True
        '
        'Button右矢印
        '
        Me.Button右矢印.Font = New System.Drawing.Font("MS UI Gothic", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button右矢印.Location = New System.Drawing.Point(104, 56)
        Me.Button右矢印.Margin = New System.Windows.Forms.Padding(2, 1, 2, 1)
        Me.Button右矢印.Name = "Button右矢印"
        Me.Button右矢印.Size = New System.Drawing.Size(49, 32)
        Me.Button右矢印.TabIndex = 2
        Me.Button右矢印.Text = "－＋→"
        Me.Button右矢印.UseVisualStyleBackColor = True
        '
        'NumericUpDownYsize
        '
        Me.NumericUpDownYsize.Font = New System.Drawing.Font("MS UI Gothic", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.NumericUpDownYsize.Increment = New Decimal(New Integer() {100, 0, 0, 0})
        Me.NumericUpDownYsize.Location = New System.Drawing.Point(216, 216)
        Me.NumericUpDownYsize.Margin = New System.Windows.Forms.Padding(2, 1, 2, 1)
        Me.NumericUpDownYsize.Maximum = New Decimal(New Integer() {800, 0, 0, 0})
        Me.NumericUpDownYsize.Name = "NumericUpDownYsize"
        Me.NumericUpDownYsize.Size = New System.Drawing.Size(64, 22)
        Me.NumericUpDownYsize.TabIndex = 1
        Me.NumericUpDownYsize.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NumericUpDownYsize.Value = New Decimal(New Integer() {800, 0, 0, 0})
        '
        'NumericUpDownXsize
        '
        Me.NumericUpDownXsize.Font = New System.Drawing.Font("MS UI Gothic", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.NumericUpDownXsize.Increment = New Decimal(New Integer() {100, 0, 0, 0})
        Me.NumericUpDownXsize.Location = New System.Drawing.Point(216, 192)
        Me.NumericUpDownXsize.Margin = New System.Windows.Forms.Padding(2, 1, 2, 1)
        Me.NumericUpDownXsize.Maximum = New Decimal(New Integer() {1280, 0, 0, 0})
        Me.NumericUpDownXsize.Name = "NumericUpDownXsize"
        Me.NumericUpDownXsize.Size = New System.Drawing.Size(64, 22)
        Me.NumericUpDownXsize.TabIndex = 0
        Me.NumericUpDownXsize.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NumericUpDownXsize.Value = New Decimal(New Integer() {1280, 0, 0, 0})
        '
        'Button角度
        '
        Me.Button角度.Font = New System.Drawing.Font("MS UI Gothic", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button角度.Location = New System.Drawing.Point(104, 88)
        Me.Button角度.Name = "Button角度"
        Me.Button角度.Size = New System.Drawing.Size(48, 32)
        Me.Button角度.TabIndex = 15
        Me.Button角度.Text = "－角＋"
        Me.Button角度.UseVisualStyleBackColor = True
        '
        'Label100濃く薄く
        '
        Me.Label100濃く薄く.AutoSize = True
        Me.Label100濃く薄く.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label100濃く薄く.Location = New System.Drawing.Point(8, 40)
        Me.Label100濃く薄く.Name = "Label100濃く薄く"
        Me.Label100濃く薄く.Size = New System.Drawing.Size(26, 12)
        Me.Label100濃く薄く.TabIndex = 12
        Me.Label100濃く薄く.Text = "???%"
        '
        'Label角度
        '
        Me.Label角度.AutoSize = True
        Me.Label角度.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label角度.Location = New System.Drawing.Point(104, 120)
        Me.Label角度.Name = "Label角度"
        Me.Label角度.Size = New System.Drawing.Size(26, 12)
        Me.Label角度.TabIndex = 59
        Me.Label角度.Text = "???%"
        '
        'Form操作ボタン
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(11.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(431, 357)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Panel3数値入力)
        Me.Controls.Add(Me.Panel普通)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.PictureBox縮小)
        Me.Controls.Add(Me.NumericUpDownXsize)
        Me.Controls.Add(Me.NumericUpDownYsize)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Margin = New System.Windows.Forms.Padding(6, 5, 6, 5)
        Me.MaximizeBox = False
        Me.Name = "Form操作ボタン"
        Me.Opacity = 0.01R
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.TopMost = True
        CType(Me.PictureBox縮小, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel普通.ResumeLayout(False)
        Me.Panel3数値入力.ResumeLayout(False)
        Me.Panel3数値入力.PerformLayout()
        CType(Me.NumericUpDownYsize, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDownXsize, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PictureBox縮小 As System.Windows.Forms.PictureBox
    Friend WithEvents Button何 As System.Windows.Forms.Button
    Friend WithEvents Buttonヘルプ As System.Windows.Forms.Button
    Friend WithEvents Button円 As System.Windows.Forms.Button
    Friend WithEvents Button進む As System.Windows.Forms.Button
    Friend WithEvents Label濃く薄く As System.Windows.Forms.Label
    Friend WithEvents Button戻る As System.Windows.Forms.Button
    Friend WithEvents Button小 As System.Windows.Forms.Button
    Friend WithEvents Button大 As System.Windows.Forms.Button
    Friend WithEvents Buttonバツ As System.Windows.Forms.Button
    Friend WithEvents Button中心 As System.Windows.Forms.Button
    Friend WithEvents Button元型 As System.Windows.Forms.Button
    Friend WithEvents Button右 As System.Windows.Forms.Button
    Friend WithEvents Button左 As System.Windows.Forms.Button
    Friend WithEvents Button下 As System.Windows.Forms.Button
    Friend WithEvents Button上 As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Buttonチョット下 As System.Windows.Forms.Button
    Friend WithEvents Buttonチョット上 As System.Windows.Forms.Button
    Friend WithEvents Buttonかなり下 As System.Windows.Forms.Button
    Friend WithEvents Buttonかなり上 As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel普通 As System.Windows.Forms.Panel
    Friend WithEvents Panel3数値入力 As System.Windows.Forms.Panel
    Friend WithEvents Button左矢印 As System.Windows.Forms.Button
    Friend WithEvents Button右矢印 As System.Windows.Forms.Button
    Friend WithEvents NumericUpDownYsize As System.Windows.Forms.NumericUpDown
    Friend WithEvents NumericUpDownXsize As System.Windows.Forms.NumericUpDown
    Friend WithEvents Button上矢印 As System.Windows.Forms.Button
    Friend WithEvents Button下矢印 As System.Windows.Forms.Button
    Friend WithEvents Label座標表示 As System.Windows.Forms.Label
    Friend WithEvents Button1通常に戻す As System.Windows.Forms.Button
    Friend WithEvents Button微サイズ As System.Windows.Forms.Button
    Friend WithEvents Button濃く薄く As System.Windows.Forms.Button
    Friend WithEvents RadioButton半透明 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton不透明 As System.Windows.Forms.RadioButton
    Friend WithEvents Label角度 As System.Windows.Forms.Label
    Friend WithEvents Button角度 As System.Windows.Forms.Button
    Friend WithEvents Label100濃く薄く As System.Windows.Forms.Label
End Class
