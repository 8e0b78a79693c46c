<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MainForm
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
        Me.ScreenList = New System.Windows.Forms.ComboBox
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.MainContextMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.BigViewMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AdjustFormSizeH = New System.Windows.Forms.ToolStripMenuItem
        Me.ListContextMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.SaveListItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ListTimer = New System.Windows.Forms.Timer(Me.components)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MainContextMenu.SuspendLayout()
        Me.ListContextMenu.SuspendLayout()
        Me.SuspendLayout()
        '
        'ScreenList
        '
        Me.ScreenList.Dock = System.Windows.Forms.DockStyle.Top
        Me.ScreenList.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ScreenList.Name = "ScreenList"
        Me.ScreenList.TabIndex = 0
        '
        'PictureBox1
        '
        Me.PictureBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox1.TabIndex = 1
        Me.PictureBox1.TabStop = False
        '
        'MainContextMenu
        '
        Me.MainContextMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BigViewMenuItem, Me.AdjustFormSizeH})
        Me.MainContextMenu.Name = "MainContextMenu"
        '
        'BigViewMenuItem
        '
        Me.BigViewMenuItem.CheckOnClick = True
        Me.BigViewMenuItem.Name = "BigViewMenuItem"
        Me.BigViewMenuItem.Text = "拡大表示"
        '
        'AdjustFormSizeH
        '
        Me.AdjustFormSizeH.CheckOnClick = True
        Me.AdjustFormSizeH.Name = "AdjustFormSizeH"
        Me.AdjustFormSizeH.Text = "元型サイズに合わせる"
        '
        'ListContextMenu
        '
        Me.ListContextMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SaveListItem})
        Me.ListContextMenu.Name = "ListContextMenu"
        '
        'SaveListItem
        '
        Me.SaveListItem.Name = "SaveListItem"
        Me.SaveListItem.Text = "一覧保存"
        '
        'ListTimer
        '
        Me.ListTimer.Interval = 100
        '
        'MainForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(240, 200)
        Me.ContextMenuStrip = Me.MainContextMenu
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.ScreenList)
        Me.Name = "MainForm"
        Me.Text = "メイン"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MainContextMenu.ResumeLayout(False)
        Me.ListContextMenu.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ScreenList As System.Windows.Forms.ComboBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents MainContextMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents BigViewMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AdjustFormSizeH As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ListContextMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents SaveListItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ListTimer As System.Windows.Forms.Timer
End Class
