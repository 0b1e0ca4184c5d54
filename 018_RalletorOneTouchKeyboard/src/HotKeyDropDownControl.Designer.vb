<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class HotKeyDropDownControl
    Inherits System.Windows.Forms.UserControl

    'UserControl はコンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If

            If disposing Then
                _contextMenuForm.Close()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.rdbKeyboard = New System.Windows.Forms.RadioButton()
        Me.rdbMouse = New System.Windows.Forms.RadioButton()
        Me.grbMain = New System.Windows.Forms.GroupBox()
        Me.pnlJoy = New System.Windows.Forms.Panel()
        Me.lblJoyMessage = New System.Windows.Forms.Label()
        Me.pnlJoyButton = New System.Windows.Forms.Panel()
        Me.lblJoyButton = New System.Windows.Forms.Label()
        Me.rdbJoyPressed = New System.Windows.Forms.RadioButton()
        Me.rdbJoyReleased = New System.Windows.Forms.RadioButton()
        Me.lblJoyButtonSub = New System.Windows.Forms.Label()
        Me.lblFormLine = New System.Windows.Forms.Label()
        Me.pnlBottom = New System.Windows.Forms.Panel()
        Me.pnlKeyboard = New System.Windows.Forms.Panel()
        Me.lblSingleKeySub = New System.Windows.Forms.Label()
        Me.lblHotKeySub = New System.Windows.Forms.Label()
        Me.lblDoubleKeySub = New System.Windows.Forms.Label()
        Me.rdbDoubleKey = New System.Windows.Forms.RadioButton()
        Me.rdbSingleKey = New System.Windows.Forms.RadioButton()
        Me.rdbHotKey = New System.Windows.Forms.RadioButton()
        Me.pnlMouse = New System.Windows.Forms.Panel()
        Me.pnlMouseWheel = New System.Windows.Forms.Panel()
        Me.cmbMouseAction = New System.Windows.Forms.ComboBox()
        Me.rdbMouseWheelSideBottom = New System.Windows.Forms.RadioButton()
        Me.rdbMouseWheelSideRight = New System.Windows.Forms.RadioButton()
        Me.rdbMouseWheelSideLeft = New System.Windows.Forms.RadioButton()
        Me.rdbMouseWheelSideTop = New System.Windows.Forms.RadioButton()
        Me.pnlMouseCorner = New System.Windows.Forms.Panel()
        Me.rdbMouseCornerBottomRight = New System.Windows.Forms.RadioButton()
        Me.rdbMouseCornerBottomLeft = New System.Windows.Forms.RadioButton()
        Me.rdbMouseCornerTopRight = New System.Windows.Forms.RadioButton()
        Me.rdbMouseCornerTopLeft = New System.Windows.Forms.RadioButton()
        Me.lblMouseWheelSub = New System.Windows.Forms.Label()
        Me.lblMouseCornerSub = New System.Windows.Forms.Label()
        Me.cmbMouseButtton = New System.Windows.Forms.ComboBox()
        Me.rdbMouseWheel = New System.Windows.Forms.RadioButton()
        Me.rdbMouseCorner = New System.Windows.Forms.RadioButton()
        Me.rdbMouseButton = New System.Windows.Forms.RadioButton()
        Me.rdbJoy = New System.Windows.Forms.RadioButton()
        Me.timJoy = New System.Windows.Forms.Timer(Me.components)
        Me.txtHotKey = New Ralletor.OneTouchKeyboard.HotTextBox()
        Me.cmbDoubleKey = New Ralletor.OneTouchKeyboard.SingleHotComboBox()
        Me.cmbSingleKey = New Ralletor.OneTouchKeyboard.SingleHotComboBox()
        Me.grbMain.SuspendLayout()
        Me.pnlJoy.SuspendLayout()
        Me.pnlJoyButton.SuspendLayout()
        Me.pnlBottom.SuspendLayout()
        Me.pnlKeyboard.SuspendLayout()
        Me.pnlMouse.SuspendLayout()
        Me.pnlMouseWheel.SuspendLayout()
        Me.pnlMouseCorner.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.Location = New System.Drawing.Point(298, 11)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(86, 30)
        Me.btnOK.TabIndex = 0
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'rdbKeyboard
        '
        Me.rdbKeyboard.Appearance = System.Windows.Forms.Appearance.Button
        Me.rdbKeyboard.Checked = True
        Me.rdbKeyboard.Location = New System.Drawing.Point(16, 7)
        Me.rdbKeyboard.Name = "rdbKeyboard"
        Me.rdbKeyboard.Size = New System.Drawing.Size(86, 23)
        Me.rdbKeyboard.TabIndex = 0
        Me.rdbKeyboard.TabStop = True
        Me.rdbKeyboard.Text = "キーボード"
        Me.rdbKeyboard.UseVisualStyleBackColor = True
        '
        'rdbMouse
        '
        Me.rdbMouse.Appearance = System.Windows.Forms.Appearance.Button
        Me.rdbMouse.Location = New System.Drawing.Point(108, 7)
        Me.rdbMouse.Name = "rdbMouse"
        Me.rdbMouse.Size = New System.Drawing.Size(86, 23)
        Me.rdbMouse.TabIndex = 1
        Me.rdbMouse.Text = "マウス"
        Me.rdbMouse.UseVisualStyleBackColor = True
        '
        'grbMain
        '
        Me.grbMain.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grbMain.Controls.Add(Me.pnlJoy)
        Me.grbMain.Controls.Add(Me.lblFormLine)
        Me.grbMain.Controls.Add(Me.pnlBottom)
        Me.grbMain.Controls.Add(Me.pnlKeyboard)
        Me.grbMain.Controls.Add(Me.pnlMouse)
        Me.grbMain.Location = New System.Drawing.Point(8, 13)
        Me.grbMain.Name = "grbMain"
        Me.grbMain.Size = New System.Drawing.Size(409, 309)
        Me.grbMain.TabIndex = 2
        Me.grbMain.TabStop = False
        '
        'pnlJoy
        '
        Me.pnlJoy.Controls.Add(Me.lblJoyMessage)
        Me.pnlJoy.Controls.Add(Me.pnlJoyButton)
        Me.pnlJoy.Controls.Add(Me.lblJoyButtonSub)
        Me.pnlJoy.Location = New System.Drawing.Point(10, 22)
        Me.pnlJoy.Name = "pnlJoy"
        Me.pnlJoy.Size = New System.Drawing.Size(392, 143)
        Me.pnlJoy.TabIndex = 9
        '
        'lblJoyMessage
        '
        Me.lblJoyMessage.AutoSize = True
        Me.lblJoyMessage.Location = New System.Drawing.Point(3, 9)
        Me.lblJoyMessage.Name = "lblJoyMessage"
        Me.lblJoyMessage.Size = New System.Drawing.Size(187, 12)
        Me.lblJoyMessage.TabIndex = 11
        Me.lblJoyMessage.Text = "ジョイスティックを認識できませんでした。"
        '
        'pnlJoyButton
        '
        Me.pnlJoyButton.Controls.Add(Me.lblJoyButton)
        Me.pnlJoyButton.Controls.Add(Me.rdbJoyPressed)
        Me.pnlJoyButton.Controls.Add(Me.rdbJoyReleased)
        Me.pnlJoyButton.Location = New System.Drawing.Point(0, 28)
        Me.pnlJoyButton.Name = "pnlJoyButton"
        Me.pnlJoyButton.Size = New System.Drawing.Size(148, 74)
        Me.pnlJoyButton.TabIndex = 10
        Me.pnlJoyButton.Visible = False
        '
        'lblJoyButton
        '
        Me.lblJoyButton.BackColor = System.Drawing.Color.Transparent
        Me.lblJoyButton.Font = New System.Drawing.Font("MS UI Gothic", 32.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblJoyButton.Location = New System.Drawing.Point(5, 3)
        Me.lblJoyButton.Name = "lblJoyButton"
        Me.lblJoyButton.Size = New System.Drawing.Size(70, 70)
        Me.lblJoyButton.TabIndex = 9
        Me.lblJoyButton.Text = "4"
        Me.lblJoyButton.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'rdbJoyPressed
        '
        Me.rdbJoyPressed.AutoSize = True
        Me.rdbJoyPressed.Checked = True
        Me.rdbJoyPressed.Location = New System.Drawing.Point(85, 20)
        Me.rdbJoyPressed.Name = "rdbJoyPressed"
        Me.rdbJoyPressed.Size = New System.Drawing.Size(45, 16)
        Me.rdbJoyPressed.TabIndex = 0
        Me.rdbJoyPressed.TabStop = True
        Me.rdbJoyPressed.Text = "押す"
        Me.rdbJoyPressed.UseVisualStyleBackColor = True
        '
        'rdbJoyReleased
        '
        Me.rdbJoyReleased.AutoSize = True
        Me.rdbJoyReleased.Location = New System.Drawing.Point(85, 42)
        Me.rdbJoyReleased.Name = "rdbJoyReleased"
        Me.rdbJoyReleased.Size = New System.Drawing.Size(45, 16)
        Me.rdbJoyReleased.TabIndex = 1
        Me.rdbJoyReleased.Text = "離す"
        Me.rdbJoyReleased.UseVisualStyleBackColor = True
        '
        'lblJoyButtonSub
        '
        Me.lblJoyButtonSub.AutoSize = True
        Me.lblJoyButtonSub.Location = New System.Drawing.Point(19, 111)
        Me.lblJoyButtonSub.Name = "lblJoyButtonSub"
        Me.lblJoyButtonSub.Size = New System.Drawing.Size(282, 12)
        Me.lblJoyButtonSub.TabIndex = 8
        Me.lblJoyButtonSub.Text = "ジョイスティックのボタンを押すか離してコマンドを実行します。"
        '
        'lblFormLine
        '
        Me.lblFormLine.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(223, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.lblFormLine.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lblFormLine.Location = New System.Drawing.Point(3, 252)
        Me.lblFormLine.Name = "lblFormLine"
        Me.lblFormLine.Size = New System.Drawing.Size(403, 1)
        Me.lblFormLine.TabIndex = 2
        '
        'pnlBottom
        '
        Me.pnlBottom.BackColor = System.Drawing.SystemColors.Control
        Me.pnlBottom.Controls.Add(Me.btnOK)
        Me.pnlBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlBottom.Location = New System.Drawing.Point(3, 253)
        Me.pnlBottom.Name = "pnlBottom"
        Me.pnlBottom.Size = New System.Drawing.Size(403, 53)
        Me.pnlBottom.TabIndex = 3
        '
        'pnlKeyboard
        '
        Me.pnlKeyboard.Controls.Add(Me.txtHotKey)
        Me.pnlKeyboard.Controls.Add(Me.lblSingleKeySub)
        Me.pnlKeyboard.Controls.Add(Me.lblHotKeySub)
        Me.pnlKeyboard.Controls.Add(Me.lblDoubleKeySub)
        Me.pnlKeyboard.Controls.Add(Me.rdbDoubleKey)
        Me.pnlKeyboard.Controls.Add(Me.rdbSingleKey)
        Me.pnlKeyboard.Controls.Add(Me.rdbHotKey)
        Me.pnlKeyboard.Controls.Add(Me.cmbDoubleKey)
        Me.pnlKeyboard.Controls.Add(Me.cmbSingleKey)
        Me.pnlKeyboard.Location = New System.Drawing.Point(10, 22)
        Me.pnlKeyboard.Name = "pnlKeyboard"
        Me.pnlKeyboard.Size = New System.Drawing.Size(392, 170)
        Me.pnlKeyboard.TabIndex = 0
        '
        'lblSingleKeySub
        '
        Me.lblSingleKeySub.AutoSize = True
        Me.lblSingleKeySub.Location = New System.Drawing.Point(19, 78)
        Me.lblSingleKeySub.Name = "lblSingleKeySub"
        Me.lblSingleKeySub.Size = New System.Drawing.Size(315, 24)
        Me.lblSingleKeySub.TabIndex = 5
        Me.lblSingleKeySub.Text = "シングルキーには、一つのキーを入力します。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "ファンクションキーやテンキーなど普段使用しないキーを推奨します。"
        '
        'lblHotKeySub
        '
        Me.lblHotKeySub.AutoSize = True
        Me.lblHotKeySub.Location = New System.Drawing.Point(19, 30)
        Me.lblHotKeySub.Name = "lblHotKeySub"
        Me.lblHotKeySub.Size = New System.Drawing.Size(348, 12)
        Me.lblHotKeySub.TabIndex = 2
        Me.lblHotKeySub.Text = "ホットキーには、「Ctrl + Alt + A」のようにキーの組み合わせを入力します。"
        '
        'lblDoubleKeySub
        '
        Me.lblDoubleKeySub.AutoSize = True
        Me.lblDoubleKeySub.Location = New System.Drawing.Point(19, 138)
        Me.lblDoubleKeySub.Name = "lblDoubleKeySub"
        Me.lblDoubleKeySub.Size = New System.Drawing.Size(315, 24)
        Me.lblDoubleKeySub.TabIndex = 8
        Me.lblDoubleKeySub.Text = "2 度押しキーは、一つのキーを 2 度押ししてコマンドを実行します。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Ctrl, Shif" & _
                "t, Alt キーなど単体では動作しないキーを推奨します。"
        '
        'rdbDoubleKey
        '
        Me.rdbDoubleKey.AutoSize = True
        Me.rdbDoubleKey.Location = New System.Drawing.Point(3, 114)
        Me.rdbDoubleKey.Name = "rdbDoubleKey"
        Me.rdbDoubleKey.Size = New System.Drawing.Size(104, 16)
        Me.rdbDoubleKey.TabIndex = 6
        Me.rdbDoubleKey.TabStop = True
        Me.rdbDoubleKey.Text = "2 度押しキー(&D):"
        Me.rdbDoubleKey.UseVisualStyleBackColor = True
        '
        'rdbSingleKey
        '
        Me.rdbSingleKey.AutoSize = True
        Me.rdbSingleKey.Location = New System.Drawing.Point(3, 54)
        Me.rdbSingleKey.Name = "rdbSingleKey"
        Me.rdbSingleKey.Size = New System.Drawing.Size(98, 16)
        Me.rdbSingleKey.TabIndex = 3
        Me.rdbSingleKey.TabStop = True
        Me.rdbSingleKey.Text = "シングルキー(&S):"
        Me.rdbSingleKey.UseVisualStyleBackColor = True
        '
        'rdbHotKey
        '
        Me.rdbHotKey.AutoSize = True
        Me.rdbHotKey.Location = New System.Drawing.Point(3, 7)
        Me.rdbHotKey.Name = "rdbHotKey"
        Me.rdbHotKey.Size = New System.Drawing.Size(86, 16)
        Me.rdbHotKey.TabIndex = 0
        Me.rdbHotKey.TabStop = True
        Me.rdbHotKey.Text = "ホットキー(&H):"
        Me.rdbHotKey.UseVisualStyleBackColor = True
        '
        'pnlMouse
        '
        Me.pnlMouse.Controls.Add(Me.pnlMouseWheel)
        Me.pnlMouse.Controls.Add(Me.pnlMouseCorner)
        Me.pnlMouse.Controls.Add(Me.lblMouseWheelSub)
        Me.pnlMouse.Controls.Add(Me.lblMouseCornerSub)
        Me.pnlMouse.Controls.Add(Me.cmbMouseButtton)
        Me.pnlMouse.Controls.Add(Me.rdbMouseWheel)
        Me.pnlMouse.Controls.Add(Me.rdbMouseCorner)
        Me.pnlMouse.Controls.Add(Me.rdbMouseButton)
        Me.pnlMouse.Location = New System.Drawing.Point(10, 22)
        Me.pnlMouse.Name = "pnlMouse"
        Me.pnlMouse.Size = New System.Drawing.Size(392, 220)
        Me.pnlMouse.TabIndex = 1
        '
        'pnlMouseWheel
        '
        Me.pnlMouseWheel.BackColor = System.Drawing.Color.LightSteelBlue
        Me.pnlMouseWheel.Controls.Add(Me.cmbMouseAction)
        Me.pnlMouseWheel.Controls.Add(Me.rdbMouseWheelSideBottom)
        Me.pnlMouseWheel.Controls.Add(Me.rdbMouseWheelSideRight)
        Me.pnlMouseWheel.Controls.Add(Me.rdbMouseWheelSideLeft)
        Me.pnlMouseWheel.Controls.Add(Me.rdbMouseWheelSideTop)
        Me.pnlMouseWheel.Location = New System.Drawing.Point(136, 118)
        Me.pnlMouseWheel.Name = "pnlMouseWheel"
        Me.pnlMouseWheel.Size = New System.Drawing.Size(250, 78)
        Me.pnlMouseWheel.TabIndex = 6
        '
        'cmbMouseAction
        '
        Me.cmbMouseAction.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbMouseAction.FormattingEnabled = True
        Me.cmbMouseAction.IntegralHeight = False
        Me.cmbMouseAction.Items.AddRange(New Object() {"左クリック", "中クリック", "右クリック", "ホイールを奥へ回転", "ホイールを手前へ回転", "ホイールを左へ傾ける", "ホイールを右へ傾ける"})
        Me.cmbMouseAction.Location = New System.Drawing.Point(59, 29)
        Me.cmbMouseAction.MaxDropDownItems = 20
        Me.cmbMouseAction.Name = "cmbMouseAction"
        Me.cmbMouseAction.Size = New System.Drawing.Size(132, 20)
        Me.cmbMouseAction.TabIndex = 2
        '
        'rdbMouseWheelSideBottom
        '
        Me.rdbMouseWheelSideBottom.Appearance = System.Windows.Forms.Appearance.Button
        Me.rdbMouseWheelSideBottom.Location = New System.Drawing.Point(59, 55)
        Me.rdbMouseWheelSideBottom.Name = "rdbMouseWheelSideBottom"
        Me.rdbMouseWheelSideBottom.Size = New System.Drawing.Size(132, 20)
        Me.rdbMouseWheelSideBottom.TabIndex = 4
        Me.rdbMouseWheelSideBottom.TabStop = True
        Me.rdbMouseWheelSideBottom.Text = "下端"
        Me.rdbMouseWheelSideBottom.UseVisualStyleBackColor = True
        '
        'rdbMouseWheelSideRight
        '
        Me.rdbMouseWheelSideRight.Appearance = System.Windows.Forms.Appearance.Button
        Me.rdbMouseWheelSideRight.Location = New System.Drawing.Point(197, 29)
        Me.rdbMouseWheelSideRight.Name = "rdbMouseWheelSideRight"
        Me.rdbMouseWheelSideRight.Size = New System.Drawing.Size(50, 20)
        Me.rdbMouseWheelSideRight.TabIndex = 3
        Me.rdbMouseWheelSideRight.TabStop = True
        Me.rdbMouseWheelSideRight.Text = "右端"
        Me.rdbMouseWheelSideRight.UseVisualStyleBackColor = True
        '
        'rdbMouseWheelSideLeft
        '
        Me.rdbMouseWheelSideLeft.Appearance = System.Windows.Forms.Appearance.Button
        Me.rdbMouseWheelSideLeft.Location = New System.Drawing.Point(3, 29)
        Me.rdbMouseWheelSideLeft.Name = "rdbMouseWheelSideLeft"
        Me.rdbMouseWheelSideLeft.Size = New System.Drawing.Size(50, 20)
        Me.rdbMouseWheelSideLeft.TabIndex = 1
        Me.rdbMouseWheelSideLeft.TabStop = True
        Me.rdbMouseWheelSideLeft.Text = "左端"
        Me.rdbMouseWheelSideLeft.UseVisualStyleBackColor = True
        '
        'rdbMouseWheelSideTop
        '
        Me.rdbMouseWheelSideTop.Appearance = System.Windows.Forms.Appearance.Button
        Me.rdbMouseWheelSideTop.Location = New System.Drawing.Point(59, 3)
        Me.rdbMouseWheelSideTop.Name = "rdbMouseWheelSideTop"
        Me.rdbMouseWheelSideTop.Size = New System.Drawing.Size(132, 20)
        Me.rdbMouseWheelSideTop.TabIndex = 0
        Me.rdbMouseWheelSideTop.TabStop = True
        Me.rdbMouseWheelSideTop.Text = "上端"
        Me.rdbMouseWheelSideTop.UseVisualStyleBackColor = True
        '
        'pnlMouseCorner
        '
        Me.pnlMouseCorner.BackColor = System.Drawing.Color.LightSteelBlue
        Me.pnlMouseCorner.Controls.Add(Me.rdbMouseCornerBottomRight)
        Me.pnlMouseCorner.Controls.Add(Me.rdbMouseCornerBottomLeft)
        Me.pnlMouseCorner.Controls.Add(Me.rdbMouseCornerTopRight)
        Me.pnlMouseCorner.Controls.Add(Me.rdbMouseCornerTopLeft)
        Me.pnlMouseCorner.Location = New System.Drawing.Point(136, 38)
        Me.pnlMouseCorner.Name = "pnlMouseCorner"
        Me.pnlMouseCorner.Size = New System.Drawing.Size(250, 52)
        Me.pnlMouseCorner.TabIndex = 3
        '
        'rdbMouseCornerBottomRight
        '
        Me.rdbMouseCornerBottomRight.Appearance = System.Windows.Forms.Appearance.Button
        Me.rdbMouseCornerBottomRight.Location = New System.Drawing.Point(169, 29)
        Me.rdbMouseCornerBottomRight.Name = "rdbMouseCornerBottomRight"
        Me.rdbMouseCornerBottomRight.Size = New System.Drawing.Size(77, 20)
        Me.rdbMouseCornerBottomRight.TabIndex = 3
        Me.rdbMouseCornerBottomRight.TabStop = True
        Me.rdbMouseCornerBottomRight.Text = "右下"
        Me.rdbMouseCornerBottomRight.UseVisualStyleBackColor = True
        '
        'rdbMouseCornerBottomLeft
        '
        Me.rdbMouseCornerBottomLeft.Appearance = System.Windows.Forms.Appearance.Button
        Me.rdbMouseCornerBottomLeft.Location = New System.Drawing.Point(3, 29)
        Me.rdbMouseCornerBottomLeft.Name = "rdbMouseCornerBottomLeft"
        Me.rdbMouseCornerBottomLeft.Size = New System.Drawing.Size(77, 20)
        Me.rdbMouseCornerBottomLeft.TabIndex = 2
        Me.rdbMouseCornerBottomLeft.TabStop = True
        Me.rdbMouseCornerBottomLeft.Text = "左下"
        Me.rdbMouseCornerBottomLeft.UseVisualStyleBackColor = True
        '
        'rdbMouseCornerTopRight
        '
        Me.rdbMouseCornerTopRight.Appearance = System.Windows.Forms.Appearance.Button
        Me.rdbMouseCornerTopRight.Location = New System.Drawing.Point(169, 3)
        Me.rdbMouseCornerTopRight.Name = "rdbMouseCornerTopRight"
        Me.rdbMouseCornerTopRight.Size = New System.Drawing.Size(77, 20)
        Me.rdbMouseCornerTopRight.TabIndex = 1
        Me.rdbMouseCornerTopRight.TabStop = True
        Me.rdbMouseCornerTopRight.Text = "右上"
        Me.rdbMouseCornerTopRight.UseVisualStyleBackColor = True
        '
        'rdbMouseCornerTopLeft
        '
        Me.rdbMouseCornerTopLeft.Appearance = System.Windows.Forms.Appearance.Button
        Me.rdbMouseCornerTopLeft.Location = New System.Drawing.Point(3, 3)
        Me.rdbMouseCornerTopLeft.Name = "rdbMouseCornerTopLeft"
        Me.rdbMouseCornerTopLeft.Size = New System.Drawing.Size(77, 20)
        Me.rdbMouseCornerTopLeft.TabIndex = 0
        Me.rdbMouseCornerTopLeft.TabStop = True
        Me.rdbMouseCornerTopLeft.Text = "左上"
        Me.rdbMouseCornerTopLeft.UseVisualStyleBackColor = True
        '
        'lblMouseWheelSub
        '
        Me.lblMouseWheelSub.AutoSize = True
        Me.lblMouseWheelSub.Location = New System.Drawing.Point(31, 201)
        Me.lblMouseWheelSub.Name = "lblMouseWheelSub"
        Me.lblMouseWheelSub.Size = New System.Drawing.Size(259, 12)
        Me.lblMouseWheelSub.TabIndex = 7
        Me.lblMouseWheelSub.Text = "画面端でマウス操作をしたときにコマンドを実行します。"
        '
        'lblMouseCornerSub
        '
        Me.lblMouseCornerSub.AutoSize = True
        Me.lblMouseCornerSub.Location = New System.Drawing.Point(31, 95)
        Me.lblMouseCornerSub.Name = "lblMouseCornerSub"
        Me.lblMouseCornerSub.Size = New System.Drawing.Size(269, 12)
        Me.lblMouseCornerSub.TabIndex = 4
        Me.lblMouseCornerSub.Text = "画面の隅へマウスを移動したときにコマンドを実行します。"
        '
        'cmbMouseButtton
        '
        Me.cmbMouseButtton.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbMouseButtton.FormattingEnabled = True
        Me.cmbMouseButtton.IntegralHeight = False
        Me.cmbMouseButtton.Items.AddRange(New Object() {"拡張ボタン 1", "拡張ボタン 2"})
        Me.cmbMouseButtton.Location = New System.Drawing.Point(136, 6)
        Me.cmbMouseButtton.MaxDropDownItems = 20
        Me.cmbMouseButtton.Name = "cmbMouseButtton"
        Me.cmbMouseButtton.Size = New System.Drawing.Size(128, 20)
        Me.cmbMouseButtton.TabIndex = 1
        '
        'rdbMouseWheel
        '
        Me.rdbMouseWheel.AutoSize = True
        Me.rdbMouseWheel.Location = New System.Drawing.Point(3, 118)
        Me.rdbMouseWheel.Name = "rdbMouseWheel"
        Me.rdbMouseWheel.Size = New System.Drawing.Size(115, 16)
        Me.rdbMouseWheel.TabIndex = 5
        Me.rdbMouseWheel.TabStop = True
        Me.rdbMouseWheel.Text = "画面端でマウス(&M):"
        Me.rdbMouseWheel.UseVisualStyleBackColor = True
        '
        'rdbMouseCorner
        '
        Me.rdbMouseCorner.AutoSize = True
        Me.rdbMouseCorner.Location = New System.Drawing.Point(3, 38)
        Me.rdbMouseCorner.Name = "rdbMouseCorner"
        Me.rdbMouseCorner.Size = New System.Drawing.Size(89, 16)
        Me.rdbMouseCorner.TabIndex = 2
        Me.rdbMouseCorner.TabStop = True
        Me.rdbMouseCorner.Text = "画面四隅(&C):"
        Me.rdbMouseCorner.UseVisualStyleBackColor = True
        '
        'rdbMouseButton
        '
        Me.rdbMouseButton.AutoSize = True
        Me.rdbMouseButton.Location = New System.Drawing.Point(3, 7)
        Me.rdbMouseButton.Name = "rdbMouseButton"
        Me.rdbMouseButton.Size = New System.Drawing.Size(91, 16)
        Me.rdbMouseButton.TabIndex = 0
        Me.rdbMouseButton.TabStop = True
        Me.rdbMouseButton.Text = "拡張ボタン(&X):"
        Me.rdbMouseButton.UseVisualStyleBackColor = True
        '
        'rdbJoy
        '
        Me.rdbJoy.Appearance = System.Windows.Forms.Appearance.Button
        Me.rdbJoy.Location = New System.Drawing.Point(200, 7)
        Me.rdbJoy.Name = "rdbJoy"
        Me.rdbJoy.Size = New System.Drawing.Size(86, 23)
        Me.rdbJoy.TabIndex = 3
        Me.rdbJoy.Text = "ジョイスティック"
        Me.rdbJoy.UseVisualStyleBackColor = True
        '
        'timJoy
        '
        Me.timJoy.Interval = 20
        '
        'txtHotKey
        '
        Me.txtHotKey.HotKey = System.Windows.Forms.Keys.None
        Me.txtHotKey.HotKeyWin = False
        Me.txtHotKey.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtHotKey.KeyboardType = Ralletor.OneTouchKeyboard.KeyboardType.Romaji
        Me.txtHotKey.KeyItems = Nothing
        Me.txtHotKey.Location = New System.Drawing.Point(111, 6)
        Me.txtHotKey.Name = "txtHotKey"
        Me.txtHotKey.Size = New System.Drawing.Size(181, 19)
        Me.txtHotKey.TabIndex = 1
        '
        'cmbDoubleKey
        '
        Me.cmbDoubleKey.FormattingEnabled = True
        Me.cmbDoubleKey.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cmbDoubleKey.IntegralHeight = False
        Me.cmbDoubleKey.KeyboardType = Ralletor.OneTouchKeyboard.KeyboardType.Romaji
        Me.cmbDoubleKey.KeyItems = Nothing
        Me.cmbDoubleKey.Location = New System.Drawing.Point(111, 113)
        Me.cmbDoubleKey.MaxDropDownItems = 20
        Me.cmbDoubleKey.Name = "cmbDoubleKey"
        Me.cmbDoubleKey.SingleKey = System.Windows.Forms.Keys.None
        Me.cmbDoubleKey.Size = New System.Drawing.Size(181, 20)
        Me.cmbDoubleKey.TabIndex = 7
        '
        'cmbSingleKey
        '
        Me.cmbSingleKey.FormattingEnabled = True
        Me.cmbSingleKey.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cmbSingleKey.IntegralHeight = False
        Me.cmbSingleKey.KeyboardType = Ralletor.OneTouchKeyboard.KeyboardType.Romaji
        Me.cmbSingleKey.KeyItems = Nothing
        Me.cmbSingleKey.Location = New System.Drawing.Point(111, 53)
        Me.cmbSingleKey.MaxDropDownItems = 20
        Me.cmbSingleKey.Name = "cmbSingleKey"
        Me.cmbSingleKey.SingleKey = System.Windows.Forms.Keys.None
        Me.cmbSingleKey.Size = New System.Drawing.Size(181, 20)
        Me.cmbSingleKey.TabIndex = 4
        '
        'HotKeyDropDownControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.Controls.Add(Me.rdbJoy)
        Me.Controls.Add(Me.rdbMouse)
        Me.Controls.Add(Me.rdbKeyboard)
        Me.Controls.Add(Me.grbMain)
        Me.Name = "HotKeyDropDownControl"
        Me.Size = New System.Drawing.Size(425, 329)
        Me.grbMain.ResumeLayout(False)
        Me.pnlJoy.ResumeLayout(False)
        Me.pnlJoy.PerformLayout()
        Me.pnlJoyButton.ResumeLayout(False)
        Me.pnlJoyButton.PerformLayout()
        Me.pnlBottom.ResumeLayout(False)
        Me.pnlKeyboard.ResumeLayout(False)
        Me.pnlKeyboard.PerformLayout()
        Me.pnlMouse.ResumeLayout(False)
        Me.pnlMouse.PerformLayout()
        Me.pnlMouseWheel.ResumeLayout(False)
        Me.pnlMouseCorner.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents rdbKeyboard As System.Windows.Forms.RadioButton
    Friend WithEvents rdbMouse As System.Windows.Forms.RadioButton
    Friend WithEvents grbMain As System.Windows.Forms.GroupBox
    Friend WithEvents pnlBottom As System.Windows.Forms.Panel
    Friend WithEvents pnlKeyboard As System.Windows.Forms.Panel
    Friend WithEvents cmbSingleKey As SingleHotComboBox
    Friend WithEvents lblFormLine As System.Windows.Forms.Label
    Friend WithEvents rdbDoubleKey As System.Windows.Forms.RadioButton
    Friend WithEvents rdbSingleKey As System.Windows.Forms.RadioButton
    Friend WithEvents rdbHotKey As System.Windows.Forms.RadioButton
    Friend WithEvents cmbDoubleKey As SingleHotComboBox
    Friend WithEvents lblDoubleKeySub As System.Windows.Forms.Label
    Friend WithEvents lblSingleKeySub As System.Windows.Forms.Label
    Friend WithEvents lblHotKeySub As System.Windows.Forms.Label
    Friend WithEvents pnlMouse As System.Windows.Forms.Panel
    Friend WithEvents rdbMouseWheel As System.Windows.Forms.RadioButton
    Friend WithEvents rdbMouseCorner As System.Windows.Forms.RadioButton
    Friend WithEvents rdbMouseButton As System.Windows.Forms.RadioButton
    Friend WithEvents cmbMouseButtton As System.Windows.Forms.ComboBox
    Friend WithEvents lblMouseCornerSub As System.Windows.Forms.Label
    Friend WithEvents lblMouseWheelSub As System.Windows.Forms.Label
    Friend WithEvents txtHotKey As HotTextBox
    Friend WithEvents pnlMouseCorner As System.Windows.Forms.Panel
    Friend WithEvents rdbMouseCornerBottomLeft As System.Windows.Forms.RadioButton
    Friend WithEvents rdbMouseCornerTopRight As System.Windows.Forms.RadioButton
    Friend WithEvents rdbMouseCornerTopLeft As System.Windows.Forms.RadioButton
    Friend WithEvents rdbMouseCornerBottomRight As System.Windows.Forms.RadioButton
    Friend WithEvents pnlMouseWheel As System.Windows.Forms.Panel
    Friend WithEvents cmbMouseAction As System.Windows.Forms.ComboBox
    Friend WithEvents rdbMouseWheelSideBottom As System.Windows.Forms.RadioButton
    Friend WithEvents rdbMouseWheelSideRight As System.Windows.Forms.RadioButton
    Friend WithEvents rdbMouseWheelSideLeft As System.Windows.Forms.RadioButton
    Friend WithEvents rdbMouseWheelSideTop As System.Windows.Forms.RadioButton
    Friend WithEvents rdbJoy As System.Windows.Forms.RadioButton
    Friend WithEvents pnlJoy As System.Windows.Forms.Panel
    Friend WithEvents lblJoyButton As System.Windows.Forms.Label
    Friend WithEvents lblJoyButtonSub As System.Windows.Forms.Label
    Friend WithEvents rdbJoyReleased As System.Windows.Forms.RadioButton
    Friend WithEvents rdbJoyPressed As System.Windows.Forms.RadioButton
    Friend WithEvents timJoy As System.Windows.Forms.Timer
    Friend WithEvents pnlJoyButton As System.Windows.Forms.Panel
    Friend WithEvents lblJoyMessage As System.Windows.Forms.Label

End Class
