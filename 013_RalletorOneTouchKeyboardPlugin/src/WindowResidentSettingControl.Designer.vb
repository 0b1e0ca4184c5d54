Partial Class WindowResidentSettingControl
    Inherits Ralletor.OneTouchKeyboard.Plugin.ResidentSettingControl

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.lsbCategory = New System.Windows.Forms.ListBox
        Me.pnlGeneral = New System.Windows.Forms.Panel
        Me.GcmbShiftClick = New System.Windows.Forms.ComboBox
        Me.GcmbClick = New System.Windows.Forms.ComboBox
        Me.GlblShiftClick = New System.Windows.Forms.Label
        Me.GlblClick = New System.Windows.Forms.Label
        Me.GlblSubMessage = New System.Windows.Forms.Label
        Me.GlblMainMessage = New System.Windows.Forms.Label
        Me.pnlSnap = New System.Windows.Forms.Panel
        Me.SbtnCopyToTop = New System.Windows.Forms.Button
        Me.SbtnCopyToBottom = New System.Windows.Forms.Button
        Me.SbtnDefault = New System.Windows.Forms.Button
        Me.SlblShiftLine = New System.Windows.Forms.Label
        Me.STableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel
        Me.ScmbShiftBottomRight = New System.Windows.Forms.ComboBox
        Me.ScmbShiftBottom = New System.Windows.Forms.ComboBox
        Me.ScmbShiftBottomLeft = New System.Windows.Forms.ComboBox
        Me.ScmbShiftRight = New System.Windows.Forms.ComboBox
        Me.ScmbShiftLeft = New System.Windows.Forms.ComboBox
        Me.ScmbShiftTop = New System.Windows.Forms.ComboBox
        Me.ScmbShiftTopLeft = New System.Windows.Forms.ComboBox
        Me.ScmbShiftTopRight = New System.Windows.Forms.ComboBox
        Me.SlblShift = New System.Windows.Forms.Label
        Me.STableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.ScmbBottomRight = New System.Windows.Forms.ComboBox
        Me.ScmbBottom = New System.Windows.Forms.ComboBox
        Me.ScmbBottomLeft = New System.Windows.Forms.ComboBox
        Me.ScmbRight = New System.Windows.Forms.ComboBox
        Me.ScmbLeft = New System.Windows.Forms.ComboBox
        Me.ScmbTop = New System.Windows.Forms.ComboBox
        Me.ScmbTopLeft = New System.Windows.Forms.ComboBox
        Me.ScmbTopRight = New System.Windows.Forms.ComboBox
        Me.SrdbCustom = New System.Windows.Forms.RadioButton
        Me.SrdbWindowSnap = New System.Windows.Forms.RadioButton
        Me.SrdbDisable = New System.Windows.Forms.RadioButton
        Me.SlblMainMessage = New System.Windows.Forms.Label
        Me.pnlBorderDoubleClick = New System.Windows.Forms.Panel
        Me.DbtnCopyToTop = New System.Windows.Forms.Button
        Me.DbtnCopyToBottom = New System.Windows.Forms.Button
        Me.DbtnDefault = New System.Windows.Forms.Button
        Me.DlblShiftLine = New System.Windows.Forms.Label
        Me.DpicShiftControlButton = New System.Windows.Forms.PictureBox
        Me.DpicControlButton = New System.Windows.Forms.PictureBox
        Me.DchkEnable = New System.Windows.Forms.CheckBox
        Me.DTableLayoutPanel4 = New System.Windows.Forms.TableLayoutPanel
        Me.DlblShiftCaption = New System.Windows.Forms.Label
        Me.DcmbShiftCaption = New System.Windows.Forms.ComboBox
        Me.DcmbShiftBottomRight = New System.Windows.Forms.ComboBox
        Me.DcmbShiftBottom = New System.Windows.Forms.ComboBox
        Me.DcmbShiftBottomLeft = New System.Windows.Forms.ComboBox
        Me.DcmbShiftRight = New System.Windows.Forms.ComboBox
        Me.DcmbShiftLeft = New System.Windows.Forms.ComboBox
        Me.DcmbShiftTop = New System.Windows.Forms.ComboBox
        Me.DcmbShiftTopLeft = New System.Windows.Forms.ComboBox
        Me.DcmbShiftTopRight = New System.Windows.Forms.ComboBox
        Me.DlblShift = New System.Windows.Forms.Label
        Me.DTableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel
        Me.DlblCaption = New System.Windows.Forms.Label
        Me.DcmbTop = New System.Windows.Forms.ComboBox
        Me.DcmbCaption = New System.Windows.Forms.ComboBox
        Me.DcmbTopLeft = New System.Windows.Forms.ComboBox
        Me.DcmbTopRight = New System.Windows.Forms.ComboBox
        Me.DcmbBottomLeft = New System.Windows.Forms.ComboBox
        Me.DcmbBottom = New System.Windows.Forms.ComboBox
        Me.DcmbBottomRight = New System.Windows.Forms.ComboBox
        Me.DcmbLeft = New System.Windows.Forms.ComboBox
        Me.DcmbRight = New System.Windows.Forms.ComboBox
        Me.DlblMainMessage = New System.Windows.Forms.Label
        Me.pnlTitle = New System.Windows.Forms.Panel
        Me.TbtnCopyToTop = New System.Windows.Forms.Button
        Me.TbtnCopyToBottom = New System.Windows.Forms.Button
        Me.TbtnDefault = New System.Windows.Forms.Button
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.TcmbShiftUp = New System.Windows.Forms.ComboBox
        Me.TcmbShiftRight = New System.Windows.Forms.ComboBox
        Me.TcmbShiftLeft = New System.Windows.Forms.ComboBox
        Me.TcmbShiftDown = New System.Windows.Forms.ComboBox
        Me.TpicShiftWheel = New System.Windows.Forms.PictureBox
        Me.TTableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.TcmbUp = New System.Windows.Forms.ComboBox
        Me.TcmbDown = New System.Windows.Forms.ComboBox
        Me.TcmbLeft = New System.Windows.Forms.ComboBox
        Me.TpicWheel = New System.Windows.Forms.PictureBox
        Me.TcmbRight = New System.Windows.Forms.ComboBox
        Me.TlblShiftLine = New System.Windows.Forms.Label
        Me.TchkEnable = New System.Windows.Forms.CheckBox
        Me.TlblShift = New System.Windows.Forms.Label
        Me.TlblMainMessage = New System.Windows.Forms.Label
        Me.pnlBorderStretch = New System.Windows.Forms.Panel
        Me.BbtnDefault = New System.Windows.Forms.Button
        Me.BlblShiftLine = New System.Windows.Forms.Label
        Me.BchkEnable = New System.Windows.Forms.CheckBox
        Me.BcmbShiftWidth = New System.Windows.Forms.ComboBox
        Me.BlblShiftWidth = New System.Windows.Forms.Label
        Me.BcmbShiftHeight = New System.Windows.Forms.ComboBox
        Me.BlblShiftHeight = New System.Windows.Forms.Label
        Me.BlblShift = New System.Windows.Forms.Label
        Me.BcmbWidth = New System.Windows.Forms.ComboBox
        Me.BlblWidth = New System.Windows.Forms.Label
        Me.BcmbHeight = New System.Windows.Forms.ComboBox
        Me.BlblHeight = New System.Windows.Forms.Label
        Me.BlblMainMessage = New System.Windows.Forms.Label
        Me.pnlCustom = New System.Windows.Forms.Panel
        Me.CchkRestore = New System.Windows.Forms.CheckBox
        Me.CnudHeight = New System.Windows.Forms.NumericUpDown
        Me.CnudWidth = New System.Windows.Forms.NumericUpDown
        Me.CnudTop = New System.Windows.Forms.NumericUpDown
        Me.CnudLeft = New System.Windows.Forms.NumericUpDown
        Me.CcmbCustomNo = New System.Windows.Forms.ComboBox
        Me.CbtnWindowRect = New System.Windows.Forms.Button
        Me.ClblLastWindowText = New System.Windows.Forms.Label
        Me.ClblLastWindowSize = New System.Windows.Forms.Label
        Me.ClblLastWindow = New System.Windows.Forms.Label
        Me.ClblLeft = New System.Windows.Forms.Label
        Me.ClblTop = New System.Windows.Forms.Label
        Me.CcmbScreen = New System.Windows.Forms.ComboBox
        Me.lblScreen = New System.Windows.Forms.Label
        Me.CcmbWindowState = New System.Windows.Forms.ComboBox
        Me.lblWindowState = New System.Windows.Forms.Label
        Me.ClblHeight = New System.Windows.Forms.Label
        Me.ClblWidth = New System.Windows.Forms.Label
        Me.ClblPosition = New System.Windows.Forms.Label
        Me.CcmbPosition = New System.Windows.Forms.ComboBox
        Me.ClblMainMessage = New System.Windows.Forms.Label
        Me.timWindow = New System.Windows.Forms.Timer(Me.components)
        Me.lblScrool = New System.Windows.Forms.Label
        Me.pnlMove = New System.Windows.Forms.Panel
        Me.MlblShiftLine = New System.Windows.Forms.Label
        Me.MlblShiftAlpha = New System.Windows.Forms.Label
        Me.MlblShiftRight = New System.Windows.Forms.Label
        Me.MlblShiftLeft = New System.Windows.Forms.Label
        Me.MchkShiftEnable = New System.Windows.Forms.CheckBox
        Me.MtrbShiftAlpha = New System.Windows.Forms.TrackBar
        Me.MlblAlpha = New System.Windows.Forms.Label
        Me.MlblRight = New System.Windows.Forms.Label
        Me.MlblLeft = New System.Windows.Forms.Label
        Me.MlblShift = New System.Windows.Forms.Label
        Me.MchkEnable = New System.Windows.Forms.CheckBox
        Me.MTrbAlpha = New System.Windows.Forms.TrackBar
        Me.MlblMainMessage = New System.Windows.Forms.Label
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.pnlGeneral.SuspendLayout()
        Me.pnlSnap.SuspendLayout()
        Me.STableLayoutPanel2.SuspendLayout()
        Me.STableLayoutPanel1.SuspendLayout()
        Me.pnlBorderDoubleClick.SuspendLayout()
        CType(Me.DpicShiftControlButton, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DpicControlButton, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.DTableLayoutPanel4.SuspendLayout()
        Me.DTableLayoutPanel3.SuspendLayout()
        Me.pnlTitle.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.TpicShiftWheel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TTableLayoutPanel1.SuspendLayout()
        CType(Me.TpicWheel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlBorderStretch.SuspendLayout()
        Me.pnlCustom.SuspendLayout()
        CType(Me.CnudHeight, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CnudWidth, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CnudTop, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CnudLeft, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlMove.SuspendLayout()
        CType(Me.MtrbShiftAlpha, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MTrbAlpha, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lsbCategory
        '
        Me.lsbCategory.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.lsbCategory.FormattingEnabled = True
        Me.lsbCategory.ItemHeight = 36
        Me.lsbCategory.Items.AddRange(New Object() {"全般", "画面端へ移動", "画面端まで広げる", "移動時に透明化", "ダブルクリック", "マウス ホイール", "カスタム動作"})
        Me.lsbCategory.Location = New System.Drawing.Point(0, 0)
        Me.lsbCategory.Name = "lsbCategory"
        Me.lsbCategory.Size = New System.Drawing.Size(120, 292)
        Me.lsbCategory.TabIndex = 0
        '
        'pnlGeneral
        '
        Me.pnlGeneral.Controls.Add(Me.GcmbShiftClick)
        Me.pnlGeneral.Controls.Add(Me.GcmbClick)
        Me.pnlGeneral.Controls.Add(Me.GlblShiftClick)
        Me.pnlGeneral.Controls.Add(Me.GlblClick)
        Me.pnlGeneral.Controls.Add(Me.GlblSubMessage)
        Me.pnlGeneral.Controls.Add(Me.GlblMainMessage)
        Me.pnlGeneral.Location = New System.Drawing.Point(140, 0)
        Me.pnlGeneral.Name = "pnlGeneral"
        Me.pnlGeneral.Size = New System.Drawing.Size(340, 132)
        Me.pnlGeneral.TabIndex = 1
        Me.pnlGeneral.Visible = False
        '
        'GcmbShiftClick
        '
        Me.GcmbShiftClick.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.GcmbShiftClick.FormattingEnabled = True
        Me.GcmbShiftClick.Items.AddRange(New Object() {"そのまま", "変更前のサイズに戻す"})
        Me.GcmbShiftClick.Location = New System.Drawing.Point(145, 108)
        Me.GcmbShiftClick.Name = "GcmbShiftClick"
        Me.GcmbShiftClick.Size = New System.Drawing.Size(180, 20)
        Me.GcmbShiftClick.TabIndex = 5
        '
        'GcmbClick
        '
        Me.GcmbClick.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.GcmbClick.FormattingEnabled = True
        Me.GcmbClick.Items.AddRange(New Object() {"そのまま", "変更前のサイズに戻す"})
        Me.GcmbClick.Location = New System.Drawing.Point(145, 75)
        Me.GcmbClick.Name = "GcmbClick"
        Me.GcmbClick.Size = New System.Drawing.Size(180, 20)
        Me.GcmbClick.TabIndex = 3
        '
        'GlblShiftClick
        '
        Me.GlblShiftClick.AutoSize = True
        Me.GlblShiftClick.Location = New System.Drawing.Point(0, 111)
        Me.GlblShiftClick.Name = "GlblShiftClick"
        Me.GlblShiftClick.Size = New System.Drawing.Size(139, 12)
        Me.GlblShiftClick.TabIndex = 4
        Me.GlblShiftClick.Text = "Shift キーが押されている(&S):"
        '
        'GlblClick
        '
        Me.GlblClick.AutoSize = True
        Me.GlblClick.Location = New System.Drawing.Point(87, 78)
        Me.GlblClick.Name = "GlblClick"
        Me.GlblClick.Size = New System.Drawing.Size(53, 12)
        Me.GlblClick.TabIndex = 2
        Me.GlblClick.Text = "クリック(&C):"
        '
        'GlblSubMessage
        '
        Me.GlblSubMessage.AutoSize = True
        Me.GlblSubMessage.Location = New System.Drawing.Point(0, 36)
        Me.GlblSubMessage.Name = "GlblSubMessage"
        Me.GlblSubMessage.Size = New System.Drawing.Size(232, 24)
        Me.GlblSubMessage.TabIndex = 1
        Me.GlblSubMessage.Text = "コマンドによってサイズ変更されたウィンドウの" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "タイトルバーをクリックした時の動作を設定します。"
        '
        'GlblMainMessage
        '
        Me.GlblMainMessage.AutoSize = True
        Me.GlblMainMessage.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.GlblMainMessage.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.GlblMainMessage.Location = New System.Drawing.Point(0, 0)
        Me.GlblMainMessage.Name = "GlblMainMessage"
        Me.GlblMainMessage.Size = New System.Drawing.Size(203, 16)
        Me.GlblMainMessage.TabIndex = 0
        Me.GlblMainMessage.Text = "ウィンドウ操作の設定をします。"
        '
        'pnlSnap
        '
        Me.pnlSnap.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlSnap.Controls.Add(Me.SbtnCopyToTop)
        Me.pnlSnap.Controls.Add(Me.SbtnCopyToBottom)
        Me.pnlSnap.Controls.Add(Me.SbtnDefault)
        Me.pnlSnap.Controls.Add(Me.SlblShiftLine)
        Me.pnlSnap.Controls.Add(Me.STableLayoutPanel2)
        Me.pnlSnap.Controls.Add(Me.SlblShift)
        Me.pnlSnap.Controls.Add(Me.STableLayoutPanel1)
        Me.pnlSnap.Controls.Add(Me.SrdbCustom)
        Me.pnlSnap.Controls.Add(Me.SrdbWindowSnap)
        Me.pnlSnap.Controls.Add(Me.SrdbDisable)
        Me.pnlSnap.Controls.Add(Me.SlblMainMessage)
        Me.pnlSnap.Location = New System.Drawing.Point(140, 0)
        Me.pnlSnap.Name = "pnlSnap"
        Me.pnlSnap.Size = New System.Drawing.Size(508, 376)
        Me.pnlSnap.TabIndex = 2
        Me.pnlSnap.Visible = False
        '
        'SbtnCopyToTop
        '
        Me.SbtnCopyToTop.Location = New System.Drawing.Point(112, 204)
        Me.SbtnCopyToTop.Name = "SbtnCopyToTop"
        Me.SbtnCopyToTop.Size = New System.Drawing.Size(86, 23)
        Me.SbtnCopyToTop.TabIndex = 6
        Me.SbtnCopyToTop.Text = "上にコピー"
        Me.ToolTip1.SetToolTip(Me.SbtnCopyToTop, "Shift キーが押されている時の設定を上の設定にコピーします。")
        Me.SbtnCopyToTop.UseVisualStyleBackColor = True
        '
        'SbtnCopyToBottom
        '
        Me.SbtnCopyToBottom.Location = New System.Drawing.Point(20, 204)
        Me.SbtnCopyToBottom.Name = "SbtnCopyToBottom"
        Me.SbtnCopyToBottom.Size = New System.Drawing.Size(86, 23)
        Me.SbtnCopyToBottom.TabIndex = 5
        Me.SbtnCopyToBottom.Text = "下にコピー"
        Me.ToolTip1.SetToolTip(Me.SbtnCopyToBottom, "上の設定を Shift キーが押されている時の設定にコピーします。")
        Me.SbtnCopyToBottom.UseVisualStyleBackColor = True
        '
        'SbtnDefault
        '
        Me.SbtnDefault.Location = New System.Drawing.Point(0, 351)
        Me.SbtnDefault.Name = "SbtnDefault"
        Me.SbtnDefault.Size = New System.Drawing.Size(136, 23)
        Me.SbtnDefault.TabIndex = 9
        Me.SbtnDefault.Text = "設定を初期値に戻す"
        Me.SbtnDefault.UseVisualStyleBackColor = True
        '
        'SlblShiftLine
        '
        Me.SlblShiftLine.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SlblShiftLine.BackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer))
        Me.SlblShiftLine.Location = New System.Drawing.Point(146, 240)
        Me.SlblShiftLine.Name = "SlblShiftLine"
        Me.SlblShiftLine.Size = New System.Drawing.Size(357, 1)
        Me.SlblShiftLine.TabIndex = 22
        '
        'STableLayoutPanel2
        '
        Me.STableLayoutPanel2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.STableLayoutPanel2.BackColor = System.Drawing.Color.LightSteelBlue
        Me.STableLayoutPanel2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.STableLayoutPanel2.ColumnCount = 3
        Me.STableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.STableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.STableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.STableLayoutPanel2.Controls.Add(Me.ScmbShiftBottomRight, 2, 2)
        Me.STableLayoutPanel2.Controls.Add(Me.ScmbShiftBottom, 1, 2)
        Me.STableLayoutPanel2.Controls.Add(Me.ScmbShiftBottomLeft, 0, 2)
        Me.STableLayoutPanel2.Controls.Add(Me.ScmbShiftRight, 2, 1)
        Me.STableLayoutPanel2.Controls.Add(Me.ScmbShiftLeft, 0, 1)
        Me.STableLayoutPanel2.Controls.Add(Me.ScmbShiftTop, 1, 0)
        Me.STableLayoutPanel2.Controls.Add(Me.ScmbShiftTopLeft, 0, 0)
        Me.STableLayoutPanel2.Controls.Add(Me.ScmbShiftTopRight, 2, 0)
        Me.STableLayoutPanel2.Location = New System.Drawing.Point(20, 251)
        Me.STableLayoutPanel2.Name = "STableLayoutPanel2"
        Me.STableLayoutPanel2.RowCount = 3
        Me.STableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 26.0!))
        Me.STableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 26.0!))
        Me.STableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 26.0!))
        Me.STableLayoutPanel2.Size = New System.Drawing.Size(483, 82)
        Me.STableLayoutPanel2.TabIndex = 8
        '
        'ScmbShiftBottomRight
        '
        Me.ScmbShiftBottomRight.Dock = System.Windows.Forms.DockStyle.Top
        Me.ScmbShiftBottomRight.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ScmbShiftBottomRight.FormattingEnabled = True
        Me.ScmbShiftBottomRight.IntegralHeight = False
        Me.ScmbShiftBottomRight.Items.AddRange(New Object() {"そのまま", "左側", "右側", "上側", "下側", "左上側", "右上側", "左下側", "右下側", "幅を画面に合わせる", "高さを画面に合わせる", "全体に広げる", "サイズを全画面に合わせる", "左端まで広げる", "右端まで広げる", "上端まで広げる", "下端まで広げる", "左上端まで広げる", "右上端まで広げる", "左下端まで広げる", "右下端まで広げる", "最大化", "最小化", "元に戻す、または最小化", "閉じる", "透明", "不透明", "常に手前に表示または解除", "ウィンドウを切り替える", "次のウィンドウをアクティブ", "一番後ろへ移動", "一番後ろをアクティブ", "アクティブ以外を最小化", "全てのウィンドウを元に戻す", "全てのウィンドウを最小化", "全てのウィンドウを閉じる", "前のモニターと入れ替え", "次のモニターと入れ替え", "前のモニターに表示", "次のモニターに表示", "モニター No.1 に表示", "モニター No.2 に表示", "モニター No.3 に表示", "モニター No.4 に表示", "モニター No.5 に表示", "モニター No.6 に表示", "ウィンドウをマーク", "マーク 1 をアクティブ", "マーク 2 をアクティブ", "マーク 3 をアクティブ", "マーク 4 をアクティブ", "マーク 5 をアクティブ", "マーク 6 をアクティブ", "マーク 7 をアクティブ", "マーク 8 をアクティブ", "マーク 9 をアクティブ", "カスタム動作 1", "カスタム動作 2", "カスタム動作 3", "カスタム動作 4", "カスタム動作 5", "カスタム動作 6"})
        Me.ScmbShiftBottomRight.Location = New System.Drawing.Point(325, 59)
        Me.ScmbShiftBottomRight.Margin = New System.Windows.Forms.Padding(3, 7, 3, 3)
        Me.ScmbShiftBottomRight.MaxDropDownItems = 20
        Me.ScmbShiftBottomRight.Name = "ScmbShiftBottomRight"
        Me.ScmbShiftBottomRight.Size = New System.Drawing.Size(155, 20)
        Me.ScmbShiftBottomRight.TabIndex = 7
        '
        'ScmbShiftBottom
        '
        Me.ScmbShiftBottom.Dock = System.Windows.Forms.DockStyle.Top
        Me.ScmbShiftBottom.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ScmbShiftBottom.FormattingEnabled = True
        Me.ScmbShiftBottom.IntegralHeight = False
        Me.ScmbShiftBottom.Items.AddRange(New Object() {"そのまま", "左側", "右側", "上側", "下側", "左上側", "右上側", "左下側", "右下側", "幅を画面に合わせる", "高さを画面に合わせる", "全体に広げる", "サイズを全画面に合わせる", "左端まで広げる", "右端まで広げる", "上端まで広げる", "下端まで広げる", "左上端まで広げる", "右上端まで広げる", "左下端まで広げる", "右下端まで広げる", "最大化", "最小化", "元に戻す、または最小化", "閉じる", "透明", "不透明", "常に手前に表示または解除", "ウィンドウを切り替える", "次のウィンドウをアクティブ", "一番後ろへ移動", "一番後ろをアクティブ", "アクティブ以外を最小化", "全てのウィンドウを元に戻す", "全てのウィンドウを最小化", "全てのウィンドウを閉じる", "前のモニターと入れ替え", "次のモニターと入れ替え", "前のモニターに表示", "次のモニターに表示", "モニター No.1 に表示", "モニター No.2 に表示", "モニター No.3 に表示", "モニター No.4 に表示", "モニター No.5 に表示", "モニター No.6 に表示", "ウィンドウをマーク", "マーク 1 をアクティブ", "マーク 2 をアクティブ", "マーク 3 をアクティブ", "マーク 4 をアクティブ", "マーク 5 をアクティブ", "マーク 6 をアクティブ", "マーク 7 をアクティブ", "マーク 8 をアクティブ", "マーク 9 をアクティブ", "カスタム動作 1", "カスタム動作 2", "カスタム動作 3", "カスタム動作 4", "カスタム動作 5", "カスタム動作 6"})
        Me.ScmbShiftBottom.Location = New System.Drawing.Point(164, 59)
        Me.ScmbShiftBottom.Margin = New System.Windows.Forms.Padding(3, 7, 3, 3)
        Me.ScmbShiftBottom.MaxDropDownItems = 20
        Me.ScmbShiftBottom.Name = "ScmbShiftBottom"
        Me.ScmbShiftBottom.Size = New System.Drawing.Size(155, 20)
        Me.ScmbShiftBottom.TabIndex = 6
        '
        'ScmbShiftBottomLeft
        '
        Me.ScmbShiftBottomLeft.Dock = System.Windows.Forms.DockStyle.Top
        Me.ScmbShiftBottomLeft.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ScmbShiftBottomLeft.FormattingEnabled = True
        Me.ScmbShiftBottomLeft.IntegralHeight = False
        Me.ScmbShiftBottomLeft.Items.AddRange(New Object() {"そのまま", "左側", "右側", "上側", "下側", "左上側", "右上側", "左下側", "右下側", "幅を画面に合わせる", "高さを画面に合わせる", "全体に広げる", "サイズを全画面に合わせる", "左端まで広げる", "右端まで広げる", "上端まで広げる", "下端まで広げる", "左上端まで広げる", "右上端まで広げる", "左下端まで広げる", "右下端まで広げる", "最大化", "最小化", "元に戻す、または最小化", "閉じる", "透明", "不透明", "常に手前に表示または解除", "ウィンドウを切り替える", "次のウィンドウをアクティブ", "一番後ろへ移動", "一番後ろをアクティブ", "アクティブ以外を最小化", "全てのウィンドウを元に戻す", "全てのウィンドウを最小化", "全てのウィンドウを閉じる", "前のモニターと入れ替え", "次のモニターと入れ替え", "前のモニターに表示", "次のモニターに表示", "モニター No.1 に表示", "モニター No.2 に表示", "モニター No.3 に表示", "モニター No.4 に表示", "モニター No.5 に表示", "モニター No.6 に表示", "ウィンドウをマーク", "マーク 1 をアクティブ", "マーク 2 をアクティブ", "マーク 3 をアクティブ", "マーク 4 をアクティブ", "マーク 5 をアクティブ", "マーク 6 をアクティブ", "マーク 7 をアクティブ", "マーク 8 をアクティブ", "マーク 9 をアクティブ", "カスタム動作 1", "カスタム動作 2", "カスタム動作 3", "カスタム動作 4", "カスタム動作 5", "カスタム動作 6"})
        Me.ScmbShiftBottomLeft.Location = New System.Drawing.Point(3, 59)
        Me.ScmbShiftBottomLeft.Margin = New System.Windows.Forms.Padding(3, 7, 3, 3)
        Me.ScmbShiftBottomLeft.MaxDropDownItems = 20
        Me.ScmbShiftBottomLeft.Name = "ScmbShiftBottomLeft"
        Me.ScmbShiftBottomLeft.Size = New System.Drawing.Size(155, 20)
        Me.ScmbShiftBottomLeft.TabIndex = 5
        '
        'ScmbShiftRight
        '
        Me.ScmbShiftRight.Dock = System.Windows.Forms.DockStyle.Top
        Me.ScmbShiftRight.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ScmbShiftRight.FormattingEnabled = True
        Me.ScmbShiftRight.IntegralHeight = False
        Me.ScmbShiftRight.Items.AddRange(New Object() {"そのまま", "左側", "右側", "上側", "下側", "左上側", "右上側", "左下側", "右下側", "幅を画面に合わせる", "高さを画面に合わせる", "全体に広げる", "サイズを全画面に合わせる", "左端まで広げる", "右端まで広げる", "上端まで広げる", "下端まで広げる", "左上端まで広げる", "右上端まで広げる", "左下端まで広げる", "右下端まで広げる", "最大化", "最小化", "元に戻す、または最小化", "閉じる", "透明", "不透明", "常に手前に表示または解除", "ウィンドウを切り替える", "次のウィンドウをアクティブ", "一番後ろへ移動", "一番後ろをアクティブ", "アクティブ以外を最小化", "全てのウィンドウを元に戻す", "全てのウィンドウを最小化", "全てのウィンドウを閉じる", "前のモニターと入れ替え", "次のモニターと入れ替え", "前のモニターに表示", "次のモニターに表示", "モニター No.1 に表示", "モニター No.2 に表示", "モニター No.3 に表示", "モニター No.4 に表示", "モニター No.5 に表示", "モニター No.6 に表示", "ウィンドウをマーク", "マーク 1 をアクティブ", "マーク 2 をアクティブ", "マーク 3 をアクティブ", "マーク 4 をアクティブ", "マーク 5 をアクティブ", "マーク 6 をアクティブ", "マーク 7 をアクティブ", "マーク 8 をアクティブ", "マーク 9 をアクティブ", "カスタム動作 1", "カスタム動作 2", "カスタム動作 3", "カスタム動作 4", "カスタム動作 5", "カスタム動作 6"})
        Me.ScmbShiftRight.Location = New System.Drawing.Point(325, 31)
        Me.ScmbShiftRight.Margin = New System.Windows.Forms.Padding(3, 5, 3, 3)
        Me.ScmbShiftRight.MaxDropDownItems = 20
        Me.ScmbShiftRight.Name = "ScmbShiftRight"
        Me.ScmbShiftRight.Size = New System.Drawing.Size(155, 20)
        Me.ScmbShiftRight.TabIndex = 4
        '
        'ScmbShiftLeft
        '
        Me.ScmbShiftLeft.Dock = System.Windows.Forms.DockStyle.Top
        Me.ScmbShiftLeft.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ScmbShiftLeft.FormattingEnabled = True
        Me.ScmbShiftLeft.IntegralHeight = False
        Me.ScmbShiftLeft.Items.AddRange(New Object() {"そのまま", "左側", "右側", "上側", "下側", "左上側", "右上側", "左下側", "右下側", "幅を画面に合わせる", "高さを画面に合わせる", "全体に広げる", "サイズを全画面に合わせる", "左端まで広げる", "右端まで広げる", "上端まで広げる", "下端まで広げる", "左上端まで広げる", "右上端まで広げる", "左下端まで広げる", "右下端まで広げる", "最大化", "最小化", "元に戻す、または最小化", "閉じる", "透明", "不透明", "常に手前に表示または解除", "ウィンドウを切り替える", "次のウィンドウをアクティブ", "一番後ろへ移動", "一番後ろをアクティブ", "アクティブ以外を最小化", "全てのウィンドウを元に戻す", "全てのウィンドウを最小化", "全てのウィンドウを閉じる", "前のモニターと入れ替え", "次のモニターと入れ替え", "前のモニターに表示", "次のモニターに表示", "モニター No.1 に表示", "モニター No.2 に表示", "モニター No.3 に表示", "モニター No.4 に表示", "モニター No.5 に表示", "モニター No.6 に表示", "ウィンドウをマーク", "マーク 1 をアクティブ", "マーク 2 をアクティブ", "マーク 3 をアクティブ", "マーク 4 をアクティブ", "マーク 5 をアクティブ", "マーク 6 をアクティブ", "マーク 7 をアクティブ", "マーク 8 をアクティブ", "マーク 9 をアクティブ", "カスタム動作 1", "カスタム動作 2", "カスタム動作 3", "カスタム動作 4", "カスタム動作 5", "カスタム動作 6"})
        Me.ScmbShiftLeft.Location = New System.Drawing.Point(3, 31)
        Me.ScmbShiftLeft.Margin = New System.Windows.Forms.Padding(3, 5, 3, 3)
        Me.ScmbShiftLeft.MaxDropDownItems = 20
        Me.ScmbShiftLeft.Name = "ScmbShiftLeft"
        Me.ScmbShiftLeft.Size = New System.Drawing.Size(155, 20)
        Me.ScmbShiftLeft.TabIndex = 3
        '
        'ScmbShiftTop
        '
        Me.ScmbShiftTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.ScmbShiftTop.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ScmbShiftTop.FormattingEnabled = True
        Me.ScmbShiftTop.IntegralHeight = False
        Me.ScmbShiftTop.Items.AddRange(New Object() {"そのまま", "左側", "右側", "上側", "下側", "左上側", "右上側", "左下側", "右下側", "幅を画面に合わせる", "高さを画面に合わせる", "全体に広げる", "サイズを全画面に合わせる", "左端まで広げる", "右端まで広げる", "上端まで広げる", "下端まで広げる", "左上端まで広げる", "右上端まで広げる", "左下端まで広げる", "右下端まで広げる", "最大化", "最小化", "元に戻す、または最小化", "閉じる", "透明", "不透明", "常に手前に表示または解除", "ウィンドウを切り替える", "次のウィンドウをアクティブ", "一番後ろへ移動", "一番後ろをアクティブ", "アクティブ以外を最小化", "全てのウィンドウを元に戻す", "全てのウィンドウを最小化", "全てのウィンドウを閉じる", "前のモニターと入れ替え", "次のモニターと入れ替え", "前のモニターに表示", "次のモニターに表示", "モニター No.1 に表示", "モニター No.2 に表示", "モニター No.3 に表示", "モニター No.4 に表示", "モニター No.5 に表示", "モニター No.6 に表示", "ウィンドウをマーク", "マーク 1 をアクティブ", "マーク 2 をアクティブ", "マーク 3 をアクティブ", "マーク 4 をアクティブ", "マーク 5 をアクティブ", "マーク 6 をアクティブ", "マーク 7 をアクティブ", "マーク 8 をアクティブ", "マーク 9 をアクティブ", "カスタム動作 1", "カスタム動作 2", "カスタム動作 3", "カスタム動作 4", "カスタム動作 5", "カスタム動作 6"})
        Me.ScmbShiftTop.Location = New System.Drawing.Point(164, 3)
        Me.ScmbShiftTop.MaxDropDownItems = 20
        Me.ScmbShiftTop.Name = "ScmbShiftTop"
        Me.ScmbShiftTop.Size = New System.Drawing.Size(155, 20)
        Me.ScmbShiftTop.TabIndex = 1
        '
        'ScmbShiftTopLeft
        '
        Me.ScmbShiftTopLeft.Dock = System.Windows.Forms.DockStyle.Top
        Me.ScmbShiftTopLeft.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ScmbShiftTopLeft.FormattingEnabled = True
        Me.ScmbShiftTopLeft.IntegralHeight = False
        Me.ScmbShiftTopLeft.Items.AddRange(New Object() {"そのまま", "左側", "右側", "上側", "下側", "左上側", "右上側", "左下側", "右下側", "幅を画面に合わせる", "高さを画面に合わせる", "全体に広げる", "サイズを全画面に合わせる", "左端まで広げる", "右端まで広げる", "上端まで広げる", "下端まで広げる", "左上端まで広げる", "右上端まで広げる", "左下端まで広げる", "右下端まで広げる", "最大化", "最小化", "元に戻す、または最小化", "閉じる", "透明", "不透明", "常に手前に表示または解除", "ウィンドウを切り替える", "次のウィンドウをアクティブ", "一番後ろへ移動", "一番後ろをアクティブ", "アクティブ以外を最小化", "全てのウィンドウを元に戻す", "全てのウィンドウを最小化", "全てのウィンドウを閉じる", "前のモニターと入れ替え", "次のモニターと入れ替え", "前のモニターに表示", "次のモニターに表示", "モニター No.1 に表示", "モニター No.2 に表示", "モニター No.3 に表示", "モニター No.4 に表示", "モニター No.5 に表示", "モニター No.6 に表示", "ウィンドウをマーク", "マーク 1 をアクティブ", "マーク 2 をアクティブ", "マーク 3 をアクティブ", "マーク 4 をアクティブ", "マーク 5 をアクティブ", "マーク 6 をアクティブ", "マーク 7 をアクティブ", "マーク 8 をアクティブ", "マーク 9 をアクティブ", "カスタム動作 1", "カスタム動作 2", "カスタム動作 3", "カスタム動作 4", "カスタム動作 5", "カスタム動作 6"})
        Me.ScmbShiftTopLeft.Location = New System.Drawing.Point(3, 3)
        Me.ScmbShiftTopLeft.MaxDropDownItems = 20
        Me.ScmbShiftTopLeft.Name = "ScmbShiftTopLeft"
        Me.ScmbShiftTopLeft.Size = New System.Drawing.Size(155, 20)
        Me.ScmbShiftTopLeft.TabIndex = 0
        '
        'ScmbShiftTopRight
        '
        Me.ScmbShiftTopRight.Dock = System.Windows.Forms.DockStyle.Top
        Me.ScmbShiftTopRight.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ScmbShiftTopRight.FormattingEnabled = True
        Me.ScmbShiftTopRight.IntegralHeight = False
        Me.ScmbShiftTopRight.Items.AddRange(New Object() {"そのまま", "左側", "右側", "上側", "下側", "左上側", "右上側", "左下側", "右下側", "幅を画面に合わせる", "高さを画面に合わせる", "全体に広げる", "サイズを全画面に合わせる", "左端まで広げる", "右端まで広げる", "上端まで広げる", "下端まで広げる", "左上端まで広げる", "右上端まで広げる", "左下端まで広げる", "右下端まで広げる", "最大化", "最小化", "元に戻す、または最小化", "閉じる", "透明", "不透明", "常に手前に表示または解除", "ウィンドウを切り替える", "次のウィンドウをアクティブ", "一番後ろへ移動", "一番後ろをアクティブ", "アクティブ以外を最小化", "全てのウィンドウを元に戻す", "全てのウィンドウを最小化", "全てのウィンドウを閉じる", "前のモニターと入れ替え", "次のモニターと入れ替え", "前のモニターに表示", "次のモニターに表示", "モニター No.1 に表示", "モニター No.2 に表示", "モニター No.3 に表示", "モニター No.4 に表示", "モニター No.5 に表示", "モニター No.6 に表示", "ウィンドウをマーク", "マーク 1 をアクティブ", "マーク 2 をアクティブ", "マーク 3 をアクティブ", "マーク 4 をアクティブ", "マーク 5 をアクティブ", "マーク 6 をアクティブ", "マーク 7 をアクティブ", "マーク 8 をアクティブ", "マーク 9 をアクティブ", "カスタム動作 1", "カスタム動作 2", "カスタム動作 3", "カスタム動作 4", "カスタム動作 5", "カスタム動作 6"})
        Me.ScmbShiftTopRight.Location = New System.Drawing.Point(325, 3)
        Me.ScmbShiftTopRight.MaxDropDownItems = 20
        Me.ScmbShiftTopRight.Name = "ScmbShiftTopRight"
        Me.ScmbShiftTopRight.Size = New System.Drawing.Size(155, 20)
        Me.ScmbShiftTopRight.TabIndex = 2
        '
        'SlblShift
        '
        Me.SlblShift.AutoSize = True
        Me.SlblShift.Location = New System.Drawing.Point(18, 235)
        Me.SlblShift.Name = "SlblShift"
        Me.SlblShift.Size = New System.Drawing.Size(122, 12)
        Me.SlblShift.TabIndex = 7
        Me.SlblShift.Text = "Shift キーが押されている"
        '
        'STableLayoutPanel1
        '
        Me.STableLayoutPanel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.STableLayoutPanel1.BackColor = System.Drawing.Color.LightSteelBlue
        Me.STableLayoutPanel1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.STableLayoutPanel1.ColumnCount = 3
        Me.STableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.STableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.STableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.STableLayoutPanel1.Controls.Add(Me.ScmbBottomRight, 2, 2)
        Me.STableLayoutPanel1.Controls.Add(Me.ScmbBottom, 1, 2)
        Me.STableLayoutPanel1.Controls.Add(Me.ScmbBottomLeft, 0, 2)
        Me.STableLayoutPanel1.Controls.Add(Me.ScmbRight, 2, 1)
        Me.STableLayoutPanel1.Controls.Add(Me.ScmbLeft, 0, 1)
        Me.STableLayoutPanel1.Controls.Add(Me.ScmbTop, 1, 0)
        Me.STableLayoutPanel1.Controls.Add(Me.ScmbTopLeft, 0, 0)
        Me.STableLayoutPanel1.Controls.Add(Me.ScmbTopRight, 2, 0)
        Me.STableLayoutPanel1.Location = New System.Drawing.Point(20, 113)
        Me.STableLayoutPanel1.Name = "STableLayoutPanel1"
        Me.STableLayoutPanel1.RowCount = 3
        Me.STableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 26.0!))
        Me.STableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 26.0!))
        Me.STableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 26.0!))
        Me.STableLayoutPanel1.Size = New System.Drawing.Size(483, 82)
        Me.STableLayoutPanel1.TabIndex = 4
        '
        'ScmbBottomRight
        '
        Me.ScmbBottomRight.Dock = System.Windows.Forms.DockStyle.Top
        Me.ScmbBottomRight.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ScmbBottomRight.FormattingEnabled = True
        Me.ScmbBottomRight.IntegralHeight = False
        Me.ScmbBottomRight.Items.AddRange(New Object() {"そのまま", "左側", "右側", "上側", "下側", "左上側", "右上側", "左下側", "右下側", "幅を画面に合わせる", "高さを画面に合わせる", "全体に広げる", "サイズを全画面に合わせる", "左端まで広げる", "右端まで広げる", "上端まで広げる", "下端まで広げる", "左上端まで広げる", "右上端まで広げる", "左下端まで広げる", "右下端まで広げる", "最大化", "最小化", "元に戻す、または最小化", "閉じる", "透明", "不透明", "常に手前に表示または解除", "ウィンドウを切り替える", "次のウィンドウをアクティブ", "一番後ろへ移動", "一番後ろをアクティブ", "アクティブ以外を最小化", "全てのウィンドウを元に戻す", "全てのウィンドウを最小化", "全てのウィンドウを閉じる", "前のモニターと入れ替え", "次のモニターと入れ替え", "前のモニターに表示", "次のモニターに表示", "モニター No.1 に表示", "モニター No.2 に表示", "モニター No.3 に表示", "モニター No.4 に表示", "モニター No.5 に表示", "モニター No.6 に表示", "ウィンドウをマーク", "マーク 1 をアクティブ", "マーク 2 をアクティブ", "マーク 3 をアクティブ", "マーク 4 をアクティブ", "マーク 5 をアクティブ", "マーク 6 をアクティブ", "マーク 7 をアクティブ", "マーク 8 をアクティブ", "マーク 9 をアクティブ", "カスタム動作 1", "カスタム動作 2", "カスタム動作 3", "カスタム動作 4", "カスタム動作 5", "カスタム動作 6"})
        Me.ScmbBottomRight.Location = New System.Drawing.Point(325, 59)
        Me.ScmbBottomRight.Margin = New System.Windows.Forms.Padding(3, 7, 3, 3)
        Me.ScmbBottomRight.MaxDropDownItems = 20
        Me.ScmbBottomRight.Name = "ScmbBottomRight"
        Me.ScmbBottomRight.Size = New System.Drawing.Size(155, 20)
        Me.ScmbBottomRight.TabIndex = 7
        '
        'ScmbBottom
        '
        Me.ScmbBottom.Dock = System.Windows.Forms.DockStyle.Top
        Me.ScmbBottom.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ScmbBottom.FormattingEnabled = True
        Me.ScmbBottom.IntegralHeight = False
        Me.ScmbBottom.Items.AddRange(New Object() {"そのまま", "左側", "右側", "上側", "下側", "左上側", "右上側", "左下側", "右下側", "幅を画面に合わせる", "高さを画面に合わせる", "全体に広げる", "サイズを全画面に合わせる", "左端まで広げる", "右端まで広げる", "上端まで広げる", "下端まで広げる", "左上端まで広げる", "右上端まで広げる", "左下端まで広げる", "右下端まで広げる", "最大化", "最小化", "元に戻す、または最小化", "閉じる", "透明", "不透明", "常に手前に表示または解除", "ウィンドウを切り替える", "次のウィンドウをアクティブ", "一番後ろへ移動", "一番後ろをアクティブ", "アクティブ以外を最小化", "全てのウィンドウを元に戻す", "全てのウィンドウを最小化", "全てのウィンドウを閉じる", "前のモニターと入れ替え", "次のモニターと入れ替え", "前のモニターに表示", "次のモニターに表示", "モニター No.1 に表示", "モニター No.2 に表示", "モニター No.3 に表示", "モニター No.4 に表示", "モニター No.5 に表示", "モニター No.6 に表示", "ウィンドウをマーク", "マーク 1 をアクティブ", "マーク 2 をアクティブ", "マーク 3 をアクティブ", "マーク 4 をアクティブ", "マーク 5 をアクティブ", "マーク 6 をアクティブ", "マーク 7 をアクティブ", "マーク 8 をアクティブ", "マーク 9 をアクティブ", "カスタム動作 1", "カスタム動作 2", "カスタム動作 3", "カスタム動作 4", "カスタム動作 5", "カスタム動作 6"})
        Me.ScmbBottom.Location = New System.Drawing.Point(164, 59)
        Me.ScmbBottom.Margin = New System.Windows.Forms.Padding(3, 7, 3, 3)
        Me.ScmbBottom.MaxDropDownItems = 20
        Me.ScmbBottom.Name = "ScmbBottom"
        Me.ScmbBottom.Size = New System.Drawing.Size(155, 20)
        Me.ScmbBottom.TabIndex = 6
        '
        'ScmbBottomLeft
        '
        Me.ScmbBottomLeft.Dock = System.Windows.Forms.DockStyle.Top
        Me.ScmbBottomLeft.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ScmbBottomLeft.FormattingEnabled = True
        Me.ScmbBottomLeft.IntegralHeight = False
        Me.ScmbBottomLeft.Items.AddRange(New Object() {"そのまま", "左側", "右側", "上側", "下側", "左上側", "右上側", "左下側", "右下側", "幅を画面に合わせる", "高さを画面に合わせる", "全体に広げる", "サイズを全画面に合わせる", "左端まで広げる", "右端まで広げる", "上端まで広げる", "下端まで広げる", "左上端まで広げる", "右上端まで広げる", "左下端まで広げる", "右下端まで広げる", "最大化", "最小化", "元に戻す、または最小化", "閉じる", "透明", "不透明", "常に手前に表示または解除", "ウィンドウを切り替える", "次のウィンドウをアクティブ", "一番後ろへ移動", "一番後ろをアクティブ", "アクティブ以外を最小化", "全てのウィンドウを元に戻す", "全てのウィンドウを最小化", "全てのウィンドウを閉じる", "前のモニターと入れ替え", "次のモニターと入れ替え", "前のモニターに表示", "次のモニターに表示", "モニター No.1 に表示", "モニター No.2 に表示", "モニター No.3 に表示", "モニター No.4 に表示", "モニター No.5 に表示", "モニター No.6 に表示", "ウィンドウをマーク", "マーク 1 をアクティブ", "マーク 2 をアクティブ", "マーク 3 をアクティブ", "マーク 4 をアクティブ", "マーク 5 をアクティブ", "マーク 6 をアクティブ", "マーク 7 をアクティブ", "マーク 8 をアクティブ", "マーク 9 をアクティブ", "カスタム動作 1", "カスタム動作 2", "カスタム動作 3", "カスタム動作 4", "カスタム動作 5", "カスタム動作 6"})
        Me.ScmbBottomLeft.Location = New System.Drawing.Point(3, 59)
        Me.ScmbBottomLeft.Margin = New System.Windows.Forms.Padding(3, 7, 3, 3)
        Me.ScmbBottomLeft.MaxDropDownItems = 20
        Me.ScmbBottomLeft.Name = "ScmbBottomLeft"
        Me.ScmbBottomLeft.Size = New System.Drawing.Size(155, 20)
        Me.ScmbBottomLeft.TabIndex = 5
        '
        'ScmbRight
        '
        Me.ScmbRight.Dock = System.Windows.Forms.DockStyle.Top
        InitializeComponentPart2()
        InitializeComponentPart3()
        InitializeComponentPart4()
    End Sub
End Class
