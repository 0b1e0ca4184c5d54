Namespace Plugin
Partial Public Class OneTouchResidentSettingControl
    Inherits ResidentSettingControl
    
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.trbResponse = New System.Windows.Forms.TrackBar
        Me.lblResponse = New System.Windows.Forms.Label
        Me.lblResponceSub = New System.Windows.Forms.Label
        Me.chkSpotTop = New System.Windows.Forms.CheckBox
        Me.chkSpotBottom = New System.Windows.Forms.CheckBox
        Me.chkSpotLeft = New System.Windows.Forms.CheckBox
        Me.chkSpotRight = New System.Windows.Forms.CheckBox
        Me.lblMessage = New System.Windows.Forms.Label
        Me.lblSpot = New System.Windows.Forms.Label
        Me.pnlSpot = New System.Windows.Forms.Panel
        Me.lblScrool = New System.Windows.Forms.Label
        Me.pnlShow = New System.Windows.Forms.Panel
        Me.lsbCategory = New System.Windows.Forms.ListBox
        Me.pnlDesign = New System.Windows.Forms.Panel
        Me.Label1 = New System.Windows.Forms.Label
        Me.pnlImageEdit = New System.Windows.Forms.Panel
        Me.nudBackImageAlpha = New System.Windows.Forms.NumericUpDown
        Me.cbrBackImageAlpha = New Ralletor.Windows.Forms.ColorBar
        Me.lblBackImageAlpha = New System.Windows.Forms.Label
        Me.lblBackImageStretch = New System.Windows.Forms.Label
        Me.lblBackImagePath = New System.Windows.Forms.Label
        Me.lblBackImageLayout = New System.Windows.Forms.Label
        Me.txtBackImagePath = New System.Windows.Forms.TextBox
        Me.cmbBackImageLayout = New System.Windows.Forms.ComboBox
        Me.btnBackImagePathReference = New System.Windows.Forms.Button
        Me.cmbBackImageStretch = New System.Windows.Forms.ComboBox
        Me.lblItem = New System.Windows.Forms.Label
        Me.cmbItem = New System.Windows.Forms.ComboBox
        Me.pnlColorEdit = New System.Windows.Forms.Panel
        Me.txtHex = New System.Windows.Forms.TextBox
        Me.nudValue = New System.Windows.Forms.NumericUpDown
        Me.nudSaturation = New System.Windows.Forms.NumericUpDown
        Me.cbrValue = New Ralletor.Windows.Forms.ColorBar
        Me.cbrSaturation = New Ralletor.Windows.Forms.ColorBar
        Me.nudHue = New System.Windows.Forms.NumericUpDown
        Me.cbrHue = New Ralletor.Windows.Forms.ColorBar
        Me.nudAlpha = New System.Windows.Forms.NumericUpDown
        Me.nudBlue = New System.Windows.Forms.NumericUpDown
        Me.nudGreen = New System.Windows.Forms.NumericUpDown
        Me.cbrAlpha = New Ralletor.Windows.Forms.ColorBar
        Me.cbrBlue = New Ralletor.Windows.Forms.ColorBar
        Me.cbrGreen = New Ralletor.Windows.Forms.ColorBar
        Me.nudRed = New System.Windows.Forms.NumericUpDown
        Me.cbrRed = New Ralletor.Windows.Forms.ColorBar
        Me.lblHex = New System.Windows.Forms.Label
        Me.lblValue = New System.Windows.Forms.Label
        Me.lblSaturation = New System.Windows.Forms.Label
        Me.lblHue = New System.Windows.Forms.Label
        Me.lblAlpha = New System.Windows.Forms.Label
        Me.lblBlue = New System.Windows.Forms.Label
        Me.lblGreen = New System.Windows.Forms.Label
        Me.lblRed = New System.Windows.Forms.Label
        Me.btnThemeExport = New System.Windows.Forms.Button
        Me.btnThemeImport = New System.Windows.Forms.Button
        Me.lblTheme = New System.Windows.Forms.Label
        Me.cmbTheme = New System.Windows.Forms.ComboBox
        Me.picPreview = New System.Windows.Forms.PictureBox
        Me.pnlHook = New System.Windows.Forms.Panel
        Me.lblHook = New System.Windows.Forms.Label
        Me.chkHookDisabled = New System.Windows.Forms.CheckBox
        Me.pnlNotify = New System.Windows.Forms.Panel
        Me.pnlNotifyCorner = New System.Windows.Forms.Panel
        Me.pnlMouseCorner = New System.Windows.Forms.Panel
        Me.rdbNotifyCornerBottomRight = New System.Windows.Forms.RadioButton
        Me.rdbNotifyCornerBottomLeft = New System.Windows.Forms.RadioButton
        Me.rdbNotifyCornerTopRight = New System.Windows.Forms.RadioButton
        Me.rdbNotifyCornerTopLeft = New System.Windows.Forms.RadioButton
        Me.pnlNotifyPoint = New System.Windows.Forms.Panel
        Me.lblNotifyPointLeft = New System.Windows.Forms.Label
        Me.lblNotifyPointTop = New System.Windows.Forms.Label
        Me.nudNotifyPointLeft = New System.Windows.Forms.NumericUpDown
        Me.nudNotifyPointTop = New System.Windows.Forms.NumericUpDown
        Me.picNotifyPointDrag = New System.Windows.Forms.PictureBox
        Me.lblNotifyPointDrag = New System.Windows.Forms.Label
        Me.rdbNotifyCorner = New System.Windows.Forms.RadioButton
        Me.lblNotifyLocation = New System.Windows.Forms.Label
        Me.rdbNotifyPoint = New System.Windows.Forms.RadioButton
        Me.rdbNotifyMouse = New System.Windows.Forms.RadioButton
        Me.lblNotifyTimeoutSub = New System.Windows.Forms.Label
        Me.nudNotifyTimeout = New System.Windows.Forms.NumericUpDown
        Me.lblNotifyTimeout = New System.Windows.Forms.Label
        Me.lblNotifyMain = New System.Windows.Forms.Label
        Me.lblNotifyTimeoutPreview = New System.Windows.Forms.Label
        Me.timNotifyVisible = New System.Windows.Forms.Timer(Me.components)
        Me.timNotifyHide = New System.Windows.Forms.Timer(Me.components)
        CType(Me.trbResponse, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlSpot.SuspendLayout()
        Me.pnlShow.SuspendLayout()
        Me.pnlDesign.SuspendLayout()
        Me.pnlImageEdit.SuspendLayout()
        CType(Me.nudBackImageAlpha, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlColorEdit.SuspendLayout()
        CType(Me.nudValue, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudSaturation, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudHue, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudAlpha, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudBlue, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudGreen, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudRed, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picPreview, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlHook.SuspendLayout()
        Me.pnlNotify.SuspendLayout()
        Me.pnlNotifyCorner.SuspendLayout()
        Me.pnlMouseCorner.SuspendLayout()
        Me.pnlNotifyPoint.SuspendLayout()
        CType(Me.nudNotifyPointLeft, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudNotifyPointTop, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picNotifyPointDrag, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudNotifyTimeout, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'trbResponse
        '
        Me.trbResponse.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.trbResponse.Location = New System.Drawing.Point(83, 237)
        Me.trbResponse.Maximum = 20
        Me.trbResponse.Minimum = 1
        Me.trbResponse.Name = "trbResponse"
        Me.trbResponse.Size = New System.Drawing.Size(232, 45)
        Me.trbResponse.TabIndex = 4
        Me.trbResponse.TickFrequency = 2
        Me.trbResponse.Value = 1
        '
        'lblResponse
        '
        Me.lblResponse.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblResponse.AutoSize = True
        Me.lblResponse.Location = New System.Drawing.Point(0, 243)
        Me.lblResponse.Name = "lblResponse"
        Me.lblResponse.Size = New System.Drawing.Size(77, 12)
        Me.lblResponse.TabIndex = 3
        Me.lblResponse.Text = "反応の速さ(&R):"
        '
        'lblResponceSub
        '
        Me.lblResponceSub.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblResponceSub.Location = New System.Drawing.Point(81, 285)
        Me.lblResponceSub.Name = "lblResponceSub"
        Me.lblResponceSub.Size = New System.Drawing.Size(234, 16)
        Me.lblResponceSub.TabIndex = 5
        Me.lblResponceSub.Text = "Label1"
        Me.lblResponceSub.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'chkSpotTop
        '
        Me.chkSpotTop.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkSpotTop.Appearance = System.Windows.Forms.Appearance.Button
        Me.chkSpotTop.Location = New System.Drawing.Point(33, 3)
        Me.chkSpotTop.Name = "chkSpotTop"
        Me.chkSpotTop.Size = New System.Drawing.Size(292, 24)
        Me.chkSpotTop.TabIndex = 1
        Me.chkSpotTop.Text = "上"
        Me.chkSpotTop.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkSpotTop.UseVisualStyleBackColor = True
        '
        'chkSpotBottom
        '
        Me.chkSpotBottom.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkSpotBottom.Appearance = System.Windows.Forms.Appearance.Button
        Me.chkSpotBottom.Location = New System.Drawing.Point(33, 135)
        Me.chkSpotBottom.Name = "chkSpotBottom"
        Me.chkSpotBottom.Size = New System.Drawing.Size(292, 24)
        Me.chkSpotBottom.TabIndex = 3
        Me.chkSpotBottom.Text = "下"
        Me.chkSpotBottom.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkSpotBottom.UseVisualStyleBackColor = True
        '
        'chkSpotLeft
        '
        Me.chkSpotLeft.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkSpotLeft.Appearance = System.Windows.Forms.Appearance.Button
        Me.chkSpotLeft.Location = New System.Drawing.Point(3, 27)
        Me.chkSpotLeft.Name = "chkSpotLeft"
        Me.chkSpotLeft.Size = New System.Drawing.Size(24, 104)
        Me.chkSpotLeft.TabIndex = 0
        Me.chkSpotLeft.Text = "左"
        Me.chkSpotLeft.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkSpotLeft.UseVisualStyleBackColor = True
        '
        'chkSpotRight
        '
        Me.chkSpotRight.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkSpotRight.Appearance = System.Windows.Forms.Appearance.Button
        Me.chkSpotRight.Location = New System.Drawing.Point(331, 27)
        Me.chkSpotRight.Name = "chkSpotRight"
        Me.chkSpotRight.Size = New System.Drawing.Size(24, 104)
        Me.chkSpotRight.TabIndex = 2
        Me.chkSpotRight.Text = "右"
        Me.chkSpotRight.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkSpotRight.UseVisualStyleBackColor = True
        '
        'lblMessage
        '
        Me.lblMessage.AutoSize = True
        Me.lblMessage.Location = New System.Drawing.Point(0, 0)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(269, 24)
        Me.lblMessage.TabIndex = 0
        Me.lblMessage.Text = "マウスを画面端に移動した時に" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "ワンタッチ キーボード画面を表示する方法を設定します。"
        '
        'lblSpot
        '
        Me.lblSpot.AutoSize = True
        Me.lblSpot.Location = New System.Drawing.Point(0, 42)
        Me.lblSpot.Name = "lblSpot"
        Me.lblSpot.Size = New System.Drawing.Size(82, 12)
        Me.lblSpot.TabIndex = 1
        Me.lblSpot.Text = "マウスの位置(&L):"
        '
        'pnlSpot
        '
        Me.pnlSpot.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlSpot.BackColor = System.Drawing.Color.LightSteelBlue
        Me.pnlSpot.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlSpot.Controls.Add(Me.chkSpotTop)
        Me.pnlSpot.Controls.Add(Me.chkSpotLeft)
        Me.pnlSpot.Controls.Add(Me.chkSpotRight)
        Me.pnlSpot.Controls.Add(Me.chkSpotBottom)
        Me.pnlSpot.Location = New System.Drawing.Point(0, 61)
        Me.pnlSpot.Name = "pnlSpot"
        Me.pnlSpot.Size = New System.Drawing.Size(360, 164)
        Me.pnlSpot.TabIndex = 2
        '
        'lblScrool
        '
        Me.lblScrool.Location = New System.Drawing.Point(480, 272)
        Me.lblScrool.Name = "lblScrool"
        Me.lblScrool.Size = New System.Drawing.Size(20, 20)
        Me.lblScrool.TabIndex = 3
        '
        'pnlShow
        '
        Me.pnlShow.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlShow.Controls.Add(Me.lblMessage)
        Me.pnlShow.Controls.Add(Me.pnlSpot)
        Me.pnlShow.Controls.Add(Me.trbResponse)
        Me.pnlShow.Controls.Add(Me.lblSpot)
        Me.pnlShow.Controls.Add(Me.lblResponse)
        Me.pnlShow.Controls.Add(Me.lblResponceSub)
        Me.pnlShow.Location = New System.Drawing.Point(140, 0)
        Me.pnlShow.Name = "pnlShow"
        Me.pnlShow.Size = New System.Drawing.Size(360, 302)
        Me.pnlShow.TabIndex = 1
        '
        'lsbCategory
        '
        Me.lsbCategory.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.lsbCategory.FormattingEnabled = True
        Me.lsbCategory.ItemHeight = 36
        Me.lsbCategory.Items.AddRange(New Object() {"表示方法", "デザイン", "通知画面", "フック"})
        Me.lsbCategory.Location = New System.Drawing.Point(0, 0)
        Me.lsbCategory.Name = "lsbCategory"
        Me.lsbCategory.Size = New System.Drawing.Size(120, 292)
        Me.lsbCategory.TabIndex = 0
        '
        'pnlDesign
        '
        Me.pnlDesign.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlDesign.Controls.Add(Me.Label1)
        Me.pnlDesign.Controls.Add(Me.pnlImageEdit)
        Me.pnlDesign.Controls.Add(Me.lblItem)
        Me.pnlDesign.Controls.Add(Me.cmbItem)
        Me.pnlDesign.Controls.Add(Me.pnlColorEdit)
        Me.pnlDesign.Controls.Add(Me.btnThemeExport)
        Me.pnlDesign.Controls.Add(Me.btnThemeImport)
        Me.pnlDesign.Controls.Add(Me.lblTheme)
        Me.pnlDesign.Controls.Add(Me.cmbTheme)
        Me.pnlDesign.Controls.Add(Me.picPreview)
        Me.pnlDesign.Location = New System.Drawing.Point(140, 0)
        Me.pnlDesign.Name = "pnlDesign"
        Me.pnlDesign.Size = New System.Drawing.Size(360, 302)
        Me.pnlDesign.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(2, 196)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(51, 12)
        Me.Label1.TabIndex = 40
        Me.Label1.Text = "プレビュー:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'pnlImageEdit
        '
        Me.pnlImageEdit.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlImageEdit.Controls.Add(Me.nudBackImageAlpha)
        Me.pnlImageEdit.Controls.Add(Me.cbrBackImageAlpha)
        Me.pnlImageEdit.Controls.Add(Me.lblBackImageAlpha)
        Me.pnlImageEdit.Controls.Add(Me.lblBackImageStretch)
        Me.pnlImageEdit.Controls.Add(Me.lblBackImagePath)
        Me.pnlImageEdit.Controls.Add(Me.lblBackImageLayout)
        Me.pnlImageEdit.Controls.Add(Me.txtBackImagePath)
        Me.pnlImageEdit.Controls.Add(Me.cmbBackImageLayout)
        Me.pnlImageEdit.Controls.Add(Me.btnBackImagePathReference)
        Me.pnlImageEdit.Controls.Add(Me.cmbBackImageStretch)
        Me.pnlImageEdit.Location = New System.Drawing.Point(0, 72)
        Me.pnlImageEdit.Name = "pnlImageEdit"
        Me.pnlImageEdit.Size = New System.Drawing.Size(360, 119)
        Me.pnlImageEdit.TabIndex = 7
        '
        'nudBackImageAlpha
        '
        Me.nudBackImageAlpha.Location = New System.Drawing.Point(139, 93)
        Me.nudBackImageAlpha.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.nudBackImageAlpha.Name = "nudBackImageAlpha"
        Me.nudBackImageAlpha.Size = New System.Drawing.Size(44, 19)
        Me.nudBackImageAlpha.TabIndex = 9
        Me.nudBackImageAlpha.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'cbrBackImageAlpha
        '
        Me.cbrBackImageAlpha.BackColor = System.Drawing.Color.Transparent
        Me.cbrBackImageAlpha.BarMode = Ralletor.Windows.Forms.ColorBarMode.Alpha
        Me.cbrBackImageAlpha.Color = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.cbrBackImageAlpha.Location = New System.Drawing.Point(58, 96)
        Me.cbrBackImageAlpha.Name = "cbrBackImageAlpha"
        Me.cbrBackImageAlpha.Size = New System.Drawing.Size(75, 23)
        Me.cbrBackImageAlpha.TabIndex = 8
        Me.cbrBackImageAlpha.Text = "ColorBar8"
        Me.cbrBackImageAlpha.Value = CType(1, Single)
        '
        'lblBackImageAlpha
        '
        Me.lblBackImageAlpha.Location = New System.Drawing.Point(3, 90)
        Me.lblBackImageAlpha.Name = "lblBackImageAlpha"
        Me.lblBackImageAlpha.Size = New System.Drawing.Size(50, 22)
        Me.lblBackImageAlpha.TabIndex = 7
        Me.lblBackImageAlpha.Text = "透明度:"
        Me.lblBackImageAlpha.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblBackImageStretch
        '
        Me.lblBackImageStretch.Location = New System.Drawing.Point(3, 61)
        Me.lblBackImageStretch.Name = "lblBackImageStretch"
        Me.lblBackImageStretch.Size = New System.Drawing.Size(50, 22)
        Me.lblBackImageStretch.TabIndex = 5
        Me.lblBackImageStretch.Text = "表示(&S):"
        Me.lblBackImageStretch.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblBackImagePath
        '
        Me.lblBackImagePath.Location = New System.Drawing.Point(3, 1)
        Me.lblBackImagePath.Name = "lblBackImagePath"
        Me.lblBackImagePath.Size = New System.Drawing.Size(50, 22)
        Me.lblBackImagePath.TabIndex = 0
        Me.lblBackImagePath.Text = "画像(&B):"
        Me.lblBackImagePath.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblBackImageLayout
        '
        Me.lblBackImageLayout.Location = New System.Drawing.Point(3, 31)
        Me.lblBackImageLayout.Name = "lblBackImageLayout"
        Me.lblBackImageLayout.Size = New System.Drawing.Size(50, 22)
        Me.lblBackImageLayout.TabIndex = 3
        Me.lblBackImageLayout.Text = "位置(&L):"
        Me.lblBackImageLayout.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtBackImagePath
        '
        Me.txtBackImagePath.AllowDrop = True
        Me.txtBackImagePath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtBackImagePath.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.txtBackImagePath.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.FileSystem
        Me.txtBackImagePath.Location = New System.Drawing.Point(60, 3)
        Me.txtBackImagePath.Name = "txtBackImagePath"
        Me.txtBackImagePath.Size = New System.Drawing.Size(184, 19)
        Me.txtBackImagePath.TabIndex = 1
        '
        'cmbBackImageLayout
        '
        Me.cmbBackImageLayout.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbBackImageLayout.FormattingEnabled = True
        Me.cmbBackImageLayout.Items.AddRange(New Object() {"左上", "右上", "左下", "右下"})
        Me.cmbBackImageLayout.Location = New System.Drawing.Point(60, 33)
        Me.cmbBackImageLayout.Name = "cmbBackImageLayout"
        Me.cmbBackImageLayout.Size = New System.Drawing.Size(178, 20)
        Me.cmbBackImageLayout.TabIndex = 4
        '
        'btnBackImagePathReference
        '
        Me.btnBackImagePathReference.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnBackImagePathReference.Location = New System.Drawing.Point(250, 0)
        Me.btnBackImagePathReference.Name = "btnBackImagePathReference"
        Me.btnBackImagePathReference.Size = New System.Drawing.Size(86, 23)
        Me.btnBackImagePathReference.TabIndex = 2
        Me.btnBackImagePathReference.Text = "参照(&R)..."
        Me.btnBackImagePathReference.UseVisualStyleBackColor = True
        '
        'cmbBackImageStretch
        '
        Me.cmbBackImageStretch.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbBackImageStretch.FormattingEnabled = True
        Me.cmbBackImageStretch.Items.AddRange(New Object() {"縦横比を維持したまま拡大", "サイズ変更に合わせて拡大", "全体に広げる", "並べて表示", "そのまま"})
        Me.cmbBackImageStretch.Location = New System.Drawing.Point(60, 63)
        Me.cmbBackImageStretch.Name = "cmbBackImageStretch"
        Me.cmbBackImageStretch.Size = New System.Drawing.Size(178, 20)
        Me.cmbBackImageStretch.TabIndex = 6
        '
        'lblItem
        '
        Me.lblItem.Location = New System.Drawing.Point(3, 42)
        Me.lblItem.Name = "lblItem"
        Me.lblItem.Size = New System.Drawing.Size(50, 12)
        Me.lblItem.TabIndex = 4
        Me.lblItem.Text = "項目(&M):"
        Me.lblItem.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmbItem
        '
        Me.cmbItem.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbItem.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbItem.FormattingEnabled = True
        Me.cmbItem.IntegralHeight = False
        Me.cmbItem.ItemHeight = 24
        Me.cmbItem.Items.AddRange(New Object() {"キーボード 背景色 1", "キーボード 背景色 2", "キーボード 背景画像", "キー 背景色 1", "キー 背景色 2", "キー 文字色", "キー 境界線色", "キー ドラッグ時 境界線色", "ホバー キー 背景色 1", "ホバー キー 背景色 2", "ホバー キー 文字色", "ホバー キー 境界線色", "未設定 キー 背景色 1", "未設定 キー 背景色 2", "未設定 キー 文字色", "未設定 キー 境界線色"})
        Me.cmbItem.Location = New System.Drawing.Point(60, 32)
        Me.cmbItem.MaxDropDownItems = 16
        Me.cmbItem.Name = "cmbItem"
        Me.cmbItem.Size = New System.Drawing.Size(296, 30)
        Me.cmbItem.TabIndex = 5
        '
        'pnlColorEdit
        '
        Me.pnlColorEdit.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlColorEdit.Controls.Add(Me.txtHex)
        Me.pnlColorEdit.Controls.Add(Me.nudValue)
        Me.pnlColorEdit.Controls.Add(Me.nudSaturation)
        Me.pnlColorEdit.Controls.Add(Me.cbrValue)
        Me.pnlColorEdit.Controls.Add(Me.cbrSaturation)
        Me.pnlColorEdit.Controls.Add(Me.nudHue)
        Me.pnlColorEdit.Controls.Add(Me.cbrHue)
        Me.pnlColorEdit.Controls.Add(Me.nudAlpha)
        Me.pnlColorEdit.Controls.Add(Me.nudBlue)
        Me.pnlColorEdit.Controls.Add(Me.nudGreen)
        Me.pnlColorEdit.Controls.Add(Me.cbrAlpha)
        Me.pnlColorEdit.Controls.Add(Me.cbrBlue)
        Me.pnlColorEdit.Controls.Add(Me.cbrGreen)
        Me.pnlColorEdit.Controls.Add(Me.nudRed)
        Me.pnlColorEdit.Controls.Add(Me.cbrRed)
        Me.pnlColorEdit.Controls.Add(Me.lblHex)
        Me.pnlColorEdit.Controls.Add(Me.lblValue)
        Me.pnlColorEdit.Controls.Add(Me.lblSaturation)
        Me.pnlColorEdit.Controls.Add(Me.lblHue)
        Me.pnlColorEdit.Controls.Add(Me.lblAlpha)
        Me.pnlColorEdit.Controls.Add(Me.lblBlue)
        Me.pnlColorEdit.Controls.Add(Me.lblGreen)
        Me.pnlColorEdit.Controls.Add(Me.lblRed)
        Me.pnlColorEdit.Location = New System.Drawing.Point(0, 72)
        Me.pnlColorEdit.Name = "pnlColorEdit"
        Me.pnlColorEdit.Size = New System.Drawing.Size(360, 119)
        Me.pnlColorEdit.TabIndex = 6
        '
        'txtHex
        '
        Me.txtHex.Location = New System.Drawing.Point(233, 89)
        Me.txtHex.Name = "txtHex"
        Me.txtHex.Size = New System.Drawing.Size(123, 19)
        Me.txtHex.TabIndex = 22
        Me.txtHex.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'nudValue
        '
        Me.nudValue.Location = New System.Drawing.Point(312, 60)
        Me.nudValue.Name = "nudValue"
        Me.nudValue.Size = New System.Drawing.Size(44, 19)
        Me.nudValue.TabIndex = 20
        Me.nudValue.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'nudSaturation
        '
        Me.nudSaturation.Location = New System.Drawing.Point(312, 30)
        Me.nudSaturation.Name = "nudSaturation"
        Me.nudSaturation.Size = New System.Drawing.Size(44, 19)
        Me.nudSaturation.TabIndex = 17
        Me.nudSaturation.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'cbrValue
        '
        Me.cbrValue.BackColor = System.Drawing.Color.Transparent
        Me.cbrValue.BarMode = Ralletor.Windows.Forms.ColorBarMode.Value
        Me.cbrValue.Color = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.cbrValue.Location = New System.Drawing.Point(231, 63)
        Me.cbrValue.Name = "cbrValue"
        Me.cbrValue.Size = New System.Drawing.Size(75, 23)
        Me.cbrValue.TabIndex = 19
        Me.cbrValue.Text = "ColorBar5"
        Me.cbrValue.Value = CType(0, Single)
        '
        'cbrSaturation
        '
        Me.cbrSaturation.BackColor = System.Drawing.Color.Transparent
        Me.cbrSaturation.BarMode = Ralletor.Windows.Forms.ColorBarMode.Saturation
        Me.cbrSaturation.Color = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.cbrSaturation.Location = New System.Drawing.Point(231, 33)
        Me.cbrSaturation.Name = "cbrSaturation"
        Me.cbrSaturation.Size = New System.Drawing.Size(75, 23)
        Me.cbrSaturation.TabIndex = 16
        Me.cbrSaturation.Text = "ColorBar6"
        Me.cbrSaturation.Value = CType(0, Single)
        '
        'nudHue
        '
        Me.nudHue.Location = New System.Drawing.Point(312, 0)
        Me.nudHue.Maximum = New Decimal(New Integer() {360, 0, 0, 0})
        Me.nudHue.Name = "nudHue"
        Me.nudHue.Size = New System.Drawing.Size(44, 19)
        Me.nudHue.TabIndex = 14
        Me.nudHue.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'cbrHue
        '
        Me.cbrHue.BackColor = System.Drawing.Color.Transparent
        Me.cbrHue.BarMode = Ralletor.Windows.Forms.ColorBarMode.Hue
        Me.cbrHue.Color = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.cbrHue.Location = New System.Drawing.Point(231, 3)
        Me.cbrHue.Name = "cbrHue"
        Me.cbrHue.Size = New System.Drawing.Size(75, 23)
        Me.cbrHue.TabIndex = 13
        Me.cbrHue.Text = "ColorBar7"
        Me.cbrHue.Value = CType(0, Single)
        '
        'nudAlpha
        '
        Me.nudAlpha.Location = New System.Drawing.Point(138, 90)
        Me.nudAlpha.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.nudAlpha.Name = "nudAlpha"
        Me.nudAlpha.Size = New System.Drawing.Size(44, 19)
        Me.nudAlpha.TabIndex = 11
        Me.nudAlpha.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.nudAlpha.Value = New Decimal(New Integer() {255, 0, 0, 0})
        '
        'nudBlue
        '
        Me.nudBlue.Location = New System.Drawing.Point(138, 60)
        Me.nudBlue.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.nudBlue.Name = "nudBlue"
        Me.nudBlue.Size = New System.Drawing.Size(44, 19)
        Me.nudBlue.TabIndex = 8
        Me.nudBlue.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'nudGreen
        '
        Me.nudGreen.Location = New System.Drawing.Point(138, 30)
        Me.nudGreen.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.nudGreen.Name = "nudGreen"
        Me.nudGreen.Size = New System.Drawing.Size(44, 19)
        Me.nudGreen.TabIndex = 5
        Me.nudGreen.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'cbrAlpha
        '
        Me.cbrAlpha.BackColor = System.Drawing.Color.Transparent
        Me.cbrAlpha.BarMode = Ralletor.Windows.Forms.ColorBarMode.Alpha
        Me.cbrAlpha.Color = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.cbrAlpha.Location = New System.Drawing.Point(57, 93)
        Me.cbrAlpha.Name = "cbrAlpha"
        Me.cbrAlpha.Size = New System.Drawing.Size(75, 23)
        Me.cbrAlpha.TabIndex = 10
        Me.cbrAlpha.Text = "ColorBar4"
        Me.cbrAlpha.Value = CType(1, Single)
        '
        'cbrBlue
        '
        Me.cbrBlue.BackColor = System.Drawing.Color.Transparent
        Me.cbrBlue.BarMode = Ralletor.Windows.Forms.ColorBarMode.Blue
        Me.cbrBlue.Color = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.cbrBlue.Location = New System.Drawing.Point(57, 63)
        Me.cbrBlue.Name = "cbrBlue"
        Me.cbrBlue.Size = New System.Drawing.Size(75, 23)
        Me.cbrBlue.TabIndex = 7
        Me.cbrBlue.Text = "ColorBar3"
        Me.cbrBlue.Value = CType(0, Single)
        '
        'cbrGreen
        '
        Me.cbrGreen.BackColor = System.Drawing.Color.Transparent
        Me.cbrGreen.BarMode = Ralletor.Windows.Forms.ColorBarMode.Green
        Me.cbrGreen.Color = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.cbrGreen.Location = New System.Drawing.Point(57, 33)
        Me.cbrGreen.Name = "cbrGreen"
        Me.cbrGreen.Size = New System.Drawing.Size(75, 23)
        Me.cbrGreen.TabIndex = 4
        Me.cbrGreen.Text = "ColorBar2"
        Me.cbrGreen.Value = CType(0, Single)
        '
        'nudRed
        '
        Me.nudRed.Location = New System.Drawing.Point(138, 0)
        Me.nudRed.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.nudRed.Name = "nudRed"
        Me.nudRed.Size = New System.Drawing.Size(44, 19)
        Me.nudRed.TabIndex = 2
        Me.nudRed.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'cbrRed
        '
        Me.cbrRed.BackColor = System.Drawing.Color.Transparent
        Me.cbrRed.BarMode = Ralletor.Windows.Forms.ColorBarMode.Red
        Me.cbrRed.Color = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.cbrRed.Location = New System.Drawing.Point(57, 3)
        Me.cbrRed.Name = "cbrRed"
        Me.cbrRed.Size = New System.Drawing.Size(75, 23)
        Me.cbrRed.TabIndex = 1
        Me.cbrRed.Text = "ColorBar1"
        Me.cbrRed.Value = CType(0, Single)
        '
        'lblHex
        '
        Me.lblHex.Location = New System.Drawing.Point(196, 93)
        Me.lblHex.Name = "lblHex"
        Me.lblHex.Size = New System.Drawing.Size(31, 12)
        Me.lblHex.TabIndex = 21
        Me.lblHex.Text = "値:"
        Me.lblHex.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblValue
        '
        Me.lblValue.Location = New System.Drawing.Point(196, 63)
        Me.lblValue.Name = "lblValue"
        Me.lblValue.Size = New System.Drawing.Size(31, 12)
        Me.lblValue.TabIndex = 18
        Me.lblValue.Text = "明度:"
        Me.lblValue.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblSaturation
        '
        Me.lblSaturation.Location = New System.Drawing.Point(196, 32)
        Me.lblSaturation.Name = "lblSaturation"
        Me.lblSaturation.Size = New System.Drawing.Size(31, 12)
        Me.lblSaturation.TabIndex = 15
        Me.lblSaturation.Text = "彩度:"
        Me.lblSaturation.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblHue
        '
        Me.lblHue.Location = New System.Drawing.Point(196, 2)
        Me.lblHue.Name = "lblHue"
        Me.lblHue.Size = New System.Drawing.Size(31, 12)
        Me.lblHue.TabIndex = 12
        Me.lblHue.Text = "色相:"
        Me.lblHue.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblAlpha
        '
        Me.lblAlpha.Location = New System.Drawing.Point(10, 92)
        Me.lblAlpha.Name = "lblAlpha"
        Me.lblAlpha.Size = New System.Drawing.Size(43, 12)
        Me.lblAlpha.TabIndex = 9
        Me.lblAlpha.Text = "透明度:"
        Me.lblAlpha.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblBlue
        '
        Me.lblBlue.Location = New System.Drawing.Point(10, 62)
        Me.lblBlue.Name = "lblBlue"
        Me.lblBlue.Size = New System.Drawing.Size(43, 12)
        Me.lblBlue.TabIndex = 6
        Me.lblBlue.Text = "青:"
        Me.lblBlue.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblGreen
        '
        Me.lblGreen.Location = New System.Drawing.Point(10, 32)
        Me.lblGreen.Name = "lblGreen"
        Me.lblGreen.Size = New System.Drawing.Size(43, 12)
        Me.lblGreen.TabIndex = 3
        Me.lblGreen.Text = "緑:"
        Me.lblGreen.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblRed
        '
        Me.lblRed.Location = New System.Drawing.Point(10, 2)
        Me.lblRed.Name = "lblRed"
        Me.lblRed.Size = New System.Drawing.Size(43, 12)
        Me.lblRed.TabIndex = 0
        Me.lblRed.Text = "赤:"
        Me.lblRed.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnThemeExport
        '
        Me.btnThemeExport.Location = New System.Drawing.Point(260, 0)
        Me.btnThemeExport.Name = "btnThemeExport"
        Me.btnThemeExport.Size = New System.Drawing.Size(96, 23)
        Me.btnThemeExport.TabIndex = 3
        Me.btnThemeExport.Text = "エクスポート(&E)..."
        Me.btnThemeExport.UseVisualStyleBackColor = True
        '
        'btnThemeImport
        '
        Me.btnThemeImport.Location = New System.Drawing.Point(168, 0)
        Me.btnThemeImport.Name = "btnThemeImport"
        Me.btnThemeImport.Size = New System.Drawing.Size(86, 23)
        Me.btnThemeImport.TabIndex = 2
        Me.btnThemeImport.Text = "インポート(&I)..."
        Me.btnThemeImport.UseVisualStyleBackColor = True
        '
        'lblTheme
        '
        Me.lblTheme.Location = New System.Drawing.Point(3, 5)
        Me.lblTheme.Name = "lblTheme"
        Me.lblTheme.Size = New System.Drawing.Size(50, 12)
        Me.lblTheme.TabIndex = 0
        Me.lblTheme.Text = "テーマ(&T):"
        Me.lblTheme.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmbTheme
        '
        Me.cmbTheme.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTheme.FormattingEnabled = True
        Me.cmbTheme.Items.AddRange(New Object() {"カスタム", "デフォルト", "グリーン", "オレンジ", "ピンク", "ホワイト", "ブラック"})
        Me.cmbTheme.Location = New System.Drawing.Point(60, 2)
        Me.cmbTheme.Name = "cmbTheme"
        Me.cmbTheme.Size = New System.Drawing.Size(102, 20)
        Me.cmbTheme.TabIndex = 1
        '
        'picPreview
        '
        Me.picPreview.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.picPreview.Location = New System.Drawing.Point(0, 212)
        Me.picPreview.Name = "picPreview"
        Me.picPreview.Size = New System.Drawing.Size(360, 90)
        Me.picPreview.TabIndex = 39
        Me.picPreview.TabStop = False
        '
        'pnlHook
        '
        Me.pnlHook.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlHook.Controls.Add(Me.lblHook)
        Me.pnlHook.Controls.Add(Me.chkHookDisabled)
        Me.pnlHook.Location = New System.Drawing.Point(140, 0)
        Me.pnlHook.Name = "pnlHook"
        Me.pnlHook.Size = New System.Drawing.Size(360, 125)
        Me.pnlHook.TabIndex = 4
        Me.pnlHook.Visible = False
        '
        'lblHook
        '
        Me.lblHook.AutoSize = True
        Me.lblHook.Location = New System.Drawing.Point(20, 23)
        Me.lblHook.Name = "lblHook"
        Me.lblHook.Size = New System.Drawing.Size(318, 72)
        Me.lblHook.TabIndex = 1
        Me.lblHook.Text = "この設定はワンタッチ キーボードを再起動すると反映されます。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "このチェックは常に外したままにしてください。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "フックを理解し、フックで問題が発生し" & _
            "ている場合のみチェックします。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "フックを解除すると、特殊ホットキー (Escape キー 2 回など)や" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "一部のプラグインが動作しなくなります。"
        '
        'chkHookDisabled
        '
        Me.chkHookDisabled.AutoSize = True
        Me.chkHookDisabled.Location = New System.Drawing.Point(3, 2)
        Me.chkHookDisabled.Name = "chkHookDisabled"
        Me.chkHookDisabled.Size = New System.Drawing.Size(92, 16)
        Me.chkHookDisabled.TabIndex = 0
        Me.chkHookDisabled.Text = "フックしない(&H)"
        Me.chkHookDisabled.UseVisualStyleBackColor = True
        '
        'pnlNotify
        '
        Me.pnlNotify.Controls.Add(Me.lblNotifyTimeoutPreview)
        Me.pnlNotify.Controls.Add(Me.pnlNotifyCorner)
        Me.pnlNotify.Controls.Add(Me.pnlNotifyPoint)
        Me.pnlNotify.Controls.Add(Me.rdbNotifyCorner)
        Me.pnlNotify.Controls.Add(Me.lblNotifyLocation)
        Me.pnlNotify.Controls.Add(Me.rdbNotifyPoint)
        Me.pnlNotify.Controls.Add(Me.rdbNotifyMouse)
        Me.pnlNotify.Controls.Add(Me.lblNotifyTimeoutSub)
        Me.pnlNotify.Controls.Add(Me.nudNotifyTimeout)
        Me.pnlNotify.Controls.Add(Me.lblNotifyTimeout)
        Me.pnlNotify.Controls.Add(Me.lblNotifyMain)
        Me.pnlNotify.Location = New System.Drawing.Point(140, 0)
        Me.pnlNotify.Name = "pnlNotify"
        Me.pnlNotify.Size = New System.Drawing.Size(360, 302)
        Me.pnlNotify.TabIndex = 2
        Me.pnlNotify.Visible = False
        '
        'pnlNotifyCorner
        '
        Me.pnlNotifyCorner.Controls.Add(Me.pnlMouseCorner)
        Me.pnlNotifyCorner.Location = New System.Drawing.Point(30, 120)
        Me.pnlNotifyCorner.Name = "pnlNotifyCorner"
        Me.pnlNotifyCorner.Size = New System.Drawing.Size(239, 68)
        Me.pnlNotifyCorner.TabIndex = 31
        '
        'pnlMouseCorner
        '
        Me.pnlMouseCorner.BackColor = System.Drawing.Color.LightSteelBlue
        Me.pnlMouseCorner.Controls.Add(Me.rdbNotifyCornerBottomRight)
        Me.pnlMouseCorner.Controls.Add(Me.rdbNotifyCornerBottomLeft)
        Me.pnlMouseCorner.Controls.Add(Me.rdbNotifyCornerTopRight)
        Me.pnlMouseCorner.Controls.Add(Me.rdbNotifyCornerTopLeft)
        Me.pnlMouseCorner.Location = New System.Drawing.Point(3, 0)
        Me.pnlMouseCorner.Name = "pnlMouseCorner"
        Me.pnlMouseCorner.Size = New System.Drawing.Size(197, 52)
        Me.pnlMouseCorner.TabIndex = 4
        '
        'rdbNotifyCornerBottomRight
        '
        Me.rdbNotifyCornerBottomRight.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rdbNotifyCornerBottomRight.Appearance = System.Windows.Forms.Appearance.Button
        Me.rdbNotifyCornerBottomRight.Checked = True
        Me.rdbNotifyCornerBottomRight.Location = New System.Drawing.Point(116, 29)
        Me.rdbNotifyCornerBottomRight.Name = "rdbNotifyCornerBottomRight"
        Me.rdbNotifyCornerBottomRight.Size = New System.Drawing.Size(77, 20)
        Me.rdbNotifyCornerBottomRight.TabIndex = 3
        Me.rdbNotifyCornerBottomRight.TabStop = True
        Me.rdbNotifyCornerBottomRight.Text = "右下"
        Me.rdbNotifyCornerBottomRight.UseVisualStyleBackColor = True
        '
        'rdbNotifyCornerBottomLeft
        '
        Me.rdbNotifyCornerBottomLeft.Appearance = System.Windows.Forms.Appearance.Button
        Me.rdbNotifyCornerBottomLeft.Location = New System.Drawing.Point(3, 29)
        Me.rdbNotifyCornerBottomLeft.Name = "rdbNotifyCornerBottomLeft"
        Me.rdbNotifyCornerBottomLeft.Size = New System.Drawing.Size(77, 20)
        Me.rdbNotifyCornerBottomLeft.TabIndex = 2
        Me.rdbNotifyCornerBottomLeft.Text = "左下"
        Me.rdbNotifyCornerBottomLeft.UseVisualStyleBackColor = True
        '
        'rdbNotifyCornerTopRight
        '
        Me.rdbNotifyCornerTopRight.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rdbNotifyCornerTopRight.Appearance = System.Windows.Forms.Appearance.Button
        Me.rdbNotifyCornerTopRight.Location = New System.Drawing.Point(116, 3)
        Me.rdbNotifyCornerTopRight.Name = "rdbNotifyCornerTopRight"
        Me.rdbNotifyCornerTopRight.Size = New System.Drawing.Size(77, 20)
        Me.rdbNotifyCornerTopRight.TabIndex = 1
        Me.rdbNotifyCornerTopRight.Text = "右上"
        Me.rdbNotifyCornerTopRight.UseVisualStyleBackColor = True
        '
        'rdbNotifyCornerTopLeft
        '
        Me.rdbNotifyCornerTopLeft.Appearance = System.Windows.Forms.Appearance.Button
        Me.rdbNotifyCornerTopLeft.Location = New System.Drawing.Point(3, 3)
        Me.rdbNotifyCornerTopLeft.Name = "rdbNotifyCornerTopLeft"
        Me.rdbNotifyCornerTopLeft.Size = New System.Drawing.Size(77, 20)
        Me.rdbNotifyCornerTopLeft.TabIndex = 0
        Me.rdbNotifyCornerTopLeft.Text = "左上"
        Me.rdbNotifyCornerTopLeft.UseVisualStyleBackColor = True
        '
        'pnlNotifyPoint
        '
        Me.pnlNotifyPoint.Controls.Add(Me.lblNotifyPointLeft)
        Me.pnlNotifyPoint.Controls.Add(Me.lblNotifyPointTop)
        Me.pnlNotifyPoint.Controls.Add(Me.nudNotifyPointLeft)
        Me.pnlNotifyPoint.Controls.Add(Me.nudNotifyPointTop)
        Me.pnlNotifyPoint.Controls.Add(Me.picNotifyPointDrag)
        Me.pnlNotifyPoint.Controls.Add(Me.lblNotifyPointDrag)
        Me.pnlNotifyPoint.Location = New System.Drawing.Point(30, 120)
        Me.pnlNotifyPoint.Name = "pnlNotifyPoint"
        Me.pnlNotifyPoint.Size = New System.Drawing.Size(276, 182)
        Me.pnlNotifyPoint.TabIndex = 30
        '
        'lblNotifyPointLeft
        '
        Me.lblNotifyPointLeft.AutoSize = True
        Me.lblNotifyPointLeft.Location = New System.Drawing.Point(0, 0)
        Me.lblNotifyPointLeft.Name = "lblNotifyPointLeft"
        Me.lblNotifyPointLeft.Size = New System.Drawing.Size(57, 12)
        Me.lblNotifyPointLeft.TabIndex = 0
        Me.lblNotifyPointLeft.Text = "左位置(&L):"
        '
        'lblNotifyPointTop
        '
        Me.lblNotifyPointTop.AutoSize = True
        Me.lblNotifyPointTop.Location = New System.Drawing.Point(93, 0)
        Me.lblNotifyPointTop.Name = "lblNotifyPointTop"
        Me.lblNotifyPointTop.Size = New System.Drawing.Size(58, 12)
        Me.lblNotifyPointTop.TabIndex = 2
        Me.lblNotifyPointTop.Text = "上位置(&T):"
        '
        'nudNotifyPointLeft
        '
        Me.nudNotifyPointLeft.Location = New System.Drawing.Point(2, 18)
        Me.nudNotifyPointLeft.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.nudNotifyPointLeft.Minimum = New Decimal(New Integer() {9999, 0, 0, -2147483648})
        Me.nudNotifyPointLeft.Name = "nudNotifyPointLeft"
        Me.nudNotifyPointLeft.Size = New System.Drawing.Size(80, 19)
        Me.nudNotifyPointLeft.TabIndex = 1
        Me.nudNotifyPointLeft.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'nudNotifyPointTop
        '
        Me.nudNotifyPointTop.Location = New System.Drawing.Point(95, 18)
        Me.nudNotifyPointTop.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.nudNotifyPointTop.Minimum = New Decimal(New Integer() {9999, 0, 0, -2147483648})
        Me.nudNotifyPointTop.Name = "nudNotifyPointTop"
        Me.nudNotifyPointTop.Size = New System.Drawing.Size(80, 19)
        Me.nudNotifyPointTop.TabIndex = 3
        Me.nudNotifyPointTop.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'picNotifyPointDrag
        '
        Me.picNotifyPointDrag.Location = New System.Drawing.Point(0, 64)
        Me.picNotifyPointDrag.Name = "picNotifyPointDrag"
        Me.picNotifyPointDrag.Size = New System.Drawing.Size(200, 100)
        Me.picNotifyPointDrag.TabIndex = 25
        Me.picNotifyPointDrag.TabStop = False
        '
        'lblNotifyPointDrag
        '
        Me.lblNotifyPointDrag.AutoSize = True
        Me.lblNotifyPointDrag.Location = New System.Drawing.Point(0, 47)
        Me.lblNotifyPointDrag.Name = "lblNotifyPointDrag"
        Me.lblNotifyPointDrag.Size = New System.Drawing.Size(256, 12)
        Me.lblNotifyPointDrag.TabIndex = 4
        Me.lblNotifyPointDrag.Text = "下の画像をドラッグして表示したい位置に移動します。"
        '
        'rdbNotifyCorner
        '
        Me.rdbNotifyCorner.AutoSize = True
        Me.rdbNotifyCorner.Checked = True
        Me.rdbNotifyCorner.Location = New System.Drawing.Point(14, 94)
        Me.rdbNotifyCorner.Name = "rdbNotifyCorner"
        Me.rdbNotifyCorner.Size = New System.Drawing.Size(69, 16)
        Me.rdbNotifyCorner.TabIndex = 5
        Me.rdbNotifyCorner.TabStop = True
        Me.rdbNotifyCorner.Text = "画面の隅"
        Me.rdbNotifyCorner.UseVisualStyleBackColor = True
        '
        'lblNotifyLocation
        '
        Me.lblNotifyLocation.AutoSize = True
        Me.lblNotifyLocation.Location = New System.Drawing.Point(0, 70)
        Me.lblNotifyLocation.Name = "lblNotifyLocation"
        Me.lblNotifyLocation.Size = New System.Drawing.Size(69, 12)
        Me.lblNotifyLocation.TabIndex = 4
        Me.lblNotifyLocation.Text = "表示位置(&L):"
        '
        'rdbNotifyPoint
        '
        Me.rdbNotifyPoint.AutoSize = True
        Me.rdbNotifyPoint.Location = New System.Drawing.Point(89, 94)
        Me.rdbNotifyPoint.Name = "rdbNotifyPoint"
        Me.rdbNotifyPoint.Size = New System.Drawing.Size(71, 16)
        Me.rdbNotifyPoint.TabIndex = 6
        Me.rdbNotifyPoint.Text = "座標指定"
        Me.rdbNotifyPoint.UseVisualStyleBackColor = True
        '
        'rdbNotifyMouse
        '
        Me.rdbNotifyMouse.AutoSize = True
        Me.rdbNotifyMouse.Location = New System.Drawing.Point(166, 94)
        Me.rdbNotifyMouse.Name = "rdbNotifyMouse"
        Me.rdbNotifyMouse.Size = New System.Drawing.Size(78, 16)
        Me.rdbNotifyMouse.TabIndex = 7
        Me.rdbNotifyMouse.Text = "マウスの近く"
        Me.rdbNotifyMouse.UseVisualStyleBackColor = True
        '
        'lblNotifyTimeoutSub
        '
        Me.lblNotifyTimeoutSub.AutoSize = True
        Me.lblNotifyTimeoutSub.Location = New System.Drawing.Point(182, 40)
        Me.lblNotifyTimeoutSub.Name = "lblNotifyTimeoutSub"
        Me.lblNotifyTimeoutSub.Size = New System.Drawing.Size(17, 12)
        Me.lblNotifyTimeoutSub.TabIndex = 3
        Me.lblNotifyTimeoutSub.Text = "秒"
        '
        'nudNotifyTimeout
        '
        Me.nudNotifyTimeout.DecimalPlaces = 1
        Me.nudNotifyTimeout.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.nudNotifyTimeout.Location = New System.Drawing.Point(89, 38)
        Me.nudNotifyTimeout.Maximum = New Decimal(New Integer() {9, 0, 0, 0})
        Me.nudNotifyTimeout.Minimum = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.nudNotifyTimeout.Name = "nudNotifyTimeout"
        Me.nudNotifyTimeout.Size = New System.Drawing.Size(89, 19)
        Me.nudNotifyTimeout.TabIndex = 2
        Me.nudNotifyTimeout.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.nudNotifyTimeout.Value = New Decimal(New Integer() {3, 0, 0, 0})
        '
        'lblNotifyTimeout
        '
        Me.lblNotifyTimeout.AutoSize = True
        Me.lblNotifyTimeout.Location = New System.Drawing.Point(0, 40)
        Me.lblNotifyTimeout.Name = "lblNotifyTimeout"
        Me.lblNotifyTimeout.Size = New System.Drawing.Size(72, 12)
        Me.lblNotifyTimeout.TabIndex = 1
        Me.lblNotifyTimeout.Text = "表示時間(&W):"
        '
        'lblNotifyMain
        '
        Me.lblNotifyMain.AutoSize = True
        Me.lblNotifyMain.Location = New System.Drawing.Point(0, 0)
        Me.lblNotifyMain.Name = "lblNotifyMain"
        Me.lblNotifyMain.Size = New System.Drawing.Size(306, 24)
        Me.lblNotifyMain.TabIndex = 0
        Me.lblNotifyMain.Text = "コマンドで変更された状態を表示する通知画面の設定をします。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "通知画面を表示するかどうかは、そのコマンドの設定で行います。"
        '
        'lblNotifyTimeoutPreview
        '
        Me.lblNotifyTimeoutPreview.BackColor = System.Drawing.Color.FromArgb(CType(CType(96, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblNotifyTimeoutPreview.Location = New System.Drawing.Point(213, 38)
        Me.lblNotifyTimeoutPreview.Name = "lblNotifyTimeoutPreview"
        Me.lblNotifyTimeoutPreview.Size = New System.Drawing.Size(80, 19)
        Me.lblNotifyTimeoutPreview.TabIndex = 32
        '
        'timNotifyHide
        '
        Me.timNotifyHide.Interval = 600
        '
        'OneTouchResidentSettingControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.Controls.Add(Me.pnlNotify)
        Me.Controls.Add(Me.pnlHook)
        Me.Controls.Add(Me.pnlDesign)
        Me.Controls.Add(Me.lsbCategory)
        Me.Controls.Add(Me.pnlShow)
        Me.Controls.Add(Me.lblScrool)
        Me.Name = "OneTouchResidentSettingControl"
        Me.Size = New System.Drawing.Size(500, 302)
        CType(Me.trbResponse, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlSpot.ResumeLayout(False)
        Me.pnlShow.ResumeLayout(False)
        Me.pnlShow.PerformLayout()
        Me.pnlDesign.ResumeLayout(False)
        Me.pnlDesign.PerformLayout()
        Me.pnlImageEdit.ResumeLayout(False)
        Me.pnlImageEdit.PerformLayout()
        CType(Me.nudBackImageAlpha, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlColorEdit.ResumeLayout(False)
        Me.pnlColorEdit.PerformLayout()
        CType(Me.nudValue, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudSaturation, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudHue, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudAlpha, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudBlue, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudGreen, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudRed, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picPreview, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlHook.ResumeLayout(False)
        Me.pnlHook.PerformLayout()
        Me.pnlNotify.ResumeLayout(False)
        Me.pnlNotify.PerformLayout()
        Me.pnlNotifyCorner.ResumeLayout(False)
        Me.pnlMouseCorner.ResumeLayout(False)
        Me.pnlNotifyPoint.ResumeLayout(False)
        Me.pnlNotifyPoint.PerformLayout()
        CType(Me.nudNotifyPointLeft, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudNotifyPointTop, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picNotifyPointDrag, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudNotifyTimeout, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
