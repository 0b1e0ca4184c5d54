<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class KeyboardResidentSettingControl
    Inherits ResidentSettingControl

    'UserControl はコンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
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
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.lblImeShowTime = New System.Windows.Forms.Label()
        Me.chkShowImeState = New System.Windows.Forms.CheckBox()
        Me.nudImeLocationY = New System.Windows.Forms.NumericUpDown()
        Me.nudImeLocationX = New System.Windows.Forms.NumericUpDown()
        Me.lblImeLocationY = New System.Windows.Forms.Label()
        Me.lblImeFontSize = New System.Windows.Forms.Label()
        Me.nudImeFontSize = New System.Windows.Forms.NumericUpDown()
        Me.chkImeOffVisible = New System.Windows.Forms.CheckBox()
        Me.chkImeHiraganaVisible = New System.Windows.Forms.CheckBox()
        Me.chkImeKatakanaVisible = New System.Windows.Forms.CheckBox()
        Me.chkImeKatakanaHalfVisible = New System.Windows.Forms.CheckBox()
        Me.chkImeAlphaFullVisible = New System.Windows.Forms.CheckBox()
        Me.lblShowText = New System.Windows.Forms.Label()
        Me.tabImeState = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.lblShowPreview = New System.Windows.Forms.Label()
        Me.picShowPreview = New System.Windows.Forms.PictureBox()
        Me.lblImeShowTimeSub = New System.Windows.Forms.Label()
        Me.lblImeLocationX = New System.Windows.Forms.Label()
        Me.nudImeShowTime = New System.Windows.Forms.NumericUpDown()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.picImeAlphaFull = New System.Windows.Forms.PictureBox()
        Me.picImeKatakanaHalf = New System.Windows.Forms.PictureBox()
        Me.picImeKatakana = New System.Windows.Forms.PictureBox()
        Me.picImeHiragana = New System.Windows.Forms.PictureBox()
        Me.picImeOff = New System.Windows.Forms.PictureBox()
        Me.chkImeAlphaFullSame = New System.Windows.Forms.CheckBox()
        Me.chkImeKatakanaHalfSame = New System.Windows.Forms.CheckBox()
        Me.chkImeKatakanaSame = New System.Windows.Forms.CheckBox()
        Me.grpColorSetting = New System.Windows.Forms.GroupBox()
        Me.picColorPreview = New System.Windows.Forms.PictureBox()
        Me.txtHex = New System.Windows.Forms.TextBox()
        Me.lblRed = New System.Windows.Forms.Label()
        Me.nudValue = New System.Windows.Forms.NumericUpDown()
        Me.lblGreen = New System.Windows.Forms.Label()
        Me.nudSaturation = New System.Windows.Forms.NumericUpDown()
        Me.lblBlue = New System.Windows.Forms.Label()
        Me.cbrValue = New Ralletor.Windows.Forms.ColorBar()
        Me.lblAlpha = New System.Windows.Forms.Label()
        Me.cbrSaturation = New Ralletor.Windows.Forms.ColorBar()
        Me.lblHue = New System.Windows.Forms.Label()
        Me.nudHue = New System.Windows.Forms.NumericUpDown()
        Me.lblSaturation = New System.Windows.Forms.Label()
        Me.cbrHue = New Ralletor.Windows.Forms.ColorBar()
        Me.lblValue = New System.Windows.Forms.Label()
        Me.nudAlpha = New System.Windows.Forms.NumericUpDown()
        Me.lblHex = New System.Windows.Forms.Label()
        Me.nudBlue = New System.Windows.Forms.NumericUpDown()
        Me.cbrRed = New Ralletor.Windows.Forms.ColorBar()
        Me.nudGreen = New System.Windows.Forms.NumericUpDown()
        Me.nudRed = New System.Windows.Forms.NumericUpDown()
        Me.cbrAlpha = New Ralletor.Windows.Forms.ColorBar()
        Me.cbrGreen = New Ralletor.Windows.Forms.ColorBar()
        Me.cbrBlue = New Ralletor.Windows.Forms.ColorBar()
        Me.rdbImeAlphaFullBorderColor = New System.Windows.Forms.RadioButton()
        Me.rdbImeAlphaFullBackColor = New System.Windows.Forms.RadioButton()
        Me.rdbImeAlphaFullForeColor = New System.Windows.Forms.RadioButton()
        Me.txtImeAlphaFullText = New System.Windows.Forms.TextBox()
        Me.rdbImeKatakanaHalfBorderColor = New System.Windows.Forms.RadioButton()
        Me.rdbImeKatakanaHalfBackColor = New System.Windows.Forms.RadioButton()
        Me.rdbImeKatakanaHalfForeColor = New System.Windows.Forms.RadioButton()
        Me.txtImeKatakanaHalfText = New System.Windows.Forms.TextBox()
        Me.rdbImeKatakanaBorderColor = New System.Windows.Forms.RadioButton()
        Me.rdbImeKatakanaBackColor = New System.Windows.Forms.RadioButton()
        Me.rdbImeKatakanaForeColor = New System.Windows.Forms.RadioButton()
        Me.txtImeKatakanaText = New System.Windows.Forms.TextBox()
        Me.rdbImeHiraganaBorderColor = New System.Windows.Forms.RadioButton()
        Me.rdbImeHiraganaBackColor = New System.Windows.Forms.RadioButton()
        Me.rdbImeHiraganaForeColor = New System.Windows.Forms.RadioButton()
        Me.txtImeHiraganaText = New System.Windows.Forms.TextBox()
        Me.rdbImeOffBorderColor = New System.Windows.Forms.RadioButton()
        Me.rdbImeOffBackColor = New System.Windows.Forms.RadioButton()
        Me.rdbImeOffForeColor = New System.Windows.Forms.RadioButton()
        Me.txtImeOffText = New System.Windows.Forms.TextBox()
        Me.lblImeAlphaFull = New System.Windows.Forms.Label()
        Me.lblImeKatakanaHalf = New System.Windows.Forms.Label()
        Me.lblImeKatakana = New System.Windows.Forms.Label()
        Me.lblImeHiragana = New System.Windows.Forms.Label()
        Me.lblImeOff = New System.Windows.Forms.Label()
        Me.lblMainMessage = New System.Windows.Forms.Label()
        Me.lblSubMessage = New System.Windows.Forms.Label()
        Me.timImeStateVisible = New System.Windows.Forms.Timer(Me.components)
        Me.timImeStateHide = New System.Windows.Forms.Timer(Me.components)
        Me.timImeCaret = New System.Windows.Forms.Timer(Me.components)
        CType(Me.nudImeLocationY, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudImeLocationX, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudImeFontSize, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabImeState.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        CType(Me.picShowPreview, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudImeShowTime, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        CType(Me.picImeAlphaFull, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picImeKatakanaHalf, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picImeKatakana, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picImeHiragana, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picImeOff, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpColorSetting.SuspendLayout()
        CType(Me.picColorPreview, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudValue, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudSaturation, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudHue, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudAlpha, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudBlue, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudGreen, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudRed, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblImeShowTime
        '
        Me.lblImeShowTime.AutoSize = True
        Me.lblImeShowTime.Location = New System.Drawing.Point(6, 12)
        Me.lblImeShowTime.Name = "lblImeShowTime"
        Me.lblImeShowTime.Size = New System.Drawing.Size(70, 12)
        Me.lblImeShowTime.TabIndex = 0
        Me.lblImeShowTime.Text = "表示時間(&T):"
        '
        'chkShowImeState
        '
        Me.chkShowImeState.AutoSize = True
        Me.chkShowImeState.Location = New System.Drawing.Point(0, 60)
        Me.chkShowImeState.Name = "chkShowImeState"
        Me.chkShowImeState.Size = New System.Drawing.Size(133, 16)
        Me.chkShowImeState.TabIndex = 2
        Me.chkShowImeState.Text = "IME の状態を表示する"
        Me.chkShowImeState.UseVisualStyleBackColor = True
        '
        'nudImeLocationY
        '
        Me.nudImeLocationY.Location = New System.Drawing.Point(87, 99)
        Me.nudImeLocationY.Maximum = New Decimal(New Integer() {99, 0, 0, 0})
        Me.nudImeLocationY.Minimum = New Decimal(New Integer() {99, 0, 0, -2147483648})
        Me.nudImeLocationY.Name = "nudImeLocationY"
        Me.nudImeLocationY.Size = New System.Drawing.Size(80, 19)
        Me.nudImeLocationY.TabIndex = 8
        Me.nudImeLocationY.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.nudImeLocationY.Value = New Decimal(New Integer() {1, 0, 0, 65536})
        '
        'nudImeLocationX
        '
        Me.nudImeLocationX.Location = New System.Drawing.Point(87, 70)
        Me.nudImeLocationX.Maximum = New Decimal(New Integer() {99, 0, 0, 0})
        Me.nudImeLocationX.Minimum = New Decimal(New Integer() {99, 0, 0, -2147483648})
        Me.nudImeLocationX.Name = "nudImeLocationX"
        Me.nudImeLocationX.Size = New System.Drawing.Size(80, 19)
        Me.nudImeLocationX.TabIndex = 6
        Me.nudImeLocationX.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblImeLocationY
        '
        Me.lblImeLocationY.AutoSize = True
        Me.lblImeLocationY.Location = New System.Drawing.Point(6, 101)
        Me.lblImeLocationY.Name = "lblImeLocationY"
        Me.lblImeLocationY.Size = New System.Drawing.Size(41, 12)
        Me.lblImeLocationY.TabIndex = 7
        Me.lblImeLocationY.Text = "縦位置"
        '
        'lblImeFontSize
        '
        Me.lblImeFontSize.AutoSize = True
        Me.lblImeFontSize.Location = New System.Drawing.Point(6, 42)
        Me.lblImeFontSize.Name = "lblImeFontSize"
        Me.lblImeFontSize.Size = New System.Drawing.Size(75, 12)
        Me.lblImeFontSize.TabIndex = 3
        Me.lblImeFontSize.Text = "文字サイズ(&S):"
        '
        'nudImeFontSize
        '
        Me.nudImeFontSize.DecimalPlaces = 1
        Me.nudImeFontSize.Location = New System.Drawing.Point(87, 40)
        Me.nudImeFontSize.Maximum = New Decimal(New Integer() {48, 0, 0, 0})
        Me.nudImeFontSize.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudImeFontSize.Name = "nudImeFontSize"
        Me.nudImeFontSize.Size = New System.Drawing.Size(80, 19)
        Me.nudImeFontSize.TabIndex = 4
        Me.nudImeFontSize.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.nudImeFontSize.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'chkImeOffVisible
        '
        Me.chkImeOffVisible.AutoSize = True
        Me.chkImeOffVisible.Checked = True
        Me.chkImeOffVisible.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkImeOffVisible.Location = New System.Drawing.Point(77, 30)
        Me.chkImeOffVisible.Name = "chkImeOffVisible"
        Me.chkImeOffVisible.Size = New System.Drawing.Size(48, 16)
        Me.chkImeOffVisible.TabIndex = 9
        Me.chkImeOffVisible.Text = "表示"
        Me.chkImeOffVisible.UseVisualStyleBackColor = True
        '
        'chkImeHiraganaVisible
        '
        Me.chkImeHiraganaVisible.AutoSize = True
        Me.chkImeHiraganaVisible.Checked = True
        Me.chkImeHiraganaVisible.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkImeHiraganaVisible.Location = New System.Drawing.Point(77, 58)
        Me.chkImeHiraganaVisible.Name = "chkImeHiraganaVisible"
        Me.chkImeHiraganaVisible.Size = New System.Drawing.Size(48, 16)
        Me.chkImeHiraganaVisible.TabIndex = 16
        Me.chkImeHiraganaVisible.Text = "表示"
        Me.chkImeHiraganaVisible.UseVisualStyleBackColor = True
        '
        'chkImeKatakanaVisible
        '
        Me.chkImeKatakanaVisible.AutoSize = True
        Me.chkImeKatakanaVisible.Checked = True
        Me.chkImeKatakanaVisible.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkImeKatakanaVisible.Location = New System.Drawing.Point(77, 86)
        Me.chkImeKatakanaVisible.Name = "chkImeKatakanaVisible"
        Me.chkImeKatakanaVisible.Size = New System.Drawing.Size(48, 16)
        Me.chkImeKatakanaVisible.TabIndex = 23
        Me.chkImeKatakanaVisible.Text = "表示"
        Me.chkImeKatakanaVisible.UseVisualStyleBackColor = True
        '
        'chkImeKatakanaHalfVisible
        '
        Me.chkImeKatakanaHalfVisible.AutoSize = True
        Me.chkImeKatakanaHalfVisible.Checked = True
        Me.chkImeKatakanaHalfVisible.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkImeKatakanaHalfVisible.Location = New System.Drawing.Point(77, 114)
        Me.chkImeKatakanaHalfVisible.Name = "chkImeKatakanaHalfVisible"
        Me.chkImeKatakanaHalfVisible.Size = New System.Drawing.Size(48, 16)
        Me.chkImeKatakanaHalfVisible.TabIndex = 31
        Me.chkImeKatakanaHalfVisible.Text = "表示"
        Me.chkImeKatakanaHalfVisible.UseVisualStyleBackColor = True
        '
        'chkImeAlphaFullVisible
        '
        Me.chkImeAlphaFullVisible.AutoSize = True
        Me.chkImeAlphaFullVisible.Checked = True
        Me.chkImeAlphaFullVisible.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkImeAlphaFullVisible.Location = New System.Drawing.Point(77, 142)
        Me.chkImeAlphaFullVisible.Name = "chkImeAlphaFullVisible"
        Me.chkImeAlphaFullVisible.Size = New System.Drawing.Size(48, 16)
        Me.chkImeAlphaFullVisible.TabIndex = 39
        Me.chkImeAlphaFullVisible.Text = "表示"
        Me.chkImeAlphaFullVisible.UseVisualStyleBackColor = True
        '
        'lblShowText
        '
        Me.lblShowText.AutoSize = True
        Me.lblShowText.Location = New System.Drawing.Point(129, 10)
        Me.lblShowText.Name = "lblShowText"
        Me.lblShowText.Size = New System.Drawing.Size(53, 12)
        Me.lblShowText.TabIndex = 0
        Me.lblShowText.Text = "表示文字"
        '
        'tabImeState
        '
        Me.tabImeState.Controls.Add(Me.TabPage1)
        Me.tabImeState.Controls.Add(Me.TabPage2)
        Me.tabImeState.Location = New System.Drawing.Point(16, 84)
        Me.tabImeState.Name = "tabImeState"
        Me.tabImeState.SelectedIndex = 0
        Me.tabImeState.Size = New System.Drawing.Size(488, 352)
        Me.tabImeState.TabIndex = 3
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.lblShowPreview)
        Me.TabPage1.Controls.Add(Me.picShowPreview)
        Me.TabPage1.Controls.Add(Me.lblImeShowTimeSub)
        Me.TabPage1.Controls.Add(Me.lblImeLocationX)
        Me.TabPage1.Controls.Add(Me.nudImeShowTime)
        Me.TabPage1.Controls.Add(Me.lblImeShowTime)
        Me.TabPage1.Controls.Add(Me.nudImeLocationY)
        Me.TabPage1.Controls.Add(Me.nudImeLocationX)
        Me.TabPage1.Controls.Add(Me.lblImeLocationY)
        Me.TabPage1.Controls.Add(Me.lblImeFontSize)
        Me.TabPage1.Controls.Add(Me.nudImeFontSize)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(480, 326)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "表示設定"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'lblShowPreview
        '
        Me.lblShowPreview.AutoSize = True
        Me.lblShowPreview.Location = New System.Drawing.Point(10, 130)
        Me.lblShowPreview.Name = "lblShowPreview"
        Me.lblShowPreview.Size = New System.Drawing.Size(51, 12)
        Me.lblShowPreview.TabIndex = 11
        Me.lblShowPreview.Text = "プレビュー:"
        '
        'picShowPreview
        '
        Me.picShowPreview.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picShowPreview.Location = New System.Drawing.Point(12, 147)
        Me.picShowPreview.Name = "picShowPreview"
        Me.picShowPreview.Size = New System.Drawing.Size(200, 170)
        Me.picShowPreview.TabIndex = 0
        Me.picShowPreview.TabStop = False
        '
        'lblImeShowTimeSub
        '
        Me.lblImeShowTimeSub.AutoSize = True
        Me.lblImeShowTimeSub.Location = New System.Drawing.Point(173, 12)
        Me.lblImeShowTimeSub.Name = "lblImeShowTimeSub"
        Me.lblImeShowTimeSub.Size = New System.Drawing.Size(17, 12)
        Me.lblImeShowTimeSub.TabIndex = 2
        Me.lblImeShowTimeSub.Text = "秒"
        '
        'lblImeLocationX
        '
        Me.lblImeLocationX.AutoSize = True
        Me.lblImeLocationX.Location = New System.Drawing.Point(6, 72)
        Me.lblImeLocationX.Name = "lblImeLocationX"
        Me.lblImeLocationX.Size = New System.Drawing.Size(41, 12)
        Me.lblImeLocationX.TabIndex = 5
        Me.lblImeLocationX.Text = "横位置"
        '
        'nudImeShowTime
        '
        Me.nudImeShowTime.DecimalPlaces = 1
        Me.nudImeShowTime.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.nudImeShowTime.Location = New System.Drawing.Point(87, 10)
        Me.nudImeShowTime.Maximum = New Decimal(New Integer() {99, 0, 0, 65536})
        Me.nudImeShowTime.Minimum = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.nudImeShowTime.Name = "nudImeShowTime"
        Me.nudImeShowTime.Size = New System.Drawing.Size(80, 19)
        Me.nudImeShowTime.TabIndex = 1
        Me.nudImeShowTime.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.nudImeShowTime.Value = New Decimal(New Integer() {1, 0, 0, 65536})
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.picImeAlphaFull)
        Me.TabPage2.Controls.Add(Me.picImeKatakanaHalf)
        Me.TabPage2.Controls.Add(Me.picImeKatakana)
        Me.TabPage2.Controls.Add(Me.picImeHiragana)
        Me.TabPage2.Controls.Add(Me.picImeOff)
        Me.TabPage2.Controls.Add(Me.chkImeAlphaFullSame)
        Me.TabPage2.Controls.Add(Me.chkImeKatakanaHalfSame)
        Me.TabPage2.Controls.Add(Me.chkImeKatakanaSame)
        Me.TabPage2.Controls.Add(Me.grpColorSetting)
        Me.TabPage2.Controls.Add(Me.rdbImeAlphaFullBorderColor)
        Me.TabPage2.Controls.Add(Me.rdbImeAlphaFullBackColor)
        Me.TabPage2.Controls.Add(Me.rdbImeAlphaFullForeColor)
        Me.TabPage2.Controls.Add(Me.txtImeAlphaFullText)
        Me.TabPage2.Controls.Add(Me.rdbImeKatakanaHalfBorderColor)
        Me.TabPage2.Controls.Add(Me.rdbImeKatakanaHalfBackColor)
        Me.TabPage2.Controls.Add(Me.rdbImeKatakanaHalfForeColor)
        Me.TabPage2.Controls.Add(Me.txtImeKatakanaHalfText)
        Me.TabPage2.Controls.Add(Me.rdbImeKatakanaBorderColor)
        Me.TabPage2.Controls.Add(Me.rdbImeKatakanaBackColor)
        Me.TabPage2.Controls.Add(Me.rdbImeKatakanaForeColor)
        Me.TabPage2.Controls.Add(Me.txtImeKatakanaText)
        Me.TabPage2.Controls.Add(Me.rdbImeHiraganaBorderColor)
        Me.TabPage2.Controls.Add(Me.rdbImeHiraganaBackColor)
        Me.TabPage2.Controls.Add(Me.rdbImeHiraganaForeColor)
        Me.TabPage2.Controls.Add(Me.txtImeHiraganaText)
        Me.TabPage2.Controls.Add(Me.rdbImeOffBorderColor)
        Me.TabPage2.Controls.Add(Me.rdbImeOffBackColor)
        Me.TabPage2.Controls.Add(Me.rdbImeOffForeColor)
        Me.TabPage2.Controls.Add(Me.txtImeOffText)
        Me.TabPage2.Controls.Add(Me.lblImeAlphaFull)
        Me.TabPage2.Controls.Add(Me.lblImeKatakanaHalf)
        Me.TabPage2.Controls.Add(Me.lblImeKatakana)
        Me.TabPage2.Controls.Add(Me.lblImeHiragana)
        Me.TabPage2.Controls.Add(Me.lblImeOff)
        Me.TabPage2.Controls.Add(Me.lblShowText)
        Me.TabPage2.Controls.Add(Me.chkImeOffVisible)
        Me.TabPage2.Controls.Add(Me.chkImeHiraganaVisible)
        Me.TabPage2.Controls.Add(Me.chkImeKatakanaVisible)
        Me.TabPage2.Controls.Add(Me.chkImeKatakanaHalfVisible)
        Me.TabPage2.Controls.Add(Me.chkImeAlphaFullVisible)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(480, 326)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "色設定"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'picImeAlphaFull
        '
        Me.picImeAlphaFull.Location = New System.Drawing.Point(342, 140)
        Me.picImeAlphaFull.Name = "picImeAlphaFull"
        Me.picImeAlphaFull.Size = New System.Drawing.Size(19, 19)
        Me.picImeAlphaFull.TabIndex = 52
        Me.picImeAlphaFull.TabStop = False
        '
        'picImeKatakanaHalf
        '
        Me.picImeKatakanaHalf.Location = New System.Drawing.Point(342, 112)
        Me.picImeKatakanaHalf.Name = "picImeKatakanaHalf"
        Me.picImeKatakanaHalf.Size = New System.Drawing.Size(19, 19)
        Me.picImeKatakanaHalf.TabIndex = 51
        Me.picImeKatakanaHalf.TabStop = False
        '
        'picImeKatakana
        '
        Me.picImeKatakana.Location = New System.Drawing.Point(342, 84)
        Me.picImeKatakana.Name = "picImeKatakana"
        Me.picImeKatakana.Size = New System.Drawing.Size(19, 19)
        Me.picImeKatakana.TabIndex = 50
        Me.picImeKatakana.TabStop = False
        '
        'picImeHiragana
        '
        Me.picImeHiragana.Location = New System.Drawing.Point(342, 55)
        Me.picImeHiragana.Name = "picImeHiragana"
        Me.picImeHiragana.Size = New System.Drawing.Size(19, 19)
        Me.picImeHiragana.TabIndex = 49
        Me.picImeHiragana.TabStop = False
        '
        'picImeOff
        '
        Me.picImeOff.Location = New System.Drawing.Point(342, 27)
        Me.picImeOff.Name = "picImeOff"
        Me.picImeOff.Size = New System.Drawing.Size(19, 19)
        Me.picImeOff.TabIndex = 48
        Me.picImeOff.TabStop = False
        '
        'chkImeAlphaFullSame
        '
        Me.chkImeAlphaFullSame.AutoSize = True
        Me.chkImeAlphaFullSame.Checked = True
        Me.chkImeAlphaFullSame.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkImeAlphaFullSame.Location = New System.Drawing.Point(367, 142)
        Me.chkImeAlphaFullSame.Name = "chkImeAlphaFullSame"
        Me.chkImeAlphaFullSame.Size = New System.Drawing.Size(112, 16)
        Me.chkImeAlphaFullSame.TabIndex = 45
        Me.chkImeAlphaFullSame.Text = "ひらがなに合わせる"
        Me.chkImeAlphaFullSame.UseVisualStyleBackColor = True
        '
        'chkImeKatakanaHalfSame
        '
        Me.chkImeKatakanaHalfSame.AutoSize = True
        Me.chkImeKatakanaHalfSame.Checked = True
        Me.chkImeKatakanaHalfSame.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkImeKatakanaHalfSame.Location = New System.Drawing.Point(367, 114)
        Me.chkImeKatakanaHalfSame.Name = "chkImeKatakanaHalfSame"
        Me.chkImeKatakanaHalfSame.Size = New System.Drawing.Size(112, 16)
        Me.chkImeKatakanaHalfSame.TabIndex = 37
        Me.chkImeKatakanaHalfSame.Text = "ひらがなに合わせる"
        Me.chkImeKatakanaHalfSame.UseVisualStyleBackColor = True
        '
        'chkImeKatakanaSame
        '
        Me.chkImeKatakanaSame.AutoSize = True
        Me.chkImeKatakanaSame.Checked = True
        Me.chkImeKatakanaSame.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkImeKatakanaSame.Location = New System.Drawing.Point(367, 86)
        Me.chkImeKatakanaSame.Name = "chkImeKatakanaSame"
        Me.chkImeKatakanaSame.Size = New System.Drawing.Size(112, 16)
        Me.chkImeKatakanaSame.TabIndex = 29
        Me.chkImeKatakanaSame.Text = "ひらがなに合わせる"
        Me.chkImeKatakanaSame.UseVisualStyleBackColor = True
        '
        'grpColorSetting
        '
        Me.grpColorSetting.Controls.Add(Me.picColorPreview)
        Me.grpColorSetting.Controls.Add(Me.txtHex)
        Me.grpColorSetting.Controls.Add(Me.lblRed)
        Me.grpColorSetting.Controls.Add(Me.nudValue)
        Me.grpColorSetting.Controls.Add(Me.lblGreen)
        Me.grpColorSetting.Controls.Add(Me.nudSaturation)
        Me.grpColorSetting.Controls.Add(Me.lblBlue)
        Me.grpColorSetting.Controls.Add(Me.cbrValue)
        Me.grpColorSetting.Controls.Add(Me.lblAlpha)
        Me.grpColorSetting.Controls.Add(Me.cbrSaturation)
        Me.grpColorSetting.Controls.Add(Me.lblHue)
        Me.grpColorSetting.Controls.Add(Me.nudHue)
        Me.grpColorSetting.Controls.Add(Me.lblSaturation)
        Me.grpColorSetting.Controls.Add(Me.cbrHue)
        Me.grpColorSetting.Controls.Add(Me.lblValue)
        Me.grpColorSetting.Controls.Add(Me.nudAlpha)
        Me.grpColorSetting.Controls.Add(Me.lblHex)
        Me.grpColorSetting.Controls.Add(Me.nudBlue)
        Me.grpColorSetting.Controls.Add(Me.cbrRed)
        Me.grpColorSetting.Controls.Add(Me.nudGreen)
        Me.grpColorSetting.Controls.Add(Me.nudRed)
        Me.grpColorSetting.Controls.Add(Me.cbrAlpha)
        Me.grpColorSetting.Controls.Add(Me.cbrGreen)
        Me.grpColorSetting.Controls.Add(Me.cbrBlue)
        Me.grpColorSetting.Location = New System.Drawing.Point(8, 173)
        Me.grpColorSetting.Name = "grpColorSetting"
        Me.grpColorSetting.Size = New System.Drawing.Size(462, 146)
        Me.grpColorSetting.TabIndex = 46
        Me.grpColorSetting.TabStop = False
        Me.grpColorSetting.Text = "直接入力 - 文字色"
        '
        'picColorPreview
        '
        Me.picColorPreview.BackColor = System.Drawing.Color.Turquoise
        Me.picColorPreview.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picColorPreview.Location = New System.Drawing.Point(366, 24)
        Me.picColorPreview.Name = "picColorPreview"
        Me.picColorPreview.Size = New System.Drawing.Size(82, 13)
        Me.picColorPreview.TabIndex = 23
        Me.picColorPreview.TabStop = False
        '
        'txtHex
        '
        Me.txtHex.Location = New System.Drawing.Point(230, 110)
        Me.txtHex.Name = "txtHex"
        Me.txtHex.Size = New System.Drawing.Size(123, 19)
        Me.txtHex.TabIndex = 22
        Me.txtHex.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblRed
        '
        Me.lblRed.Location = New System.Drawing.Point(7, 23)
        Me.lblRed.Name = "lblRed"
        Me.lblRed.Size = New System.Drawing.Size(43, 12)
        Me.lblRed.TabIndex = 0
        Me.lblRed.Text = "赤:"
        Me.lblRed.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'nudValue
        '
        Me.nudValue.Location = New System.Drawing.Point(309, 81)
        Me.nudValue.Name = "nudValue"
        Me.nudValue.Size = New System.Drawing.Size(44, 19)
        Me.nudValue.TabIndex = 20
        Me.nudValue.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblGreen
        '
        Me.lblGreen.Location = New System.Drawing.Point(7, 53)
        Me.lblGreen.Name = "lblGreen"
        Me.lblGreen.Size = New System.Drawing.Size(43, 12)
        Me.lblGreen.TabIndex = 3
        Me.lblGreen.Text = "緑:"
        Me.lblGreen.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'nudSaturation
        '
        Me.nudSaturation.Location = New System.Drawing.Point(309, 51)
        Me.nudSaturation.Name = "nudSaturation"
        Me.nudSaturation.Size = New System.Drawing.Size(44, 19)
        Me.nudSaturation.TabIndex = 17
        Me.nudSaturation.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblBlue
        '
        Me.lblBlue.Location = New System.Drawing.Point(7, 83)
        Me.lblBlue.Name = "lblBlue"
        Me.lblBlue.Size = New System.Drawing.Size(43, 12)
        Me.lblBlue.TabIndex = 6
        Me.lblBlue.Text = "青:"
        Me.lblBlue.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cbrValue
        '
        Me.cbrValue.BackColor = System.Drawing.Color.Transparent
        Me.cbrValue.BarMode = Ralletor.Windows.Forms.ColorBarMode.Value
        Me.cbrValue.Color = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.cbrValue.Location = New System.Drawing.Point(228, 84)
        Me.cbrValue.Name = "cbrValue"
        Me.cbrValue.Size = New System.Drawing.Size(75, 23)
        Me.cbrValue.TabIndex = 19
        Me.cbrValue.Text = "ColorBar5"
        Me.cbrValue.Value = 0!
        '
        'lblAlpha
        '
        Me.lblAlpha.Location = New System.Drawing.Point(7, 113)
        Me.lblAlpha.Name = "lblAlpha"
        Me.lblAlpha.Size = New System.Drawing.Size(43, 12)
        Me.lblAlpha.TabIndex = 9
        Me.lblAlpha.Text = "透明度:"
        Me.lblAlpha.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cbrSaturation
        '
        Me.cbrSaturation.BackColor = System.Drawing.Color.Transparent
        Me.cbrSaturation.BarMode = Ralletor.Windows.Forms.ColorBarMode.Saturation
        Me.cbrSaturation.Color = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.cbrSaturation.Location = New System.Drawing.Point(228, 54)
        Me.cbrSaturation.Name = "cbrSaturation"
        Me.cbrSaturation.Size = New System.Drawing.Size(75, 23)
        Me.cbrSaturation.TabIndex = 16
        Me.cbrSaturation.Text = "ColorBar6"
        Me.cbrSaturation.Value = 0!
        '
        'lblHue
        '
        Me.lblHue.Location = New System.Drawing.Point(193, 23)
        Me.lblHue.Name = "lblHue"
        Me.lblHue.Size = New System.Drawing.Size(31, 12)
        Me.lblHue.TabIndex = 12
        Me.lblHue.Text = "色相:"
        Me.lblHue.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'nudHue
        '
        Me.nudHue.Location = New System.Drawing.Point(309, 21)
        Me.nudHue.Maximum = New Decimal(New Integer() {360, 0, 0, 0})
        Me.nudHue.Name = "nudHue"
        Me.nudHue.Size = New System.Drawing.Size(44, 19)
        Me.nudHue.TabIndex = 14
        Me.nudHue.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblSaturation
        '
        Me.lblSaturation.Location = New System.Drawing.Point(193, 53)
        Me.lblSaturation.Name = "lblSaturation"
        Me.lblSaturation.Size = New System.Drawing.Size(31, 12)
        Me.lblSaturation.TabIndex = 15
        Me.lblSaturation.Text = "彩度:"
        Me.lblSaturation.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cbrHue
        '
        Me.cbrHue.BackColor = System.Drawing.Color.Transparent
        Me.cbrHue.BarMode = Ralletor.Windows.Forms.ColorBarMode.Hue
        Me.cbrHue.Color = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.cbrHue.Location = New System.Drawing.Point(228, 24)
        Me.cbrHue.Name = "cbrHue"
        Me.cbrHue.Size = New System.Drawing.Size(75, 23)
        Me.cbrHue.TabIndex = 13
        Me.cbrHue.Text = "ColorBar7"
        Me.cbrHue.Value = 0!
        '
        'lblValue
        '
        Me.lblValue.Location = New System.Drawing.Point(193, 84)
        Me.lblValue.Name = "lblValue"
        Me.lblValue.Size = New System.Drawing.Size(31, 12)
        Me.lblValue.TabIndex = 18
        Me.lblValue.Text = "明度:"
        Me.lblValue.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'nudAlpha
        '
        Me.nudAlpha.Location = New System.Drawing.Point(135, 111)
        Me.nudAlpha.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.nudAlpha.Name = "nudAlpha"
        Me.nudAlpha.Size = New System.Drawing.Size(44, 19)
        Me.nudAlpha.TabIndex = 11
        Me.nudAlpha.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.nudAlpha.Value = New Decimal(New Integer() {255, 0, 0, 0})
        '
        'lblHex
        '
        Me.lblHex.Location = New System.Drawing.Point(193, 114)
        Me.lblHex.Name = "lblHex"
        Me.lblHex.Size = New System.Drawing.Size(31, 12)
        Me.lblHex.TabIndex = 21
        Me.lblHex.Text = "値:"
        Me.lblHex.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'nudBlue
        '
        Me.nudBlue.Location = New System.Drawing.Point(135, 81)
        Me.nudBlue.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.nudBlue.Name = "nudBlue"
        Me.nudBlue.Size = New System.Drawing.Size(44, 19)
        Me.nudBlue.TabIndex = 8
        Me.nudBlue.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'cbrRed
        '
        Me.cbrRed.BackColor = System.Drawing.Color.Transparent
        Me.cbrRed.BarMode = Ralletor.Windows.Forms.ColorBarMode.Red
        Me.cbrRed.Color = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.cbrRed.Location = New System.Drawing.Point(54, 24)
        Me.cbrRed.Name = "cbrRed"
        Me.cbrRed.Size = New System.Drawing.Size(75, 23)
        Me.cbrRed.TabIndex = 1
        Me.cbrRed.Text = "ColorBar1"
        Me.cbrRed.Value = 0!
        '
        'nudGreen
        '
        Me.nudGreen.Location = New System.Drawing.Point(135, 51)
        Me.nudGreen.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.nudGreen.Name = "nudGreen"
        Me.nudGreen.Size = New System.Drawing.Size(44, 19)
        Me.nudGreen.TabIndex = 5
        Me.nudGreen.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'nudRed
        '
        Me.nudRed.Location = New System.Drawing.Point(135, 21)
        Me.nudRed.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.nudRed.Name = "nudRed"
        Me.nudRed.Size = New System.Drawing.Size(44, 19)
        Me.nudRed.TabIndex = 2
        Me.nudRed.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'cbrAlpha
        '
        Me.cbrAlpha.BackColor = System.Drawing.Color.Transparent
        Me.cbrAlpha.BarMode = Ralletor.Windows.Forms.ColorBarMode.Alpha
        Me.cbrAlpha.Color = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.cbrAlpha.Location = New System.Drawing.Point(54, 114)
        Me.cbrAlpha.Name = "cbrAlpha"
        Me.cbrAlpha.Size = New System.Drawing.Size(75, 23)
        Me.cbrAlpha.TabIndex = 10
        Me.cbrAlpha.Text = "ColorBar4"
        Me.cbrAlpha.Value = 1.0!
        '
        'cbrGreen
        '
        Me.cbrGreen.BackColor = System.Drawing.Color.Transparent
        Me.cbrGreen.BarMode = Ralletor.Windows.Forms.ColorBarMode.Green
        Me.cbrGreen.Color = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.cbrGreen.Location = New System.Drawing.Point(54, 54)
        Me.cbrGreen.Name = "cbrGreen"
        Me.cbrGreen.Size = New System.Drawing.Size(75, 23)
        Me.cbrGreen.TabIndex = 4
        Me.cbrGreen.Text = "ColorBar2"
        Me.cbrGreen.Value = 0!
        '
        'cbrBlue
        '
        Me.cbrBlue.BackColor = System.Drawing.Color.Transparent
        Me.cbrBlue.BarMode = Ralletor.Windows.Forms.ColorBarMode.Blue
        Me.cbrBlue.Color = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.cbrBlue.Location = New System.Drawing.Point(54, 84)
        Me.cbrBlue.Name = "cbrBlue"
        Me.cbrBlue.Size = New System.Drawing.Size(75, 23)
        Me.cbrBlue.TabIndex = 7
        Me.cbrBlue.Text = "ColorBar3"
        Me.cbrBlue.Value = 0!
        '
        'rdbImeAlphaFullBorderColor
        '
        Me.rdbImeAlphaFullBorderColor.Appearance = System.Windows.Forms.Appearance.Button
        Me.rdbImeAlphaFullBorderColor.AutoSize = True
        Me.rdbImeAlphaFullBorderColor.Location = New System.Drawing.Point(283, 138)
        Me.rdbImeAlphaFullBorderColor.Name = "rdbImeAlphaFullBorderColor"
        Me.rdbImeAlphaFullBorderColor.Size = New System.Drawing.Size(51, 22)
        Me.rdbImeAlphaFullBorderColor.TabIndex = 43
        Me.rdbImeAlphaFullBorderColor.TabStop = True
        Me.rdbImeAlphaFullBorderColor.Text = "枠線色"
        Me.rdbImeAlphaFullBorderColor.UseVisualStyleBackColor = True
        '
        'rdbImeAlphaFullBackColor
        '
        Me.rdbImeAlphaFullBackColor.Appearance = System.Windows.Forms.Appearance.Button
        Me.rdbImeAlphaFullBackColor.AutoSize = True
        Me.rdbImeAlphaFullBackColor.Location = New System.Drawing.Point(226, 138)
        Me.rdbImeAlphaFullBackColor.Name = "rdbImeAlphaFullBackColor"
        Me.rdbImeAlphaFullBackColor.Size = New System.Drawing.Size(51, 22)
        Me.rdbImeAlphaFullBackColor.TabIndex = 42
        Me.rdbImeAlphaFullBackColor.TabStop = True
        Me.rdbImeAlphaFullBackColor.Text = "背景色"
        Me.rdbImeAlphaFullBackColor.UseVisualStyleBackColor = True
        '
        'rdbImeAlphaFullForeColor
        '
        Me.rdbImeAlphaFullForeColor.Appearance = System.Windows.Forms.Appearance.Button
        Me.rdbImeAlphaFullForeColor.AutoSize = True
        Me.rdbImeAlphaFullForeColor.Location = New System.Drawing.Point(169, 138)
        Me.rdbImeAlphaFullForeColor.Name = "rdbImeAlphaFullForeColor"
        Me.rdbImeAlphaFullForeColor.Size = New System.Drawing.Size(51, 22)
        Me.rdbImeAlphaFullForeColor.TabIndex = 41
        Me.rdbImeAlphaFullForeColor.TabStop = True
        Me.rdbImeAlphaFullForeColor.Text = "文字色"
        Me.rdbImeAlphaFullForeColor.UseVisualStyleBackColor = True
        '
        'txtImeAlphaFullText
        '
        Me.txtImeAlphaFullText.Location = New System.Drawing.Point(131, 140)
        Me.txtImeAlphaFullText.Name = "txtImeAlphaFullText"
        Me.txtImeAlphaFullText.Size = New System.Drawing.Size(32, 19)
        Me.txtImeAlphaFullText.TabIndex = 40
        Me.txtImeAlphaFullText.Text = "Ａ"
        '
        'rdbImeKatakanaHalfBorderColor
        '
        Me.rdbImeKatakanaHalfBorderColor.Appearance = System.Windows.Forms.Appearance.Button
        Me.rdbImeKatakanaHalfBorderColor.AutoSize = True
        Me.rdbImeKatakanaHalfBorderColor.Location = New System.Drawing.Point(283, 110)
        Me.rdbImeKatakanaHalfBorderColor.Name = "rdbImeKatakanaHalfBorderColor"
        Me.rdbImeKatakanaHalfBorderColor.Size = New System.Drawing.Size(51, 22)
        Me.rdbImeKatakanaHalfBorderColor.TabIndex = 35
        Me.rdbImeKatakanaHalfBorderColor.TabStop = True
        Me.rdbImeKatakanaHalfBorderColor.Text = "枠線色"
        Me.rdbImeKatakanaHalfBorderColor.UseVisualStyleBackColor = True
        '
        'rdbImeKatakanaHalfBackColor
        '
        Me.rdbImeKatakanaHalfBackColor.Appearance = System.Windows.Forms.Appearance.Button
        Me.rdbImeKatakanaHalfBackColor.AutoSize = True
        Me.rdbImeKatakanaHalfBackColor.Location = New System.Drawing.Point(226, 110)
        Me.rdbImeKatakanaHalfBackColor.Name = "rdbImeKatakanaHalfBackColor"
        Me.rdbImeKatakanaHalfBackColor.Size = New System.Drawing.Size(51, 22)
        Me.rdbImeKatakanaHalfBackColor.TabIndex = 34
        Me.rdbImeKatakanaHalfBackColor.TabStop = True
        Me.rdbImeKatakanaHalfBackColor.Text = "背景色"
        Me.rdbImeKatakanaHalfBackColor.UseVisualStyleBackColor = True
        '
        'rdbImeKatakanaHalfForeColor
        '
        Me.rdbImeKatakanaHalfForeColor.Appearance = System.Windows.Forms.Appearance.Button
        Me.rdbImeKatakanaHalfForeColor.AutoSize = True
        Me.rdbImeKatakanaHalfForeColor.Location = New System.Drawing.Point(169, 110)
        Me.rdbImeKatakanaHalfForeColor.Name = "rdbImeKatakanaHalfForeColor"
        Me.rdbImeKatakanaHalfForeColor.Size = New System.Drawing.Size(51, 22)
        Me.rdbImeKatakanaHalfForeColor.TabIndex = 33
        Me.rdbImeKatakanaHalfForeColor.TabStop = True
        Me.rdbImeKatakanaHalfForeColor.Text = "文字色"
        Me.rdbImeKatakanaHalfForeColor.UseVisualStyleBackColor = True
        '
        'txtImeKatakanaHalfText
        '
        Me.txtImeKatakanaHalfText.Location = New System.Drawing.Point(131, 112)
        Me.txtImeKatakanaHalfText.Name = "txtImeKatakanaHalfText"
        Me.txtImeKatakanaHalfText.Size = New System.Drawing.Size(32, 19)
        Me.txtImeKatakanaHalfText.TabIndex = 32
        Me.txtImeKatakanaHalfText.Text = "ｶ"
        '
        'rdbImeKatakanaBorderColor
        '
        Me.rdbImeKatakanaBorderColor.Appearance = System.Windows.Forms.Appearance.Button
        Me.rdbImeKatakanaBorderColor.AutoSize = True
        Me.rdbImeKatakanaBorderColor.Location = New System.Drawing.Point(283, 82)
        Me.rdbImeKatakanaBorderColor.Name = "rdbImeKatakanaBorderColor"
        Me.rdbImeKatakanaBorderColor.Size = New System.Drawing.Size(51, 22)
        Me.rdbImeKatakanaBorderColor.TabIndex = 27
        Me.rdbImeKatakanaBorderColor.TabStop = True
        Me.rdbImeKatakanaBorderColor.Text = "枠線色"
        Me.rdbImeKatakanaBorderColor.UseVisualStyleBackColor = True
        '
        'rdbImeKatakanaBackColor
        '
        Me.rdbImeKatakanaBackColor.Appearance = System.Windows.Forms.Appearance.Button
        Me.rdbImeKatakanaBackColor.AutoSize = True
        Me.rdbImeKatakanaBackColor.Location = New System.Drawing.Point(226, 82)
        Me.rdbImeKatakanaBackColor.Name = "rdbImeKatakanaBackColor"
        Me.rdbImeKatakanaBackColor.Size = New System.Drawing.Size(51, 22)
        Me.rdbImeKatakanaBackColor.TabIndex = 26
        Me.rdbImeKatakanaBackColor.TabStop = True
        Me.rdbImeKatakanaBackColor.Text = "背景色"
        Me.rdbImeKatakanaBackColor.UseVisualStyleBackColor = True
        '
        'rdbImeKatakanaForeColor
        '
        Me.rdbImeKatakanaForeColor.Appearance = System.Windows.Forms.Appearance.Button
        Me.rdbImeKatakanaForeColor.AutoSize = True
        Me.rdbImeKatakanaForeColor.Location = New System.Drawing.Point(169, 82)
        Me.rdbImeKatakanaForeColor.Name = "rdbImeKatakanaForeColor"
        Me.rdbImeKatakanaForeColor.Size = New System.Drawing.Size(51, 22)
        Me.rdbImeKatakanaForeColor.TabIndex = 25
        Me.rdbImeKatakanaForeColor.TabStop = True
        Me.rdbImeKatakanaForeColor.Text = "文字色"
        Me.rdbImeKatakanaForeColor.UseVisualStyleBackColor = True
        '
        'txtImeKatakanaText
        '
        Me.txtImeKatakanaText.Location = New System.Drawing.Point(131, 84)
        Me.txtImeKatakanaText.Name = "txtImeKatakanaText"
        Me.txtImeKatakanaText.Size = New System.Drawing.Size(32, 19)
        Me.txtImeKatakanaText.TabIndex = 24
        Me.txtImeKatakanaText.Text = "カ"
        '
        'rdbImeHiraganaBorderColor
        '
        Me.rdbImeHiraganaBorderColor.Appearance = System.Windows.Forms.Appearance.Button
        Me.rdbImeHiraganaBorderColor.AutoSize = True
        Me.rdbImeHiraganaBorderColor.Location = New System.Drawing.Point(283, 54)
        Me.rdbImeHiraganaBorderColor.Name = "rdbImeHiraganaBorderColor"
        Me.rdbImeHiraganaBorderColor.Size = New System.Drawing.Size(51, 22)
        Me.rdbImeHiraganaBorderColor.TabIndex = 20
        Me.rdbImeHiraganaBorderColor.TabStop = True
        Me.rdbImeHiraganaBorderColor.Text = "枠線色"
        Me.rdbImeHiraganaBorderColor.UseVisualStyleBackColor = True
        '
        'rdbImeHiraganaBackColor
        '
        Me.rdbImeHiraganaBackColor.Appearance = System.Windows.Forms.Appearance.Button
        Me.rdbImeHiraganaBackColor.AutoSize = True
        Me.rdbImeHiraganaBackColor.Location = New System.Drawing.Point(226, 54)
        Me.rdbImeHiraganaBackColor.Name = "rdbImeHiraganaBackColor"
        Me.rdbImeHiraganaBackColor.Size = New System.Drawing.Size(51, 22)
        Me.rdbImeHiraganaBackColor.TabIndex = 19
        Me.rdbImeHiraganaBackColor.TabStop = True
        Me.rdbImeHiraganaBackColor.Text = "背景色"
        Me.rdbImeHiraganaBackColor.UseVisualStyleBackColor = True
        '
        'rdbImeHiraganaForeColor
        '
        Me.rdbImeHiraganaForeColor.Appearance = System.Windows.Forms.Appearance.Button
        Me.rdbImeHiraganaForeColor.AutoSize = True
        Me.rdbImeHiraganaForeColor.Location = New System.Drawing.Point(169, 54)
        Me.rdbImeHiraganaForeColor.Name = "rdbImeHiraganaForeColor"
        Me.rdbImeHiraganaForeColor.Size = New System.Drawing.Size(51, 22)
        Me.rdbImeHiraganaForeColor.TabIndex = 18
        Me.rdbImeHiraganaForeColor.TabStop = True
        Me.rdbImeHiraganaForeColor.Text = "文字色"
        Me.rdbImeHiraganaForeColor.UseVisualStyleBackColor = True
        '
        'txtImeHiraganaText
        '
        Me.txtImeHiraganaText.Location = New System.Drawing.Point(131, 56)
        Me.txtImeHiraganaText.Name = "txtImeHiraganaText"
        Me.txtImeHiraganaText.Size = New System.Drawing.Size(32, 19)
        Me.txtImeHiraganaText.TabIndex = 17
        Me.txtImeHiraganaText.Text = "あ"
        '
        'rdbImeOffBorderColor
        '
        Me.rdbImeOffBorderColor.Appearance = System.Windows.Forms.Appearance.Button
        Me.rdbImeOffBorderColor.AutoSize = True
        Me.rdbImeOffBorderColor.Location = New System.Drawing.Point(283, 26)
        Me.rdbImeOffBorderColor.Name = "rdbImeOffBorderColor"
        Me.rdbImeOffBorderColor.Size = New System.Drawing.Size(51, 22)
        Me.rdbImeOffBorderColor.TabIndex = 13
        Me.rdbImeOffBorderColor.TabStop = True
        Me.rdbImeOffBorderColor.Text = "枠線色"
        Me.rdbImeOffBorderColor.UseVisualStyleBackColor = True
        '
        'rdbImeOffBackColor
        '
        Me.rdbImeOffBackColor.Appearance = System.Windows.Forms.Appearance.Button
        Me.rdbImeOffBackColor.AutoSize = True
        Me.rdbImeOffBackColor.Location = New System.Drawing.Point(226, 26)
        Me.rdbImeOffBackColor.Name = "rdbImeOffBackColor"
        Me.rdbImeOffBackColor.Size = New System.Drawing.Size(51, 22)
        Me.rdbImeOffBackColor.TabIndex = 12
        Me.rdbImeOffBackColor.TabStop = True
        Me.rdbImeOffBackColor.Text = "背景色"
        Me.rdbImeOffBackColor.UseVisualStyleBackColor = True
        '
        'rdbImeOffForeColor
        '
        Me.rdbImeOffForeColor.Appearance = System.Windows.Forms.Appearance.Button
        Me.rdbImeOffForeColor.AutoSize = True
        Me.rdbImeOffForeColor.Location = New System.Drawing.Point(169, 26)
        Me.rdbImeOffForeColor.Name = "rdbImeOffForeColor"
        Me.rdbImeOffForeColor.Size = New System.Drawing.Size(51, 22)
        Me.rdbImeOffForeColor.TabIndex = 11
        Me.rdbImeOffForeColor.TabStop = True
        Me.rdbImeOffForeColor.Text = "文字色"
        Me.rdbImeOffForeColor.UseVisualStyleBackColor = True
        '
        'txtImeOffText
        '
        Me.txtImeOffText.Location = New System.Drawing.Point(131, 28)
        Me.txtImeOffText.Name = "txtImeOffText"
        Me.txtImeOffText.Size = New System.Drawing.Size(32, 19)
        Me.txtImeOffText.TabIndex = 10
        Me.txtImeOffText.Text = "A"
        '
        'lblImeAlphaFull
        '
        Me.lblImeAlphaFull.AutoSize = True
        Me.lblImeAlphaFull.Location = New System.Drawing.Point(6, 143)
        Me.lblImeAlphaFull.Name = "lblImeAlphaFull"
        Me.lblImeAlphaFull.Size = New System.Drawing.Size(53, 12)
        Me.lblImeAlphaFull.TabIndex = 38
        Me.lblImeAlphaFull.Text = "全角英数"
        '
        'lblImeKatakanaHalf
        '
        Me.lblImeKatakanaHalf.AutoSize = True
        Me.lblImeKatakanaHalf.Location = New System.Drawing.Point(6, 115)
        Me.lblImeKatakanaHalf.Name = "lblImeKatakanaHalf"
        Me.lblImeKatakanaHalf.Size = New System.Drawing.Size(65, 12)
        Me.lblImeKatakanaHalf.TabIndex = 30
        Me.lblImeKatakanaHalf.Text = "半角カタカナ"
        '
        'lblImeKatakana
        '
        Me.lblImeKatakana.AutoSize = True
        Me.lblImeKatakana.Location = New System.Drawing.Point(6, 87)
        Me.lblImeKatakana.Name = "lblImeKatakana"
        Me.lblImeKatakana.Size = New System.Drawing.Size(65, 12)
        Me.lblImeKatakana.TabIndex = 22
        Me.lblImeKatakana.Text = "全角カタカナ"
        '
        'lblImeHiragana
        '
        Me.lblImeHiragana.AutoSize = True
        Me.lblImeHiragana.Location = New System.Drawing.Point(6, 59)
        Me.lblImeHiragana.Name = "lblImeHiragana"
        Me.lblImeHiragana.Size = New System.Drawing.Size(43, 12)
        Me.lblImeHiragana.TabIndex = 15
        Me.lblImeHiragana.Text = "ひらがな"
        '
        'lblImeOff
        '
        Me.lblImeOff.AutoSize = True
        Me.lblImeOff.Location = New System.Drawing.Point(6, 31)
        Me.lblImeOff.Name = "lblImeOff"
        Me.lblImeOff.Size = New System.Drawing.Size(53, 12)
        Me.lblImeOff.TabIndex = 8
        Me.lblImeOff.Text = "直接入力"
        '
        'lblMainMessage
        '
        Me.lblMainMessage.AutoSize = True
        Me.lblMainMessage.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblMainMessage.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.lblMainMessage.Location = New System.Drawing.Point(0, 0)
        Me.lblMainMessage.Name = "lblMainMessage"
        Me.lblMainMessage.Size = New System.Drawing.Size(246, 16)
        Me.lblMainMessage.TabIndex = 0
        Me.lblMainMessage.Text = "IME の状態を表示する設定をします。"
        '
        'lblSubMessage
        '
        Me.lblSubMessage.AutoSize = True
        Me.lblSubMessage.Location = New System.Drawing.Point(0, 35)
        Me.lblSubMessage.Name = "lblSubMessage"
        Me.lblSubMessage.Size = New System.Drawing.Size(334, 12)
        Me.lblSubMessage.TabIndex = 1
        Me.lblSubMessage.Text = "テキストボックスにフォーカスを設定した時に、IME の状態を表示します。"
        '
        'timImeStateVisible
        '
        '
        'timImeStateHide
        '
        Me.timImeStateHide.Interval = 800
        '
        'timImeCaret
        '
        Me.timImeCaret.Interval = 800
        '
        'KeyboardResidentSettingControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.Controls.Add(Me.lblSubMessage)
        Me.Controls.Add(Me.lblMainMessage)
        Me.Controls.Add(Me.tabImeState)
        Me.Controls.Add(Me.chkShowImeState)
        Me.Name = "KeyboardResidentSettingControl"
        Me.Size = New System.Drawing.Size(506, 437)
        CType(Me.nudImeLocationY, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudImeLocationX, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudImeFontSize, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabImeState.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        CType(Me.picShowPreview, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudImeShowTime, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        CType(Me.picImeAlphaFull, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picImeKatakanaHalf, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picImeKatakana, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picImeHiragana, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picImeOff, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpColorSetting.ResumeLayout(False)
        Me.grpColorSetting.PerformLayout()
        CType(Me.picColorPreview, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudValue, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudSaturation, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudHue, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudAlpha, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudBlue, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudGreen, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudRed, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblImeShowTime As System.Windows.Forms.Label
    Friend WithEvents chkShowImeState As System.Windows.Forms.CheckBox
    Friend WithEvents nudImeLocationY As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudImeLocationX As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblImeLocationY As System.Windows.Forms.Label
    Friend WithEvents lblImeFontSize As System.Windows.Forms.Label
    Friend WithEvents nudImeFontSize As System.Windows.Forms.NumericUpDown
    Friend WithEvents chkImeOffVisible As System.Windows.Forms.CheckBox
    Friend WithEvents chkImeHiraganaVisible As System.Windows.Forms.CheckBox
    Friend WithEvents chkImeKatakanaVisible As System.Windows.Forms.CheckBox
    Friend WithEvents chkImeKatakanaHalfVisible As System.Windows.Forms.CheckBox
    Friend WithEvents chkImeAlphaFullVisible As System.Windows.Forms.CheckBox
    Friend WithEvents lblShowText As System.Windows.Forms.Label
    Friend WithEvents tabImeState As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents lblImeAlphaFull As System.Windows.Forms.Label
    Friend WithEvents lblImeKatakanaHalf As System.Windows.Forms.Label
    Friend WithEvents lblImeKatakana As System.Windows.Forms.Label
    Friend WithEvents lblImeHiragana As System.Windows.Forms.Label
    Friend WithEvents lblImeOff As System.Windows.Forms.Label
    Friend WithEvents lblMainMessage As System.Windows.Forms.Label
    Friend WithEvents lblSubMessage As System.Windows.Forms.Label
    Friend WithEvents grpColorSetting As System.Windows.Forms.GroupBox
    Friend WithEvents rdbImeAlphaFullBorderColor As System.Windows.Forms.RadioButton
    Friend WithEvents rdbImeAlphaFullBackColor As System.Windows.Forms.RadioButton
    Friend WithEvents rdbImeAlphaFullForeColor As System.Windows.Forms.RadioButton
    Friend WithEvents txtImeAlphaFullText As System.Windows.Forms.TextBox
    Friend WithEvents rdbImeKatakanaHalfBorderColor As System.Windows.Forms.RadioButton
    Friend WithEvents rdbImeKatakanaHalfBackColor As System.Windows.Forms.RadioButton
    Friend WithEvents rdbImeKatakanaHalfForeColor As System.Windows.Forms.RadioButton
    Friend WithEvents txtImeKatakanaHalfText As System.Windows.Forms.TextBox
    Friend WithEvents rdbImeKatakanaBorderColor As System.Windows.Forms.RadioButton
    Friend WithEvents rdbImeKatakanaBackColor As System.Windows.Forms.RadioButton
    Friend WithEvents rdbImeKatakanaForeColor As System.Windows.Forms.RadioButton
    Friend WithEvents txtImeKatakanaText As System.Windows.Forms.TextBox
    Friend WithEvents rdbImeHiraganaBorderColor As System.Windows.Forms.RadioButton
    Friend WithEvents rdbImeHiraganaBackColor As System.Windows.Forms.RadioButton
    Friend WithEvents rdbImeHiraganaForeColor As System.Windows.Forms.RadioButton
    Friend WithEvents txtImeHiraganaText As System.Windows.Forms.TextBox
    Friend WithEvents rdbImeOffBorderColor As System.Windows.Forms.RadioButton
    Friend WithEvents rdbImeOffBackColor As System.Windows.Forms.RadioButton
    Friend WithEvents rdbImeOffForeColor As System.Windows.Forms.RadioButton
    Friend WithEvents txtImeOffText As System.Windows.Forms.TextBox
    Friend WithEvents nudImeShowTime As System.Windows.Forms.NumericUpDown
    Friend WithEvents chkImeKatakanaSame As System.Windows.Forms.CheckBox
    Friend WithEvents chkImeAlphaFullSame As System.Windows.Forms.CheckBox
    Friend WithEvents chkImeKatakanaHalfSame As System.Windows.Forms.CheckBox
    Friend WithEvents lblImeLocationX As System.Windows.Forms.Label
    Friend WithEvents lblImeShowTimeSub As System.Windows.Forms.Label
    Friend WithEvents picShowPreview As System.Windows.Forms.PictureBox
    Friend WithEvents lblShowPreview As System.Windows.Forms.Label
    Friend WithEvents txtHex As System.Windows.Forms.TextBox
    Friend WithEvents lblRed As System.Windows.Forms.Label
    Friend WithEvents nudValue As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblGreen As System.Windows.Forms.Label
    Friend WithEvents nudSaturation As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblBlue As System.Windows.Forms.Label
    Friend WithEvents cbrValue As Ralletor.Windows.Forms.ColorBar
    Friend WithEvents lblAlpha As System.Windows.Forms.Label
    Friend WithEvents cbrSaturation As Ralletor.Windows.Forms.ColorBar
    Friend WithEvents lblHue As System.Windows.Forms.Label
    Friend WithEvents nudHue As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblSaturation As System.Windows.Forms.Label
    Friend WithEvents cbrHue As Ralletor.Windows.Forms.ColorBar
    Friend WithEvents lblValue As System.Windows.Forms.Label
    Friend WithEvents nudAlpha As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblHex As System.Windows.Forms.Label
    Friend WithEvents nudBlue As System.Windows.Forms.NumericUpDown
    Friend WithEvents cbrRed As Ralletor.Windows.Forms.ColorBar
    Friend WithEvents nudGreen As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudRed As System.Windows.Forms.NumericUpDown
    Friend WithEvents cbrAlpha As Ralletor.Windows.Forms.ColorBar
    Friend WithEvents cbrGreen As Ralletor.Windows.Forms.ColorBar
    Friend WithEvents cbrBlue As Ralletor.Windows.Forms.ColorBar
    Friend WithEvents picColorPreview As System.Windows.Forms.PictureBox
    Friend WithEvents picImeAlphaFull As System.Windows.Forms.PictureBox
    Friend WithEvents picImeKatakanaHalf As System.Windows.Forms.PictureBox
    Friend WithEvents picImeKatakana As System.Windows.Forms.PictureBox
    Friend WithEvents picImeHiragana As System.Windows.Forms.PictureBox
    Friend WithEvents picImeOff As System.Windows.Forms.PictureBox
    Friend WithEvents timImeStateVisible As System.Windows.Forms.Timer
    Friend WithEvents timImeStateHide As System.Windows.Forms.Timer
    Friend WithEvents timImeCaret As System.Windows.Forms.Timer

End Class
