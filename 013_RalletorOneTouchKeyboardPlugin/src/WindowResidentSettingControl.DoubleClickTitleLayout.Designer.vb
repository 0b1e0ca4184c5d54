Partial Public Class WindowResidentSettingControl
    Inherits Ralletor.OneTouchKeyboard.Plugin.ResidentSettingControl

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart3()
        '
        'DcmbTop
        '
        Me.DcmbTop.Items.AddRange(New Object() {"そのまま", "左側", "右側", "上側", "下側", "左上側", "右上側", "左下側", "右下側", "幅を画面に合わせる", "高さを画面に合わせる", "全体に広げる", _
            "サイズを全画面に合わせる", "左端まで広げる", "右端まで広げる", "上端まで広げる", "下端まで広げる", "左上端まで広げる", "右上端まで広げる", "左下端まで広げる", "右下端まで広げる", "最大化", _
            "最小化", "元に戻す、または最小化", "閉じる", "透明", "不透明", "常に手前に表示または解除", "ウィンドウを切り替える", "次のウィンドウをアクティブ", "一番後ろへ移動", "一番後ろをアクティブ", _
            "アクティブ以外を最小化", "全てのウィンドウを元に戻す", "全てのウィンドウを最小化", "全てのウィンドウを閉じる", "前のモニターと入れ替え", "次のモニターと入れ替え", "前のモニターに表示", "次のモニターに表示", "モニター No.1 に表示", "モニター No.2 に表示", _
            "モニター No.3 に表示", "モニター No.4 に表示", "モニター No.5 に表示", "モニター No.6 に表示", "ウィンドウをマーク", "マーク 1 をアクティブ", "マーク 2 をアクティブ", "マーク 3 をアクティブ", "マーク 4 をアクティブ", "マーク 5 をアクティブ", _
            "マーク 6 をアクティブ", "マーク 7 をアクティブ", "マーク 8 をアクティブ", "マーク 9 をアクティブ", "カスタム動作 1", "カスタム動作 2", "カスタム動作 3", "カスタム動作 4", "カスタム動作 5", "カスタム動作 6"})
        Me.DcmbTop.Location = New System.Drawing.Point(163, 3)
        Me.DcmbTop.MaxDropDownItems = 20
        Me.DcmbTop.Name = "DcmbTop"
        Me.DcmbTop.Size = New System.Drawing.Size(155, 20)
        Me.DcmbTop.TabIndex = 1
        '
        'DcmbCaption
        '
        Me.DcmbCaption.Dock = System.Windows.Forms.DockStyle.Top
        Me.DcmbCaption.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.DcmbCaption.FormattingEnabled = True
        Me.DcmbCaption.IntegralHeight = False
        Me.DcmbCaption.Items.AddRange(New Object() {"そのまま", "左側", "右側", "上側", "下側", "左上側", "右上側", "左下側", "右下側", "幅を画面に合わせる", "高さを画面に合わせる", "全体に広げる", _
            "サイズを全画面に合わせる", "左端まで広げる", "右端まで広げる", "上端まで広げる", "下端まで広げる", "左上端まで広げる", "右上端まで広げる", "左下端まで広げる", "右下端まで広げる", "最大化", _
            "最小化", "元に戻す、または最小化", "閉じる", "透明", "不透明", "常に手前に表示または解除", "ウィンドウを切り替える", "次のウィンドウをアクティブ", "一番後ろへ移動", "一番後ろをアクティブ", _
            "アクティブ以外を最小化", "全てのウィンドウを元に戻す", "全てのウィンドウを最小化", "全てのウィンドウを閉じる", "前のモニターと入れ替え", "次のモニターと入れ替え", "前のモニターに表示", "次のモニターに表示", "モニター No.1 に表示", "モニター No.2 に表示", _
            "モニター No.3 に表示", "モニター No.4 に表示", "モニター No.5 に表示", "モニター No.6 に表示", "ウィンドウをマーク", "マーク 1 をアクティブ", "マーク 2 をアクティブ", "マーク 3 をアクティブ", "マーク 4 をアクティブ", "マーク 5 をアクティブ", _
            "マーク 6 をアクティブ", "マーク 7 をアクティブ", "マーク 8 をアクティブ", "マーク 9 をアクティブ", "カスタム動作 1", "カスタム動作 2", "カスタム動作 3", "カスタム動作 4", "カスタム動作 5", "カスタム動作 6"})
        Me.DcmbCaption.Location = New System.Drawing.Point(163, 31)
        Me.DcmbCaption.Margin = New System.Windows.Forms.Padding(3, 5, 3, 3)
        Me.DcmbCaption.MaxDropDownItems = 20
        Me.DcmbCaption.Name = "DcmbCaption"
        Me.DcmbCaption.Size = New System.Drawing.Size(155, 20)
        Me.DcmbCaption.TabIndex = 4
        '
        'DcmbTopLeft
        '
        Me.DcmbTopLeft.Dock = System.Windows.Forms.DockStyle.Top
        Me.DcmbTopLeft.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.DcmbTopLeft.FormattingEnabled = True
        Me.DcmbTopLeft.IntegralHeight = False
        Me.DcmbTopLeft.Items.AddRange(New Object() {"そのまま", "左側", "右側", "上側", "下側", "左上側", "右上側", "左下側", "右下側", "幅を画面に合わせる", "高さを画面に合わせる", "全体に広げる", _
            "サイズを全画面に合わせる", "左端まで広げる", "右端まで広げる", "上端まで広げる", "下端まで広げる", "左上端まで広げる", "右上端まで広げる", "左下端まで広げる", "右下端まで広げる", "最大化", _
            "最小化", "元に戻す、または最小化", "閉じる", "透明", "不透明", "常に手前に表示または解除", "ウィンドウを切り替える", "次のウィンドウをアクティブ", "一番後ろへ移動", "一番後ろをアクティブ", _
            "アクティブ以外を最小化", "全てのウィンドウを元に戻す", "全てのウィンドウを最小化", "全てのウィンドウを閉じる", "前のモニターと入れ替え", "次のモニターと入れ替え", "前のモニターに表示", "次のモニターに表示", "モニター No.1 に表示", "モニター No.2 に表示", _
            "モニター No.3 に表示", "モニター No.4 に表示", "モニター No.5 に表示", "モニター No.6 に表示", "ウィンドウをマーク", "マーク 1 をアクティブ", "マーク 2 をアクティブ", "マーク 3 をアクティブ", "マーク 4 をアクティブ", "マーク 5 をアクティブ", _
            "マーク 6 をアクティブ", "マーク 7 をアクティブ", "マーク 8 をアクティブ", "マーク 9 をアクティブ", "カスタム動作 1", "カスタム動作 2", "カスタム動作 3", "カスタム動作 4", "カスタム動作 5", "カスタム動作 6"})
        Me.DcmbTopLeft.Location = New System.Drawing.Point(3, 3)
        Me.DcmbTopLeft.MaxDropDownItems = 20
        Me.DcmbTopLeft.Name = "DcmbTopLeft"
        Me.DcmbTopLeft.Size = New System.Drawing.Size(154, 20)
        Me.DcmbTopLeft.TabIndex = 0
        '
        'DcmbTopRight
        '
        Me.DcmbTopRight.Dock = System.Windows.Forms.DockStyle.Top
        Me.DcmbTopRight.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.DcmbTopRight.FormattingEnabled = True
        Me.DcmbTopRight.IntegralHeight = False
        Me.DcmbTopRight.Items.AddRange(New Object() {"そのまま", "左側", "右側", "上側", "下側", "左上側", "右上側", "左下側", "右下側", "幅を画面に合わせる", "高さを画面に合わせる", "全体に広げる", _
            "サイズを全画面に合わせる", "左端まで広げる", "右端まで広げる", "上端まで広げる", "下端まで広げる", "左上端まで広げる", "右上端まで広げる", "左下端まで広げる", "右下端まで広げる", "最大化", _
            "最小化", "元に戻す、または最小化", "閉じる", "透明", "不透明", "常に手前に表示または解除", "ウィンドウを切り替える", "次のウィンドウをアクティブ", "一番後ろへ移動", "一番後ろをアクティブ", _
            "アクティブ以外を最小化", "全てのウィンドウを元に戻す", "全てのウィンドウを最小化", "全てのウィンドウを閉じる", "前のモニターと入れ替え", "次のモニターと入れ替え", "前のモニターに表示", "次のモニターに表示", "モニター No.1 に表示", "モニター No.2 に表示", _
            "モニター No.3 に表示", "モニター No.4 に表示", "モニター No.5 に表示", "モニター No.6 に表示", "ウィンドウをマーク", "マーク 1 をアクティブ", "マーク 2 をアクティブ", "マーク 3 をアクティブ", "マーク 4 をアクティブ", "マーク 5 をアクティブ", _
            "マーク 6 をアクティブ", "マーク 7 をアクティブ", "マーク 8 をアクティブ", "マーク 9 をアクティブ", "カスタム動作 1", "カスタム動作 2", "カスタム動作 3", "カスタム動作 4", "カスタム動作 5", "カスタム動作 6"})
        Me.DcmbTopRight.Location = New System.Drawing.Point(324, 3)
        Me.DcmbTopRight.MaxDropDownItems = 20
        Me.DcmbTopRight.Name = "DcmbTopRight"
        Me.DcmbTopRight.Size = New System.Drawing.Size(156, 20)
        Me.DcmbTopRight.TabIndex = 2
        '
        'DcmbBottomLeft
        '
        Me.DcmbBottomLeft.Dock = System.Windows.Forms.DockStyle.Top
        Me.DcmbBottomLeft.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.DcmbBottomLeft.FormattingEnabled = True
        Me.DcmbBottomLeft.IntegralHeight = False
        Me.DcmbBottomLeft.Items.AddRange(New Object() {"そのまま", "左側", "右側", "上側", "下側", "左上側", "右上側", "左下側", "右下側", "幅を画面に合わせる", "高さを画面に合わせる", "全体に広げる", _
            "サイズを全画面に合わせる", "左端まで広げる", "右端まで広げる", "上端まで広げる", "下端まで広げる", "左上端まで広げる", "右上端まで広げる", "左下端まで広げる", "右下端まで広げる", "最大化", _
            "最小化", "元に戻す、または最小化", "閉じる", "透明", "不透明", "常に手前に表示または解除", "ウィンドウを切り替える", "次のウィンドウをアクティブ", "一番後ろへ移動", "一番後ろをアクティブ", _
            "アクティブ以外を最小化", "全てのウィンドウを元に戻す", "全てのウィンドウを最小化", "全てのウィンドウを閉じる", "前のモニターと入れ替え", "次のモニターと入れ替え", "前のモニターに表示", "次のモニターに表示", "モニター No.1 に表示", "モニター No.2 に表示", _
            "モニター No.3 に表示", "モニター No.4 に表示", "モニター No.5 に表示", "モニター No.6 に表示", "ウィンドウをマーク", "マーク 1 をアクティブ", "マーク 2 をアクティブ", "マーク 3 をアクティブ", "マーク 4 をアクティブ", "マーク 5 をアクティブ", _
            "マーク 6 をアクティブ", "マーク 7 をアクティブ", "マーク 8 をアクティブ", "マーク 9 をアクティブ", "カスタム動作 1", "カスタム動作 2", "カスタム動作 3", "カスタム動作 4", "カスタム動作 5", "カスタム動作 6"})
        Me.DcmbBottomLeft.Location = New System.Drawing.Point(3, 85)
        Me.DcmbBottomLeft.Margin = New System.Windows.Forms.Padding(3, 7, 3, 3)
        Me.DcmbBottomLeft.MaxDropDownItems = 20
        Me.DcmbBottomLeft.Name = "DcmbBottomLeft"
        Me.DcmbBottomLeft.Size = New System.Drawing.Size(154, 20)
        Me.DcmbBottomLeft.TabIndex = 7
        '
        'DcmbBottom
        '
        Me.DcmbBottom.Dock = System.Windows.Forms.DockStyle.Top
        Me.DcmbBottom.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.DcmbBottom.FormattingEnabled = True
        Me.DcmbBottom.IntegralHeight = False
        Me.DcmbBottom.Items.AddRange(New Object() {"そのまま", "左側", "右側", "上側", "下側", "左上側", "右上側", "左下側", "右下側", "幅を画面に合わせる", "高さを画面に合わせる", "全体に広げる", _
            "サイズを全画面に合わせる", "左端まで広げる", "右端まで広げる", "上端まで広げる", "下端まで広げる", "左上端まで広げる", "右上端まで広げる", "左下端まで広げる", "右下端まで広げる", "最大化", _
            "最小化", "元に戻す、または最小化", "閉じる", "透明", "不透明", "常に手前に表示または解除", "ウィンドウを切り替える", "次のウィンドウをアクティブ", "一番後ろへ移動", "一番後ろをアクティブ", _
            "アクティブ以外を最小化", "全てのウィンドウを元に戻す", "全てのウィンドウを最小化", "全てのウィンドウを閉じる", "前のモニターと入れ替え", "次のモニターと入れ替え", "前のモニターに表示", "次のモニターに表示", "モニター No.1 に表示", "モニター No.2 に表示", _
            "モニター No.3 に表示", "モニター No.4 に表示", "モニター No.5 に表示", "モニター No.6 に表示", "ウィンドウをマーク", "マーク 1 をアクティブ", "マーク 2 をアクティブ", "マーク 3 をアクティブ", "マーク 4 をアクティブ", "マーク 5 をアクティブ", _
            "マーク 6 をアクティブ", "マーク 7 をアクティブ", "マーク 8 をアクティブ", "マーク 9 をアクティブ", "カスタム動作 1", "カスタム動作 2", "カスタム動作 3", "カスタム動作 4", "カスタム動作 5", "カスタム動作 6"})
        Me.DcmbBottom.Location = New System.Drawing.Point(163, 85)
        Me.DcmbBottom.Margin = New System.Windows.Forms.Padding(3, 7, 3, 3)
        Me.DcmbBottom.MaxDropDownItems = 20
        Me.DcmbBottom.Name = "DcmbBottom"
        Me.DcmbBottom.Size = New System.Drawing.Size(155, 20)
        Me.DcmbBottom.TabIndex = 8
        '
        'DcmbBottomRight
        '
        Me.DcmbBottomRight.Dock = System.Windows.Forms.DockStyle.Top
        Me.DcmbBottomRight.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.DcmbBottomRight.FormattingEnabled = True
        Me.DcmbBottomRight.IntegralHeight = False
        Me.DcmbBottomRight.Items.AddRange(New Object() {"そのまま", "左側", "右側", "上側", "下側", "左上側", "右上側", "左下側", "右下側", "幅を画面に合わせる", "高さを画面に合わせる", "全体に広げる", _
            "サイズを全画面に合わせる", "左端まで広げる", "右端まで広げる", "上端まで広げる", "下端まで広げる", "左上端まで広げる", "右上端まで広げる", "左下端まで広げる", "右下端まで広げる", "最大化", _
            "最小化", "元に戻す、または最小化", "閉じる", "透明", "不透明", "常に手前に表示または解除", "ウィンドウを切り替える", "次のウィンドウをアクティブ", "一番後ろへ移動", "一番後ろをアクティブ", _
            "アクティブ以外を最小化", "全てのウィンドウを元に戻す", "全てのウィンドウを最小化", "全てのウィンドウを閉じる", "前のモニターと入れ替え", "次のモニターと入れ替え", "前のモニターに表示", "次のモニターに表示", "モニター No.1 に表示", "モニター No.2 に表示", _
            "モニター No.3 に表示", "モニター No.4 に表示", "モニター No.5 に表示", "モニター No.6 に表示", "ウィンドウをマーク", "マーク 1 をアクティブ", "マーク 2 をアクティブ", "マーク 3 をアクティブ", "マーク 4 をアクティブ", "マーク 5 をアクティブ", _
            "マーク 6 をアクティブ", "マーク 7 をアクティブ", "マーク 8 をアクティブ", "マーク 9 をアクティブ", "カスタム動作 1", "カスタム動作 2", "カスタム動作 3", "カスタム動作 4", "カスタム動作 5", "カスタム動作 6"})
        Me.DcmbBottomRight.Location = New System.Drawing.Point(324, 85)
        Me.DcmbBottomRight.Margin = New System.Windows.Forms.Padding(3, 7, 3, 3)
        Me.DcmbBottomRight.MaxDropDownItems = 20
        Me.DcmbBottomRight.Name = "DcmbBottomRight"
        Me.DcmbBottomRight.Size = New System.Drawing.Size(156, 20)
        Me.DcmbBottomRight.TabIndex = 9
        '
        'DcmbLeft
        '
        Me.DcmbLeft.Dock = System.Windows.Forms.DockStyle.Top
        Me.DcmbLeft.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.DcmbLeft.FormattingEnabled = True
        Me.DcmbLeft.IntegralHeight = False
        Me.DcmbLeft.Items.AddRange(New Object() {"そのまま", "左側", "右側", "上側", "下側", "左上側", "右上側", "左下側", "右下側", "幅を画面に合わせる", "高さを画面に合わせる", "全体に広げる", _
            "サイズを全画面に合わせる", "左端まで広げる", "右端まで広げる", "上端まで広げる", "下端まで広げる", "左上端まで広げる", "右上端まで広げる", "左下端まで広げる", "右下端まで広げる", "最大化", _
            "最小化", "元に戻す、または最小化", "閉じる", "透明", "不透明", "常に手前に表示または解除", "ウィンドウを切り替える", "次のウィンドウをアクティブ", "一番後ろへ移動", "一番後ろをアクティブ", _
            "アクティブ以外を最小化", "全てのウィンドウを元に戻す", "全てのウィンドウを最小化", "全てのウィンドウを閉じる", "前のモニターと入れ替え", "次のモニターと入れ替え", "前のモニターに表示", "次のモニターに表示", "モニター No.1 に表示", "モニター No.2 に表示", _
            "モニター No.3 に表示", "モニター No.4 に表示", "モニター No.5 に表示", "モニター No.6 に表示", "ウィンドウをマーク", "マーク 1 をアクティブ", "マーク 2 をアクティブ", "マーク 3 をアクティブ", "マーク 4 をアクティブ", "マーク 5 をアクティブ", _
            "マーク 6 をアクティブ", "マーク 7 をアクティブ", "マーク 8 をアクティブ", "マーク 9 をアクティブ", "カスタム動作 1", "カスタム動作 2", "カスタム動作 3", "カスタム動作 4", "カスタム動作 5", "カスタム動作 6"})
        Me.DcmbLeft.Location = New System.Drawing.Point(3, 57)
        Me.DcmbLeft.Margin = New System.Windows.Forms.Padding(3, 5, 3, 3)
        Me.DcmbLeft.MaxDropDownItems = 20
        Me.DcmbLeft.Name = "DcmbLeft"
        Me.DcmbLeft.Size = New System.Drawing.Size(154, 20)
        Me.DcmbLeft.TabIndex = 5
        '
        'DcmbRight
        '
        Me.DcmbRight.Dock = System.Windows.Forms.DockStyle.Top
        Me.DcmbRight.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.DcmbRight.FormattingEnabled = True
        Me.DcmbRight.IntegralHeight = False
        Me.DcmbRight.Items.AddRange(New Object() {"そのまま", "左側", "右側", "上側", "下側", "左上側", "右上側", "左下側", "右下側", "幅を画面に合わせる", "高さを画面に合わせる", "全体に広げる", _
            "サイズを全画面に合わせる", "左端まで広げる", "右端まで広げる", "上端まで広げる", "下端まで広げる", "左上端まで広げる", "右上端まで広げる", "左下端まで広げる", "右下端まで広げる", "最大化", _
            "最小化", "元に戻す、または最小化", "閉じる", "透明", "不透明", "常に手前に表示または解除", "ウィンドウを切り替える", "次のウィンドウをアクティブ", "一番後ろへ移動", "一番後ろをアクティブ", _
            "アクティブ以外を最小化", "全てのウィンドウを元に戻す", "全てのウィンドウを最小化", "全てのウィンドウを閉じる", "前のモニターと入れ替え", "次のモニターと入れ替え", "前のモニターに表示", "次のモニターに表示", "モニター No.1 に表示", "モニター No.2 に表示", _
            "モニター No.3 に表示", "モニター No.4 に表示", "モニター No.5 に表示", "モニター No.6 に表示", "ウィンドウをマーク", "マーク 1 をアクティブ", "マーク 2 をアクティブ", "マーク 3 をアクティブ", "マーク 4 をアクティブ", "マーク 5 をアクティブ", _
            "マーク 6 をアクティブ", "マーク 7 をアクティブ", "マーク 8 をアクティブ", "マーク 9 をアクティブ", "カスタム動作 1", "カスタム動作 2", "カスタム動作 3", "カスタム動作 4", "カスタム動作 5", "カスタム動作 6"})
        Me.DcmbRight.Location = New System.Drawing.Point(324, 57)
        Me.DcmbRight.Margin = New System.Windows.Forms.Padding(3, 5, 3, 3)
        Me.DcmbRight.MaxDropDownItems = 20
        Me.DcmbRight.Name = "DcmbRight"
        Me.DcmbRight.Size = New System.Drawing.Size(156, 20)
        Me.DcmbRight.TabIndex = 6
        '
        'DlblMainMessage
        '
        Me.DlblMainMessage.AutoSize = True
        Me.DlblMainMessage.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.DlblMainMessage.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.DlblMainMessage.Location = New System.Drawing.Point(0, 0)
        Me.DlblMainMessage.Name = "DlblMainMessage"
        Me.DlblMainMessage.Size = New System.Drawing.Size(330, 16)
        Me.DlblMainMessage.TabIndex = 0
        Me.DlblMainMessage.Text = "ウィンドウの枠をダブルクリックした時の設定をします。"
        '
        'pnlTitle
        '
        Me.pnlTitle.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlTitle.Controls.Add(Me.TbtnCopyToTop)
        Me.pnlTitle.Controls.Add(Me.TbtnCopyToBottom)
        Me.pnlTitle.Controls.Add(Me.TbtnDefault)
        Me.pnlTitle.Controls.Add(Me.TableLayoutPanel1)
        Me.pnlTitle.Controls.Add(Me.TTableLayoutPanel1)
        Me.pnlTitle.Controls.Add(Me.TlblShiftLine)
        Me.pnlTitle.Controls.Add(Me.TchkEnable)
        Me.pnlTitle.Controls.Add(Me.TlblShift)
        Me.pnlTitle.Controls.Add(Me.TlblMainMessage)
        Me.pnlTitle.Location = New System.Drawing.Point(140, 0)
        Me.pnlTitle.Name = "pnlTitle"
        Me.pnlTitle.Size = New System.Drawing.Size(504, 341)
        Me.pnlTitle.TabIndex = 5
        Me.pnlTitle.Visible = False
        '
        'TbtnCopyToTop
        '
        Me.TbtnCopyToTop.Location = New System.Drawing.Point(112, 161)
        Me.TbtnCopyToTop.Name = "TbtnCopyToTop"
        Me.TbtnCopyToTop.Size = New System.Drawing.Size(86, 23)
        Me.TbtnCopyToTop.TabIndex = 4
        Me.TbtnCopyToTop.Text = "上にコピー"
        Me.ToolTip1.SetToolTip(Me.TbtnCopyToTop, "Shift キーが押されている時の設定を上の設定にコピーします。")
        Me.TbtnCopyToTop.UseVisualStyleBackColor = True
        '
        'TbtnCopyToBottom
        '
        Me.TbtnCopyToBottom.Location = New System.Drawing.Point(20, 161)
        Me.TbtnCopyToBottom.Name = "TbtnCopyToBottom"
        Me.TbtnCopyToBottom.Size = New System.Drawing.Size(86, 23)
        Me.TbtnCopyToBottom.TabIndex = 3
        Me.TbtnCopyToBottom.Text = "下にコピー"
        Me.ToolTip1.SetToolTip(Me.TbtnCopyToBottom, "上の設定を Shift キーが押されている時の設定にコピーします。")
        Me.TbtnCopyToBottom.UseVisualStyleBackColor = True
        '
        'TbtnDefault
        '
        Me.TbtnDefault.Location = New System.Drawing.Point(0, 316)
        Me.TbtnDefault.Name = "TbtnDefault"
        Me.TbtnDefault.Size = New System.Drawing.Size(136, 23)
        Me.TbtnDefault.TabIndex = 7
        Me.TbtnDefault.Text = "設定を初期値に戻す"
        Me.TbtnDefault.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.BackColor = System.Drawing.Color.LightSteelBlue
        Me.TableLayoutPanel1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.TableLayoutPanel1.ColumnCount = 3
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33334!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33334!))
        Me.TableLayoutPanel1.Controls.Add(Me.TcmbShiftUp, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.TcmbShiftRight, 2, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.TcmbShiftLeft, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.TcmbShiftDown, 1, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.TpicShiftWheel, 1, 1)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(20, 208)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 3
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 26.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 39.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 26.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(483, 91)
        Me.TableLayoutPanel1.TabIndex = 6
        '
        'TcmbShiftUp
        '
        Me.TcmbShiftUp.Dock = System.Windows.Forms.DockStyle.Top
        Me.TcmbShiftUp.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.TcmbShiftUp.FormattingEnabled = True
        Me.TcmbShiftUp.IntegralHeight = False
        Me.TcmbShiftUp.Items.AddRange(New Object() {"そのまま", "左側", "右側", "上側", "下側", "左上側", "右上側", "左下側", "右下側", "幅を画面に合わせる", "高さを画面に合わせる", "全体に広げる", _
            "サイズを全画面に合わせる", "左端まで広げる", "右端まで広げる", "上端まで広げる", "下端まで広げる", "左上端まで広げる", "右上端まで広げる", "左下端まで広げる", "右下端まで広げる", "最大化", _
            "最小化", "元に戻す、または最小化", "閉じる", "透明", "不透明", "常に手前に表示または解除", "ウィンドウを切り替える", "次のウィンドウをアクティブ", "一番後ろへ移動", "一番後ろをアクティブ", _
            "アクティブ以外を最小化", "全てのウィンドウを元に戻す", "全てのウィンドウを最小化", "全てのウィンドウを閉じる", "前のモニターと入れ替え", "次のモニターと入れ替え", "前のモニターに表示", "次のモニターに表示", "モニター No.1 に表示", "モニター No.2 に表示", _
            "モニター No.3 に表示", "モニター No.4 に表示", "モニター No.5 に表示", "モニター No.6 に表示", "ウィンドウをマーク", "マーク 1 をアクティブ", "マーク 2 をアクティブ", "マーク 3 をアクティブ", "マーク 4 をアクティブ", "マーク 5 をアクティブ", _
            "マーク 6 をアクティブ", "マーク 7 をアクティブ", "マーク 8 をアクティブ", "マーク 9 をアクティブ", "カスタム動作 1", "カスタム動作 2", "カスタム動作 3", "カスタム動作 4", "カスタム動作 5", "カスタム動作 6"})
        Me.TcmbShiftUp.Location = New System.Drawing.Point(163, 3)
        Me.TcmbShiftUp.MaxDropDownItems = 20
        Me.TcmbShiftUp.Name = "TcmbShiftUp"
        Me.TcmbShiftUp.Size = New System.Drawing.Size(155, 20)
        Me.TcmbShiftUp.TabIndex = 12
        '
        'TcmbShiftRight
        '
        Me.TcmbShiftRight.Dock = System.Windows.Forms.DockStyle.Top
        Me.TcmbShiftRight.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.TcmbShiftRight.FormattingEnabled = True
        Me.TcmbShiftRight.IntegralHeight = False
        Me.TcmbShiftRight.Items.AddRange(New Object() {"そのまま", "左側", "右側", "上側", "下側", "左上側", "右上側", "左下側", "右下側", "幅を画面に合わせる", "高さを画面に合わせる", "全体に広げる", _
            "サイズを全画面に合わせる", "左端まで広げる", "右端まで広げる", "上端まで広げる", "下端まで広げる", "左上端まで広げる", "右上端まで広げる", "左下端まで広げる", "右下端まで広げる", "最大化", _
            "最小化", "元に戻す、または最小化", "閉じる", "透明", "不透明", "常に手前に表示または解除", "ウィンドウを切り替える", "次のウィンドウをアクティブ", "一番後ろへ移動", "一番後ろをアクティブ", _
            "アクティブ以外を最小化", "全てのウィンドウを元に戻す", "全てのウィンドウを最小化", "全てのウィンドウを閉じる", "前のモニターと入れ替え", "次のモニターと入れ替え", "前のモニターに表示", "次のモニターに表示", "モニター No.1 に表示", "モニター No.2 に表示", _
            "モニター No.3 に表示", "モニター No.4 に表示", "モニター No.5 に表示", "モニター No.6 に表示", "ウィンドウをマーク", "マーク 1 をアクティブ", "マーク 2 をアクティブ", "マーク 3 をアクティブ", "マーク 4 をアクティブ", "マーク 5 をアクティブ", _
            "マーク 6 をアクティブ", "マーク 7 をアクティブ", "マーク 8 をアクティブ", "マーク 9 をアクティブ", "カスタム動作 1", "カスタム動作 2", "カスタム動作 3", "カスタム動作 4", "カスタム動作 5", "カスタム動作 6"})
        Me.TcmbShiftRight.Location = New System.Drawing.Point(324, 36)
        Me.TcmbShiftRight.Margin = New System.Windows.Forms.Padding(3, 10, 3, 3)
        Me.TcmbShiftRight.MaxDropDownItems = 20
        Me.TcmbShiftRight.Name = "TcmbShiftRight"
        Me.TcmbShiftRight.Size = New System.Drawing.Size(156, 20)
        Me.TcmbShiftRight.TabIndex = 14
        '
        'TcmbShiftLeft
        '
        Me.TcmbShiftLeft.Dock = System.Windows.Forms.DockStyle.Top
        Me.TcmbShiftLeft.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.TcmbShiftLeft.FormattingEnabled = True
        Me.TcmbShiftLeft.IntegralHeight = False
        Me.TcmbShiftLeft.Items.AddRange(New Object() {"そのまま", "左側", "右側", "上側", "下側", "左上側", "右上側", "左下側", "右下側", "幅を画面に合わせる", "高さを画面に合わせる", "全体に広げる", _
            "サイズを全画面に合わせる", "左端まで広げる", "右端まで広げる", "上端まで広げる", "下端まで広げる", "左上端まで広げる", "右上端まで広げる", "左下端まで広げる", "右下端まで広げる", "最大化", _
            "最小化", "元に戻す、または最小化", "閉じる", "透明", "不透明", "常に手前に表示または解除", "ウィンドウを切り替える", "次のウィンドウをアクティブ", "一番後ろへ移動", "一番後ろをアクティブ", _
            "アクティブ以外を最小化", "全てのウィンドウを元に戻す", "全てのウィンドウを最小化", "全てのウィンドウを閉じる", "前のモニターと入れ替え", "次のモニターと入れ替え", "前のモニターに表示", "次のモニターに表示", "モニター No.1 に表示", "モニター No.2 に表示", _
            "モニター No.3 に表示", "モニター No.4 に表示", "モニター No.5 に表示", "モニター No.6 に表示", "ウィンドウをマーク", "マーク 1 をアクティブ", "マーク 2 をアクティブ", "マーク 3 をアクティブ", "マーク 4 をアクティブ", "マーク 5 をアクティブ", _
            "マーク 6 をアクティブ", "マーク 7 をアクティブ", "マーク 8 をアクティブ", "マーク 9 をアクティブ", "カスタム動作 1", "カスタム動作 2", "カスタム動作 3", "カスタム動作 4", "カスタム動作 5", "カスタム動作 6"})
        Me.TcmbShiftLeft.Location = New System.Drawing.Point(3, 36)
        Me.TcmbShiftLeft.Margin = New System.Windows.Forms.Padding(3, 10, 3, 3)
        Me.TcmbShiftLeft.MaxDropDownItems = 20
        Me.TcmbShiftLeft.Name = "TcmbShiftLeft"
        Me.TcmbShiftLeft.Size = New System.Drawing.Size(154, 20)
        Me.TcmbShiftLeft.TabIndex = 13
        '
        'TcmbShiftDown
        '
        Me.TcmbShiftDown.Dock = System.Windows.Forms.DockStyle.Top
        Me.TcmbShiftDown.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.TcmbShiftDown.FormattingEnabled = True
        Me.TcmbShiftDown.IntegralHeight = False
        Me.TcmbShiftDown.Items.AddRange(New Object() {"そのまま", "左側", "右側", "上側", "下側", "左上側", "右上側", "左下側", "右下側", "幅を画面に合わせる", "高さを画面に合わせる", "全体に広げる", _
            "サイズを全画面に合わせる", "左端まで広げる", "右端まで広げる", "上端まで広げる", "下端まで広げる", "左上端まで広げる", "右上端まで広げる", "左下端まで広げる", "右下端まで広げる", "最大化", _
            "最小化", "元に戻す、または最小化", "閉じる", "透明", "不透明", "常に手前に表示または解除", "ウィンドウを切り替える", "次のウィンドウをアクティブ", "一番後ろへ移動", "一番後ろをアクティブ", _
            "アクティブ以外を最小化", "全てのウィンドウを元に戻す", "全てのウィンドウを最小化", "全てのウィンドウを閉じる", "前のモニターと入れ替え", "次のモニターと入れ替え", "前のモニターに表示", "次のモニターに表示", "モニター No.1 に表示", "モニター No.2 に表示", _
            "モニター No.3 に表示", "モニター No.4 に表示", "モニター No.5 に表示", "モニター No.6 に表示", "ウィンドウをマーク", "マーク 1 をアクティブ", "マーク 2 をアクティブ", "マーク 3 をアクティブ", "マーク 4 をアクティブ", "マーク 5 をアクティブ", _
            "マーク 6 をアクティブ", "マーク 7 をアクティブ", "マーク 8 をアクティブ", "マーク 9 をアクティブ", "カスタム動作 1", "カスタム動作 2", "カスタム動作 3", "カスタム動作 4", "カスタム動作 5", "カスタム動作 6"})
        Me.TcmbShiftDown.Location = New System.Drawing.Point(163, 68)
        Me.TcmbShiftDown.MaxDropDownItems = 20
        Me.TcmbShiftDown.Name = "TcmbShiftDown"
        Me.TcmbShiftDown.Size = New System.Drawing.Size(155, 20)
        Me.TcmbShiftDown.TabIndex = 15
        '
        'TpicShiftWheel
        '
        Me.TpicShiftWheel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TpicShiftWheel.Image = My.Resources.Resources.MouseWheel
        Me.TpicShiftWheel.Location = New System.Drawing.Point(163, 29)
        Me.TpicShiftWheel.Name = "TpicShiftWheel"
        Me.TpicShiftWheel.Size = New System.Drawing.Size(155, 33)
        Me.TpicShiftWheel.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.TpicShiftWheel.TabIndex = 20
        Me.TpicShiftWheel.TabStop = False
        '
        'TTableLayoutPanel1
        '
        Me.TTableLayoutPanel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TTableLayoutPanel1.BackColor = System.Drawing.Color.LightSteelBlue
        Me.TTableLayoutPanel1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.TTableLayoutPanel1.ColumnCount = 3
        Me.TTableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TTableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33334!))
        Me.TTableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33334!))
        Me.TTableLayoutPanel1.Controls.Add(Me.TcmbUp, 1, 0)
        Me.TTableLayoutPanel1.Controls.Add(Me.TcmbDown, 1, 2)
        Me.TTableLayoutPanel1.Controls.Add(Me.TcmbLeft, 0, 1)
        Me.TTableLayoutPanel1.Controls.Add(Me.TpicWheel, 1, 1)
        Me.TTableLayoutPanel1.Controls.Add(Me.TcmbRight, 2, 1)
        Me.TTableLayoutPanel1.Location = New System.Drawing.Point(20, 61)
        Me.TTableLayoutPanel1.Name = "TTableLayoutPanel1"
        Me.TTableLayoutPanel1.RowCount = 3
        Me.TTableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 26.0!))
        Me.TTableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 39.0!))
        Me.TTableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 26.0!))
        Me.TTableLayoutPanel1.Size = New System.Drawing.Size(483, 91)
        Me.TTableLayoutPanel1.TabIndex = 2
        '
        'TcmbUp
        '
        Me.TcmbUp.Dock = System.Windows.Forms.DockStyle.Top
        Me.TcmbUp.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.TcmbUp.FormattingEnabled = True
        Me.TcmbUp.IntegralHeight = False
        Me.TcmbUp.Items.AddRange(New Object() {"そのまま", "左側", "右側", "上側", "下側", "左上側", "右上側", "左下側", "右下側", "幅を画面に合わせる", "高さを画面に合わせる", "全体に広げる", _
            "サイズを全画面に合わせる", "左端まで広げる", "右端まで広げる", "上端まで広げる", "下端まで広げる", "左上端まで広げる", "右上端まで広げる", "左下端まで広げる", "右下端まで広げる", "最大化", _
            "最小化", "元に戻す、または最小化", "閉じる", "透明", "不透明", "常に手前に表示または解除", "ウィンドウを切り替える", "次のウィンドウをアクティブ", "一番後ろへ移動", "一番後ろをアクティブ", _
            "アクティブ以外を最小化", "全てのウィンドウを元に戻す", "全てのウィンドウを最小化", "全てのウィンドウを閉じる", "前のモニターと入れ替え", "次のモニターと入れ替え", "前のモニターに表示", "次のモニターに表示", "モニター No.1 に表示", "モニター No.2 に表示", _
            "モニター No.3 に表示", "モニター No.4 に表示", "モニター No.5 に表示", "モニター No.6 に表示", "ウィンドウをマーク", "マーク 1 をアクティブ", "マーク 2 をアクティブ", "マーク 3 をアクティブ", "マーク 4 をアクティブ", "マーク 5 をアクティブ", _
            "マーク 6 をアクティブ", "マーク 7 をアクティブ", "マーク 8 をアクティブ", "マーク 9 をアクティブ", "カスタム動作 1", "カスタム動作 2", "カスタム動作 3", "カスタム動作 4", "カスタム動作 5", "カスタム動作 6"})
        Me.TcmbUp.Location = New System.Drawing.Point(163, 3)
        Me.TcmbUp.MaxDropDownItems = 20
        Me.TcmbUp.Name = "TcmbUp"
        Me.TcmbUp.Size = New System.Drawing.Size(155, 20)
        Me.TcmbUp.TabIndex = 3
        '
        'TcmbDown
        '
        Me.TcmbDown.Dock = System.Windows.Forms.DockStyle.Top
        Me.TcmbDown.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.TcmbDown.FormattingEnabled = True
        Me.TcmbDown.IntegralHeight = False
        Me.TcmbDown.Items.AddRange(New Object() {"そのまま", "左側", "右側", "上側", "下側", "左上側", "右上側", "左下側", "右下側", "幅を画面に合わせる", "高さを画面に合わせる", "全体に広げる", _
            "サイズを全画面に合わせる", "左端まで広げる", "右端まで広げる", "上端まで広げる", "下端まで広げる", "左上端まで広げる", "右上端まで広げる", "左下端まで広げる", "右下端まで広げる", "最大化", _
            "最小化", "元に戻す、または最小化", "閉じる", "透明", "不透明", "常に手前に表示または解除", "ウィンドウを切り替える", "次のウィンドウをアクティブ", "一番後ろへ移動", "一番後ろをアクティブ", _
            "アクティブ以外を最小化", "全てのウィンドウを元に戻す", "全てのウィンドウを最小化", "全てのウィンドウを閉じる", "前のモニターと入れ替え", "次のモニターと入れ替え", "前のモニターに表示", "次のモニターに表示", "モニター No.1 に表示", "モニター No.2 に表示", _
            "モニター No.3 に表示", "モニター No.4 に表示", "モニター No.5 に表示", "モニター No.6 に表示", "ウィンドウをマーク", "マーク 1 をアクティブ", "マーク 2 をアクティブ", "マーク 3 をアクティブ", "マーク 4 をアクティブ", "マーク 5 をアクティブ", _
            "マーク 6 をアクティブ", "マーク 7 をアクティブ", "マーク 8 をアクティブ", "マーク 9 をアクティブ", "カスタム動作 1", "カスタム動作 2", "カスタム動作 3", "カスタム動作 4", "カスタム動作 5", "カスタム動作 6"})
        Me.TcmbDown.Location = New System.Drawing.Point(163, 68)
        Me.TcmbDown.MaxDropDownItems = 20
        Me.TcmbDown.Name = "TcmbDown"
        Me.TcmbDown.Size = New System.Drawing.Size(155, 20)
        Me.TcmbDown.TabIndex = 6
        '
        'TcmbLeft
        '
        Me.TcmbLeft.Dock = System.Windows.Forms.DockStyle.Top
        Me.TcmbLeft.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.TcmbLeft.FormattingEnabled = True
        Me.TcmbLeft.IntegralHeight = False
        Me.TcmbLeft.Items.AddRange(New Object() {"そのまま", "左側", "右側", "上側", "下側", "左上側", "右上側", "左下側", "右下側", "幅を画面に合わせる", "高さを画面に合わせる", "全体に広げる", _
            "サイズを全画面に合わせる", "左端まで広げる", "右端まで広げる", "上端まで広げる", "下端まで広げる", "左上端まで広げる", "右上端まで広げる", "左下端まで広げる", "右下端まで広げる", "最大化", _
            "最小化", "元に戻す、または最小化", "閉じる", "透明", "不透明", "常に手前に表示または解除", "ウィンドウを切り替える", "次のウィンドウをアクティブ", "一番後ろへ移動", "一番後ろをアクティブ", _
            "アクティブ以外を最小化", "全てのウィンドウを元に戻す", "全てのウィンドウを最小化", "全てのウィンドウを閉じる", "前のモニターと入れ替え", "次のモニターと入れ替え", "前のモニターに表示", "次のモニターに表示", "モニター No.1 に表示", "モニター No.2 に表示", _
            "モニター No.3 に表示", "モニター No.4 に表示", "モニター No.5 に表示", "モニター No.6 に表示", "ウィンドウをマーク", "マーク 1 をアクティブ", "マーク 2 をアクティブ", "マーク 3 をアクティブ", "マーク 4 をアクティブ", "マーク 5 をアクティブ", _
            "マーク 6 をアクティブ", "マーク 7 をアクティブ", "マーク 8 をアクティブ", "マーク 9 をアクティブ", "カスタム動作 1", "カスタム動作 2", "カスタム動作 3", "カスタム動作 4", "カスタム動作 5", "カスタム動作 6"})
        Me.TcmbLeft.Location = New System.Drawing.Point(3, 36)
        Me.TcmbLeft.Margin = New System.Windows.Forms.Padding(3, 10, 3, 3)
        Me.TcmbLeft.MaxDropDownItems = 20
        Me.TcmbLeft.Name = "TcmbLeft"
        Me.TcmbLeft.Size = New System.Drawing.Size(154, 20)
        Me.TcmbLeft.TabIndex = 4
        '
        'TpicWheel
        '
        Me.TpicWheel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TpicWheel.Image = My.Resources.Resources.MouseWheel
        Me.TpicWheel.Location = New System.Drawing.Point(163, 29)
        Me.TpicWheel.Name = "TpicWheel"
        Me.TpicWheel.Size = New System.Drawing.Size(155, 33)
        Me.TpicWheel.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.TpicWheel.TabIndex = 19
        Me.TpicWheel.TabStop = False
        '
        'TcmbRight
        '
        Me.TcmbRight.Dock = System.Windows.Forms.DockStyle.Top
        Me.TcmbRight.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.TcmbRight.FormattingEnabled = True
        Me.TcmbRight.IntegralHeight = False
    End Sub
End Class
