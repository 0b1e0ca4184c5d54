<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WindowListGadget
    Inherits OneTouchGadget

    'UserControl はコンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'コンポーネント デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャはコンポーネント デザイナーで必要です。
    'コンポーネント デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.btnGadget = New System.Windows.Forms.Button
        Me.GadgetContextMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.アクティブToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.最小化ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.最大化ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.常に手前に表示するToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.次のモニターに移動ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.前のモニターに移動ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.閉じるToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.設定ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.tipGadget = New System.Windows.Forms.ToolTip(Me.components)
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
        'GadgetContextMenu
        '
        Me.GadgetContextMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.アクティブToolStripMenuItem, Me.最小化ToolStripMenuItem, Me.最大化ToolStripMenuItem, Me.常に手前に表示するToolStripMenuItem, Me.次のモニターに移動ToolStripMenuItem, Me.前のモニターに移動ToolStripMenuItem, Me.ToolStripSeparator1, Me.閉じるToolStripMenuItem, Me.ToolStripSeparator2, Me.設定ToolStripMenuItem})
        Me.GadgetContextMenu.Name = "GadgetContextMenu"
        Me.GadgetContextMenu.Size = New System.Drawing.Size(204, 192)
        '
        'アクティブToolStripMenuItem
        '
        Me.アクティブToolStripMenuItem.Name = "アクティブToolStripMenuItem"
        Me.アクティブToolStripMenuItem.Size = New System.Drawing.Size(203, 22)
        Me.アクティブToolStripMenuItem.Text = "アクティブ(&A)"
        '
        '最小化ToolStripMenuItem
        '
        Me.最小化ToolStripMenuItem.Image = My.Resources.Resources.WindowMinimized
        Me.最小化ToolStripMenuItem.Name = "最小化ToolStripMenuItem"
        Me.最小化ToolStripMenuItem.Size = New System.Drawing.Size(203, 22)
        Me.最小化ToolStripMenuItem.Text = "最小化(&N)"
        '
        '最大化ToolStripMenuItem
        '
        Me.最大化ToolStripMenuItem.Image = My.Resources.Resources.WindowMaximized
        Me.最大化ToolStripMenuItem.Name = "最大化ToolStripMenuItem"
        Me.最大化ToolStripMenuItem.Size = New System.Drawing.Size(203, 22)
        Me.最大化ToolStripMenuItem.Text = "最大化(&X)"
        '
        '常に手前に表示するToolStripMenuItem
        '
        Me.常に手前に表示するToolStripMenuItem.Name = "常に手前に表示するToolStripMenuItem"
        Me.常に手前に表示するToolStripMenuItem.Size = New System.Drawing.Size(203, 22)
        Me.常に手前に表示するToolStripMenuItem.Text = "常に手前に表示する(&T)"
        '
        '次のモニターに移動ToolStripMenuItem
        '
        Me.次のモニターに移動ToolStripMenuItem.Image = My.Resources.Resources.WindowNextScreen
        Me.次のモニターに移動ToolStripMenuItem.Name = "次のモニターに移動ToolStripMenuItem"
        Me.次のモニターに移動ToolStripMenuItem.Size = New System.Drawing.Size(203, 22)
        Me.次のモニターに移動ToolStripMenuItem.Text = "次のモニターに移動(&N)"
        '
        '前のモニターに移動ToolStripMenuItem
        '
        Me.前のモニターに移動ToolStripMenuItem.Image = My.Resources.Resources.WindowPrevScreen
        Me.前のモニターに移動ToolStripMenuItem.Name = "前のモニターに移動ToolStripMenuItem"
        Me.前のモニターに移動ToolStripMenuItem.Size = New System.Drawing.Size(203, 22)
        Me.前のモニターに移動ToolStripMenuItem.Text = "前のモニターに移動(&P)"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(200, 6)
        '
        '閉じるToolStripMenuItem
        '
        Me.閉じるToolStripMenuItem.Image = My.Resources.Resources.WindowClose
        Me.閉じるToolStripMenuItem.Name = "閉じるToolStripMenuItem"
        Me.閉じるToolStripMenuItem.Size = New System.Drawing.Size(203, 22)
        Me.閉じるToolStripMenuItem.Text = "閉じる(&C)"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(200, 6)
        '
        '設定ToolStripMenuItem
        '
        Me.設定ToolStripMenuItem.Image = My.Resources.Resources.Setting
        Me.設定ToolStripMenuItem.Name = "設定ToolStripMenuItem"
        Me.設定ToolStripMenuItem.Size = New System.Drawing.Size(203, 22)
        Me.設定ToolStripMenuItem.Text = "設定(&S)"
        '
        'tipGadget
        '
        Me.tipGadget.AutomaticDelay = 1000
        Me.tipGadget.ShowAlways = True
        Me.tipGadget.UseAnimation = False
        Me.tipGadget.UseFading = False
        '
        'WindowListGadget
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.ContextMenuStrip = Me.GadgetContextMenu
        Me.Controls.Add(Me.btnGadget)
        Me.Name = "WindowListGadget"
        Me.GadgetContextMenu.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnGadget As System.Windows.Forms.Button
    Friend WithEvents GadgetContextMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents tipGadget As System.Windows.Forms.ToolTip
    Friend WithEvents アクティブToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents 閉じるToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents 設定ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 最小化ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 最大化ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 常に手前に表示するToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 次のモニターに移動ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 前のモニターに移動ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

End Class
