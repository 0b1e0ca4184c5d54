<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class OneTouchBarSettingForm
    Inherits System.Windows.Forms.Form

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
        Me.lblFormLine = New System.Windows.Forms.Label()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.pnlBottom = New System.Windows.Forms.Panel()
        Me.lsbCategory = New System.Windows.Forms.ListBox()
        Me.pnlDesign = New System.Windows.Forms.Panel()
        Me.btnOneTouchKeyboardImport = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.pnlImageEdit = New System.Windows.Forms.Panel()
        Me.nudBackImageAlpha = New System.Windows.Forms.NumericUpDown()
        Me.cbrBackImageAlpha = New Ralletor.Windows.Forms.ColorBar()
        Me.lblBackImageAlpha = New System.Windows.Forms.Label()
        Me.lblBackImageStretch = New System.Windows.Forms.Label()
        Me.lblBackImagePath = New System.Windows.Forms.Label()
        Me.lblBackImageLayout = New System.Windows.Forms.Label()
        Me.txtBackImagePath = New System.Windows.Forms.TextBox()
        Me.cmbBackImageLayout = New System.Windows.Forms.ComboBox()
        Me.btnBackImagePathReference = New System.Windows.Forms.Button()
        Me.cmbBackImageStretch = New System.Windows.Forms.ComboBox()
        Me.lblItem = New System.Windows.Forms.Label()
        Me.cmbItem = New System.Windows.Forms.ComboBox()
        Me.pnlColorEdit = New System.Windows.Forms.Panel()
        Me.txtHex = New System.Windows.Forms.TextBox()
        Me.nudValue = New System.Windows.Forms.NumericUpDown()
        Me.nudSaturation = New System.Windows.Forms.NumericUpDown()
        Me.cbrValue = New Ralletor.Windows.Forms.ColorBar()
        Me.cbrSaturation = New Ralletor.Windows.Forms.ColorBar()
        Me.nudHue = New System.Windows.Forms.NumericUpDown()
        Me.cbrHue = New Ralletor.Windows.Forms.ColorBar()
        Me.nudAlpha = New System.Windows.Forms.NumericUpDown()
        Me.nudBlue = New System.Windows.Forms.NumericUpDown()
        Me.nudGreen = New System.Windows.Forms.NumericUpDown()
        Me.cbrAlpha = New Ralletor.Windows.Forms.ColorBar()
        Me.cbrBlue = New Ralletor.Windows.Forms.ColorBar()
        Me.cbrGreen = New Ralletor.Windows.Forms.ColorBar()
        Me.nudRed = New System.Windows.Forms.NumericUpDown()
        Me.cbrRed = New Ralletor.Windows.Forms.ColorBar()
        Me.lblHex = New System.Windows.Forms.Label()
        Me.lblValue = New System.Windows.Forms.Label()
        Me.lblSaturation = New System.Windows.Forms.Label()
        Me.lblHue = New System.Windows.Forms.Label()
        Me.lblAlpha = New System.Windows.Forms.Label()
        Me.lblBlue = New System.Windows.Forms.Label()
        Me.lblGreen = New System.Windows.Forms.Label()
        Me.lblRed = New System.Windows.Forms.Label()
        Me.btnThemeExport = New System.Windows.Forms.Button()
        Me.btnThemeImport = New System.Windows.Forms.Button()
        Me.lblTheme = New System.Windows.Forms.Label()
        Me.cmbTheme = New System.Windows.Forms.ComboBox()
        Me.picPreview = New System.Windows.Forms.PictureBox()
        Me.pnlShow = New System.Windows.Forms.Panel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cmbScreenIndex = New System.Windows.Forms.ComboBox()
        Me.chkSizeChange = New System.Windows.Forms.CheckBox()
        Me.chkTopMost = New System.Windows.Forms.CheckBox()
        Me.pnlScreenDock = New System.Windows.Forms.Panel()
        Me.rdbScreenDockBottom = New System.Windows.Forms.RadioButton()
        Me.rdbScreenDockRight = New System.Windows.Forms.RadioButton()
        Me.rdbScreenDockLeft = New System.Windows.Forms.RadioButton()
        Me.rdbScreenDockTop = New System.Windows.Forms.RadioButton()
        Me.lblScreenDock = New System.Windows.Forms.Label()
        Me.lblScroll = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.pnlBottom.SuspendLayout()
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
        Me.pnlShow.SuspendLayout()
        Me.pnlScreenDock.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblFormLine
        '
        Me.lblFormLine.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(223, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.lblFormLine.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lblFormLine.Location = New System.Drawing.Point(0, 372)
        Me.lblFormLine.Name = "lblFormLine"
        Me.lblFormLine.Size = New System.Drawing.Size(549, 1)
        Me.lblFormLine.TabIndex = 1
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.CausesValidation = False
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(444, 11)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(86, 30)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "キャンセル"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.Location = New System.Drawing.Point(352, 11)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(86, 30)
        Me.btnOK.TabIndex = 0
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'pnlBottom
        '
        Me.pnlBottom.BackColor = System.Drawing.SystemColors.Control
        Me.pnlBottom.Controls.Add(Me.btnOK)
        Me.pnlBottom.Controls.Add(Me.btnCancel)
        Me.pnlBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlBottom.Location = New System.Drawing.Point(0, 373)
        Me.pnlBottom.Name = "pnlBottom"
        Me.pnlBottom.Size = New System.Drawing.Size(549, 53)
        Me.pnlBottom.TabIndex = 2
        '
        'lsbCategory
        '
        Me.lsbCategory.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.lsbCategory.FormattingEnabled = True
        Me.lsbCategory.ItemHeight = 36
        Me.lsbCategory.Items.AddRange(New Object() {"表示", "デザイン"})
        Me.lsbCategory.Location = New System.Drawing.Point(0, 0)
        Me.lsbCategory.Name = "lsbCategory"
        Me.lsbCategory.Size = New System.Drawing.Size(120, 292)
        Me.lsbCategory.TabIndex = 27
        '
        'pnlDesign
        '
        Me.pnlDesign.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlDesign.Controls.Add(Me.btnOneTouchKeyboardImport)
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
        Me.pnlDesign.Location = New System.Drawing.Point(150, 0)
        Me.pnlDesign.MinimumSize = New System.Drawing.Size(360, 302)
        Me.pnlDesign.Name = "pnlDesign"
        Me.pnlDesign.Size = New System.Drawing.Size(360, 332)
        Me.pnlDesign.TabIndex = 28
        '
        'btnOneTouchKeyboardImport
        '
        Me.btnOneTouchKeyboardImport.Location = New System.Drawing.Point(80, 30)
        Me.btnOneTouchKeyboardImport.Name = "btnOneTouchKeyboardImport"
        Me.btnOneTouchKeyboardImport.Size = New System.Drawing.Size(276, 23)
        Me.btnOneTouchKeyboardImport.TabIndex = 4
        Me.btnOneTouchKeyboardImport.Text = "ワンタッチ キーボードのデザインをインポート(&W)"
        Me.btnOneTouchKeyboardImport.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(2, 226)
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
        Me.pnlImageEdit.Location = New System.Drawing.Point(0, 102)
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
        Me.cbrBackImageAlpha.Value = 1.0!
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
        Me.lblItem.Location = New System.Drawing.Point(3, 72)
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
        Me.cmbItem.Items.AddRange(New Object() {"背景色 1", "背景色 2", "背景画像", "文字色", "境界線色", "ガジェット 背景色 1", "ガジェット 背景色 2", "ガジェット 文字色", "ガジェット 境界線色", "キー 背景色 1", "キー 背景色 2", "キー 文字色", "キー 境界線色", "キー ドラッグ時 境界線色", "ホバー キー 背景色 1", "ホバー キー 背景色 2", "ホバー キー 文字色", "ホバー キー 境界線色", "未設定 キー 背景色 1", "未設定 キー 背景色 2", "未設定 キー 文字色", "未設定 キー 境界線色"})
        Me.cmbItem.Location = New System.Drawing.Point(60, 62)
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
        Me.pnlColorEdit.Location = New System.Drawing.Point(0, 102)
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
        Me.cbrValue.Value = 0.0!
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
        Me.cbrSaturation.Value = 0.0!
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
        Me.cbrHue.Value = 0.0!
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
        Me.cbrAlpha.Value = 1.0!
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
        Me.cbrBlue.Value = 0.0!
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
        Me.cbrGreen.Value = 0.0!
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
        Me.cbrRed.Value = 0.0!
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
        Me.picPreview.Location = New System.Drawing.Point(0, 242)
        Me.picPreview.Name = "picPreview"
        Me.picPreview.Size = New System.Drawing.Size(360, 90)
        Me.picPreview.TabIndex = 39
        Me.picPreview.TabStop = False
        '
        'pnlShow
        '
        Me.pnlShow.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlShow.Controls.Add(Me.Label2)
        Me.pnlShow.Controls.Add(Me.cmbScreenIndex)
        Me.pnlShow.Controls.Add(Me.chkSizeChange)
        Me.pnlShow.Controls.Add(Me.chkTopMost)
        Me.pnlShow.Controls.Add(Me.pnlScreenDock)
        Me.pnlShow.Controls.Add(Me.lblScreenDock)
        Me.pnlShow.Location = New System.Drawing.Point(150, 0)
        Me.pnlShow.MinimumSize = New System.Drawing.Size(360, 302)
        Me.pnlShow.Name = "pnlShow"
        Me.pnlShow.Size = New System.Drawing.Size(360, 332)
        Me.pnlShow.TabIndex = 29
        '
        'Label2
        '
        Me.Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(0, 285)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(178, 12)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "ワンタッチ バーを表示するモニター(&M):"
        '
        'cmbScreenIndex
        '
        Me.cmbScreenIndex.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmbScreenIndex.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbScreenIndex.FormattingEnabled = True
        Me.cmbScreenIndex.Items.AddRange(New Object() {"モニター No.1", "モニター No.2", "モニター No.3", "モニター No.4", "モニター No.5", "モニター No.6"})
        Me.cmbScreenIndex.Location = New System.Drawing.Point(183, 282)
        Me.cmbScreenIndex.Name = "cmbScreenIndex"
        Me.cmbScreenIndex.Size = New System.Drawing.Size(100, 20)
        Me.cmbScreenIndex.TabIndex = 6
        '
        'chkSizeChange
        '
        Me.chkSizeChange.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkSizeChange.AutoSize = True
        Me.chkSizeChange.Location = New System.Drawing.Point(0, 256)
        Me.chkSizeChange.Name = "chkSizeChange"
        Me.chkSizeChange.Size = New System.Drawing.Size(158, 16)
        Me.chkSizeChange.TabIndex = 5
        Me.chkSizeChange.Text = "ワンタッチ バーを固定する(&O)"
        Me.chkSizeChange.UseVisualStyleBackColor = True
        '
        'chkTopMost
        '
        Me.chkTopMost.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkTopMost.AutoSize = True
        Me.chkTopMost.Location = New System.Drawing.Point(0, 230)
        Me.chkTopMost.Name = "chkTopMost"
        Me.chkTopMost.Size = New System.Drawing.Size(137, 16)
        Me.chkTopMost.TabIndex = 4
        Me.chkTopMost.Text = "常に手前に表示する(&A)"
        Me.chkTopMost.UseVisualStyleBackColor = True
        '
        'pnlScreenDock
        '
        Me.pnlScreenDock.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlScreenDock.BackColor = System.Drawing.Color.LightSteelBlue
        Me.pnlScreenDock.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlScreenDock.Controls.Add(Me.rdbScreenDockBottom)
        Me.pnlScreenDock.Controls.Add(Me.rdbScreenDockRight)
        Me.pnlScreenDock.Controls.Add(Me.rdbScreenDockLeft)
        Me.pnlScreenDock.Controls.Add(Me.rdbScreenDockTop)
        Me.pnlScreenDock.Location = New System.Drawing.Point(0, 19)
        Me.pnlScreenDock.Name = "pnlScreenDock"
        Me.pnlScreenDock.Size = New System.Drawing.Size(360, 194)
        Me.pnlScreenDock.TabIndex = 2
        '
        'rdbScreenDockBottom
        '
        Me.rdbScreenDockBottom.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rdbScreenDockBottom.Appearance = System.Windows.Forms.Appearance.Button
        Me.rdbScreenDockBottom.Location = New System.Drawing.Point(33, 165)
        Me.rdbScreenDockBottom.Name = "rdbScreenDockBottom"
        Me.rdbScreenDockBottom.Size = New System.Drawing.Size(292, 24)
        Me.rdbScreenDockBottom.TabIndex = 4
        Me.rdbScreenDockBottom.Text = "下"
        Me.rdbScreenDockBottom.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.rdbScreenDockBottom.UseVisualStyleBackColor = True
        '
        'rdbScreenDockRight
        '
        Me.rdbScreenDockRight.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rdbScreenDockRight.Appearance = System.Windows.Forms.Appearance.Button
        Me.rdbScreenDockRight.Location = New System.Drawing.Point(331, 27)
        Me.rdbScreenDockRight.Name = "rdbScreenDockRight"
        Me.rdbScreenDockRight.Size = New System.Drawing.Size(24, 134)
        Me.rdbScreenDockRight.TabIndex = 3
        Me.rdbScreenDockRight.Text = "右"
        Me.rdbScreenDockRight.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.rdbScreenDockRight.UseVisualStyleBackColor = True
        '
        'rdbScreenDockLeft
        '
        Me.rdbScreenDockLeft.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.rdbScreenDockLeft.Appearance = System.Windows.Forms.Appearance.Button
        Me.rdbScreenDockLeft.Location = New System.Drawing.Point(3, 27)
        Me.rdbScreenDockLeft.Name = "rdbScreenDockLeft"
        Me.rdbScreenDockLeft.Size = New System.Drawing.Size(24, 134)
        Me.rdbScreenDockLeft.TabIndex = 0
        Me.rdbScreenDockLeft.Text = "左"
        Me.rdbScreenDockLeft.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.rdbScreenDockLeft.UseVisualStyleBackColor = True
        '
        'rdbScreenDockTop
        '
        Me.rdbScreenDockTop.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rdbScreenDockTop.Appearance = System.Windows.Forms.Appearance.Button
        Me.rdbScreenDockTop.Location = New System.Drawing.Point(33, 4)
        Me.rdbScreenDockTop.Name = "rdbScreenDockTop"
        Me.rdbScreenDockTop.Size = New System.Drawing.Size(292, 24)
        Me.rdbScreenDockTop.TabIndex = 1
        Me.rdbScreenDockTop.Text = "上"
        Me.rdbScreenDockTop.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.rdbScreenDockTop.UseVisualStyleBackColor = True
        '
        'lblScreenDock
        '
        Me.lblScreenDock.AutoSize = True
        Me.lblScreenDock.Location = New System.Drawing.Point(0, 0)
        Me.lblScreenDock.Name = "lblScreenDock"
        Me.lblScreenDock.Size = New System.Drawing.Size(122, 12)
        Me.lblScreenDock.TabIndex = 1
        Me.lblScreenDock.Text = "ワンタッチ バーの位置(&P):"
        '
        'lblScroll
        '
        Me.lblScroll.Location = New System.Drawing.Point(490, 282)
        Me.lblScroll.Name = "lblScroll"
        Me.lblScroll.Size = New System.Drawing.Size(20, 20)
        Me.lblScroll.TabIndex = 30
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.AutoScroll = True
        Me.Panel1.Controls.Add(Me.lsbCategory)
        Me.Panel1.Controls.Add(Me.pnlShow)
        Me.Panel1.Controls.Add(Me.pnlDesign)
        Me.Panel1.Controls.Add(Me.lblScroll)
        Me.Panel1.Location = New System.Drawing.Point(19, 20)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(510, 332)
        Me.Panel1.TabIndex = 0
        '
        'OneTouchBarSettingForm
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(549, 426)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.lblFormLine)
        Me.Controls.Add(Me.pnlBottom)
        Me.MinimizeBox = False
        Me.Name = "OneTouchBarSettingForm"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "ワンタッチ バー設定"
        Me.pnlBottom.ResumeLayout(False)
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
        Me.pnlShow.ResumeLayout(False)
        Me.pnlShow.PerformLayout()
        Me.pnlScreenDock.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblFormLine As System.Windows.Forms.Label
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents pnlBottom As System.Windows.Forms.Panel
    Friend WithEvents lsbCategory As System.Windows.Forms.ListBox
    Friend WithEvents pnlDesign As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents pnlImageEdit As System.Windows.Forms.Panel
    Friend WithEvents nudBackImageAlpha As System.Windows.Forms.NumericUpDown
    Friend WithEvents cbrBackImageAlpha As Ralletor.Windows.Forms.ColorBar
    Friend WithEvents lblBackImageAlpha As System.Windows.Forms.Label
    Friend WithEvents lblBackImageStretch As System.Windows.Forms.Label
    Friend WithEvents lblBackImagePath As System.Windows.Forms.Label
    Friend WithEvents lblBackImageLayout As System.Windows.Forms.Label
    Friend WithEvents txtBackImagePath As System.Windows.Forms.TextBox
    Friend WithEvents cmbBackImageLayout As System.Windows.Forms.ComboBox
    Friend WithEvents btnBackImagePathReference As System.Windows.Forms.Button
    Friend WithEvents cmbBackImageStretch As System.Windows.Forms.ComboBox
    Friend WithEvents lblItem As System.Windows.Forms.Label
    Friend WithEvents cmbItem As System.Windows.Forms.ComboBox
    Friend WithEvents pnlColorEdit As System.Windows.Forms.Panel
    Friend WithEvents txtHex As System.Windows.Forms.TextBox
    Friend WithEvents nudValue As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudSaturation As System.Windows.Forms.NumericUpDown
    Friend WithEvents cbrValue As Ralletor.Windows.Forms.ColorBar
    Friend WithEvents cbrSaturation As Ralletor.Windows.Forms.ColorBar
    Friend WithEvents nudHue As System.Windows.Forms.NumericUpDown
    Friend WithEvents cbrHue As Ralletor.Windows.Forms.ColorBar
    Friend WithEvents nudAlpha As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudBlue As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudGreen As System.Windows.Forms.NumericUpDown
    Friend WithEvents cbrAlpha As Ralletor.Windows.Forms.ColorBar
    Friend WithEvents cbrBlue As Ralletor.Windows.Forms.ColorBar
    Friend WithEvents cbrGreen As Ralletor.Windows.Forms.ColorBar
    Friend WithEvents nudRed As System.Windows.Forms.NumericUpDown
    Friend WithEvents cbrRed As Ralletor.Windows.Forms.ColorBar
    Friend WithEvents lblHex As System.Windows.Forms.Label
    Friend WithEvents lblValue As System.Windows.Forms.Label
    Friend WithEvents lblSaturation As System.Windows.Forms.Label
    Friend WithEvents lblHue As System.Windows.Forms.Label
    Friend WithEvents lblAlpha As System.Windows.Forms.Label
    Friend WithEvents lblBlue As System.Windows.Forms.Label
    Friend WithEvents lblGreen As System.Windows.Forms.Label
    Friend WithEvents lblRed As System.Windows.Forms.Label
    Friend WithEvents btnThemeExport As System.Windows.Forms.Button
    Friend WithEvents btnThemeImport As System.Windows.Forms.Button
    Friend WithEvents lblTheme As System.Windows.Forms.Label
    Friend WithEvents cmbTheme As System.Windows.Forms.ComboBox
    Friend WithEvents picPreview As System.Windows.Forms.PictureBox
    Friend WithEvents pnlShow As System.Windows.Forms.Panel
    Friend WithEvents chkSizeChange As System.Windows.Forms.CheckBox
    Friend WithEvents chkTopMost As System.Windows.Forms.CheckBox
    Friend WithEvents pnlScreenDock As System.Windows.Forms.Panel
    Friend WithEvents lblScreenDock As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cmbScreenIndex As System.Windows.Forms.ComboBox
    Friend WithEvents rdbScreenDockTop As System.Windows.Forms.RadioButton
    Friend WithEvents rdbScreenDockBottom As System.Windows.Forms.RadioButton
    Friend WithEvents rdbScreenDockRight As System.Windows.Forms.RadioButton
    Friend WithEvents rdbScreenDockLeft As System.Windows.Forms.RadioButton
    Friend WithEvents lblScroll As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btnOneTouchKeyboardImport As System.Windows.Forms.Button
End Class
