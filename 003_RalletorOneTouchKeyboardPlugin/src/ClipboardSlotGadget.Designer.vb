<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ClipboardSlotGadget
    Inherits Ralletor.OneTouchKeyboard.Plugin.OneTouchGadget

    'Form はコンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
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
        Me.components = New System.ComponentModel.Container()
        Me.tipSlotGadget = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnGadget = New System.Windows.Forms.Button()
        Me.GadgetContextMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.実行ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.クリップボードに設定ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.削除ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.設定ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GadgetContextMenu.SuspendLayout()
        Me.SuspendLayout()
        '
        'tipSlotGadget
        '
        Me.tipSlotGadget.ShowAlways = True
        Me.tipSlotGadget.UseAnimation = False
        Me.tipSlotGadget.UseFading = False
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
        'GadgetContextMenu
        '
        Me.GadgetContextMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.実行ToolStripMenuItem, Me.ToolStripSeparator1, Me.クリップボードに設定ToolStripMenuItem, Me.削除ToolStripMenuItem, Me.ToolStripSeparator2, Me.設定ToolStripMenuItem})
        Me.GadgetContextMenu.Name = "GadgetContextMenu"
        Me.GadgetContextMenu.Size = New System.Drawing.Size(215, 126)
        '
        '実行ToolStripMenuItem
        '
        Me.実行ToolStripMenuItem.Image = My.Resources.Resources.ClipboardStart
        Me.実行ToolStripMenuItem.Name = "実行ToolStripMenuItem"
        Me.実行ToolStripMenuItem.Size = New System.Drawing.Size(214, 22)
        Me.実行ToolStripMenuItem.Text = "実行(&E)"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(211, 6)
        '
        'クリップボードに設定ToolStripMenuItem
        '
        Me.クリップボードに設定ToolStripMenuItem.Image = My.Resources.Resources.SlotToClipboard
        Me.クリップボードに設定ToolStripMenuItem.Name = "クリップボードに設定ToolStripMenuItem"
        Me.クリップボードに設定ToolStripMenuItem.Size = New System.Drawing.Size(214, 22)
        Me.クリップボードに設定ToolStripMenuItem.Text = "クリップボードに設定(&C)"
        '
        '削除ToolStripMenuItem
        '
        Me.削除ToolStripMenuItem.Image = My.Resources.Resources.Delete
        Me.削除ToolStripMenuItem.Name = "削除ToolStripMenuItem"
        Me.削除ToolStripMenuItem.Size = New System.Drawing.Size(214, 22)
        Me.削除ToolStripMenuItem.Text = "削除(&D)"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(211, 6)
        '
        '設定ToolStripMenuItem
        '
        Me.設定ToolStripMenuItem.Image = My.Resources.Resources.Setting
        Me.設定ToolStripMenuItem.Name = "設定ToolStripMenuItem"
        Me.設定ToolStripMenuItem.Size = New System.Drawing.Size(214, 22)
        Me.設定ToolStripMenuItem.Text = "設定(&S)"
        '
        'ClipboardSlotGadget
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.ContextMenuStrip = Me.GadgetContextMenu
        Me.Controls.Add(Me.btnGadget)
        Me.Name = "ClipboardSlotGadget"
        Me.GadgetContextMenu.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tipSlotGadget As System.Windows.Forms.ToolTip
    Friend WithEvents btnGadget As System.Windows.Forms.Button
    Friend WithEvents GadgetContextMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents 実行ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents クリップボードに設定ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 削除ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents 設定ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
