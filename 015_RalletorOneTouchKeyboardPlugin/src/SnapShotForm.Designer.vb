<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SnapShotForm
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
        Me.SnapShotContextMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.スナップショットToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.前のスナップショットToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.次のスナップショットToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.全てのスナップショットToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.クリップボードにコピーToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.名前を付けて保存ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripSeparator()
        Me.このスナップショットを削除ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.全てのスナップショットを削除ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripSeparator()
        Me.閉じるToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SnapShotContextMenu.SuspendLayout()
        Me.SuspendLayout()
        '
        'SnapShotContextMenu
        '
        Me.SnapShotContextMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.スナップショットToolStripMenuItem, Me.前のスナップショットToolStripMenuItem, Me.次のスナップショットToolStripMenuItem, Me.全てのスナップショットToolStripMenuItem, Me.ToolStripMenuItem1, Me.クリップボードにコピーToolStripMenuItem, Me.名前を付けて保存ToolStripMenuItem, Me.ToolStripMenuItem3, Me.このスナップショットを削除ToolStripMenuItem, Me.全てのスナップショットを削除ToolStripMenuItem, Me.ToolStripMenuItem4, Me.閉じるToolStripMenuItem})
        Me.SnapShotContextMenu.Name = "SnapShotContextMenu"
        Me.SnapShotContextMenu.Size = New System.Drawing.Size(263, 242)
        '
        'スナップショットToolStripMenuItem
        '
        Me.スナップショットToolStripMenuItem.Image = My.Resources.Resources.SnapShot
        Me.スナップショットToolStripMenuItem.Name = "スナップショットToolStripMenuItem"
        Me.スナップショットToolStripMenuItem.Size = New System.Drawing.Size(262, 22)
        Me.スナップショットToolStripMenuItem.Text = "スナップショット(&S)"
        Me.スナップショットToolStripMenuItem.ToolTipText = "デスクトップのスナップショットを取得します。"
        '
        '前のスナップショットToolStripMenuItem
        '
        Me.前のスナップショットToolStripMenuItem.Image = My.Resources.Resources.PrevSnapShot
        Me.前のスナップショットToolStripMenuItem.Name = "前のスナップショットToolStripMenuItem"
        Me.前のスナップショットToolStripMenuItem.Size = New System.Drawing.Size(262, 22)
        Me.前のスナップショットToolStripMenuItem.Text = "前のスナップショット(&P)"
        '
        '次のスナップショットToolStripMenuItem
        '
        Me.次のスナップショットToolStripMenuItem.Image = My.Resources.Resources.NextSnapShot
        Me.次のスナップショットToolStripMenuItem.Name = "次のスナップショットToolStripMenuItem"
        Me.次のスナップショットToolStripMenuItem.Size = New System.Drawing.Size(262, 22)
        Me.次のスナップショットToolStripMenuItem.Text = "次のスナップショット(&N)"
        '
        '全てのスナップショットToolStripMenuItem
        '
        Me.全てのスナップショットToolStripMenuItem.Name = "全てのスナップショットToolStripMenuItem"
        Me.全てのスナップショットToolStripMenuItem.Size = New System.Drawing.Size(262, 22)
        Me.全てのスナップショットToolStripMenuItem.Text = "全てのスナップショット"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(259, 6)
        '
        'クリップボードにコピーToolStripMenuItem
        '
        Me.クリップボードにコピーToolStripMenuItem.Name = "クリップボードにコピーToolStripMenuItem"
        Me.クリップボードにコピーToolStripMenuItem.Size = New System.Drawing.Size(262, 22)
        Me.クリップボードにコピーToolStripMenuItem.Text = "クリップボードにコピー(&C)"
        '
        '名前を付けて保存ToolStripMenuItem
        '
        Me.名前を付けて保存ToolStripMenuItem.Image = My.Resources.Resources.SaveAs
        Me.名前を付けて保存ToolStripMenuItem.Name = "名前を付けて保存ToolStripMenuItem"
        Me.名前を付けて保存ToolStripMenuItem.Size = New System.Drawing.Size(262, 22)
        Me.名前を付けて保存ToolStripMenuItem.Text = "名前を付けて保存(&A)"
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(259, 6)
        '
        'このスナップショットを削除ToolStripMenuItem
        '
        Me.このスナップショットを削除ToolStripMenuItem.Image = My.Resources.Resources.DeleteCurrentSnapShot
        Me.このスナップショットを削除ToolStripMenuItem.Name = "このスナップショットを削除ToolStripMenuItem"
        Me.このスナップショットを削除ToolStripMenuItem.Size = New System.Drawing.Size(262, 22)
        Me.このスナップショットを削除ToolStripMenuItem.Text = "このスナップショットを削除(&D)"
        '
        '全てのスナップショットを削除ToolStripMenuItem
        '
        Me.全てのスナップショットを削除ToolStripMenuItem.Name = "全てのスナップショットを削除ToolStripMenuItem"
        Me.全てのスナップショットを削除ToolStripMenuItem.Size = New System.Drawing.Size(262, 22)
        Me.全てのスナップショットを削除ToolStripMenuItem.Text = "全てのスナップショットを削除(&R)"
        '
        'ToolStripMenuItem4
        '
        Me.ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        Me.ToolStripMenuItem4.Size = New System.Drawing.Size(259, 6)
        '
        '閉じるToolStripMenuItem
        '
        Me.閉じるToolStripMenuItem.Name = "閉じるToolStripMenuItem"
        Me.閉じるToolStripMenuItem.Size = New System.Drawing.Size(262, 22)
        Me.閉じるToolStripMenuItem.Text = "閉じる(&E)"
        '
        'SnapShotForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ClientSize = New System.Drawing.Size(284, 263)
        Me.ContextMenuStrip = Me.SnapShotContextMenu
        Me.ControlBox = False
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "SnapShotForm"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.SnapShotContextMenu.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SnapShotContextMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents スナップショットToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents クリップボードにコピーToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 名前を付けて保存ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents このスナップショットを削除ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 全てのスナップショットを削除ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents 閉じるToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 全てのスナップショットToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 前のスナップショットToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 次のスナップショットToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
