<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class VolumeGadget

    'UserControl はコンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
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
    Me.components = New System.ComponentModel.Container
    Me.tipGadget = New System.Windows.Forms.ToolTip(Me.components)
    Me.GadgetContextMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
    Me.音量を上げるToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
    Me.音量を下げるToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
    Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
    Me.ミュートToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
    Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
    Me.音量100ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
    Me.音量90ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
    Me.音量80ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
    Me.音量70ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
    Me.音量60ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
    Me.音量50ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
    Me.音量40ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
    Me.音量30ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
    Me.音量20ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
    Me.音量10ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
    Me.音量0ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
    Me.btnGadget = New System.Windows.Forms.Button
    Me.GadgetContextMenu.SuspendLayout()
    Me.SuspendLayout()
    '
    'tipGadget
    '
    Me.tipGadget.ShowAlways = True
    Me.tipGadget.UseAnimation = False
    Me.tipGadget.UseFading = False
    '
    'GadgetContextMenu
    '
    Me.GadgetContextMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.音量を上げるToolStripMenuItem, Me.音量を下げるToolStripMenuItem, Me.ToolStripSeparator1, Me.ミュートToolStripMenuItem, Me.ToolStripSeparator2, Me.音量100ToolStripMenuItem, Me.音量90ToolStripMenuItem, Me.音量80ToolStripMenuItem, Me.音量70ToolStripMenuItem, Me.音量60ToolStripMenuItem, Me.音量50ToolStripMenuItem, Me.音量40ToolStripMenuItem, Me.音量30ToolStripMenuItem, Me.音量20ToolStripMenuItem, Me.音量10ToolStripMenuItem, Me.音量0ToolStripMenuItem})
    Me.GadgetContextMenu.Name = "GadgetContextMenu"
    Me.GadgetContextMenu.Size = New System.Drawing.Size(168, 346)
    '
    '音量を上げるToolStripMenuItem
    '
    Me.音量を上げるToolStripMenuItem.Image = My.Resources.Resources.VolumeUpVista
    Me.音量を上げるToolStripMenuItem.Name = "音量を上げるToolStripMenuItem"
    Me.音量を上げるToolStripMenuItem.Size = New System.Drawing.Size(167, 22)
    Me.音量を上げるToolStripMenuItem.Text = "音量を上げる(&U)"
    '
    '音量を下げるToolStripMenuItem
    '
    Me.音量を下げるToolStripMenuItem.Image = My.Resources.Resources.VolumeDownVista
    Me.音量を下げるToolStripMenuItem.Name = "音量を下げるToolStripMenuItem"
    Me.音量を下げるToolStripMenuItem.Size = New System.Drawing.Size(167, 22)
    Me.音量を下げるToolStripMenuItem.Text = "音量を下げる(&D)"
    '
    'ToolStripSeparator1
    '
    Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
    Me.ToolStripSeparator1.Size = New System.Drawing.Size(164, 6)
    '
    'ミュートToolStripMenuItem
    '
    Me.ミュートToolStripMenuItem.Name = "ミュートToolStripMenuItem"
    Me.ミュートToolStripMenuItem.Size = New System.Drawing.Size(167, 22)
    Me.ミュートToolStripMenuItem.Text = "ミュート(&M)"
    '
    'ToolStripSeparator2
    '
    Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
    Me.ToolStripSeparator2.Size = New System.Drawing.Size(164, 6)
    '
    '音量100ToolStripMenuItem
    '
    Me.音量100ToolStripMenuItem.Name = "音量100ToolStripMenuItem"
    Me.音量100ToolStripMenuItem.Size = New System.Drawing.Size(167, 22)
    Me.音量100ToolStripMenuItem.Text = "音量 100"
    '
    '音量90ToolStripMenuItem
    '
    Me.音量90ToolStripMenuItem.Name = "音量90ToolStripMenuItem"
    Me.音量90ToolStripMenuItem.Size = New System.Drawing.Size(167, 22)
    Me.音量90ToolStripMenuItem.Text = "音量 90"
    '
    '音量80ToolStripMenuItem
    '
    Me.音量80ToolStripMenuItem.Name = "音量80ToolStripMenuItem"
    Me.音量80ToolStripMenuItem.Size = New System.Drawing.Size(167, 22)
    Me.音量80ToolStripMenuItem.Text = "音量 80"
    '
    '音量70ToolStripMenuItem
    '
    Me.音量70ToolStripMenuItem.Name = "音量70ToolStripMenuItem"
    Me.音量70ToolStripMenuItem.Size = New System.Drawing.Size(167, 22)
    Me.音量70ToolStripMenuItem.Text = "音量 70"
    '
    '音量60ToolStripMenuItem
    '
    Me.音量60ToolStripMenuItem.Name = "音量60ToolStripMenuItem"
    Me.音量60ToolStripMenuItem.Size = New System.Drawing.Size(167, 22)
    Me.音量60ToolStripMenuItem.Text = "音量 60"
    '
    '音量50ToolStripMenuItem
    '
    Me.音量50ToolStripMenuItem.Name = "音量50ToolStripMenuItem"
    Me.音量50ToolStripMenuItem.Size = New System.Drawing.Size(167, 22)
    Me.音量50ToolStripMenuItem.Text = "音量 50"
    '
    '音量40ToolStripMenuItem
    '
    Me.音量40ToolStripMenuItem.Name = "音量40ToolStripMenuItem"
    Me.音量40ToolStripMenuItem.Size = New System.Drawing.Size(167, 22)
    Me.音量40ToolStripMenuItem.Text = "音量 40"
    '
    '音量30ToolStripMenuItem
    '
    Me.音量30ToolStripMenuItem.Name = "音量30ToolStripMenuItem"
    Me.音量30ToolStripMenuItem.Size = New System.Drawing.Size(167, 22)
    Me.音量30ToolStripMenuItem.Text = "音量 30"
    '
    '音量20ToolStripMenuItem
    '
    Me.音量20ToolStripMenuItem.Name = "音量20ToolStripMenuItem"
    Me.音量20ToolStripMenuItem.Size = New System.Drawing.Size(167, 22)
    Me.音量20ToolStripMenuItem.Text = "音量 20"
    '
    '音量10ToolStripMenuItem
    '
    Me.音量10ToolStripMenuItem.Name = "音量10ToolStripMenuItem"
    Me.音量10ToolStripMenuItem.Size = New System.Drawing.Size(167, 22)
    Me.音量10ToolStripMenuItem.Text = "音量 10"
    '
    '音量0ToolStripMenuItem
    '
    Me.音量0ToolStripMenuItem.Name = "音量0ToolStripMenuItem"
    Me.音量0ToolStripMenuItem.Size = New System.Drawing.Size(167, 22)
    Me.音量0ToolStripMenuItem.Text = "音量 0"
    '
    'btnGadget
    '
    Me.btnGadget.Dock = System.Windows.Forms.DockStyle.Fill
    Me.btnGadget.Location = New System.Drawing.Point(0, 0)
    Me.btnGadget.Name = "btnGadget"
    Me.btnGadget.Size = New System.Drawing.Size(150, 150)
    Me.btnGadget.TabIndex = 1
    Me.btnGadget.UseVisualStyleBackColor = True
    '
    'VolumeGadget
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
    Me.ContextMenuStrip = Me.GadgetContextMenu
    Me.Controls.Add(Me.btnGadget)
    Me.Name = "VolumeGadget"
    Me.GadgetContextMenu.ResumeLayout(False)
    Me.ResumeLayout(False)

  End Sub
  Friend WithEvents tipGadget As System.Windows.Forms.ToolTip
  Friend WithEvents GadgetContextMenu As System.Windows.Forms.ContextMenuStrip
  Friend WithEvents btnGadget As System.Windows.Forms.Button
  Friend WithEvents 音量を上げるToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents 音量を下げるToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
  Friend WithEvents ミュートToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
  Friend WithEvents 音量100ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents 音量90ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents 音量80ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents 音量70ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents 音量60ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents 音量50ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents 音量40ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents 音量30ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents 音量20ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents 音量10ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents 音量0ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

End Class
