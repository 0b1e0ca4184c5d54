Imports System.Runtime.InteropServices
Imports PInvoke.Kernel32
Imports PInvoke.User32
Imports Ralletor.OneTouchKeyboard.Plugin.WindowResidentSettingControl

Partial Public Class WindowResidentSettingControl
    Inherits ResidentSettingControl

    <DebuggerStepThrough()>
    Private Sub InitializeComponentPart2()
        '
        'ScmbRight
        '
        Me.ScmbRight.DropDownStyle = ComboBoxStyle.DropDownList
        Me.ScmbRight.FormattingEnabled = True
        Me.ScmbRight.IntegralHeight = False
        Me.ScmbRight.Items.AddRange(New Object() {"そのまま", "左側", "右側", "上側", "下側", "左上側", "右上側", "左下側", "右下側", "幅を画面に合わせる", "高さを画面に合わせる", "全体に広げる", "サイズを全画面に合わせる", "左端まで広げる", "右端まで広げる", "上端まで広げる", "下端まで広げる", "左上端まで広げる", "右上端まで広げる", "左下端まで広げる", "右下端まで広げる", "最大化", "最小化", "元に戻す、または最小化", "閉じる", "透明", "不透明", "常に手前に表示または解除", "ウィンドウを切り替える", "次のウィンドウをアクティブ", "一番後ろへ移動", "一番後ろをアクティブ", "アクティブ以外を最小化", "全てのウィンドウを元に戻す", "全てのウィンドウを最小化", "全てのウィンドウを閉じる", "前のモニターと入れ替え", "次のモニターと入れ替え", "前のモニターに表示", "次のモニターに表示", "モニター No.1 に表示", "モニター No.2 に表示", "モニター No.3 に表示", "モニター No.4 に表示", "モニター No.5 に表示", "モニター No.6 に表示", "ウィンドウをマーク", "マーク 1 をアクティブ", "マーク 2 をアクティブ", "マーク 3 をアクティブ", "マーク 4 をアクティブ", "マーク 5 をアクティブ", "マーク 6 をアクティブ", "マーク 7 をアクティブ", "マーク 8 をアクティブ", "マーク 9 をアクティブ", "カスタム動作 1", "カスタム動作 2", "カスタム動作 3", "カスタム動作 4", "カスタム動作 5", "カスタム動作 6"})
        Me.ScmbRight.Location = New Point(325, 31)
        Me.ScmbRight.Margin = New Padding(3, 5, 3, 3)
        Me.ScmbRight.MaxDropDownItems = 20
        Me.ScmbRight.Name = "ScmbRight"
        Me.ScmbRight.Size = New Size(155, 20)
        Me.ScmbRight.TabIndex = 4
        '
        'ScmbLeft
        '
        Me.ScmbLeft.Dock = DockStyle.Top
        Me.ScmbLeft.DropDownStyle = ComboBoxStyle.DropDownList
        Me.ScmbLeft.FormattingEnabled = True
        Me.ScmbLeft.IntegralHeight = False
        Me.ScmbLeft.Items.AddRange(New Object() {"そのまま", "左側", "右側", "上側", "下側", "左上側", "右上側", "左下側", "右下側", "幅を画面に合わせる", "高さを画面に合わせる", "全体に広げる", "サイズを全画面に合わせる", "左端まで広げる", "右端まで広げる", "上端まで広げる", "下端まで広げる", "左上端まで広げる", "右上端まで広げる", "左下端まで広げる", "右下端まで広げる", "最大化", "最小化", "元に戻す、または最小化", "閉じる", "透明", "不透明", "常に手前に表示または解除", "ウィンドウを切り替える", "次のウィンドウをアクティブ", "一番後ろへ移動", "一番後ろをアクティブ", "アクティブ以外を最小化", "全てのウィンドウを元に戻す", "全てのウィンドウを最小化", "全てのウィンドウを閉じる", "前のモニターと入れ替え", "次のモニターと入れ替え", "前のモニターに表示", "次のモニターに表示", "モニター No.1 に表示", "モニター No.2 に表示", "モニター No.3 に表示", "モニター No.4 に表示", "モニター No.5 に表示", "モニター No.6 に表示", "ウィンドウをマーク", "マーク 1 をアクティブ", "マーク 2 をアクティブ", "マーク 3 をアクティブ", "マーク 4 をアクティブ", "マーク 5 をアクティブ", "マーク 6 をアクティブ", "マーク 7 をアクティブ", "マーク 8 をアクティブ", "マーク 9 をアクティブ", "カスタム動作 1", "カスタム動作 2", "カスタム動作 3", "カスタム動作 4", "カスタム動作 5", "カスタム動作 6"})
        Me.ScmbLeft.Location = New Point(3, 31)
        Me.ScmbLeft.Margin = New Padding(3, 5, 3, 3)
        Me.ScmbLeft.MaxDropDownItems = 20
        Me.ScmbLeft.Name = "ScmbLeft"
        Me.ScmbLeft.Size = New Size(155, 20)
        Me.ScmbLeft.TabIndex = 3
        '
        'ScmbTop
        '
        Me.ScmbTop.Dock = DockStyle.Top
        Me.ScmbTop.DropDownStyle = ComboBoxStyle.DropDownList
        Me.ScmbTop.FormattingEnabled = True
        Me.ScmbTop.IntegralHeight = False
        Me.ScmbTop.Items.AddRange(New Object() {"そのまま", "左側", "右側", "上側", "下側", "左上側", "右上側", "左下側", "右下側", "幅を画面に合わせる", "高さを画面に合わせる", "全体に広げる", "サイズを全画面に合わせる", "左端まで広げる", "右端まで広げる", "上端まで広げる", "下端まで広げる", "左上端まで広げる", "右上端まで広げる", "左下端まで広げる", "右下端まで広げる", "最大化", "最小化", "元に戻す、または最小化", "閉じる", "透明", "不透明", "常に手前に表示または解除", "ウィンドウを切り替える", "次のウィンドウをアクティブ", "一番後ろへ移動", "一番後ろをアクティブ", "アクティブ以外を最小化", "全てのウィンドウを元に戻す", "全てのウィンドウを最小化", "全てのウィンドウを閉じる", "前のモニターと入れ替え", "次のモニターと入れ替え", "前のモニターに表示", "次のモニターに表示", "モニター No.1 に表示", "モニター No.2 に表示", "モニター No.3 に表示", "モニター No.4 に表示", "モニター No.5 に表示", "モニター No.6 に表示", "ウィンドウをマーク", "マーク 1 をアクティブ", "マーク 2 をアクティブ", "マーク 3 をアクティブ", "マーク 4 をアクティブ", "マーク 5 をアクティブ", "マーク 6 をアクティブ", "マーク 7 をアクティブ", "マーク 8 をアクティブ", "マーク 9 をアクティブ", "カスタム動作 1", "カスタム動作 2", "カスタム動作 3", "カスタム動作 4", "カスタム動作 5", "カスタム動作 6"})
        Me.ScmbTop.Location = New Point(164, 3)
        Me.ScmbTop.MaxDropDownItems = 20
        Me.ScmbTop.Name = "ScmbTop"
        Me.ScmbTop.Size = New Size(155, 20)
        Me.ScmbTop.TabIndex = 1
        '
        'ScmbTopLeft
        '
        Me.ScmbTopLeft.Dock = DockStyle.Top
        Me.ScmbTopLeft.DropDownStyle = ComboBoxStyle.DropDownList
        Me.ScmbTopLeft.FormattingEnabled = True
        Me.ScmbTopLeft.IntegralHeight = False
        Me.ScmbTopLeft.Items.AddRange(New Object() {"そのまま", "左側", "右側", "上側", "下側", "左上側", "右上側", "左下側", "右下側", "幅を画面に合わせる", "高さを画面に合わせる", "全体に広げる", "サイズを全画面に合わせる", "左端まで広げる", "右端まで広げる", "上端まで広げる", "下端まで広げる", "左上端まで広げる", "右上端まで広げる", "左下端まで広げる", "右下端まで広げる", "最大化", "最小化", "元に戻す、または最小化", "閉じる", "透明", "不透明", "常に手前に表示または解除", "ウィンドウを切り替える", "次のウィンドウをアクティブ", "一番後ろへ移動", "一番後ろをアクティブ", "アクティブ以外を最小化", "全てのウィンドウを元に戻す", "全てのウィンドウを最小化", "全てのウィンドウを閉じる", "前のモニターと入れ替え", "次のモニターと入れ替え", "前のモニターに表示", "次のモニターに表示", "モニター No.1 に表示", "モニター No.2 に表示", "モニター No.3 に表示", "モニター No.4 に表示", "モニター No.5 に表示", "モニター No.6 に表示", "ウィンドウをマーク", "マーク 1 をアクティブ", "マーク 2 をアクティブ", "マーク 3 をアクティブ", "マーク 4 をアクティブ", "マーク 5 をアクティブ", "マーク 6 をアクティブ", "マーク 7 をアクティブ", "マーク 8 をアクティブ", "マーク 9 をアクティブ", "カスタム動作 1", "カスタム動作 2", "カスタム動作 3", "カスタム動作 4", "カスタム動作 5", "カスタム動作 6"})
        Me.ScmbTopLeft.Location = New Point(3, 3)
        Me.ScmbTopLeft.MaxDropDownItems = 20
        Me.ScmbTopLeft.Name = "ScmbTopLeft"
        Me.ScmbTopLeft.Size = New Size(155, 20)
        Me.ScmbTopLeft.TabIndex = 0
        '
        'ScmbTopRight
        '
        Me.ScmbTopRight.Dock = DockStyle.Top
        Me.ScmbTopRight.DropDownStyle = ComboBoxStyle.DropDownList
        Me.ScmbTopRight.FormattingEnabled = True
        Me.ScmbTopRight.IntegralHeight = False
        Me.ScmbTopRight.Items.AddRange(New Object() {"そのまま", "左側", "右側", "上側", "下側", "左上側", "右上側", "左下側", "右下側", "幅を画面に合わせる", "高さを画面に合わせる", "全体に広げる", "サイズを全画面に合わせる", "左端まで広げる", "右端まで広げる", "上端まで広げる", "下端まで広げる", "左上端まで広げる", "右上端まで広げる", "左下端まで広げる", "右下端まで広げる", "最大化", "最小化", "元に戻す、または最小化", "閉じる", "透明", "不透明", "常に手前に表示または解除", "ウィンドウを切り替える", "次のウィンドウをアクティブ", "一番後ろへ移動", "一番後ろをアクティブ", "アクティブ以外を最小化", "全てのウィンドウを元に戻す", "全てのウィンドウを最小化", "全てのウィンドウを閉じる", "前のモニターと入れ替え", "次のモニターと入れ替え", "前のモニターに表示", "次のモニターに表示", "モニター No.1 に表示", "モニター No.2 に表示", "モニター No.3 に表示", "モニター No.4 に表示", "モニター No.5 に表示", "モニター No.6 に表示", "ウィンドウをマーク", "マーク 1 をアクティブ", "マーク 2 をアクティブ", "マーク 3 をアクティブ", "マーク 4 をアクティブ", "マーク 5 をアクティブ", "マーク 6 をアクティブ", "マーク 7 をアクティブ", "マーク 8 をアクティブ", "マーク 9 をアクティブ", "カスタム動作 1", "カスタム動作 2", "カスタム動作 3", "カスタム動作 4", "カスタム動作 5", "カスタム動作 6"})
        Me.ScmbTopRight.Location = New Point(325, 3)
        Me.ScmbTopRight.MaxDropDownItems = 20
        Me.ScmbTopRight.Name = "ScmbTopRight"
        Me.ScmbTopRight.Size = New Size(155, 20)
        Me.ScmbTopRight.TabIndex = 2
        '
        'SrdbCustom
        '
        Me.SrdbCustom.AutoSize = True
        Me.SrdbCustom.Location = New Point(0, 87)
        Me.SrdbCustom.Name = "SrdbCustom"
        Me.SrdbCustom.Size = New Size(114, 16)
        Me.SrdbCustom.TabIndex = 3
        Me.SrdbCustom.TabStop = True
        Me.SrdbCustom.Text = "カスタム スナップ(&C)"
        Me.SrdbCustom.UseVisualStyleBackColor = True
        '
        'SrdbWindowSnap
        '
        Me.SrdbWindowSnap.AutoSize = True
        Me.SrdbWindowSnap.Location = New Point(0, 61)
        Me.SrdbWindowSnap.Name = "SrdbWindowSnap"
        Me.SrdbWindowSnap.Size = New Size(122, 16)
        Me.SrdbWindowSnap.TabIndex = 2
        Me.SrdbWindowSnap.TabStop = True
        Me.SrdbWindowSnap.Text = "ウィンドウ スナップ(&W)"
        Me.SrdbWindowSnap.UseVisualStyleBackColor = True
        '
        'SrdbDisable
        '
        Me.SrdbDisable.AutoSize = True
        Me.SrdbDisable.Location = New Point(0, 35)
        Me.SrdbDisable.Name = "SrdbDisable"
        Me.SrdbDisable.Size = New Size(63, 16)
        Me.SrdbDisable.TabIndex = 1
        Me.SrdbDisable.TabStop = True
        Me.SrdbDisable.Text = "無効(&D)"
        Me.SrdbDisable.UseVisualStyleBackColor = True
        '
        'SlblMainMessage
        '
        Me.SlblMainMessage.AutoSize = True
        Me.SlblMainMessage.Font = New Font("MS UI Gothic", 12.0F, FontStyle.Regular, GraphicsUnit.Point, CType(128, Byte))
        Me.SlblMainMessage.ForeColor = Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.SlblMainMessage.Location = New Point(0, 0)
        Me.SlblMainMessage.Name = "SlblMainMessage"
        Me.SlblMainMessage.Size = New Size(317, 16)
        Me.SlblMainMessage.TabIndex = 0
        Me.SlblMainMessage.Text = "ウィンドウを画面端へ移動した時の設定をします。"
        '
        'pnlBorderDoubleClick
        '
        Me.pnlBorderDoubleClick.Anchor = CType(((AnchorStyles.Top Or AnchorStyles.Left) _
                Or AnchorStyles.Right), AnchorStyles)
        Me.pnlBorderDoubleClick.Controls.Add(Me.DbtnCopyToTop)
        Me.pnlBorderDoubleClick.Controls.Add(Me.DbtnCopyToBottom)
        Me.pnlBorderDoubleClick.Controls.Add(Me.DbtnDefault)
        Me.pnlBorderDoubleClick.Controls.Add(Me.DlblShiftLine)
        Me.pnlBorderDoubleClick.Controls.Add(Me.DpicShiftControlButton)
        Me.pnlBorderDoubleClick.Controls.Add(Me.DpicControlButton)
        Me.pnlBorderDoubleClick.Controls.Add(Me.DchkEnable)
        Me.pnlBorderDoubleClick.Controls.Add(Me.DTableLayoutPanel4)
        Me.pnlBorderDoubleClick.Controls.Add(Me.DlblShift)
        Me.pnlBorderDoubleClick.Controls.Add(Me.DTableLayoutPanel3)
        Me.pnlBorderDoubleClick.Controls.Add(Me.DlblMainMessage)
        Me.pnlBorderDoubleClick.Location = New Point(140, 0)
        Me.pnlBorderDoubleClick.Name = "pnlBorderDoubleClick"
        Me.pnlBorderDoubleClick.Size = New Size(510, 375)
        Me.pnlBorderDoubleClick.TabIndex = 4
        Me.pnlBorderDoubleClick.Visible = False
        '
        'DbtnCopyToTop
        '
        Me.DbtnCopyToTop.Location = New Point(112, 178)
        Me.DbtnCopyToTop.Name = "DbtnCopyToTop"
        Me.DbtnCopyToTop.Size = New Size(86, 23)
        Me.DbtnCopyToTop.TabIndex = 4
        Me.DbtnCopyToTop.Text = "上にコピー"
        Me.ToolTip1.SetToolTip(Me.DbtnCopyToTop, "Shift キーが押されている時の設定を上の設定にコピーします。")
        Me.DbtnCopyToTop.UseVisualStyleBackColor = True
        '
        'DbtnCopyToBottom
        '
        Me.DbtnCopyToBottom.Location = New Point(20, 178)
        Me.DbtnCopyToBottom.Name = "DbtnCopyToBottom"
        Me.DbtnCopyToBottom.Size = New Size(86, 23)
        Me.DbtnCopyToBottom.TabIndex = 3
        Me.DbtnCopyToBottom.Text = "下にコピー"
        Me.ToolTip1.SetToolTip(Me.DbtnCopyToBottom, "上の設定を Shift キーが押されている時の設定にコピーします。")
        Me.DbtnCopyToBottom.UseVisualStyleBackColor = True
        '
        'DbtnDefault
        '
        Me.DbtnDefault.Location = New Point(0, 350)
        Me.DbtnDefault.Name = "DbtnDefault"
        Me.DbtnDefault.Size = New Size(136, 23)
        Me.DbtnDefault.TabIndex = 7
        Me.DbtnDefault.Text = "設定を初期値に戻す"
        Me.DbtnDefault.UseVisualStyleBackColor = True
        '
        'DlblShiftLine
        '
        Me.DlblShiftLine.Anchor = CType(((AnchorStyles.Top Or AnchorStyles.Left) _
                Or AnchorStyles.Right), AnchorStyles)
        Me.DlblShiftLine.BackColor = Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer))
        Me.DlblShiftLine.Location = New Point(146, 215)
        Me.DlblShiftLine.Name = "DlblShiftLine"
        Me.DlblShiftLine.Size = New Size(357, 1)
        Me.DlblShiftLine.TabIndex = 22
        '
        'DpicShiftControlButton
        '
        Me.DpicShiftControlButton.Anchor = CType((AnchorStyles.Top Or AnchorStyles.Right), AnchorStyles)
        Me.DpicShiftControlButton.BackgroundImageLayout = ImageLayout.Zoom
        Me.DpicShiftControlButton.Image = My.Resources.Resources.DoubleClickBackgroundButton
        Me.DpicShiftControlButton.Location = New Point(396, 250)
        Me.DpicShiftControlButton.Name = "DpicShiftControlButton"
        Me.DpicShiftControlButton.Size = New Size(97, 17)
        Me.DpicShiftControlButton.SizeMode = PictureBoxSizeMode.AutoSize
        Me.DpicShiftControlButton.TabIndex = 6
        Me.DpicShiftControlButton.TabStop = False
        '
        'DpicControlButton
        '
        Me.DpicControlButton.Anchor = CType((AnchorStyles.Top Or AnchorStyles.Right), AnchorStyles)
        Me.DpicControlButton.BackgroundImageLayout = ImageLayout.Zoom
        Me.DpicControlButton.Image = My.Resources.Resources.DoubleClickBackgroundButton
        Me.DpicControlButton.Location = New Point(396, 86)
        Me.DpicControlButton.Name = "DpicControlButton"
        Me.DpicControlButton.Size = New Size(97, 17)
        Me.DpicControlButton.SizeMode = PictureBoxSizeMode.AutoSize
        Me.DpicControlButton.TabIndex = 5
        Me.DpicControlButton.TabStop = False
        '
        'DchkEnable
        '
        Me.DchkEnable.AutoSize = True
        Me.DchkEnable.Location = New Point(0, 35)
        Me.DchkEnable.Name = "DchkEnable"
        Me.DchkEnable.Size = New Size(63, 16)
        Me.DchkEnable.TabIndex = 1
        Me.DchkEnable.Text = "有効(&E)"
        Me.DchkEnable.UseVisualStyleBackColor = True
        '
        'DTableLayoutPanel4
        '
        Me.DTableLayoutPanel4.Anchor = CType(((AnchorStyles.Top Or AnchorStyles.Left) _
                Or AnchorStyles.Right), AnchorStyles)
        Me.DTableLayoutPanel4.BackgroundImage = My.Resources.Resources.DoubleClickBackground
        Me.DTableLayoutPanel4.BackgroundImageLayout = ImageLayout.Stretch
        Me.DTableLayoutPanel4.ColumnCount = 3
        Me.DTableLayoutPanel4.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 33.33333!))
        Me.DTableLayoutPanel4.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 33.33334!))
        Me.DTableLayoutPanel4.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 33.33334!))
        Me.DTableLayoutPanel4.Controls.Add(Me.DlblShiftCaption, 0, 1)
        Me.DTableLayoutPanel4.Controls.Add(Me.DcmbShiftCaption, 1, 1)
        Me.DTableLayoutPanel4.Controls.Add(Me.DcmbShiftBottomRight, 2, 3)
        Me.DTableLayoutPanel4.Controls.Add(Me.DcmbShiftBottom, 1, 3)
        Me.DTableLayoutPanel4.Controls.Add(Me.DcmbShiftBottomLeft, 0, 3)
        Me.DTableLayoutPanel4.Controls.Add(Me.DcmbShiftRight, 2, 2)
        Me.DTableLayoutPanel4.Controls.Add(Me.DcmbShiftLeft, 0, 2)
        Me.DTableLayoutPanel4.Controls.Add(Me.DcmbShiftTop, 1, 0)
        Me.DTableLayoutPanel4.Controls.Add(Me.DcmbShiftTopLeft, 0, 0)
        Me.DTableLayoutPanel4.Controls.Add(Me.DcmbShiftTopRight, 2, 0)
        Me.DTableLayoutPanel4.Location = New Point(20, 225)
        Me.DTableLayoutPanel4.Name = "DTableLayoutPanel4"
        Me.DTableLayoutPanel4.RowCount = 4
        Me.DTableLayoutPanel4.RowStyles.Add(New RowStyle(SizeType.Absolute, 26.0!))
        Me.DTableLayoutPanel4.RowStyles.Add(New RowStyle(SizeType.Absolute, 26.0!))
        Me.DTableLayoutPanel4.RowStyles.Add(New RowStyle(SizeType.Absolute, 26.0!))
        Me.DTableLayoutPanel4.RowStyles.Add(New RowStyle(SizeType.Absolute, 26.0!))
        Me.DTableLayoutPanel4.Size = New Size(483, 108)
        Me.DTableLayoutPanel4.TabIndex = 6
        '
        'DlblShiftCaption
        '
        Me.DlblShiftCaption.BackColor = Color.Transparent
        Me.DlblShiftCaption.Dock = DockStyle.Fill
        Me.DlblShiftCaption.Location = New Point(3, 28)
        Me.DlblShiftCaption.Margin = New Padding(3, 2, 3, 0)
        Me.DlblShiftCaption.Name = "DlblShiftCaption"
        Me.DlblShiftCaption.Size = New Size(154, 24)
        Me.DlblShiftCaption.TabIndex = 3
        Me.DlblShiftCaption.Text = "タイトル バー"
        Me.DlblShiftCaption.TextAlign = ContentAlignment.MiddleRight
        '
        'DcmbShiftCaption
        '
        Me.DcmbShiftCaption.Dock = DockStyle.Top
        Me.DcmbShiftCaption.DropDownStyle = ComboBoxStyle.DropDownList
        Me.DcmbShiftCaption.FormattingEnabled = True
        Me.DcmbShiftCaption.IntegralHeight = False
        Me.DcmbShiftCaption.Items.AddRange(New Object() {"そのまま", "左側", "右側", "上側", "下側", "左上側", "右上側", "左下側", "右下側", "幅を画面に合わせる", "高さを画面に合わせる", "全体に広げる", "サイズを全画面に合わせる", "左端まで広げる", "右端まで広げる", "上端まで広げる", "下端まで広げる", "左上端まで広げる", "右上端まで広げる", "左下端まで広げる", "右下端まで広げる", "最大化", "最小化", "元に戻す、または最小化", "閉じる", "透明", "不透明", "常に手前に表示または解除", "ウィンドウを切り替える", "次のウィンドウをアクティブ", "一番後ろへ移動", "一番後ろをアクティブ", "アクティブ以外を最小化", "全てのウィンドウを元に戻す", "全てのウィンドウを最小化", "全てのウィンドウを閉じる", "前のモニターと入れ替え", "次のモニターと入れ替え", "前のモニターに表示", "次のモニターに表示", "モニター No.1 に表示", "モニター No.2 に表示", "モニター No.3 に表示", "モニター No.4 に表示", "モニター No.5 に表示", "モニター No.6 に表示", "ウィンドウをマーク", "マーク 1 をアクティブ", "マーク 2 をアクティブ", "マーク 3 をアクティブ", "マーク 4 をアクティブ", "マーク 5 をアクティブ", "マーク 6 をアクティブ", "マーク 7 をアクティブ", "マーク 8 をアクティブ", "マーク 9 をアクティブ", "カスタム動作 1", "カスタム動作 2", "カスタム動作 3", "カスタム動作 4", "カスタム動作 5", "カスタム動作 6"})
        Me.DcmbShiftCaption.Location = New Point(163, 31)
        Me.DcmbShiftCaption.Margin = New Padding(3, 5, 3, 3)
        Me.DcmbShiftCaption.MaxDropDownItems = 20
        Me.DcmbShiftCaption.Name = "DcmbShiftCaption"
        Me.DcmbShiftCaption.Size = New Size(155, 20)
        Me.DcmbShiftCaption.TabIndex = 4
        '
        'DcmbShiftBottomRight
        '
        Me.DcmbShiftBottomRight.Dock = DockStyle.Top
        Me.DcmbShiftBottomRight.DropDownStyle = ComboBoxStyle.DropDownList
        Me.DcmbShiftBottomRight.FormattingEnabled = True
        Me.DcmbShiftBottomRight.IntegralHeight = False
        Me.DcmbShiftBottomRight.Items.AddRange(New Object() {"そのまま", "左側", "右側", "上側", "下側", "左上側", "右上側", "左下側", "右下側", "幅を画面に合わせる", "高さを画面に合わせる", "全体に広げる", "サイズを全画面に合わせる", "左端まで広げる", "右端まで広げる", "上端まで広げる", "下端まで広げる", "左上端まで広げる", "右上端まで広げる", "左下端まで広げる", "右下端まで広げる", "最大化", "最小化", "元に戻す、または最小化", "閉じる", "透明", "不透明", "常に手前に表示または解除", "ウィンドウを切り替える", "次のウィンドウをアクティブ", "一番後ろへ移動", "一番後ろをアクティブ", "アクティブ以外を最小化", "全てのウィンドウを元に戻す", "全てのウィンドウを最小化", "全てのウィンドウを閉じる", "前のモニターと入れ替え", "次のモニターと入れ替え", "前のモニターに表示", "次のモニターに表示", "モニター No.1 に表示", "モニター No.2 に表示", "モニター No.3 に表示", "モニター No.4 に表示", "モニター No.5 に表示", "モニター No.6 に表示", "ウィンドウをマーク", "マーク 1 をアクティブ", "マーク 2 をアクティブ", "マーク 3 をアクティブ", "マーク 4 をアクティブ", "マーク 5 をアクティブ", "マーク 6 をアクティブ", "マーク 7 をアクティブ", "マーク 8 をアクティブ", "マーク 9 をアクティブ", "カスタム動作 1", "カスタム動作 2", "カスタム動作 3", "カスタム動作 4", "カスタム動作 5", "カスタム動作 6"})
        Me.DcmbShiftBottomRight.Location = New Point(324, 85)
        Me.DcmbShiftBottomRight.Margin = New Padding(3, 7, 3, 3)
        Me.DcmbShiftBottomRight.MaxDropDownItems = 20
        Me.DcmbShiftBottomRight.Name = "DcmbShiftBottomRight"
        Me.DcmbShiftBottomRight.Size = New Size(156, 20)
        Me.DcmbShiftBottomRight.TabIndex = 9
        '
        'DcmbShiftBottom
        '
        Me.DcmbShiftBottom.Dock = DockStyle.Top
        Me.DcmbShiftBottom.DropDownStyle = ComboBoxStyle.DropDownList
        Me.DcmbShiftBottom.FormattingEnabled = True
        Me.DcmbShiftBottom.IntegralHeight = False
        Me.DcmbShiftBottom.Items.AddRange(New Object() {"そのまま", "左側", "右側", "上側", "下側", "左上側", "右上側", "左下側", "右下側", "幅を画面に合わせる", "高さを画面に合わせる", "全体に広げる", "サイズを全画面に合わせる", "左端まで広げる", "右端まで広げる", "上端まで広げる", "下端まで広げる", "左上端まで広げる", "右上端まで広げる", "左下端まで広げる", "右下端まで広げる", "最大化", "最小化", "元に戻す、または最小化", "閉じる", "透明", "不透明", "常に手前に表示または解除", "ウィンドウを切り替える", "次のウィンドウをアクティブ", "一番後ろへ移動", "一番後ろをアクティブ", "アクティブ以外を最小化", "全てのウィンドウを元に戻す", "全てのウィンドウを最小化", "全てのウィンドウを閉じる", "前のモニターと入れ替え", "次のモニターと入れ替え", "前のモニターに表示", "次のモニターに表示", "モニター No.1 に表示", "モニター No.2 に表示", "モニター No.3 に表示", "モニター No.4 に表示", "モニター No.5 に表示", "モニター No.6 に表示", "ウィンドウをマーク", "マーク 1 をアクティブ", "マーク 2 をアクティブ", "マーク 3 をアクティブ", "マーク 4 をアクティブ", "マーク 5 をアクティブ", "マーク 6 をアクティブ", "マーク 7 をアクティブ", "マーク 8 をアクティブ", "マーク 9 をアクティブ", "カスタム動作 1", "カスタム動作 2", "カスタム動作 3", "カスタム動作 4", "カスタム動作 5", "カスタム動作 6"})
        Me.DcmbShiftBottom.Location = New Point(163, 85)
        Me.DcmbShiftBottom.Margin = New Padding(3, 7, 3, 3)
        Me.DcmbShiftBottom.MaxDropDownItems = 20
        Me.DcmbShiftBottom.Name = "DcmbShiftBottom"
        Me.DcmbShiftBottom.Size = New Size(155, 20)
        Me.DcmbShiftBottom.TabIndex = 8
        '
        'DcmbShiftBottomLeft
        '
        Me.DcmbShiftBottomLeft.Dock = DockStyle.Top
        Me.DcmbShiftBottomLeft.DropDownStyle = ComboBoxStyle.DropDownList
        Me.DcmbShiftBottomLeft.FormattingEnabled = True
        Me.DcmbShiftBottomLeft.IntegralHeight = False
        Me.DcmbShiftBottomLeft.Items.AddRange(New Object() {"そのまま", "左側", "右側", "上側", "下側", "左上側", "右上側", "左下側", "右下側", "幅を画面に合わせる", "高さを画面に合わせる", "全体に広げる", "サイズを全画面に合わせる", "左端まで広げる", "右端まで広げる", "上端まで広げる", "下端まで広げる", "左上端まで広げる", "右上端まで広げる", "左下端まで広げる", "右下端まで広げる", "最大化", "最小化", "元に戻す、または最小化", "閉じる", "透明", "不透明", "常に手前に表示または解除", "ウィンドウを切り替える", "次のウィンドウをアクティブ", "一番後ろへ移動", "一番後ろをアクティブ", "アクティブ以外を最小化", "全てのウィンドウを元に戻す", "全てのウィンドウを最小化", "全てのウィンドウを閉じる", "前のモニターと入れ替え", "次のモニターと入れ替え", "前のモニターに表示", "次のモニターに表示", "モニター No.1 に表示", "モニター No.2 に表示", "モニター No.3 に表示", "モニター No.4 に表示", "モニター No.5 に表示", "モニター No.6 に表示", "ウィンドウをマーク", "マーク 1 をアクティブ", "マーク 2 をアクティブ", "マーク 3 をアクティブ", "マーク 4 をアクティブ", "マーク 5 をアクティブ", "マーク 6 をアクティブ", "マーク 7 をアクティブ", "マーク 8 をアクティブ", "マーク 9 をアクティブ", "カスタム動作 1", "カスタム動作 2", "カスタム動作 3", "カスタム動作 4", "カスタム動作 5", "カスタム動作 6"})
        Me.DcmbShiftBottomLeft.Location = New Point(3, 85)
        Me.DcmbShiftBottomLeft.Margin = New Padding(3, 7, 3, 3)
        Me.DcmbShiftBottomLeft.MaxDropDownItems = 20
        Me.DcmbShiftBottomLeft.Name = "DcmbShiftBottomLeft"
        Me.DcmbShiftBottomLeft.Size = New Size(154, 20)
        Me.DcmbShiftBottomLeft.TabIndex = 7
        '
        'DcmbShiftRight
        '
        Me.DcmbShiftRight.Dock = DockStyle.Top
        Me.DcmbShiftRight.DropDownStyle = ComboBoxStyle.DropDownList
        Me.DcmbShiftRight.FormattingEnabled = True
        Me.DcmbShiftRight.IntegralHeight = False
        Me.DcmbShiftRight.Items.AddRange(New Object() {"そのまま", "左側", "右側", "上側", "下側", "左上側", "右上側", "左下側", "右下側", "幅を画面に合わせる", "高さを画面に合わせる", "全体に広げる", "サイズを全画面に合わせる", "左端まで広げる", "右端まで広げる", "上端まで広げる", "下端まで広げる", "左上端まで広げる", "右上端まで広げる", "左下端まで広げる", "右下端まで広げる", "最大化", "最小化", "元に戻す、または最小化", "閉じる", "透明", "不透明", "常に手前に表示または解除", "ウィンドウを切り替える", "次のウィンドウをアクティブ", "一番後ろへ移動", "一番後ろをアクティブ", "アクティブ以外を最小化", "全てのウィンドウを元に戻す", "全てのウィンドウを最小化", "全てのウィンドウを閉じる", "前のモニターと入れ替え", "次のモニターと入れ替え", "前のモニターに表示", "次のモニターに表示", "モニター No.1 に表示", "モニター No.2 に表示", "モニター No.3 に表示", "モニター No.4 に表示", "モニター No.5 に表示", "モニター No.6 に表示", "ウィンドウをマーク", "マーク 1 をアクティブ", "マーク 2 をアクティブ", "マーク 3 をアクティブ", "マーク 4 をアクティブ", "マーク 5 をアクティブ", "マーク 6 をアクティブ", "マーク 7 をアクティブ", "マーク 8 をアクティブ", "マーク 9 をアクティブ", "カスタム動作 1", "カスタム動作 2", "カスタム動作 3", "カスタム動作 4", "カスタム動作 5", "カスタム動作 6"})
        Me.DcmbShiftRight.Location = New Point(324, 57)
        Me.DcmbShiftRight.Margin = New Padding(3, 5, 3, 3)
        Me.DcmbShiftRight.MaxDropDownItems = 20
        Me.DcmbShiftRight.Name = "DcmbShiftRight"
        Me.DcmbShiftRight.Size = New Size(156, 20)
        Me.DcmbShiftRight.TabIndex = 6
        '
        'DcmbShiftLeft
        '
        Me.DcmbShiftLeft.Dock = DockStyle.Top
        Me.DcmbShiftLeft.DropDownStyle = ComboBoxStyle.DropDownList
        Me.DcmbShiftLeft.FormattingEnabled = True
        Me.DcmbShiftLeft.IntegralHeight = False
        Me.DcmbShiftLeft.Items.AddRange(New Object() {"そのまま", "左側", "右側", "上側", "下側", "左上側", "右上側", "左下側", "右下側", "幅を画面に合わせる", "高さを画面に合わせる", "全体に広げる", "サイズを全画面に合わせる", "左端まで広げる", "右端まで広げる", "上端まで広げる", "下端まで広げる", "左上端まで広げる", "右上端まで広げる", "左下端まで広げる", "右下端まで広げる", "最大化", "最小化", "元に戻す、または最小化", "閉じる", "透明", "不透明", "常に手前に表示または解除", "ウィンドウを切り替える", "次のウィンドウをアクティブ", "一番後ろへ移動", "一番後ろをアクティブ", "アクティブ以外を最小化", "全てのウィンドウを元に戻す", "全てのウィンドウを最小化", "全てのウィンドウを閉じる", "前のモニターと入れ替え", "次のモニターと入れ替え", "前のモニターに表示", "次のモニターに表示", "モニター No.1 に表示", "モニター No.2 に表示", "モニター No.3 に表示", "モニター No.4 に表示", "モニター No.5 に表示", "モニター No.6 に表示", "ウィンドウをマーク", "マーク 1 をアクティブ", "マーク 2 をアクティブ", "マーク 3 をアクティブ", "マーク 4 をアクティブ", "マーク 5 をアクティブ", "マーク 6 をアクティブ", "マーク 7 をアクティブ", "マーク 8 をアクティブ", "マーク 9 をアクティブ", "カスタム動作 1", "カスタム動作 2", "カスタム動作 3", "カスタム動作 4", "カスタム動作 5", "カスタム動作 6"})
        Me.DcmbShiftLeft.Location = New Point(3, 57)
        Me.DcmbShiftLeft.Margin = New Padding(3, 5, 3, 3)
        Me.DcmbShiftLeft.MaxDropDownItems = 20
        Me.DcmbShiftLeft.Name = "DcmbShiftLeft"
        Me.DcmbShiftLeft.Size = New Size(154, 20)
        Me.DcmbShiftLeft.TabIndex = 5
        '
        'DcmbShiftTop
        '
        Me.DcmbShiftTop.Dock = DockStyle.Top
        Me.DcmbShiftTop.DropDownStyle = ComboBoxStyle.DropDownList
        Me.DcmbShiftTop.FormattingEnabled = True
        Me.DcmbShiftTop.IntegralHeight = False
        Me.DcmbShiftTop.Items.AddRange(New Object() {"そのまま", "左側", "右側", "上側", "下側", "左上側", "右上側", "左下側", "右下側", "幅を画面に合わせる", "高さを画面に合わせる", "全体に広げる", "サイズを全画面に合わせる", "左端まで広げる", "右端まで広げる", "上端まで広げる", "下端まで広げる", "左上端まで広げる", "右上端まで広げる", "左下端まで広げる", "右下端まで広げる", "最大化", "最小化", "元に戻す、または最小化", "閉じる", "透明", "不透明", "常に手前に表示または解除", "ウィンドウを切り替える", "次のウィンドウをアクティブ", "一番後ろへ移動", "一番後ろをアクティブ", "アクティブ以外を最小化", "全てのウィンドウを元に戻す", "全てのウィンドウを最小化", "全てのウィンドウを閉じる", "前のモニターと入れ替え", "次のモニターと入れ替え", "前のモニターに表示", "次のモニターに表示", "モニター No.1 に表示", "モニター No.2 に表示", "モニター No.3 に表示", "モニター No.4 に表示", "モニター No.5 に表示", "モニター No.6 に表示", "ウィンドウをマーク", "マーク 1 をアクティブ", "マーク 2 をアクティブ", "マーク 3 をアクティブ", "マーク 4 をアクティブ", "マーク 5 をアクティブ", "マーク 6 をアクティブ", "マーク 7 をアクティブ", "マーク 8 をアクティブ", "マーク 9 をアクティブ", "カスタム動作 1", "カスタム動作 2", "カスタム動作 3", "カスタム動作 4", "カスタム動作 5", "カスタム動作 6"})
        Me.DcmbShiftTop.Location = New Point(163, 3)
        Me.DcmbShiftTop.MaxDropDownItems = 20
        Me.DcmbShiftTop.Name = "DcmbShiftTop"
        Me.DcmbShiftTop.Size = New Size(155, 20)
        Me.DcmbShiftTop.TabIndex = 1
        '
        'DcmbShiftTopLeft
        '
        Me.DcmbShiftTopLeft.Dock = DockStyle.Top
        Me.DcmbShiftTopLeft.DropDownStyle = ComboBoxStyle.DropDownList
        Me.DcmbShiftTopLeft.FormattingEnabled = True
        Me.DcmbShiftTopLeft.IntegralHeight = False
        Me.DcmbShiftTopLeft.Items.AddRange(New Object() {"そのまま", "左側", "右側", "上側", "下側", "左上側", "右上側", "左下側", "右下側", "幅を画面に合わせる", "高さを画面に合わせる", "全体に広げる", "サイズを全画面に合わせる", "左端まで広げる", "右端まで広げる", "上端まで広げる", "下端まで広げる", "左上端まで広げる", "右上端まで広げる", "左下端まで広げる", "右下端まで広げる", "最大化", "最小化", "元に戻す、または最小化", "閉じる", "透明", "不透明", "常に手前に表示または解除", "ウィンドウを切り替える", "次のウィンドウをアクティブ", "一番後ろへ移動", "一番後ろをアクティブ", "アクティブ以外を最小化", "全てのウィンドウを元に戻す", "全てのウィンドウを最小化", "全てのウィンドウを閉じる", "前のモニターと入れ替え", "次のモニターと入れ替え", "前のモニターに表示", "次のモニターに表示", "モニター No.1 に表示", "モニター No.2 に表示", "モニター No.3 に表示", "モニター No.4 に表示", "モニター No.5 に表示", "モニター No.6 に表示", "ウィンドウをマーク", "マーク 1 をアクティブ", "マーク 2 をアクティブ", "マーク 3 をアクティブ", "マーク 4 をアクティブ", "マーク 5 をアクティブ", "マーク 6 をアクティブ", "マーク 7 をアクティブ", "マーク 8 をアクティブ", "マーク 9 をアクティブ", "カスタム動作 1", "カスタム動作 2", "カスタム動作 3", "カスタム動作 4", "カスタム動作 5", "カスタム動作 6"})
        Me.DcmbShiftTopLeft.Location = New Point(3, 3)
        Me.DcmbShiftTopLeft.MaxDropDownItems = 20
        Me.DcmbShiftTopLeft.Name = "DcmbShiftTopLeft"
        Me.DcmbShiftTopLeft.Size = New Size(154, 20)
        Me.DcmbShiftTopLeft.TabIndex = 0
        '
        'DcmbShiftTopRight
        '
        Me.DcmbShiftTopRight.Dock = DockStyle.Top
        Me.DcmbShiftTopRight.DropDownStyle = ComboBoxStyle.DropDownList
        Me.DcmbShiftTopRight.FormattingEnabled = True
        Me.DcmbShiftTopRight.IntegralHeight = False
        Me.DcmbShiftTopRight.Items.AddRange(New Object() {"そのまま", "左側", "右側", "上側", "下側", "左上側", "右上側", "左下側", "右下側", "幅を画面に合わせる", "高さを画面に合わせる", "全体に広げる", "サイズを全画面に合わせる", "左端まで広げる", "右端まで広げる", "上端まで広げる", "下端まで広げる", "左上端まで広げる", "右上端まで広げる", "左下端まで広げる", "右下端まで広げる", "最大化", "最小化", "元に戻す、または最小化", "閉じる", "透明", "不透明", "常に手前に表示または解除", "ウィンドウを切り替える", "次のウィンドウをアクティブ", "一番後ろへ移動", "一番後ろをアクティブ", "アクティブ以外を最小化", "全てのウィンドウを元に戻す", "全てのウィンドウを最小化", "全てのウィンドウを閉じる", "前のモニターと入れ替え", "次のモニターと入れ替え", "前のモニターに表示", "次のモニターに表示", "モニター No.1 に表示", "モニター No.2 に表示", "モニター No.3 に表示", "モニター No.4 に表示", "モニター No.5 に表示", "モニター No.6 に表示", "ウィンドウをマーク", "マーク 1 をアクティブ", "マーク 2 をアクティブ", "マーク 3 をアクティブ", "マーク 4 をアクティブ", "マーク 5 をアクティブ", "マーク 6 をアクティブ", "マーク 7 をアクティブ", "マーク 8 をアクティブ", "マーク 9 をアクティブ", "カスタム動作 1", "カスタム動作 2", "カスタム動作 3", "カスタム動作 4", "カスタム動作 5", "カスタム動作 6"})
        Me.DcmbShiftTopRight.Location = New Point(324, 3)
        Me.DcmbShiftTopRight.MaxDropDownItems = 20
        Me.DcmbShiftTopRight.Name = "DcmbShiftTopRight"
        Me.DcmbShiftTopRight.Size = New Size(156, 20)
        Me.DcmbShiftTopRight.TabIndex = 2
        '
        'DlblShift
        '
        Me.DlblShift.AutoSize = True
        Me.DlblShift.Location = New Point(18, 209)
        Me.DlblShift.Name = "DlblShift"
        Me.DlblShift.Size = New Size(122, 12)
        Me.DlblShift.TabIndex = 5
        Me.DlblShift.Text = "Shift キーが押されている"
        '
        'DTableLayoutPanel3
        '
        Me.DTableLayoutPanel3.Anchor = CType(((AnchorStyles.Top Or AnchorStyles.Left) _
                Or AnchorStyles.Right), AnchorStyles)
        Me.DTableLayoutPanel3.BackgroundImage = My.Resources.Resources.DoubleClickBackground
        Me.DTableLayoutPanel3.BackgroundImageLayout = ImageLayout.Stretch
        Me.DTableLayoutPanel3.ColumnCount = 3
        Me.DTableLayoutPanel3.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 33.33332!))
        Me.DTableLayoutPanel3.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 33.33334!))
        Me.DTableLayoutPanel3.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 33.33334!))
        Me.DTableLayoutPanel3.Controls.Add(Me.DlblCaption, 0, 1)
        Me.DTableLayoutPanel3.Controls.Add(Me.DcmbTop, 1, 0)
        Me.DTableLayoutPanel3.Controls.Add(Me.DcmbCaption, 1, 1)
        Me.DTableLayoutPanel3.Controls.Add(Me.DcmbTopLeft, 0, 0)
        Me.DTableLayoutPanel3.Controls.Add(Me.DcmbTopRight, 2, 0)
        Me.DTableLayoutPanel3.Controls.Add(Me.DcmbBottomLeft, 0, 3)
        Me.DTableLayoutPanel3.Controls.Add(Me.DcmbBottom, 1, 3)
        Me.DTableLayoutPanel3.Controls.Add(Me.DcmbBottomRight, 2, 3)
        Me.DTableLayoutPanel3.Controls.Add(Me.DcmbLeft, 0, 2)
        Me.DTableLayoutPanel3.Controls.Add(Me.DcmbRight, 2, 2)
        Me.DTableLayoutPanel3.Location = New Point(20, 61)
        Me.DTableLayoutPanel3.Name = "DTableLayoutPanel3"
        Me.DTableLayoutPanel3.RowCount = 4
        Me.DTableLayoutPanel3.RowStyles.Add(New RowStyle(SizeType.Absolute, 26.0!))
        Me.DTableLayoutPanel3.RowStyles.Add(New RowStyle(SizeType.Absolute, 26.0!))
        Me.DTableLayoutPanel3.RowStyles.Add(New RowStyle(SizeType.Absolute, 26.0!))
        Me.DTableLayoutPanel3.RowStyles.Add(New RowStyle(SizeType.Absolute, 26.0!))
        Me.DTableLayoutPanel3.Size = New Size(483, 108)
        Me.DTableLayoutPanel3.TabIndex = 2
        '
        'DlblCaption
        '
        Me.DlblCaption.BackColor = Color.Transparent
        Me.DlblCaption.Dock = DockStyle.Fill
        Me.DlblCaption.Location = New Point(3, 28)
        Me.DlblCaption.Margin = New Padding(3, 2, 3, 0)
        Me.DlblCaption.Name = "DlblCaption"
        Me.DlblCaption.Size = New Size(154, 24)
        Me.DlblCaption.TabIndex = 3
        Me.DlblCaption.Text = "タイトル バー"
        Me.DlblCaption.TextAlign = ContentAlignment.MiddleRight
        '
        'DcmbTop
        '
        Me.DcmbTop.Dock = DockStyle.Top
        Me.DcmbTop.DropDownStyle = ComboBoxStyle.DropDownList
        Me.DcmbTop.FormattingEnabled = True
        Me.DcmbTop.IntegralHeight = False
    End Sub
End Class
