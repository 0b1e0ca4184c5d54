<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WindowOptionPositionParameterControl
    Inherits CommandParameterControl

    'Control はコンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose (ByVal disposing As Boolean)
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
    Private Sub InitializeComponent ()
        Me.components = New System.ComponentModel.Container()
        Me.cmbPosition = New System.Windows.Forms.ComboBox()
        Me.lblPosition = New System.Windows.Forms.Label()
        Me.lblWidth = New System.Windows.Forms.Label()
        Me.lblHeight = New System.Windows.Forms.Label()
        Me.lblWindowState = New System.Windows.Forms.Label()
        Me.cmbWindowState = New System.Windows.Forms.ComboBox()
        Me.lblScreen = New System.Windows.Forms.Label()
        Me.cmbScreen = New System.Windows.Forms.ComboBox()
        Me.lblTop = New System.Windows.Forms.Label()
        Me.lblLeft = New System.Windows.Forms.Label()
        Me.timWindow = New System.Windows.Forms.Timer(Me.components)
        Me.lblLastWindow = New System.Windows.Forms.Label()
        Me.lblLastWindowSize = New System.Windows.Forms.Label()
        Me.lblLastWindowText = New System.Windows.Forms.Label()
        Me.btnWindowRect = New System.Windows.Forms.Button()
        Me.nudLeft = New System.Windows.Forms.NumericUpDown()
        Me.nudTop = New System.Windows.Forms.NumericUpDown()
        Me.nudWidth = New System.Windows.Forms.NumericUpDown()
        Me.nudHeight = New System.Windows.Forms.NumericUpDown()
        Me.chkRestore = New System.Windows.Forms.CheckBox()
        CType(Me.nudLeft, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudTop, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudWidth, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudHeight, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmbPosition
        '
        Me.cmbPosition.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbPosition.FormattingEnabled = True
        Me.cmbPosition.IntegralHeight = false
        Me.cmbPosition.Items.AddRange(New Object() {"変更しない", "移動する", "サイズ変更する", "移動とサイズ変更をする", "上側", "下側", "左側", "右側", "中央", "中央でサイズ変更する"})
        Me.cmbPosition.Location = New System.Drawing.Point(89, 0)
        Me.cmbPosition.MaxDropDownItems = 16
        Me.cmbPosition.Name = "cmbPosition"
        Me.cmbPosition.Size = New System.Drawing.Size(225, 20)
        Me.cmbPosition.TabIndex = 1
        '
        'lblPosition
        '
        Me.lblPosition.AutoSize = true
        Me.lblPosition.Location = New System.Drawing.Point(0, 3)
        Me.lblPosition.Name = "lblPosition"
        Me.lblPosition.Size = New System.Drawing.Size(83, 12)
        Me.lblPosition.TabIndex = 0
        Me.lblPosition.Text = "位置とサイズ(&P):"
        '
        'lblWidth
        '
        Me.lblWidth.AutoSize = true
        Me.lblWidth.Location = New System.Drawing.Point(99, 79)
        Me.lblWidth.Name = "lblWidth"
        Me.lblWidth.Size = New System.Drawing.Size(36, 12)
        Me.lblWidth.TabIndex = 6
        Me.lblWidth.Text = "幅(&W):"
        '
        'lblHeight
        '
        Me.lblHeight.AutoSize = true
        Me.lblHeight.Location = New System.Drawing.Point(212, 79)
        Me.lblHeight.Name = "lblHeight"
        Me.lblHeight.Size = New System.Drawing.Size(43, 12)
        Me.lblHeight.TabIndex = 8
        Me.lblHeight.Text = "高さ(&H):"
        '
        'lblWindowState
        '
        Me.lblWindowState.AutoSize = true
        Me.lblWindowState.Location = New System.Drawing.Point(0, 129)
        Me.lblWindowState.Name = "lblWindowState"
        Me.lblWindowState.Size = New System.Drawing.Size(70, 12)
        Me.lblWindowState.TabIndex = 10
        Me.lblWindowState.Text = "表示状態(&S):"
        '
        'cmbWindowState
        '
        Me.cmbWindowState.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbWindowState.FormattingEnabled = true
        Me.cmbWindowState.Items.AddRange(New Object() {"現在の状態", "元のサイズに戻す", "最大化", "最小化"})
        Me.cmbWindowState.Location = New System.Drawing.Point(89, 126)
        Me.cmbWindowState.Name = "cmbWindowState"
        Me.cmbWindowState.Size = New System.Drawing.Size(112, 20)
        Me.cmbWindowState.TabIndex = 11
        '
        'lblScreen
        '
        Me.lblScreen.AutoSize = true
        Me.lblScreen.Location = New System.Drawing.Point(0, 159)
        Me.lblScreen.Name = "lblScreen"
        Me.lblScreen.Size = New System.Drawing.Size(60, 12)
        Me.lblScreen.TabIndex = 12
        Me.lblScreen.Text = "モニター(&M):"
        '
        'cmbScreen
        '
        Me.cmbScreen.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbScreen.FormattingEnabled = true
        Me.cmbScreen.Items.AddRange(New Object() {"現在のモニター", "次のモニター", "前のモニター", "モニター No.1", "モニター No.2", "モニター No.3", "モニター No.4", "モニター No.5", "モニター No.6"})
        Me.cmbScreen.Location = New System.Drawing.Point(89, 156)
        Me.cmbScreen.Name = "cmbScreen"
        Me.cmbScreen.Size = New System.Drawing.Size(112, 20)
        Me.cmbScreen.TabIndex = 13
        '
        'lblTop
        '
        Me.lblTop.AutoSize = true
        Me.lblTop.Location = New System.Drawing.Point(212, 32)
        Me.lblTop.Name = "lblTop"
        Me.lblTop.Size = New System.Drawing.Size(58, 12)
        Me.lblTop.TabIndex = 4
        Me.lblTop.Text = "上位置(&T):"
        '
        'lblLeft
        '
        Me.lblLeft.AutoSize = true
        Me.lblLeft.Location = New System.Drawing.Point(99, 32)
        Me.lblLeft.Name = "lblLeft"
        Me.lblLeft.Size = New System.Drawing.Size(57, 12)
        Me.lblLeft.TabIndex = 2
        Me.lblLeft.Text = "左位置(&L):"
        '
        'timWindow
        '
        Me.timWindow.Enabled = true
        Me.timWindow.Interval = 400
        '
        'lblLastWindow
        '
        Me.lblLastWindow.AutoSize = true
        Me.lblLastWindow.Location = New System.Drawing.Point(0, 219)
        Me.lblLastWindow.Name = "lblLastWindow"
        Me.lblLastWindow.Size = New System.Drawing.Size(199, 12)
        Me.lblLastWindow.TabIndex = 15
        Me.lblLastWindow.Text = "現在のアクティブ ウィンドウの位置とサイズ"
        '
        'lblLastWindowSize
        '
        Me.lblLastWindowSize.AutoSize = true
        Me.lblLastWindowSize.Location = New System.Drawing.Point(12, 259)
        Me.lblLastWindowSize.Name = "lblLastWindowSize"
        Me.lblLastWindowSize.Size = New System.Drawing.Size(34, 12)
        Me.lblLastWindowSize.TabIndex = 17
        Me.lblLastWindowSize.Text = "サイズ"
        '
        'lblLastWindowText
        '
        Me.lblLastWindowText.AutoSize = true
        Me.lblLastWindowText.Location = New System.Drawing.Point(12, 239)
        Me.lblLastWindowText.Name = "lblLastWindowText"
        Me.lblLastWindowText.Size = New System.Drawing.Size(29, 12)
        Me.lblLastWindowText.TabIndex = 16
        Me.lblLastWindowText.Text = "名前"
        '
        'btnWindowRect
        '
        Me.btnWindowRect.Location = New System.Drawing.Point(214, 254)
        Me.btnWindowRect.Name = "btnWindowRect"
        Me.btnWindowRect.Size = New System.Drawing.Size(86, 23)
        Me.btnWindowRect.TabIndex = 18
        Me.btnWindowRect.Text = "設定(&S)"
        Me.btnWindowRect.UseVisualStyleBackColor = true
        Me.btnWindowRect.Visible = false
        '
        'nudLeft
        '
        Me.nudLeft.Increment = New Decimal(New Integer() {10, 0, 0, 0})
        Me.nudLeft.Location = New System.Drawing.Point(101, 50)
        Me.nudLeft.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.nudLeft.Minimum = New Decimal(New Integer() {9999, 0, 0, -2147483648})
        Me.nudLeft.Name = "nudLeft"
        Me.nudLeft.Size = New System.Drawing.Size(100, 19)
        Me.nudLeft.TabIndex = 3
        Me.nudLeft.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'nudTop
        '
        Me.nudTop.Increment = New Decimal(New Integer() {10, 0, 0, 0})
        Me.nudTop.Location = New System.Drawing.Point(214, 50)
        Me.nudTop.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.nudTop.Minimum = New Decimal(New Integer() {9999, 0, 0, -2147483648})
        Me.nudTop.Name = "nudTop"
        Me.nudTop.Size = New System.Drawing.Size(100, 19)
        Me.nudTop.TabIndex = 5
        Me.nudTop.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'nudWidth
        '
        Me.nudWidth.Increment = New Decimal(New Integer() {10, 0, 0, 0})
        Me.nudWidth.Location = New System.Drawing.Point(101, 97)
        Me.nudWidth.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.nudWidth.Name = "nudWidth"
        Me.nudWidth.Size = New System.Drawing.Size(100, 19)
        Me.nudWidth.TabIndex = 7
        Me.nudWidth.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'nudHeight
        '
        Me.nudHeight.Increment = New Decimal(New Integer() {10, 0, 0, 0})
        Me.nudHeight.Location = New System.Drawing.Point(214, 97)
        Me.nudHeight.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.nudHeight.Name = "nudHeight"
        Me.nudHeight.Size = New System.Drawing.Size(100, 19)
        Me.nudHeight.TabIndex = 9
        Me.nudHeight.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'chkRestore
        '
        Me.chkRestore.AutoSize = true
        Me.chkRestore.Location = New System.Drawing.Point(0, 188)
        Me.chkRestore.Name = "chkRestore"
        Me.chkRestore.Size = New System.Drawing.Size(292, 16)
        Me.chkRestore.TabIndex = 14
        Me.chkRestore.Text = "タイトル バーをクリックした時に変更前のサイズに戻せる(&R)"
        Me.chkRestore.UseVisualStyleBackColor = true
        '
        'WindowOptionPositionParameterControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 12!)
        Me.AutoScroll = true
        Me.Controls.Add(Me.chkRestore)
        Me.Controls.Add(Me.nudHeight)
        Me.Controls.Add(Me.nudWidth)
        Me.Controls.Add(Me.nudTop)
        Me.Controls.Add(Me.nudLeft)
        Me.Controls.Add(Me.btnWindowRect)
        Me.Controls.Add(Me.lblLastWindowText)
        Me.Controls.Add(Me.lblLastWindowSize)
        Me.Controls.Add(Me.lblLastWindow)
        Me.Controls.Add(Me.lblLeft)
        Me.Controls.Add(Me.lblTop)
        Me.Controls.Add(Me.cmbScreen)
        Me.Controls.Add(Me.lblScreen)
        Me.Controls.Add(Me.cmbWindowState)
        Me.Controls.Add(Me.lblWindowState)
        Me.Controls.Add(Me.lblHeight)
        Me.Controls.Add(Me.lblWidth)
        Me.Controls.Add(Me.lblPosition)
        Me.Controls.Add(Me.cmbPosition)
        Me.Name = "WindowOptionPositionParameterControl"
        Me.Size = New System.Drawing.Size(330, 280)
        CType(Me.nudLeft, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudTop, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudWidth, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudHeight, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(false)
        Me.PerformLayout

End Sub
    Friend WithEvents cmbPosition As System.Windows.Forms.ComboBox
    Friend WithEvents lblPosition As System.Windows.Forms.Label
    Friend WithEvents lblWidth As System.Windows.Forms.Label
    Friend WithEvents lblHeight As System.Windows.Forms.Label
    Friend WithEvents lblWindowState As System.Windows.Forms.Label
    Friend WithEvents cmbWindowState As System.Windows.Forms.ComboBox
    Friend WithEvents lblScreen As System.Windows.Forms.Label
    Friend WithEvents cmbScreen As System.Windows.Forms.ComboBox
    Friend WithEvents lblTop As System.Windows.Forms.Label
    Friend WithEvents lblLeft As System.Windows.Forms.Label
    Friend WithEvents timWindow As System.Windows.Forms.Timer
    Friend WithEvents lblLastWindow As System.Windows.Forms.Label
    Friend WithEvents lblLastWindowSize As System.Windows.Forms.Label
    Friend WithEvents lblLastWindowText As System.Windows.Forms.Label
    Friend WithEvents btnWindowRect As System.Windows.Forms.Button
    Friend WithEvents nudLeft As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudTop As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudWidth As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudHeight As System.Windows.Forms.NumericUpDown
    Friend WithEvents chkRestore As System.Windows.Forms.CheckBox

End Class
