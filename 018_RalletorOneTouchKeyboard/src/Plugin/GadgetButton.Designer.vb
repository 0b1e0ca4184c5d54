Namespace Plugin
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class GadgetButton
    Inherits OneTouchGadget

    'Form は、コンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.GadgetContextMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.追加ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.編集ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.小ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.中ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.大ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.特大ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.ボタン名を表示ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ボタン名にパラメーターのみ表示するToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.tipGadgetButton = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnGadget = New System.Windows.Forms.Button
        Me.削除ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.GadgetContextMenu.SuspendLayout()
        Me.SuspendLayout()
        '
        'GadgetContextMenu
        '
        Me.GadgetContextMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.追加ToolStripMenuItem, Me.編集ToolStripMenuItem, Me.削除ToolStripMenuItem, Me.ToolStripSeparator1, Me.小ToolStripMenuItem, Me.中ToolStripMenuItem, Me.大ToolStripMenuItem, Me.特大ToolStripMenuItem, Me.ToolStripSeparator2, Me.ボタン名を表示ToolStripMenuItem, Me.ボタン名にパラメーターのみ表示するToolStripMenuItem})
        Me.GadgetContextMenu.Name = "GadgetContextMenu"
        Me.GadgetContextMenu.Size = New System.Drawing.Size(299, 236)
        '
        '追加ToolStripMenuItem
        '
        Me.追加ToolStripMenuItem.Image = My.Resources.Resources.Add
        Me.追加ToolStripMenuItem.Name = "追加ToolStripMenuItem"
        Me.追加ToolStripMenuItem.Size = New System.Drawing.Size(298, 22)
        Me.追加ToolStripMenuItem.Text = "追加(&A)"
        '
        '編集ToolStripMenuItem
        '
        Me.編集ToolStripMenuItem.Image = My.Resources.Resources.Edit
        Me.編集ToolStripMenuItem.Name = "編集ToolStripMenuItem"
        Me.編集ToolStripMenuItem.Size = New System.Drawing.Size(298, 22)
        Me.編集ToolStripMenuItem.Text = "編集(&E)"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(295, 6)
        '
        '小ToolStripMenuItem
        '
        Me.小ToolStripMenuItem.Name = "小ToolStripMenuItem"
        Me.小ToolStripMenuItem.Size = New System.Drawing.Size(298, 22)
        Me.小ToolStripMenuItem.Text = "小(&S)"
        '
        '中ToolStripMenuItem
        '
        Me.中ToolStripMenuItem.Name = "中ToolStripMenuItem"
        Me.中ToolStripMenuItem.Size = New System.Drawing.Size(298, 22)
        Me.中ToolStripMenuItem.Text = "中(&M)"
        '
        '大ToolStripMenuItem
        '
        Me.大ToolStripMenuItem.Name = "大ToolStripMenuItem"
        Me.大ToolStripMenuItem.Size = New System.Drawing.Size(298, 22)
        Me.大ToolStripMenuItem.Text = "大(&L)"
        '
        '特大ToolStripMenuItem
        '
        Me.特大ToolStripMenuItem.Name = "特大ToolStripMenuItem"
        Me.特大ToolStripMenuItem.Size = New System.Drawing.Size(298, 22)
        Me.特大ToolStripMenuItem.Text = "特大(&X)"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(295, 6)
        '
        'ボタン名を表示ToolStripMenuItem
        '
        Me.ボタン名を表示ToolStripMenuItem.Name = "ボタン名を表示ToolStripMenuItem"
        Me.ボタン名を表示ToolStripMenuItem.Size = New System.Drawing.Size(298, 22)
        Me.ボタン名を表示ToolStripMenuItem.Text = "ボタン名を表示(&B)"
        '
        'ボタン名にパラメーターのみ表示するToolStripMenuItem
        '
        Me.ボタン名にパラメーターのみ表示するToolStripMenuItem.Name = "ボタン名にパラメーターのみ表示するToolStripMenuItem"
        Me.ボタン名にパラメーターのみ表示するToolStripMenuItem.Size = New System.Drawing.Size(298, 22)
        Me.ボタン名にパラメーターのみ表示するToolStripMenuItem.Text = "ボタン名にパラメーターのみ表示する(&C)"
        '
        'tipGadgetButton
        '
        Me.tipGadgetButton.ShowAlways = True
        Me.tipGadgetButton.UseAnimation = False
        Me.tipGadgetButton.UseFading = False
        '
        'btnGadget
        '
        Me.btnGadget.AllowDrop = True
        Me.btnGadget.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnGadget.Location = New System.Drawing.Point(0, 0)
        Me.btnGadget.Name = "btnGadget"
        Me.btnGadget.Size = New System.Drawing.Size(150, 150)
        Me.btnGadget.TabIndex = 1
        Me.btnGadget.UseVisualStyleBackColor = True
        '
        '削除ToolStripMenuItem
        '
        Me.削除ToolStripMenuItem.Image = My.Resources.Resources.Delete
        Me.削除ToolStripMenuItem.Name = "削除ToolStripMenuItem"
        Me.削除ToolStripMenuItem.Size = New System.Drawing.Size(298, 22)
        Me.削除ToolStripMenuItem.Text = "削除"
        '
        'GadgetButton
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.ContextMenuStrip = Me.GadgetContextMenu
        Me.Controls.Add(Me.btnGadget)
        Me.Name = "GadgetButton"
        Me.GadgetContextMenu.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GadgetContextMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents 追加ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 編集ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents 小ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 中ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 大ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 特大ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ボタン名を表示ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tipGadgetButton As System.Windows.Forms.ToolTip
    Friend WithEvents ボタン名にパラメーターのみ表示するToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnGadget As System.Windows.Forms.Button
    Friend WithEvents 削除ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

End Class
End Namespace
