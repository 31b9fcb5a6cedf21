<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BigImageForm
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
        Me.BigPictureBox = New System.Windows.Forms.PictureBox()
        Me.ContextMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.OriginalSizeMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BigDisplayItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.InfoMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CorrectionMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TopMostMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.QualityMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NormalQualityItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MosaicQualityItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LowQualityItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HighQualityItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EnlargeHq1Item = New System.Windows.Forms.ToolStripMenuItem()
        Me.EnlargeHq2Item = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShrinkHq1Item = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShrinkHq2Item = New System.Windows.Forms.ToolStripMenuItem()
        Me.BigTimer = New System.Windows.Forms.Timer(Me.components)
        CType(Me.BigPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenu.SuspendLayout()
        Me.SuspendLayout()
        '
        'BigPictureBox
        '
        Me.BigPictureBox.ContextMenuStrip = Me.ContextMenu
        Me.BigPictureBox.Location = New System.Drawing.Point(0, 0)
        Me.BigPictureBox.Name = "PictureBoxBigCG"
        Me.BigPictureBox.Size = New System.Drawing.Size(232, 152)
        Me.BigPictureBox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.BigPictureBox.TabIndex = 0
        Me.BigPictureBox.TabStop = False
        '
        'ContextMenu
        '
        Me.ContextMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OriginalSizeMenuItem, Me.BigDisplayItem, Me.InfoMenuItem, Me.CorrectionMenuItem, Me.TopMostMenuItem, Me.QualityMenuItem})
        Me.ContextMenu.Name = "ContextMenuStrip1"
        Me.ContextMenu.Size = New System.Drawing.Size(161, 158)
        '
        'OriginalSizeMenuItem
        '
        Me.OriginalSizeMenuItem.Name = "元型サイズ表示ToolStripMenuItem"
        Me.OriginalSizeMenuItem.Size = New System.Drawing.Size(160, 22)
        Me.OriginalSizeMenuItem.Text = "元型サイズ表示"
        '
        'BigDisplayItem
        '
        Me.BigDisplayItem.Name = "大きく表示ToolStripMenuItem"
        Me.BigDisplayItem.Size = New System.Drawing.Size(160, 22)
        Me.BigDisplayItem.Text = "大きく表示"
        '
        'InfoMenuItem
        '
        Me.InfoMenuItem.Name = "情報表示ToolStripMenuItem"
        Me.InfoMenuItem.Size = New System.Drawing.Size(160, 22)
        Me.InfoMenuItem.Text = "情報表示"
        '
        'CorrectionMenuItem
        '
        Me.CorrectionMenuItem.Name = "補正かけるToolStripMenuItem"
        Me.CorrectionMenuItem.Size = New System.Drawing.Size(160, 22)
        Me.CorrectionMenuItem.Text = "補正かける"
        Me.CorrectionMenuItem.Visible = False
        '
        'TopMostMenuItem
        '
        Me.TopMostMenuItem.Checked = True
        Me.TopMostMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.TopMostMenuItem.DoubleClickEnabled = True
        Me.TopMostMenuItem.Name = "最前面に表示ToolStripMenuItem"
        Me.TopMostMenuItem.Size = New System.Drawing.Size(160, 22)
        Me.TopMostMenuItem.Text = "最前面に表示"
        '
        'QualityMenuItem
        '
        Me.QualityMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NormalQualityItem, Me.MosaicQualityItem, Me.LowQualityItem, Me.HighQualityItem, Me.EnlargeHq1Item, Me.EnlargeHq2Item, Me.ShrinkHq1Item, Me.ShrinkHq2Item})
        Me.QualityMenuItem.Name = "表示品質ToolStripMenuItem"
        Me.QualityMenuItem.Size = New System.Drawing.Size(160, 22)
        Me.QualityMenuItem.Text = "表示品質"
        '
        'NormalQualityItem
        '
        Me.NormalQualityItem.Name = "品質_通常ToolStripMenuItem"
        Me.NormalQualityItem.Size = New System.Drawing.Size(155, 22)
        Me.NormalQualityItem.Text = "通常"
        '
        'MosaicQualityItem
        '
        Me.MosaicQualityItem.Name = "品質_モザイクToolStripMenuItem"
        Me.MosaicQualityItem.Size = New System.Drawing.Size(155, 22)
        Me.MosaicQualityItem.Text = "モザイク"
        '
        'LowQualityItem
        '
        Me.LowQualityItem.Name = "品質_低品質ToolStripMenuItem"
        Me.LowQualityItem.Size = New System.Drawing.Size(155, 22)
        Me.LowQualityItem.Text = "低品質"
        '
        'HighQualityItem
        '
        Me.HighQualityItem.Name = "品質_高品質ToolStripMenuItem"
        Me.HighQualityItem.Size = New System.Drawing.Size(155, 22)
        Me.HighQualityItem.Text = "高品質"
        '
        'EnlargeHq1Item
        '
        Me.EnlargeHq1Item.Name = "品質_拡大用高品質1ToolStripMenuItem"
        Me.EnlargeHq1Item.Size = New System.Drawing.Size(155, 22)
        Me.EnlargeHq1Item.Text = "拡大用高品質1"
        '
        'EnlargeHq2Item
        '
        Me.EnlargeHq2Item.Name = "品質_拡大用高品質2ToolStripMenuItem"
        Me.EnlargeHq2Item.Size = New System.Drawing.Size(155, 22)
        Me.EnlargeHq2Item.Text = "拡大用高品質2"
        '
        'ShrinkHq1Item
        '
        Me.ShrinkHq1Item.Name = "品質_縮小用高品質1ToolStripMenuItem"
        Me.ShrinkHq1Item.Size = New System.Drawing.Size(155, 22)
        Me.ShrinkHq1Item.Text = "縮小用高品質1"
        '
        'ShrinkHq2Item
        '
        Me.ShrinkHq2Item.Name = "品質_縮小用高品質2ToolStripMenuItem"
        Me.ShrinkHq2Item.Size = New System.Drawing.Size(155, 22)
        Me.ShrinkHq2Item.Text = "縮小用高品質2"
        '
        'BigTimer
        '
        Me.BigTimer.Interval = 120
        '
        'BigImageForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(304, 211)
        Me.Controls.Add(Me.BigPictureBox)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(64, 64)
        Me.Name = "FormBig"
        Me.Opacity = 0.01R
        Me.ShowInTaskbar = False
        Me.Text = "FormBig"
        CType(Me.BigPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenu.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents BigPictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents ContextMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents OriginalSizeMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents InfoMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BigTimer As System.Windows.Forms.Timer
    Friend WithEvents CorrectionMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TopMostMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents QualityMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NormalQualityItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MosaicQualityItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LowQualityItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HighQualityItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EnlargeHq1Item As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EnlargeHq2Item As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShrinkHq1Item As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShrinkHq2Item As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BigDisplayItem As System.Windows.Forms.ToolStripMenuItem
End Class
