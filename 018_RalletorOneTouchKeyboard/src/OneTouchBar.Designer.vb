<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class OneTouchBar
    Inherits Ralletor.Windows.Forms.AppBarForm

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

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ContextMenuStripOneTouchWindow = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ガジェットを追加ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.左側に配置ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.右側に配置ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.上側に配置ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.下側に配置ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.内側に移動ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.外側に移動ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.常に手前に表示ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ワンタッチバーを固定するToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.設定ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.終了ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.timForeHandle = New System.Windows.Forms.Timer(Me.components)
        Me.ContextMenuStripOneTouchWindow.SuspendLayout()
        Me.SuspendLayout()
        '
        'ContextMenuStripOneTouchWindow
        '
        Me.ContextMenuStripOneTouchWindow.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ガジェットを追加ToolStripMenuItem, Me.mnuSeparator1, Me.左側に配置ToolStripMenuItem, Me.右側に配置ToolStripMenuItem, Me.上側に配置ToolStripMenuItem, Me.下側に配置ToolStripMenuItem, Me.mnuSeparator2, Me.内側に移動ToolStripMenuItem, Me.外側に移動ToolStripMenuItem, Me.mnuSeparator3, Me.常に手前に表示ToolStripMenuItem, Me.ワンタッチバーを固定するToolStripMenuItem, Me.設定ToolStripMenuItem, Me.mnuSeparator4, Me.終了ToolStripMenuItem})
        Me.ContextMenuStripOneTouchWindow.Name = "ContextMenuStripOneTouchWindow"
        Me.ContextMenuStripOneTouchWindow.Size = New System.Drawing.Size(244, 270)
        '
        'ガジェットを追加ToolStripMenuItem
        '
        Me.ガジェットを追加ToolStripMenuItem.Name = "ガジェットを追加ToolStripMenuItem"
        Me.ガジェットを追加ToolStripMenuItem.Size = New System.Drawing.Size(243, 22)
        Me.ガジェットを追加ToolStripMenuItem.Text = "ガジェットを追加(&G)"
        '
        'mnuSeparator1
        '
        Me.mnuSeparator1.Name = "mnuSeparator1"
        Me.mnuSeparator1.Size = New System.Drawing.Size(240, 6)
        '
        '左側に配置ToolStripMenuItem
        '
        Me.左側に配置ToolStripMenuItem.Name = "左側に配置ToolStripMenuItem"
        Me.左側に配置ToolStripMenuItem.Size = New System.Drawing.Size(243, 22)
        Me.左側に配置ToolStripMenuItem.Text = "左側に配置(&L)"
        '
        '右側に配置ToolStripMenuItem
        '
        Me.右側に配置ToolStripMenuItem.Name = "右側に配置ToolStripMenuItem"
        Me.右側に配置ToolStripMenuItem.Size = New System.Drawing.Size(243, 22)
        Me.右側に配置ToolStripMenuItem.Text = "右側に配置(&R)"
        '
        '上側に配置ToolStripMenuItem
        '
        Me.上側に配置ToolStripMenuItem.Name = "上側に配置ToolStripMenuItem"
        Me.上側に配置ToolStripMenuItem.Size = New System.Drawing.Size(243, 22)
        Me.上側に配置ToolStripMenuItem.Text = "上側に配置(&T)"
        '
        '下側に配置ToolStripMenuItem
        '
        Me.下側に配置ToolStripMenuItem.Name = "下側に配置ToolStripMenuItem"
        Me.下側に配置ToolStripMenuItem.Size = New System.Drawing.Size(243, 22)
        Me.下側に配置ToolStripMenuItem.Text = "下側に配置(&B)"
        '
        'mnuSeparator2
        '
        Me.mnuSeparator2.Name = "mnuSeparator2"
        Me.mnuSeparator2.Size = New System.Drawing.Size(240, 6)
        '
        '内側に移動ToolStripMenuItem
        '
        Me.内側に移動ToolStripMenuItem.Name = "内側に移動ToolStripMenuItem"
        Me.内側に移動ToolStripMenuItem.Size = New System.Drawing.Size(243, 22)
        Me.内側に移動ToolStripMenuItem.Text = "内側に移動(&I)"
        Me.内側に移動ToolStripMenuItem.ToolTipText = "他のワンタッチ バーの内側に表示します。"
        '
        '外側に移動ToolStripMenuItem
        '
        Me.外側に移動ToolStripMenuItem.Name = "外側に移動ToolStripMenuItem"
        Me.外側に移動ToolStripMenuItem.Size = New System.Drawing.Size(243, 22)
        Me.外側に移動ToolStripMenuItem.Text = "外側に移動(&O)"
        Me.外側に移動ToolStripMenuItem.ToolTipText = "他のワンタッチ バーの外側に表示します。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "常に手前に表示しているワンタッチ バーより外側には表示されま" & _
    "せん。"
        '
        'mnuSeparator3
        '
        Me.mnuSeparator3.Name = "mnuSeparator3"
        Me.mnuSeparator3.Size = New System.Drawing.Size(240, 6)
        '
        '常に手前に表示ToolStripMenuItem
        '
        Me.常に手前に表示ToolStripMenuItem.Name = "常に手前に表示ToolStripMenuItem"
        Me.常に手前に表示ToolStripMenuItem.Size = New System.Drawing.Size(243, 22)
        Me.常に手前に表示ToolStripMenuItem.Text = "常に手前に表示する(&A)"
        '
        'ワンタッチバーを固定するToolStripMenuItem
        '
        Me.ワンタッチバーを固定するToolStripMenuItem.Name = "ワンタッチバーを固定するToolStripMenuItem"
        Me.ワンタッチバーを固定するToolStripMenuItem.Size = New System.Drawing.Size(243, 22)
        Me.ワンタッチバーを固定するToolStripMenuItem.Text = "ワンタッチ バーを固定する(&O)"
        '
        '設定ToolStripMenuItem
        '
        Me.設定ToolStripMenuItem.Name = "設定ToolStripMenuItem"
        Me.設定ToolStripMenuItem.Size = New System.Drawing.Size(243, 22)
        Me.設定ToolStripMenuItem.Text = "設定(&S)"
        '
        'mnuSeparator4
        '
        Me.mnuSeparator4.Name = "mnuSeparator4"
        Me.mnuSeparator4.Size = New System.Drawing.Size(240, 6)
        '
        '終了ToolStripMenuItem
        '
        Me.終了ToolStripMenuItem.Name = "終了ToolStripMenuItem"
        Me.終了ToolStripMenuItem.Size = New System.Drawing.Size(243, 22)
        Me.終了ToolStripMenuItem.Text = "ワンタッチ バーを削除する(&D)"
        '
        'timForeHandle
        '
        Me.timForeHandle.Interval = 200
        '
        'OneTouchBar
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(200, 200)
        Me.ContextMenuStrip = Me.ContextMenuStripOneTouchWindow
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Margin = New System.Windows.Forms.Padding(2)
        Me.Name = "OneTouchBar"
        Me.OriginalSize = New System.Drawing.Size(200, 200)
        Me.Padding = New System.Windows.Forms.Padding(10)
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = ""
        Me.ContextMenuStripOneTouchWindow.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents ContextMenuStripOneTouchWindow As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents 左側に配置ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 右側に配置ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 上側に配置ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 下側に配置ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents 終了ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 常に手前に表示ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ガジェットを追加ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ワンタッチバーを固定するToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 設定ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 内側に移動ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 外側に移動ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents timForeHandle As System.Windows.Forms.Timer

End Class
