Imports System.ComponentModel

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DriveSelectionForm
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
        Me.DriveList = New System.Windows.Forms.CheckedListBox()
        Me.DecideButton = New System.Windows.Forms.Button()
        Me.HintLabel = New System.Windows.Forms.Label()
        Me.CancelButton = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'DriveList
        '
        Me.DriveList.Font = New System.Drawing.Font("MS UI Gothic", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.DriveList.FormattingEnabled = True
        Me.DriveList.Items.AddRange(New Object() {"1111", "2222", "C:\ ．．．～マイピクチャ\PicList\　（PicList形式 100 個）", "4444", "5555", "6666"})
        Me.DriveList.Location = New System.Drawing.Point(8, 56)
        Me.DriveList.Name = "CheckedListBox1"
        Me.DriveList.Size = New System.Drawing.Size(776, 38)
        Me.DriveList.TabIndex = 1
        '
        'DecideButton
        '
        Me.DecideButton.Font = New System.Drawing.Font("MS UI Gothic", 20.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.DecideButton.Location = New System.Drawing.Point(8, 104)
        Me.DecideButton.Name = "Buttonドライブ決定"
        Me.DecideButton.Size = New System.Drawing.Size(200, 56)
        Me.DecideButton.TabIndex = 2
        Me.DecideButton.Text = "ドライブ決定"
        Me.DecideButton.UseVisualStyleBackColor = True
        '
        'HintLabel
        '
        Me.HintLabel.AutoSize = True
        Me.HintLabel.Font = New System.Drawing.Font("MS UI Gothic", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.HintLabel.Location = New System.Drawing.Point(8, 16)
        Me.HintLabel.Name = "Label1"
        Me.HintLabel.Size = New System.Drawing.Size(421, 24)
        Me.HintLabel.TabIndex = 3
        Me.HintLabel.Text = "HDDドライブ・USBドライブを選択してください"
        '
        'CancelButton
        '
        Me.CancelButton.Font = New System.Drawing.Font("MS UI Gothic", 20.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CancelButton.Location = New System.Drawing.Point(224, 104)
        Me.CancelButton.Name = "Buttonやめる"
        Me.CancelButton.Size = New System.Drawing.Size(200, 56)
        Me.CancelButton.TabIndex = 4
        Me.CancelButton.Text = "やめる"
        Me.CancelButton.UseVisualStyleBackColor = True
        '
        'FormDrive
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(793, 172)
        Me.Controls.Add(Me.CancelButton)
        Me.Controls.Add(Me.HintLabel)
        Me.Controls.Add(Me.DecideButton)
        Me.Controls.Add(Me.DriveList)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormDrive"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "ドライブの選択"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents DriveList As System.Windows.Forms.CheckedListBox
    Friend WithEvents DecideButton As System.Windows.Forms.Button
    Friend WithEvents HintLabel As System.Windows.Forms.Label
    Friend Shadows WithEvents CancelButton As System.Windows.Forms.Button
End Class
