Partial Class WindowResidentSettingControl
    Inherits Ralletor.OneTouchKeyboard.Plugin.ResidentSettingControl

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart4()
        Me.TcmbRight.Items.AddRange(New Object() {"そのまま", "左側", "右側", "上側", "下側", "左上側", "右上側", "左下側", "右下側", "幅を画面に合わせる", "高さを画面に合わせる", "全体に広げる", "サイズを全画面に合わせる", "左端まで広げる", "右端まで広げる", "上端まで広げる", "下端まで広げる", "左上端まで広げる", "右上端まで広げる", "左下端まで広げる", "右下端まで広げる", "最大化", "最小化", "元に戻す、または最小化", "閉じる", "透明", "不透明", "常に手前に表示または解除", "ウィンドウを切り替える", "次のウィンドウをアクティブ", "一番後ろへ移動", "一番後ろをアクティブ", "アクティブ以外を最小化", "全てのウィンドウを元に戻す", "全てのウィンドウを最小化", "全てのウィンドウを閉じる", "前のモニターと入れ替え", "次のモニターと入れ替え", "前のモニターに表示", "次のモニターに表示", "モニター No.1 に表示", "モニター No.2 に表示", "モニター No.3 に表示", "モニター No.4 に表示", "モニター No.5 に表示", "モニター No.6 に表示", "ウィンドウをマーク", "マーク 1 をアクティブ", "マーク 2 をアクティブ", "マーク 3 をアクティブ", "マーク 4 をアクティブ", "マーク 5 をアクティブ", "マーク 6 をアクティブ", "マーク 7 をアクティブ", "マーク 8 をアクティブ", "マーク 9 をアクティブ", "カスタム動作 1", "カスタム動作 2", "カスタム動作 3", "カスタム動作 4", "カスタム動作 5", "カスタム動作 6"})
        Me.TcmbRight.Location = New System.Drawing.Point(324, 36)
        Me.TcmbRight.Margin = New System.Windows.Forms.Padding(3, 10, 3, 3)
        Me.TcmbRight.MaxDropDownItems = 20
        Me.TcmbRight.Name = "TcmbRight"
        Me.TcmbRight.Size = New System.Drawing.Size(156, 20)
        Me.TcmbRight.TabIndex = 5
        '
        'TlblShiftLine
        '
        Me.TlblShiftLine.BackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer))
        Me.TlblShiftLine.Location = New System.Drawing.Point(148, 198)
        Me.TlblShiftLine.Name = "TlblShiftLine"
        Me.TlblShiftLine.Size = New System.Drawing.Size(326, 1)
        Me.TlblShiftLine.TabIndex = 21
        '
        'TchkEnable
        '
        Me.TchkEnable.AutoSize = True
        Me.TchkEnable.Location = New System.Drawing.Point(0, 35)
        Me.TchkEnable.Name = "TchkEnable"
        Me.TchkEnable.Size = New System.Drawing.Size(63, 16)
        Me.TchkEnable.TabIndex = 1
        Me.TchkEnable.Text = "有効(&E)"
        Me.TchkEnable.UseVisualStyleBackColor = True
        '
        'TlblShift
        '
        Me.TlblShift.AutoSize = True
        Me.TlblShift.Location = New System.Drawing.Point(20, 192)
        Me.TlblShift.Name = "TlblShift"
        Me.TlblShift.Size = New System.Drawing.Size(122, 12)
        Me.TlblShift.TabIndex = 5
        Me.TlblShift.Text = "Shift キーが押されている"
        '
        'TlblMainMessage
        '
        Me.TlblMainMessage.AutoSize = True
        Me.TlblMainMessage.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TlblMainMessage.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.TlblMainMessage.Location = New System.Drawing.Point(0, 0)
        Me.TlblMainMessage.Name = "TlblMainMessage"
        Me.TlblMainMessage.Size = New System.Drawing.Size(378, 16)
        Me.TlblMainMessage.TabIndex = 0
        Me.TlblMainMessage.Text = "タイトルバーでマウス ホイールを回転した時の設定をします。"
        '
        'pnlBorderStretch
        '
        Me.pnlBorderStretch.Controls.Add(Me.BbtnDefault)
        Me.pnlBorderStretch.Controls.Add(Me.BlblShiftLine)
        Me.pnlBorderStretch.Controls.Add(Me.BchkEnable)
        Me.pnlBorderStretch.Controls.Add(Me.BcmbShiftWidth)
        Me.pnlBorderStretch.Controls.Add(Me.BlblShiftWidth)
        Me.pnlBorderStretch.Controls.Add(Me.BcmbShiftHeight)
        Me.pnlBorderStretch.Controls.Add(Me.BlblShiftHeight)
        Me.pnlBorderStretch.Controls.Add(Me.BlblShift)
        Me.pnlBorderStretch.Controls.Add(Me.BcmbWidth)
        Me.pnlBorderStretch.Controls.Add(Me.BlblWidth)
        Me.pnlBorderStretch.Controls.Add(Me.BcmbHeight)
        Me.pnlBorderStretch.Controls.Add(Me.BlblHeight)
        Me.pnlBorderStretch.Controls.Add(Me.BlblMainMessage)
        Me.pnlBorderStretch.Location = New System.Drawing.Point(140, 0)
        Me.pnlBorderStretch.Name = "pnlBorderStretch"
        Me.pnlBorderStretch.Size = New System.Drawing.Size(344, 247)
        Me.pnlBorderStretch.TabIndex = 3
        Me.pnlBorderStretch.Visible = False
        '
        'BbtnDefault
        '
        Me.BbtnDefault.Location = New System.Drawing.Point(0, 222)
        Me.BbtnDefault.Name = "BbtnDefault"
        Me.BbtnDefault.Size = New System.Drawing.Size(136, 23)
        Me.BbtnDefault.TabIndex = 26
        Me.BbtnDefault.Text = "設定を初期値に戻す"
        Me.BbtnDefault.UseVisualStyleBackColor = True
        '
        'BlblShiftLine
        '
        Me.BlblShiftLine.BackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer))
        Me.BlblShiftLine.Location = New System.Drawing.Point(148, 137)
        Me.BlblShiftLine.Name = "BlblShiftLine"
        Me.BlblShiftLine.Size = New System.Drawing.Size(146, 1)
        Me.BlblShiftLine.TabIndex = 23
        '
        'BchkEnable
        '
        Me.BchkEnable.AutoSize = True
        Me.BchkEnable.Location = New System.Drawing.Point(0, 35)
        Me.BchkEnable.Name = "BchkEnable"
        Me.BchkEnable.Size = New System.Drawing.Size(63, 16)
        Me.BchkEnable.TabIndex = 1
        Me.BchkEnable.Text = "有効(&E)"
        Me.BchkEnable.UseVisualStyleBackColor = True
        '
        'BcmbShiftWidth
        '
        Me.BcmbShiftWidth.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.BcmbShiftWidth.FormattingEnabled = True
        Me.BcmbShiftWidth.IntegralHeight = False
        Me.BcmbShiftWidth.Items.AddRange(New Object() {"そのまま", "幅を画面に合わせる", "全体に広げる", "サイズを全画面に合わせる"})
        Me.BcmbShiftWidth.Location = New System.Drawing.Point(114, 182)
        Me.BcmbShiftWidth.MaxDropDownItems = 20
        Me.BcmbShiftWidth.Name = "BcmbShiftWidth"
        Me.BcmbShiftWidth.Size = New System.Drawing.Size(180, 20)
        Me.BcmbShiftWidth.TabIndex = 10
        '
        'BlblShiftWidth
        '
        Me.BlblShiftWidth.AutoSize = True
        Me.BlblShiftWidth.Location = New System.Drawing.Point(20, 185)
        Me.BlblShiftWidth.Name = "BlblShiftWidth"
        Me.BlblShiftWidth.Size = New System.Drawing.Size(88, 12)
        Me.BlblShiftWidth.TabIndex = 9
        Me.BlblShiftWidth.Text = "左右に広げる(&W):"
        '
        'BcmbShiftHeight
        '
        Me.BcmbShiftHeight.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.BcmbShiftHeight.FormattingEnabled = True
        Me.BcmbShiftHeight.IntegralHeight = False
        Me.BcmbShiftHeight.Items.AddRange(New Object() {"そのまま", "高さを画面に合わせる", "全体に広げる", "サイズを全画面に合わせる"})
        Me.BcmbShiftHeight.Location = New System.Drawing.Point(113, 152)
        Me.BcmbShiftHeight.MaxDropDownItems = 20
        Me.BcmbShiftHeight.Name = "BcmbShiftHeight"
        Me.BcmbShiftHeight.Size = New System.Drawing.Size(180, 20)
        Me.BcmbShiftHeight.TabIndex = 8
        '
        'BlblShiftHeight
        '
        Me.BlblShiftHeight.AutoSize = True
        Me.BlblShiftHeight.Location = New System.Drawing.Point(20, 155)
        Me.BlblShiftHeight.Name = "BlblShiftHeight"
        Me.BlblShiftHeight.Size = New System.Drawing.Size(87, 12)
        Me.BlblShiftHeight.TabIndex = 7
        Me.BlblShiftHeight.Text = "上下に広げる(&H):"
        '
        'BlblShift
        '
        Me.BlblShift.AutoSize = True
        Me.BlblShift.Location = New System.Drawing.Point(20, 131)
        Me.BlblShift.Name = "BlblShift"
        Me.BlblShift.Size = New System.Drawing.Size(122, 12)
        Me.BlblShift.TabIndex = 6
        Me.BlblShift.Text = "Shift キーが押されている"
        '
        'BcmbWidth
        '
        Me.BcmbWidth.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.BcmbWidth.FormattingEnabled = True
        Me.BcmbWidth.IntegralHeight = False
        Me.BcmbWidth.Items.AddRange(New Object() {"そのまま", "幅を画面に合わせる", "全体に広げる", "サイズを全画面に合わせる"})
        Me.BcmbWidth.Location = New System.Drawing.Point(114, 92)
        Me.BcmbWidth.MaxDropDownItems = 20
        Me.BcmbWidth.Name = "BcmbWidth"
        Me.BcmbWidth.Size = New System.Drawing.Size(180, 20)
        Me.BcmbWidth.TabIndex = 5
        '
        'BlblWidth
        '
        Me.BlblWidth.AutoSize = True
        Me.BlblWidth.Location = New System.Drawing.Point(20, 95)
        Me.BlblWidth.Name = "BlblWidth"
        Me.BlblWidth.Size = New System.Drawing.Size(88, 12)
        Me.BlblWidth.TabIndex = 4
        Me.BlblWidth.Text = "左右に広げる(&W):"
        '
        'BcmbHeight
        '
        Me.BcmbHeight.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.BcmbHeight.FormattingEnabled = True
        Me.BcmbHeight.IntegralHeight = False
        Me.BcmbHeight.Items.AddRange(New Object() {"そのまま", "高さを画面に合わせる", "全体に広げる", "サイズを全画面に合わせる"})
        Me.BcmbHeight.Location = New System.Drawing.Point(114, 62)
        Me.BcmbHeight.MaxDropDownItems = 20
        Me.BcmbHeight.Name = "BcmbHeight"
        Me.BcmbHeight.Size = New System.Drawing.Size(180, 20)
        Me.BcmbHeight.TabIndex = 3
        '
        'BlblHeight
        '
        Me.BlblHeight.AutoSize = True
        Me.BlblHeight.Location = New System.Drawing.Point(20, 65)
        Me.BlblHeight.Name = "BlblHeight"
        Me.BlblHeight.Size = New System.Drawing.Size(87, 12)
        Me.BlblHeight.TabIndex = 2
        Me.BlblHeight.Text = "上下に広げる(&H):"
        '
        'BlblMainMessage
        '
        Me.BlblMainMessage.AutoSize = True
        Me.BlblMainMessage.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.BlblMainMessage.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.BlblMainMessage.Location = New System.Drawing.Point(0, 0)
        Me.BlblMainMessage.Name = "BlblMainMessage"
        Me.BlblMainMessage.Size = New System.Drawing.Size(314, 16)
        Me.BlblMainMessage.TabIndex = 0
        Me.BlblMainMessage.Text = "ウィンドウを画面端まで広げた時の設定をします。"
        '
        'pnlCustom
        '
        Me.pnlCustom.Controls.Add(Me.CchkRestore)
        Me.pnlCustom.Controls.Add(Me.CnudHeight)
        Me.pnlCustom.Controls.Add(Me.CnudWidth)
        Me.pnlCustom.Controls.Add(Me.CnudTop)
        Me.pnlCustom.Controls.Add(Me.CnudLeft)
        Me.pnlCustom.Controls.Add(Me.CcmbCustomNo)
        Me.pnlCustom.Controls.Add(Me.CbtnWindowRect)
        Me.pnlCustom.Controls.Add(Me.ClblLastWindowText)
        Me.pnlCustom.Controls.Add(Me.ClblLastWindowSize)
        Me.pnlCustom.Controls.Add(Me.ClblLastWindow)
        Me.pnlCustom.Controls.Add(Me.ClblLeft)
        Me.pnlCustom.Controls.Add(Me.ClblTop)
        Me.pnlCustom.Controls.Add(Me.CcmbScreen)
        Me.pnlCustom.Controls.Add(Me.lblScreen)
        Me.pnlCustom.Controls.Add(Me.CcmbWindowState)
        Me.pnlCustom.Controls.Add(Me.lblWindowState)
        Me.pnlCustom.Controls.Add(Me.ClblHeight)
        Me.pnlCustom.Controls.Add(Me.ClblWidth)
        Me.pnlCustom.Controls.Add(Me.ClblPosition)
        Me.pnlCustom.Controls.Add(Me.CcmbPosition)
        Me.pnlCustom.Controls.Add(Me.ClblMainMessage)
        Me.pnlCustom.Location = New System.Drawing.Point(140, 0)
        Me.pnlCustom.Name = "pnlCustom"
        Me.pnlCustom.Size = New System.Drawing.Size(330, 346)
        Me.pnlCustom.TabIndex = 6
        Me.pnlCustom.Visible = False
        '
        'CchkRestore
        '
        Me.CchkRestore.AutoSize = True
        Me.CchkRestore.Location = New System.Drawing.Point(0, 254)
        Me.CchkRestore.Name = "CchkRestore"
        Me.CchkRestore.Size = New System.Drawing.Size(276, 16)
        Me.CchkRestore.TabIndex = 16
        Me.CchkRestore.Text = "タイトル バーをクリックした時に変更前のサイズに戻せる"
        Me.CchkRestore.UseVisualStyleBackColor = True
        '
        'CnudHeight
        '
        Me.CnudHeight.Increment = New Decimal(New Integer() {10, 0, 0, 0})
        Me.CnudHeight.Location = New System.Drawing.Point(214, 161)
        Me.CnudHeight.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.CnudHeight.Name = "CnudHeight"
        Me.CnudHeight.Size = New System.Drawing.Size(100, 19)
        Me.CnudHeight.TabIndex = 11
        Me.CnudHeight.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'CnudWidth
        '
        Me.CnudWidth.Increment = New Decimal(New Integer() {10, 0, 0, 0})
        Me.CnudWidth.Location = New System.Drawing.Point(101, 161)
        Me.CnudWidth.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.CnudWidth.Name = "CnudWidth"
        Me.CnudWidth.Size = New System.Drawing.Size(100, 19)
        Me.CnudWidth.TabIndex = 9
        Me.CnudWidth.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'CnudTop
        '
        Me.CnudTop.Increment = New Decimal(New Integer() {10, 0, 0, 0})
        Me.CnudTop.Location = New System.Drawing.Point(214, 116)
        Me.CnudTop.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.CnudTop.Minimum = New Decimal(New Integer() {9999, 0, 0, -2147483648})
        Me.CnudTop.Name = "CnudTop"
        Me.CnudTop.Size = New System.Drawing.Size(100, 19)
        Me.CnudTop.TabIndex = 7
        Me.CnudTop.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'CnudLeft
        '
        Me.CnudLeft.Increment = New Decimal(New Integer() {10, 0, 0, 0})
        Me.CnudLeft.Location = New System.Drawing.Point(101, 116)
        Me.CnudLeft.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.CnudLeft.Minimum = New Decimal(New Integer() {9999, 0, 0, -2147483648})
        Me.CnudLeft.Name = "CnudLeft"
        Me.CnudLeft.Size = New System.Drawing.Size(100, 19)
        Me.CnudLeft.TabIndex = 5
        Me.CnudLeft.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'CcmbCustomNo
        '
        Me.CcmbCustomNo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CcmbCustomNo.FormattingEnabled = True
        Me.CcmbCustomNo.Items.AddRange(New Object() {"カスタム動作 1", "カスタム動作 2", "カスタム動作 3", "カスタム動作 4", "カスタム動作 5", "カスタム動作 6"})
        Me.CcmbCustomNo.Location = New System.Drawing.Point(3, 36)
        Me.CcmbCustomNo.Name = "CcmbCustomNo"
        Me.CcmbCustomNo.Size = New System.Drawing.Size(198, 20)
        Me.CcmbCustomNo.TabIndex = 1
        '
        'CbtnWindowRect
        '
        Me.CbtnWindowRect.Location = New System.Drawing.Point(214, 320)
        Me.CbtnWindowRect.Name = "CbtnWindowRect"
        Me.CbtnWindowRect.Size = New System.Drawing.Size(86, 23)
        Me.CbtnWindowRect.TabIndex = 20
        Me.CbtnWindowRect.Text = "設定(&S)"
        Me.CbtnWindowRect.UseVisualStyleBackColor = True
        Me.CbtnWindowRect.Visible = False
        '
        'ClblLastWindowText
        '
        Me.ClblLastWindowText.AutoSize = True
        Me.ClblLastWindowText.Location = New System.Drawing.Point(12, 305)
        Me.ClblLastWindowText.Name = "ClblLastWindowText"
        Me.ClblLastWindowText.Size = New System.Drawing.Size(29, 12)
        Me.ClblLastWindowText.TabIndex = 18
        Me.ClblLastWindowText.Text = "名前"
        '
        'ClblLastWindowSize
        '
        Me.ClblLastWindowSize.AutoSize = True
        Me.ClblLastWindowSize.Location = New System.Drawing.Point(12, 325)
        Me.ClblLastWindowSize.Name = "ClblLastWindowSize"
        Me.ClblLastWindowSize.Size = New System.Drawing.Size(34, 12)
        Me.ClblLastWindowSize.TabIndex = 19
        Me.ClblLastWindowSize.Text = "サイズ"
        '
        'ClblLastWindow
        '
        Me.ClblLastWindow.AutoSize = True
        Me.ClblLastWindow.Location = New System.Drawing.Point(0, 285)
        Me.ClblLastWindow.Name = "ClblLastWindow"
        Me.ClblLastWindow.Size = New System.Drawing.Size(199, 12)
        Me.ClblLastWindow.TabIndex = 17
        Me.ClblLastWindow.Text = "現在のアクティブ ウィンドウの位置とサイズ"
        '
        'ClblLeft
        '
        Me.ClblLeft.AutoSize = True
        Me.ClblLeft.Location = New System.Drawing.Point(99, 98)
        Me.ClblLeft.Name = "ClblLeft"
        Me.ClblLeft.Size = New System.Drawing.Size(57, 12)
        Me.ClblLeft.TabIndex = 4
        Me.ClblLeft.Text = "左位置(&L):"
        '
        'ClblTop
        '
        Me.ClblTop.AutoSize = True
        Me.ClblTop.Location = New System.Drawing.Point(212, 98)
        Me.ClblTop.Name = "ClblTop"
        Me.ClblTop.Size = New System.Drawing.Size(58, 12)
        Me.ClblTop.TabIndex = 6
        Me.ClblTop.Text = "上位置(&T):"
        '
        'CcmbScreen
        '
        Me.CcmbScreen.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CcmbScreen.FormattingEnabled = True
        Me.CcmbScreen.Items.AddRange(New Object() {"現在のモニター", "次のモニター", "前のモニター", "モニター No.1", "モニター No.2", "モニター No.3", "モニター No.4", "モニター No.5", "モニター No.6"})
        Me.CcmbScreen.Location = New System.Drawing.Point(89, 222)
        Me.CcmbScreen.Name = "CcmbScreen"
        Me.CcmbScreen.Size = New System.Drawing.Size(112, 20)
        Me.CcmbScreen.TabIndex = 15
        '
        'lblScreen
        '
        Me.lblScreen.AutoSize = True
        Me.lblScreen.Location = New System.Drawing.Point(0, 225)
        Me.lblScreen.Name = "lblScreen"
        Me.lblScreen.Size = New System.Drawing.Size(60, 12)
        Me.lblScreen.TabIndex = 14
        Me.lblScreen.Text = "モニター(&M):"
        '
        'CcmbWindowState
        '
        Me.CcmbWindowState.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CcmbWindowState.FormattingEnabled = True
        Me.CcmbWindowState.Items.AddRange(New Object() {"現在の状態", "元のサイズに戻す", "最大化", "最小化"})
        Me.CcmbWindowState.Location = New System.Drawing.Point(89, 192)
        Me.CcmbWindowState.Name = "CcmbWindowState"
        Me.CcmbWindowState.Size = New System.Drawing.Size(112, 20)
        Me.CcmbWindowState.TabIndex = 13
        '
        'lblWindowState
        '
        Me.lblWindowState.AutoSize = True
        Me.lblWindowState.Location = New System.Drawing.Point(0, 195)
        Me.lblWindowState.Name = "lblWindowState"
        Me.lblWindowState.Size = New System.Drawing.Size(70, 12)
        Me.lblWindowState.TabIndex = 12
        Me.lblWindowState.Text = "表示状態(&S):"
        '
        'ClblHeight
        '
        Me.ClblHeight.AutoSize = True
        Me.ClblHeight.Location = New System.Drawing.Point(212, 145)
        Me.ClblHeight.Name = "ClblHeight"
        Me.ClblHeight.Size = New System.Drawing.Size(43, 12)
        Me.ClblHeight.TabIndex = 10
        Me.ClblHeight.Text = "高さ(&H):"
        '
        'ClblWidth
        '
        Me.ClblWidth.AutoSize = True
        Me.ClblWidth.Location = New System.Drawing.Point(99, 145)
        Me.ClblWidth.Name = "ClblWidth"
        Me.ClblWidth.Size = New System.Drawing.Size(36, 12)
        Me.ClblWidth.TabIndex = 8
        Me.ClblWidth.Text = "幅(&W):"
        '
        'ClblPosition
        '
        Me.ClblPosition.AutoSize = True
        Me.ClblPosition.Location = New System.Drawing.Point(0, 69)
        Me.ClblPosition.Name = "ClblPosition"
        Me.ClblPosition.Size = New System.Drawing.Size(83, 12)
        Me.ClblPosition.TabIndex = 2
        Me.ClblPosition.Text = "位置とサイズ(&P):"
        '
        'CcmbPosition
        '
        Me.CcmbPosition.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CcmbPosition.FormattingEnabled = True
        Me.CcmbPosition.IntegralHeight = False
        Me.CcmbPosition.Items.AddRange(New Object() {"変更しない", "移動する", "サイズ変更する", "移動とサイズ変更をする", "上側", "下側", "左側", "右側", "中央", "中央でサイズ変更する"})
        Me.CcmbPosition.Location = New System.Drawing.Point(89, 66)
        Me.CcmbPosition.MaxDropDownItems = 16
        Me.CcmbPosition.Name = "CcmbPosition"
        Me.CcmbPosition.Size = New System.Drawing.Size(225, 20)
        Me.CcmbPosition.TabIndex = 3
        '
        'ClblMainMessage
        '
        Me.ClblMainMessage.AutoSize = True
        Me.ClblMainMessage.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ClblMainMessage.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.ClblMainMessage.Location = New System.Drawing.Point(0, 0)
        Me.ClblMainMessage.Name = "ClblMainMessage"
        Me.ClblMainMessage.Size = New System.Drawing.Size(250, 16)
        Me.ClblMainMessage.TabIndex = 0
        Me.ClblMainMessage.Text = "ウィンドウのカスタム動作を設定します。"
        '
        'timWindow
        '
        Me.timWindow.Enabled = True
        Me.timWindow.Interval = 400
        '
        'lblScrool
        '
        Me.lblScrool.Location = New System.Drawing.Point(627, 336)
        Me.lblScrool.Name = "lblScrool"
        Me.lblScrool.Size = New System.Drawing.Size(20, 20)
        Me.lblScrool.TabIndex = 7
        '
        'pnlMove
        '
        Me.pnlMove.Controls.Add(Me.MlblShiftLine)
        Me.pnlMove.Controls.Add(Me.MlblShiftAlpha)
        Me.pnlMove.Controls.Add(Me.MlblShiftRight)
        Me.pnlMove.Controls.Add(Me.MlblShiftLeft)
        Me.pnlMove.Controls.Add(Me.MchkShiftEnable)
        Me.pnlMove.Controls.Add(Me.MtrbShiftAlpha)
        Me.pnlMove.Controls.Add(Me.MlblAlpha)
        Me.pnlMove.Controls.Add(Me.MlblRight)
        Me.pnlMove.Controls.Add(Me.MlblLeft)
        Me.pnlMove.Controls.Add(Me.MlblShift)
        Me.pnlMove.Controls.Add(Me.MchkEnable)
        Me.pnlMove.Controls.Add(Me.MTrbAlpha)
        Me.pnlMove.Controls.Add(Me.MlblMainMessage)
        Me.pnlMove.Location = New System.Drawing.Point(140, 0)
        Me.pnlMove.Name = "pnlMove"
        Me.pnlMove.Size = New System.Drawing.Size(392, 202)
        Me.pnlMove.TabIndex = 8
        Me.pnlMove.Visible = False
        '
        'MlblShiftLine
        '
        Me.MlblShiftLine.BackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer))
        Me.MlblShiftLine.Location = New System.Drawing.Point(128, 111)
        Me.MlblShiftLine.Name = "MlblShiftLine"
        Me.MlblShiftLine.Size = New System.Drawing.Size(170, 1)
        Me.MlblShiftLine.TabIndex = 22
        '
        'MlblShiftAlpha
        '
        Me.MlblShiftAlpha.Location = New System.Drawing.Point(91, 131)
        Me.MlblShiftAlpha.Name = "MlblShiftAlpha"
        Me.MlblShiftAlpha.Size = New System.Drawing.Size(106, 14)
        Me.MlblShiftAlpha.TabIndex = 8
        Me.MlblShiftAlpha.Text = "100 %"
        Me.MlblShiftAlpha.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'MlblShiftRight
        '
        Me.MlblShiftRight.AutoSize = True
        Me.MlblShiftRight.Location = New System.Drawing.Point(257, 151)
        Me.MlblShiftRight.Name = "MlblShiftRight"
        Me.MlblShiftRight.Size = New System.Drawing.Size(41, 12)
        Me.MlblShiftRight.TabIndex = 11
        Me.MlblShiftRight.Text = "不透明"
        '
        'MlblShiftLeft
        '
        Me.MlblShiftLeft.AutoSize = True
        Me.MlblShiftLeft.Location = New System.Drawing.Point(16, 151)
        Me.MlblShiftLeft.Name = "MlblShiftLeft"
        Me.MlblShiftLeft.Size = New System.Drawing.Size(29, 12)
        Me.MlblShiftLeft.TabIndex = 9
        Me.MlblShiftLeft.Text = "透明"
        '
        'MchkShiftEnable
        '
        Me.MchkShiftEnable.AutoSize = True
        Me.MchkShiftEnable.Location = New System.Drawing.Point(0, 125)
        Me.MchkShiftEnable.Name = "MchkShiftEnable"
        Me.MchkShiftEnable.Size = New System.Drawing.Size(91, 16)
        Me.MchkShiftEnable.TabIndex = 7
        Me.MchkShiftEnable.Text = "透明にする(&S)"
        Me.MchkShiftEnable.UseVisualStyleBackColor = True
        '
        'MtrbShiftAlpha
        '
        Me.MtrbShiftAlpha.LargeChange = 25
        Me.MtrbShiftAlpha.Location = New System.Drawing.Point(51, 147)
        Me.MtrbShiftAlpha.Maximum = 255
        Me.MtrbShiftAlpha.Minimum = 1
        Me.MtrbShiftAlpha.Name = "MtrbShiftAlpha"
        Me.MtrbShiftAlpha.Size = New System.Drawing.Size(200, 45)
        Me.MtrbShiftAlpha.TabIndex = 10
        Me.MtrbShiftAlpha.TickFrequency = 26
        Me.MtrbShiftAlpha.Value = 255
        '
        'MlblAlpha
        '
        Me.MlblAlpha.Location = New System.Drawing.Point(91, 41)
        Me.MlblAlpha.Name = "MlblAlpha"
        Me.MlblAlpha.Size = New System.Drawing.Size(106, 14)
        Me.MlblAlpha.TabIndex = 2
        Me.MlblAlpha.Text = "100 %"
        Me.MlblAlpha.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'MlblRight
        '
        Me.MlblRight.AutoSize = True
        Me.MlblRight.Location = New System.Drawing.Point(257, 61)
        Me.MlblRight.Name = "MlblRight"
        Me.MlblRight.Size = New System.Drawing.Size(41, 12)
        Me.MlblRight.TabIndex = 5
        Me.MlblRight.Text = "不透明"
        '
        'MlblLeft
        '
        Me.MlblLeft.AutoSize = True
        Me.MlblLeft.Location = New System.Drawing.Point(16, 61)
        Me.MlblLeft.Name = "MlblLeft"
        Me.MlblLeft.Size = New System.Drawing.Size(29, 12)
        Me.MlblLeft.TabIndex = 3
        Me.MlblLeft.Text = "透明"
        '
        'MlblShift
        '
        Me.MlblShift.AutoSize = True
        Me.MlblShift.Location = New System.Drawing.Point(0, 105)
        Me.MlblShift.Name = "MlblShift"
        Me.MlblShift.Size = New System.Drawing.Size(122, 12)
        Me.MlblShift.TabIndex = 6
        Me.MlblShift.Text = "Shift キーが押されている"
        '
        'MchkEnable
        '
        Me.MchkEnable.AutoSize = True
        Me.MchkEnable.Location = New System.Drawing.Point(0, 35)
        Me.MchkEnable.Name = "MchkEnable"
        Me.MchkEnable.Size = New System.Drawing.Size(91, 16)
        Me.MchkEnable.TabIndex = 1
        Me.MchkEnable.Text = "透明にする(&T)"
        Me.MchkEnable.UseVisualStyleBackColor = False
        '
        'MTrbAlpha
        '
        Me.MTrbAlpha.LargeChange = 25
        Me.MTrbAlpha.Location = New System.Drawing.Point(51, 57)
        Me.MTrbAlpha.Maximum = 255
        Me.MTrbAlpha.Minimum = 1
        Me.MTrbAlpha.Name = "MTrbAlpha"
        Me.MTrbAlpha.Size = New System.Drawing.Size(200, 45)
        Me.MTrbAlpha.TabIndex = 4
        Me.MTrbAlpha.TickFrequency = 26
        Me.MTrbAlpha.Value = 255
        '
        'MlblMainMessage
        '
        Me.MlblMainMessage.AutoSize = True
        Me.MlblMainMessage.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.MlblMainMessage.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.MlblMainMessage.Location = New System.Drawing.Point(0, 0)
        Me.MlblMainMessage.Name = "MlblMainMessage"
        Me.MlblMainMessage.Size = New System.Drawing.Size(207, 16)
        Me.MlblMainMessage.TabIndex = 0
        Me.MlblMainMessage.Text = "ウィンドウ移動時の設定します。"
        '
        'WindowResidentSettingControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.Controls.Add(Me.pnlMove)
        Me.Controls.Add(Me.lblScrool)
        Me.Controls.Add(Me.pnlCustom)
        Me.Controls.Add(Me.pnlTitle)
        Me.Controls.Add(Me.pnlBorderDoubleClick)
        Me.Controls.Add(Me.pnlBorderStretch)
        Me.Controls.Add(Me.pnlSnap)
        Me.Controls.Add(Me.pnlGeneral)
        Me.Controls.Add(Me.lsbCategory)
        Me.Name = "WindowResidentSettingControl"
        Me.Size = New System.Drawing.Size(653, 377)
        Me.pnlGeneral.ResumeLayout(False)
        Me.pnlGeneral.PerformLayout()
        Me.pnlSnap.ResumeLayout(False)
        Me.pnlSnap.PerformLayout()
        Me.STableLayoutPanel2.ResumeLayout(False)
        Me.STableLayoutPanel1.ResumeLayout(False)
        Me.pnlBorderDoubleClick.ResumeLayout(False)
        Me.pnlBorderDoubleClick.PerformLayout()
        CType(Me.DpicShiftControlButton, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DpicControlButton, System.ComponentModel.ISupportInitialize).EndInit()
        Me.DTableLayoutPanel4.ResumeLayout(False)
        Me.DTableLayoutPanel3.ResumeLayout(False)
        Me.pnlTitle.ResumeLayout(False)
        Me.pnlTitle.PerformLayout()
        Me.TableLayoutPanel1.ResumeLayout(False)
        CType(Me.TpicShiftWheel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TTableLayoutPanel1.ResumeLayout(False)
        CType(Me.TpicWheel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlBorderStretch.ResumeLayout(False)
        Me.pnlBorderStretch.PerformLayout()
        Me.pnlCustom.ResumeLayout(False)
        Me.pnlCustom.PerformLayout()
        CType(Me.CnudHeight, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CnudWidth, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CnudTop, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CnudLeft, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlMove.ResumeLayout(False)
        Me.pnlMove.PerformLayout()
        CType(Me.MtrbShiftAlpha, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MTrbAlpha, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
