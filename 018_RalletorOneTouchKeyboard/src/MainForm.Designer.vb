<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MainForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
            If disposing Then
                'ホットキーを解除します
                App.HotkeyManager.Clear()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.MainNotifyIcon = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.MainContextMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ワンタッチキーボードを表示ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ワンタッチ設定ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.コマンド簡単登録CToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SeparatorToolStripMenuItem4 = New System.Windows.Forms.ToolStripSeparator
        Me.ワンタッチバーを追加ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SeparatorToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator
        Me.プラグインの管理ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SeparatorToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator
        Me.ワンタッチキーボードについてToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SeparatorToolStripMenuItem3 = New System.Windows.Forms.ToolStripSeparator
        Me.終了ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.joyStateTimer = New System.Windows.Forms.Timer(Me.components)
        Me.joyDeviceTimer = New System.Windows.Forms.Timer(Me.components)
        Me.joyCloseTimer = New System.Windows.Forms.Timer(Me.components)
        Me.MainContextMenu.SuspendLayout()
        Me.SuspendLayout()
        '
        'MainNotifyIcon
        '
        Me.MainNotifyIcon.ContextMenuStrip = Me.MainContextMenu
        '
        'MainContextMenu
        '
        Me.MainContextMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ワンタッチキーボードを表示ToolStripMenuItem, Me.ワンタッチ設定ToolStripMenuItem, Me.コマンド簡単登録CToolStripMenuItem, Me.SeparatorToolStripMenuItem4, Me.ワンタッチバーを追加ToolStripMenuItem, Me.SeparatorToolStripMenuItem1, Me.プラグインの管理ToolStripMenuItem, Me.SeparatorToolStripMenuItem2, Me.ワンタッチキーボードについてToolStripMenuItem, Me.SeparatorToolStripMenuItem3, Me.終了ToolStripMenuItem})
        Me.MainContextMenu.Name = "MainContextMenu"
        Me.MainContextMenu.Size = New System.Drawing.Size(267, 182)
        '
        'ワンタッチキーボードを表示ToolStripMenuItem
        '
        Me.ワンタッチキーボードを表示ToolStripMenuItem.Image = My.Resources.Resources.KeyboardIcon
        Me.ワンタッチキーボードを表示ToolStripMenuItem.Name = "ワンタッチキーボードを表示ToolStripMenuItem"
        Me.ワンタッチキーボードを表示ToolStripMenuItem.Size = New System.Drawing.Size(266, 22)
        Me.ワンタッチキーボードを表示ToolStripMenuItem.Text = "ワンタッチ キーボードを表示(&O)"
        '
        'ワンタッチ設定ToolStripMenuItem
        '
        Me.ワンタッチ設定ToolStripMenuItem.Name = "ワンタッチ設定ToolStripMenuItem"
        Me.ワンタッチ設定ToolStripMenuItem.Size = New System.Drawing.Size(266, 22)
        Me.ワンタッチ設定ToolStripMenuItem.Text = "ワンタッチ入力設定(&S)"
        '
        'コマンド簡単登録CToolStripMenuItem
        '
        Me.コマンド簡単登録CToolStripMenuItem.Image = My.Resources.Resources.AddCommand
        Me.コマンド簡単登録CToolStripMenuItem.Name = "コマンド簡単登録CToolStripMenuItem"
        Me.コマンド簡単登録CToolStripMenuItem.Size = New System.Drawing.Size(266, 22)
        Me.コマンド簡単登録CToolStripMenuItem.Text = "コマンド簡単登録(&C)"
        '
        'SeparatorToolStripMenuItem4
        '
        Me.SeparatorToolStripMenuItem4.Name = "SeparatorToolStripMenuItem4"
        Me.SeparatorToolStripMenuItem4.Size = New System.Drawing.Size(263, 6)
        '
        'ワンタッチバーを追加ToolStripMenuItem
        '
        Me.ワンタッチバーを追加ToolStripMenuItem.Name = "ワンタッチバーを追加ToolStripMenuItem"
        Me.ワンタッチバーを追加ToolStripMenuItem.Size = New System.Drawing.Size(266, 22)
        Me.ワンタッチバーを追加ToolStripMenuItem.Text = "ワンタッチ バーを追加(&B)"
        '
        'SeparatorToolStripMenuItem1
        '
        Me.SeparatorToolStripMenuItem1.Name = "SeparatorToolStripMenuItem1"
        Me.SeparatorToolStripMenuItem1.Size = New System.Drawing.Size(263, 6)
        '
        'プラグインの管理ToolStripMenuItem
        '
        Me.プラグインの管理ToolStripMenuItem.Image = My.Resources.Resources.Plugin
        Me.プラグインの管理ToolStripMenuItem.Name = "プラグインの管理ToolStripMenuItem"
        Me.プラグインの管理ToolStripMenuItem.Size = New System.Drawing.Size(266, 22)
        Me.プラグインの管理ToolStripMenuItem.Text = "プラグインの管理(&P)"
        '
        'SeparatorToolStripMenuItem2
        '
        Me.SeparatorToolStripMenuItem2.Name = "SeparatorToolStripMenuItem2"
        Me.SeparatorToolStripMenuItem2.Size = New System.Drawing.Size(263, 6)
        '
        'ワンタッチキーボードについてToolStripMenuItem
        '
        Me.ワンタッチキーボードについてToolStripMenuItem.Name = "ワンタッチキーボードについてToolStripMenuItem"
        Me.ワンタッチキーボードについてToolStripMenuItem.Size = New System.Drawing.Size(266, 22)
        Me.ワンタッチキーボードについてToolStripMenuItem.Text = "ワンタッチ キーボードについて(&A)"
        '
        'SeparatorToolStripMenuItem3
        '
        Me.SeparatorToolStripMenuItem3.Name = "SeparatorToolStripMenuItem3"
        Me.SeparatorToolStripMenuItem3.Size = New System.Drawing.Size(263, 6)
        '
        '終了ToolStripMenuItem
        '
        Me.終了ToolStripMenuItem.Name = "終了ToolStripMenuItem"
        Me.終了ToolStripMenuItem.Size = New System.Drawing.Size(266, 22)
        Me.終了ToolStripMenuItem.Text = "終了(&X)"
        '
        'joyStateTimer
        '
        Me.joyStateTimer.Interval = 20
        '
        'joyDeviceTimer
        '
        Me.joyDeviceTimer.Interval = 3000
        '
        'joyCloseTimer
        '
        Me.joyCloseTimer.Interval = 10000
        '
        'MainForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(100, 100)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Location = New System.Drawing.Point(-20, -20)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "MainForm"
        Me.Opacity = 0
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "MainForm"
        Me.MainContextMenu.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents MainNotifyIcon As System.Windows.Forms.NotifyIcon
    Friend WithEvents MainContextMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ワンタッチ設定ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SeparatorToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ワンタッチキーボードについてToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 終了ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ワンタッチキーボードを表示ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SeparatorToolStripMenuItem3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents プラグインの管理ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SeparatorToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents コマンド簡単登録CToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SeparatorToolStripMenuItem4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ワンタッチバーを追加ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents joyStateTimer As System.Windows.Forms.Timer
    Friend WithEvents joyDeviceTimer As System.Windows.Forms.Timer
    Friend WithEvents joyCloseTimer As System.Windows.Forms.Timer

End Class
