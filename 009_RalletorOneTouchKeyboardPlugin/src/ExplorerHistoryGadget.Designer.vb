<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ExplorerHistoryGadget
    Inherits Ralletor.OneTouchKeyboard.Plugin.OneTouchGadget

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.btnGadget = New System.Windows.Forms.Button()
        Me.tipGadget = New System.Windows.Forms.ToolTip(Me.components)
        Me.GadgetContextMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.開くToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.削除ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.設定ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GadgetContextMenu.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnGadget
        '
        Me.btnGadget.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnGadget.Location = New System.Drawing.Point(0, 0)
        Me.btnGadget.Name = "btnGadget"
        Me.btnGadget.Size = New System.Drawing.Size(150, 150)
        Me.btnGadget.TabIndex = 0
        Me.btnGadget.UseVisualStyleBackColor = True
        '
        'tipGadget
        '
        Me.tipGadget.ShowAlways = True
        Me.tipGadget.UseAnimation = False
        Me.tipGadget.UseFading = False
        '
        'GadgetContextMenu
        '
        Me.GadgetContextMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.開くToolStripMenuItem, Me.ToolStripSeparator1, Me.削除ToolStripMenuItem, Me.ToolStripSeparator2, Me.設定ToolStripMenuItem})
        Me.GadgetContextMenu.Name = "GadgetContextMenu"
        Me.GadgetContextMenu.Size = New System.Drawing.Size(120, 82)
        '
        '開くToolStripMenuItem
        '
        Me.開くToolStripMenuItem.Name = "開くToolStripMenuItem"
        Me.開くToolStripMenuItem.Size = New System.Drawing.Size(119, 22)
        Me.開くToolStripMenuItem.Text = "開く(&O)"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(116, 6)
        '
        '削除ToolStripMenuItem
        '
        Me.削除ToolStripMenuItem.Image = My.Resources.Resources.Delete
        Me.削除ToolStripMenuItem.Name = "削除ToolStripMenuItem"
        Me.削除ToolStripMenuItem.Size = New System.Drawing.Size(119, 22)
        Me.削除ToolStripMenuItem.Text = "削除(&D)"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(116, 6)
        '
        '設定ToolStripMenuItem
        '
        Me.設定ToolStripMenuItem.Image = My.Resources.Resources.Setting
        Me.設定ToolStripMenuItem.Name = "設定ToolStripMenuItem"
        Me.設定ToolStripMenuItem.Size = New System.Drawing.Size(119, 22)
        Me.設定ToolStripMenuItem.Text = "設定(&S)"
        '
        'ExplorerHistoryGadget
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.ContextMenuStrip = Me.GadgetContextMenu
        Me.Controls.Add(Me.btnGadget)
        Me.Name = "ExplorerHistoryGadget"
        Me.GadgetContextMenu.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnGadget As System.Windows.Forms.Button
    Friend WithEvents tipGadget As System.Windows.Forms.ToolTip
    Friend WithEvents GadgetContextMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents 開くToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents 設定ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents 削除ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

End Class
