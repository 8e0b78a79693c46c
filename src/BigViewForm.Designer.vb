<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BigViewForm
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
        Me.components = New System.ComponentModel.Container
        Me.ImageView = New System.Windows.Forms.PictureBox
        Me.ContextMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.OriginalSizeItem = New System.Windows.Forms.ToolStripMenuItem
        Me.LargeViewItem = New System.Windows.Forms.ToolStripMenuItem
        Me.InfoItem = New System.Windows.Forms.ToolStripMenuItem
        Me.QualityMenu = New System.Windows.Forms.ToolStripMenuItem
        Me.QualityNormalItem = New System.Windows.Forms.ToolStripMenuItem
        Me.QualityMosaicItem = New System.Windows.Forms.ToolStripMenuItem
        Me.QualityLowItem = New System.Windows.Forms.ToolStripMenuItem
        Me.QualityHighItem = New System.Windows.Forms.ToolStripMenuItem
        Me.QualityZoomUpItem = New System.Windows.Forms.ToolStripMenuItem
        Me.QualityZoomUp2Item = New System.Windows.Forms.ToolStripMenuItem
        Me.QualityZoomDownItem = New System.Windows.Forms.ToolStripMenuItem
        Me.QualityZoomDown2Item = New System.Windows.Forms.ToolStripMenuItem
        Me.FrameLessItem = New System.Windows.Forms.ToolStripMenuItem
        Me.PauseButton = New System.Windows.Forms.Button
        Me.RefreshTimer = New System.Windows.Forms.Timer(Me.components)
        Me.SpeedTrackBar = New System.Windows.Forms.TrackBar
        Me.SkipFramesCheck = New System.Windows.Forms.CheckBox
        Me.InfoPanel = New System.Windows.Forms.Panel
        CType(Me.ImageView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenu.SuspendLayout()
        CType(Me.SpeedTrackBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.InfoPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'ImageView
        '
        Me.ImageView.ContextMenuStrip = Me.ContextMenu
        Me.ImageView.Location = New System.Drawing.Point(0, 0)
        Me.ImageView.Name = "PictureBoxBigCG"
        Me.ImageView.Size = New System.Drawing.Size(232, 152)
        Me.ImageView.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.ImageView.TabIndex = 0
        Me.ImageView.TabStop = False
        '
        'ContextMenu
        '
        Me.ContextMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OriginalSizeItem, Me.LargeViewItem, Me.InfoItem, Me.QualityMenu, Me.FrameLessItem})
        Me.ContextMenu.Name = "ContextMenuStrip1"
        Me.ContextMenu.Size = New System.Drawing.Size(161, 136)
        '
        'OriginalSizeItem
        '
        Me.OriginalSizeItem.Name = "元型サイズ表示ToolStripMenuItem"
        Me.OriginalSizeItem.Size = New System.Drawing.Size(160, 22)
        Me.OriginalSizeItem.Text = "元型サイズ表示"
        '
        'LargeViewItem
        '
        Me.LargeViewItem.Name = "大きく表示ToolStripMenuItem"
        Me.LargeViewItem.Size = New System.Drawing.Size(160, 22)
        Me.LargeViewItem.Text = "大きく表示"
        '
        'InfoItem
        '
        Me.InfoItem.Name = "情報表示ToolStripMenuItem"
        Me.InfoItem.Size = New System.Drawing.Size(160, 22)
        Me.InfoItem.Text = "情報表示"
        '
        'QualityMenu
        '
        Me.QualityMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.QualityNormalItem, Me.QualityMosaicItem, Me.QualityLowItem, Me.QualityHighItem, Me.QualityZoomUpItem, Me.QualityZoomUp2Item, Me.QualityZoomDownItem, Me.QualityZoomDown2Item})
        Me.QualityMenu.Name = "表示品質ToolStripMenuItem"
        Me.QualityMenu.Size = New System.Drawing.Size(160, 22)
        Me.QualityMenu.Text = "表示品質"
        '
        'QualityNormalItem
        '
        Me.QualityNormalItem.Name = "品質_通常ToolStripMenuItem"
        Me.QualityNormalItem.Size = New System.Drawing.Size(155, 22)
        Me.QualityNormalItem.Text = "通常"
        '
        'QualityMosaicItem
        '
        Me.QualityMosaicItem.Name = "品質_モザイクToolStripMenuItem"
        Me.QualityMosaicItem.Size = New System.Drawing.Size(155, 22)
        Me.QualityMosaicItem.Text = "モザイク"
        '
        'QualityLowItem
        '
        Me.QualityLowItem.Name = "品質_低品質ToolStripMenuItem"
        Me.QualityLowItem.Size = New System.Drawing.Size(155, 22)
        Me.QualityLowItem.Text = "低品質"
        '
        'QualityHighItem
        '
        Me.QualityHighItem.Name = "品質_高品質ToolStripMenuItem"
        Me.QualityHighItem.Size = New System.Drawing.Size(155, 22)
        Me.QualityHighItem.Text = "高品質"
        '
        'QualityZoomUpItem
        '
        Me.QualityZoomUpItem.Name = "品質_拡大用高品質1ToolStripMenuItem"
        Me.QualityZoomUpItem.Size = New System.Drawing.Size(155, 22)
        Me.QualityZoomUpItem.Text = "拡大用高品質1"
        '
        'QualityZoomUp2Item
        '
        Me.QualityZoomUp2Item.Name = "品質_拡大用高品質2ToolStripMenuItem"
        Me.QualityZoomUp2Item.Size = New System.Drawing.Size(155, 22)
        Me.QualityZoomUp2Item.Text = "拡大用高品質2"
        '
        'QualityZoomDownItem
        '
        Me.QualityZoomDownItem.Name = "品質_縮小用高品質1ToolStripMenuItem"
        Me.QualityZoomDownItem.Size = New System.Drawing.Size(155, 22)
        Me.QualityZoomDownItem.Text = "縮小用高品質1"
        '
        'QualityZoomDown2Item
        '
        Me.QualityZoomDown2Item.Name = "品質_縮小用高品質2ToolStripMenuItem"
        Me.QualityZoomDown2Item.Size = New System.Drawing.Size(155, 22)
        Me.QualityZoomDown2Item.Text = "縮小用高品質2"
        '
        'FrameLessItem
        '
        Me.FrameLessItem.Name = "枠なし表示ToolStripMenuItem"
        Me.FrameLessItem.Size = New System.Drawing.Size(160, 22)
        Me.FrameLessItem.Text = "枠なし表示"
        Me.FrameLessItem.Visible = False
        '
        'PauseButton
        '
        Me.PauseButton.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.PauseButton.Location = New System.Drawing.Point(64, 56)
        Me.PauseButton.Name = "Button一時停止"
        Me.PauseButton.Size = New System.Drawing.Size(112, 56)
        Me.PauseButton.TabIndex = 1
        Me.PauseButton.Text = "停止"
        Me.PauseButton.UseVisualStyleBackColor = True
        Me.PauseButton.Visible = False
        '
        'RefreshTimer
        '
        Me.RefreshTimer.Interval = 120
        '
        'SpeedTrackBar
        '
        Me.SpeedTrackBar.LargeChange = 25
        Me.SpeedTrackBar.Location = New System.Drawing.Point(0, 0)
        Me.SpeedTrackBar.Maximum = 100
        Me.SpeedTrackBar.Minimum = -100
        Me.SpeedTrackBar.Name = "TrackBar1"
        Me.SpeedTrackBar.Size = New System.Drawing.Size(136, 45)
        Me.SpeedTrackBar.TabIndex = 2
        Me.SpeedTrackBar.TickFrequency = 50
        '
        'SkipFramesCheck
        '
        Me.SkipFramesCheck.AutoSize = True
        Me.SkipFramesCheck.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.SkipFramesCheck.Location = New System.Drawing.Point(8, 40)
        Me.SkipFramesCheck.Name = "CheckBoxフレーム間引きF"
        Me.SkipFramesCheck.Size = New System.Drawing.Size(120, 20)
        Me.SkipFramesCheck.TabIndex = 3
        Me.SkipFramesCheck.Text = "フレーム間引き"
        Me.SkipFramesCheck.UseVisualStyleBackColor = True
        '
        'InfoPanel
        '
        Me.InfoPanel.Controls.Add(Me.SkipFramesCheck)
        Me.InfoPanel.Controls.Add(Me.SpeedTrackBar)
        Me.InfoPanel.Location = New System.Drawing.Point(168, 232)
        Me.InfoPanel.Name = "Panel1"
        Me.InfoPanel.Size = New System.Drawing.Size(136, 64)
        Me.InfoPanel.TabIndex = 4
        Me.InfoPanel.Visible = False
        '
        'BigViewForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(304, 296)
        Me.Controls.Add(Me.PauseButton)
        Me.Controls.Add(Me.InfoPanel)
        Me.Controls.Add(Me.ImageView)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(64, 64)
        Me.Name = "FormBig"
        Me.Opacity = 0.01
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "FormBig"
        Me.TopMost = True
        Me.WindowState = System.Windows.Forms.FormWindowState.Minimized
        CType(Me.ImageView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenu.ResumeLayout(False)
        CType(Me.SpeedTrackBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.InfoPanel.ResumeLayout(False)
        Me.InfoPanel.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ImageView As System.Windows.Forms.PictureBox
    Friend WithEvents ContextMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents OriginalSizeItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents InfoItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PauseButton As System.Windows.Forms.Button
    Friend WithEvents RefreshTimer As System.Windows.Forms.Timer
    Friend WithEvents SpeedTrackBar As System.Windows.Forms.TrackBar
    Friend WithEvents SkipFramesCheck As System.Windows.Forms.CheckBox
    Friend WithEvents InfoPanel As System.Windows.Forms.Panel
    Friend WithEvents LargeViewItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents QualityMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents QualityNormalItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents QualityMosaicItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents QualityLowItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents QualityHighItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents QualityZoomUpItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents QualityZoomUp2Item As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents QualityZoomDownItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents QualityZoomDown2Item As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FrameLessItem As System.Windows.Forms.ToolStripMenuItem
End Class
