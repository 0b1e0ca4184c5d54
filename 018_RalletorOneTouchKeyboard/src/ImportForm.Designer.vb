<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ImportForm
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

  'Windows フォーム デザイナーで必要です。
  Private components As System.ComponentModel.IContainer

  'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
  'Windows フォーム デザイナーを使用して変更できます。  
  'コード エディターを使って変更しないでください。
  <System.Diagnostics.DebuggerStepThrough()> _
  Private Sub InitializeComponent()
    Me.components = New System.ComponentModel.Container
    Dim ListViewItem1 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem(New String() {"", "右 ControlKey", "はいど", "Control + Shift + Alt + BackSpace"}, -1)
    Dim ListViewItem2 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("2")
    Dim ListViewItem3 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("3")
    Dim ListViewItem4 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem(New String() {"", "右 ControlKey"}, -1)
    Dim ListViewItem5 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("2")
    Dim ListViewItem6 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("3")
    Dim ListViewItem7 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem(New String() {"", "右 ControlKey"}, -1)
    Dim ListViewItem8 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("2")
    Dim ListViewItem9 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("3")
    Me.lblMainMessage = New System.Windows.Forms.Label
    Me.lblFormLine = New System.Windows.Forms.Label
    Me.pnlBottom = New System.Windows.Forms.Panel
    Me.btnNext = New System.Windows.Forms.Button
    Me.btnPrev = New System.Windows.Forms.Button
    Me.btnOK = New System.Windows.Forms.Button
    Me.btnCancel = New System.Windows.Forms.Button
    Me.lblImportItem = New System.Windows.Forms.Label
    Me.lblImportItemLine = New System.Windows.Forms.Label
    Me.lblImportFileLine = New System.Windows.Forms.Label
    Me.lblImportFile = New System.Windows.Forms.Label
    Me.lblPath = New System.Windows.Forms.Label
    Me.btnReference = New System.Windows.Forms.Button
    Me.txtPath = New System.Windows.Forms.TextBox
    Me.lblError = New System.Windows.Forms.Label
    Me.chkImportKey = New System.Windows.Forms.CheckBox
    Me.chkImportResident = New System.Windows.Forms.CheckBox
    Me.pnlImportFile = New System.Windows.Forms.Panel
    Me.pnlImportKey = New System.Windows.Forms.Panel
    Me.lblImportNothingKey = New System.Windows.Forms.Label
    Me.lvwOneTouch = New System.Windows.Forms.ListView
    Me.ExportColumn = New System.Windows.Forms.ColumnHeader
    Me.KeyColumn = New System.Windows.Forms.ColumnHeader
    Me.CommandColumn = New System.Windows.Forms.ColumnHeader
    Me.HotKeyColumn = New System.Windows.Forms.ColumnHeader
    Me.lblImportKey = New System.Windows.Forms.Label
    Me.btnAllCheckout = New System.Windows.Forms.Button
    Me.btnAllCheck = New System.Windows.Forms.Button
    Me.rbtAllChange = New System.Windows.Forms.RadioButton
    Me.rbtOverride = New System.Windows.Forms.RadioButton
    Me.rbtOneKey = New System.Windows.Forms.RadioButton
    Me.lblDestImport = New System.Windows.Forms.Label
    Me.cmbImportKey = New Ralletor.OneTouchKeyboard.KeyComboBox
    Me.pnlImportResident = New System.Windows.Forms.Panel
    Me.lblImportNothingResident = New System.Windows.Forms.Label
    Me.lvwResident = New System.Windows.Forms.ListView
    Me.ResidentImportColumn = New System.Windows.Forms.ColumnHeader
    Me.ResidentNameColumn = New System.Windows.Forms.ColumnHeader
    Me.lblImportResident = New System.Windows.Forms.Label
    Me.btnAllCheckoutResident = New System.Windows.Forms.Button
    Me.btnAllCheckResident = New System.Windows.Forms.Button
    Me.lblImportItemResident = New System.Windows.Forms.Label
    Me.lblImportItemResidentLine = New System.Windows.Forms.Label
    Me.pnlImportBar = New System.Windows.Forms.Panel
    Me.picBarPreview = New System.Windows.Forms.PictureBox
    Me.lblImportNothingBar = New System.Windows.Forms.Label
    Me.lvwBar = New System.Windows.Forms.ListView
    Me.BarImportColumn = New System.Windows.Forms.ColumnHeader
    Me.BarNameColumn = New System.Windows.Forms.ColumnHeader
    Me.lblImportBar = New System.Windows.Forms.Label
    Me.btnAllCheckoutBar = New System.Windows.Forms.Button
    Me.btnAllCheckBar = New System.Windows.Forms.Button
    Me.lblImportItemBar = New System.Windows.Forms.Label
    Me.lblImportItemBarLine = New System.Windows.Forms.Label
    Me.chkImportBar = New System.Windows.Forms.CheckBox
    Me.pnlBottom.SuspendLayout()
    Me.pnlImportFile.SuspendLayout()
    Me.pnlImportKey.SuspendLayout()
    Me.pnlImportResident.SuspendLayout()
    Me.pnlImportBar.SuspendLayout()
    CType(Me.picBarPreview, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'lblMainMessage
    '
    Me.lblMainMessage.AutoSize = True
    Me.lblMainMessage.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
    Me.lblMainMessage.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer))
    Me.lblMainMessage.Location = New System.Drawing.Point(20, 20)
    Me.lblMainMessage.Name = "lblMainMessage"
    Me.lblMainMessage.Size = New System.Drawing.Size(301, 16)
    Me.lblMainMessage.TabIndex = 0
    Me.lblMainMessage.Text = "ワンタッチ キーボードの設定をインポートします。"
    '
    'lblFormLine
    '
    Me.lblFormLine.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(223, Byte), Integer), CType(CType(223, Byte), Integer))
    Me.lblFormLine.Dock = System.Windows.Forms.DockStyle.Bottom
    Me.lblFormLine.Location = New System.Drawing.Point(0, 415)
    Me.lblFormLine.Name = "lblFormLine"
    Me.lblFormLine.Size = New System.Drawing.Size(673, 1)
    Me.lblFormLine.TabIndex = 4
    '
    'pnlBottom
    '
    Me.pnlBottom.BackColor = System.Drawing.SystemColors.Control
    Me.pnlBottom.Controls.Add(Me.btnNext)
    Me.pnlBottom.Controls.Add(Me.btnPrev)
    Me.pnlBottom.Controls.Add(Me.btnOK)
    Me.pnlBottom.Controls.Add(Me.btnCancel)
    Me.pnlBottom.Dock = System.Windows.Forms.DockStyle.Bottom
    Me.pnlBottom.Location = New System.Drawing.Point(0, 416)
    Me.pnlBottom.Name = "pnlBottom"
    Me.pnlBottom.Size = New System.Drawing.Size(673, 53)
    Me.pnlBottom.TabIndex = 5
    '
    'btnNext
    '
    Me.btnNext.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.btnNext.Location = New System.Drawing.Point(384, 11)
    Me.btnNext.Name = "btnNext"
    Me.btnNext.Size = New System.Drawing.Size(86, 30)
    Me.btnNext.TabIndex = 1
    Me.btnNext.Text = "次へ(&N) ＞"
    Me.btnNext.UseVisualStyleBackColor = True
    '
    'btnPrev
    '
    Me.btnPrev.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.btnPrev.Location = New System.Drawing.Point(294, 11)
    Me.btnPrev.Name = "btnPrev"
    Me.btnPrev.Size = New System.Drawing.Size(86, 30)
    Me.btnPrev.TabIndex = 0
    Me.btnPrev.Text = "＜ 前へ(&P)"
    Me.btnPrev.UseVisualStyleBackColor = True
    '
    'btnOK
    '
    Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.btnOK.Location = New System.Drawing.Point(476, 11)
    Me.btnOK.Name = "btnOK"
    Me.btnOK.Size = New System.Drawing.Size(86, 30)
    Me.btnOK.TabIndex = 2
    Me.btnOK.Text = "完了"
    Me.btnOK.UseVisualStyleBackColor = True
    '
    'btnCancel
    '
    Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.btnCancel.CausesValidation = False
    Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
    Me.btnCancel.Location = New System.Drawing.Point(568, 11)
    Me.btnCancel.Name = "btnCancel"
    Me.btnCancel.Size = New System.Drawing.Size(86, 30)
    Me.btnCancel.TabIndex = 3
    Me.btnCancel.Text = "キャンセル"
    Me.btnCancel.UseVisualStyleBackColor = True
    '
    'lblImportItem
    '
    Me.lblImportItem.AutoSize = True
    Me.lblImportItem.Location = New System.Drawing.Point(20, 0)
    Me.lblImportItem.Name = "lblImportItem"
    Me.lblImportItem.Size = New System.Drawing.Size(94, 12)
    Me.lblImportItem.TabIndex = 0
    Me.lblImportItem.Text = "インポートする項目"
    '
    'lblImportItemLine
    '
    Me.lblImportItemLine.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.lblImportItemLine.BackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer))
    Me.lblImportItemLine.Location = New System.Drawing.Point(120, 6)
    Me.lblImportItemLine.Name = "lblImportItemLine"
    Me.lblImportItemLine.Size = New System.Drawing.Size(534, 1)
    Me.lblImportItemLine.TabIndex = 1
    '
    'lblImportFileLine
    '
    Me.lblImportFileLine.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.lblImportFileLine.BackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer))
    Me.lblImportFileLine.Location = New System.Drawing.Point(115, 6)
    Me.lblImportFileLine.Name = "lblImportFileLine"
    Me.lblImportFileLine.Size = New System.Drawing.Size(539, 1)
    Me.lblImportFileLine.TabIndex = 1
    '
    'lblImportFile
    '
    Me.lblImportFile.AutoSize = True
    Me.lblImportFile.Location = New System.Drawing.Point(20, 0)
    Me.lblImportFile.Name = "lblImportFile"
    Me.lblImportFile.Size = New System.Drawing.Size(89, 12)
    Me.lblImportFile.TabIndex = 0
    Me.lblImportFile.Text = "インポート ファイル"
    '
    'lblPath
    '
    Me.lblPath.AutoSize = True
    Me.lblPath.Location = New System.Drawing.Point(30, 30)
    Me.lblPath.Name = "lblPath"
    Me.lblPath.Size = New System.Drawing.Size(41, 12)
    Me.lblPath.TabIndex = 2
    Me.lblPath.Text = "パス(&P):"
    '
    'btnReference
    '
    Me.btnReference.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.btnReference.Location = New System.Drawing.Point(568, 25)
    Me.btnReference.Name = "btnReference"
    Me.btnReference.Size = New System.Drawing.Size(86, 23)
    Me.btnReference.TabIndex = 4
    Me.btnReference.Text = "参照(&R)..."
    Me.btnReference.UseVisualStyleBackColor = True
    '
    'txtPath
    '
    Me.txtPath.AllowDrop = True
    Me.txtPath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.txtPath.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
    Me.txtPath.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.FileSystem
    Me.txtPath.Location = New System.Drawing.Point(77, 27)
    Me.txtPath.Name = "txtPath"
    Me.txtPath.Size = New System.Drawing.Size(485, 19)
    Me.txtPath.TabIndex = 3
    '
    'lblError
    '
    Me.lblError.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
    Me.lblError.AutoSize = True
    Me.lblError.ForeColor = System.Drawing.Color.Red
    Me.lblError.Location = New System.Drawing.Point(30, 382)
    Me.lblError.Name = "lblError"
    Me.lblError.Size = New System.Drawing.Size(93, 12)
    Me.lblError.TabIndex = 3
    Me.lblError.Text = "パスを入力します。"
    '
    'chkImportKey
    '
    Me.chkImportKey.AutoSize = True
    Me.chkImportKey.Location = New System.Drawing.Point(30, 27)
    Me.chkImportKey.Name = "chkImportKey"
    Me.chkImportKey.Size = New System.Drawing.Size(105, 16)
    Me.chkImportKey.TabIndex = 2
    Me.chkImportKey.Text = "ワンタッチ キー(&K)"
    Me.chkImportKey.UseVisualStyleBackColor = True
    '
    'chkImportResident
    '
    Me.chkImportResident.AutoSize = True
    Me.chkImportResident.Location = New System.Drawing.Point(30, 27)
    Me.chkImportResident.Name = "chkImportResident"
    Me.chkImportResident.Size = New System.Drawing.Size(132, 16)
    Me.chkImportResident.TabIndex = 12
    Me.chkImportResident.Text = "常駐プラグイン設定(&R)"
    Me.chkImportResident.UseVisualStyleBackColor = True
    '
    'pnlImportFile
    '
    Me.pnlImportFile.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.pnlImportFile.Controls.Add(Me.lblImportFile)
    Me.pnlImportFile.Controls.Add(Me.lblImportFileLine)
    Me.pnlImportFile.Controls.Add(Me.lblPath)
    Me.pnlImportFile.Controls.Add(Me.txtPath)
    Me.pnlImportFile.Controls.Add(Me.btnReference)
    Me.pnlImportFile.Location = New System.Drawing.Point(0, 56)
    Me.pnlImportFile.Name = "pnlImportFile"
    Me.pnlImportFile.Size = New System.Drawing.Size(673, 65)
    Me.pnlImportFile.TabIndex = 1
    '
    'pnlImportKey
    '
    Me.pnlImportKey.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                Or System.Windows.Forms.AnchorStyles.Left) _
                Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.pnlImportKey.Controls.Add(Me.lblImportNothingKey)
    Me.pnlImportKey.Controls.Add(Me.lvwOneTouch)
    Me.pnlImportKey.Controls.Add(Me.lblImportKey)
    Me.pnlImportKey.Controls.Add(Me.btnAllCheckout)
    Me.pnlImportKey.Controls.Add(Me.btnAllCheck)
    Me.pnlImportKey.Controls.Add(Me.rbtAllChange)
    Me.pnlImportKey.Controls.Add(Me.rbtOverride)
    Me.pnlImportKey.Controls.Add(Me.rbtOneKey)
    Me.pnlImportKey.Controls.Add(Me.lblDestImport)
    Me.pnlImportKey.Controls.Add(Me.lblImportItem)
    Me.pnlImportKey.Controls.Add(Me.chkImportKey)
    Me.pnlImportKey.Controls.Add(Me.cmbImportKey)
    Me.pnlImportKey.Controls.Add(Me.lblImportItemLine)
    Me.pnlImportKey.Location = New System.Drawing.Point(0, 56)
    Me.pnlImportKey.Name = "pnlImportKey"
    Me.pnlImportKey.Size = New System.Drawing.Size(673, 323)
    Me.pnlImportKey.TabIndex = 2
    '
    'lblImportNothingKey
    '
    Me.lblImportNothingKey.AutoSize = True
    Me.lblImportNothingKey.Location = New System.Drawing.Point(58, 53)
    Me.lblImportNothingKey.Name = "lblImportNothingKey"
    Me.lblImportNothingKey.Size = New System.Drawing.Size(302, 12)
    Me.lblImportNothingKey.TabIndex = 12
    Me.lblImportNothingKey.Text = "インポート ファイルにはワンタッチキーの設定は含まれていません。"
    Me.lblImportNothingKey.Visible = False
    '
    'lvwOneTouch
    '
    Me.lvwOneTouch.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                Or System.Windows.Forms.AnchorStyles.Left) _
                Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.lvwOneTouch.CheckBoxes = True
    Me.lvwOneTouch.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ExportColumn, Me.KeyColumn, Me.CommandColumn, Me.HotKeyColumn})
    Me.lvwOneTouch.Font = New System.Drawing.Font("MS UI Gothic", 10.5!)
    Me.lvwOneTouch.ForeColor = System.Drawing.SystemColors.ControlText
    Me.lvwOneTouch.FullRowSelect = True
    Me.lvwOneTouch.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
    ListViewItem1.StateImageIndex = 0
    ListViewItem2.StateImageIndex = 0
    ListViewItem3.StateImageIndex = 0
    Me.lvwOneTouch.Items.AddRange(New System.Windows.Forms.ListViewItem() {ListViewItem1, ListViewItem2, ListViewItem3})
    Me.lvwOneTouch.LabelWrap = False
    Me.lvwOneTouch.Location = New System.Drawing.Point(60, 70)
    Me.lvwOneTouch.MultiSelect = False
    Me.lvwOneTouch.Name = "lvwOneTouch"
    Me.lvwOneTouch.OwnerDraw = True
    Me.lvwOneTouch.ShowItemToolTips = True
    Me.lvwOneTouch.Size = New System.Drawing.Size(589, 136)
    Me.lvwOneTouch.TabIndex = 4
    Me.lvwOneTouch.UseCompatibleStateImageBehavior = False
    Me.lvwOneTouch.View = System.Windows.Forms.View.Details
    '
    'ExportColumn
    '
    Me.ExportColumn.Text = "取込"
    Me.ExportColumn.Width = 40
    '
    'KeyColumn
    '
    Me.KeyColumn.Text = "キー"
    Me.KeyColumn.Width = 87
    '
    'CommandColumn
    '
    Me.CommandColumn.Text = "コマンド"
    Me.CommandColumn.Width = 247
    '
    'HotKeyColumn
    '
    Me.HotKeyColumn.Text = "ホットキー"
    Me.HotKeyColumn.Width = 192
    '
    'lblImportKey
    '
    Me.lblImportKey.AutoSize = True
    Me.lblImportKey.Location = New System.Drawing.Point(58, 53)
    Me.lblImportKey.Name = "lblImportKey"
    Me.lblImportKey.Size = New System.Drawing.Size(104, 12)
    Me.lblImportKey.TabIndex = 3
    Me.lblImportKey.Text = "インポートするキー(&L)"
    '
    'btnAllCheckout
    '
    Me.btnAllCheckout.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.btnAllCheckout.Location = New System.Drawing.Point(543, 42)
    Me.btnAllCheckout.Name = "btnAllCheckout"
    Me.btnAllCheckout.Size = New System.Drawing.Size(106, 23)
    Me.btnAllCheckout.TabIndex = 6
    Me.btnAllCheckout.Text = "全チェック解除(&O)"
    Me.btnAllCheckout.UseVisualStyleBackColor = True
    '
    'btnAllCheck
    '
    Me.btnAllCheck.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.btnAllCheck.Location = New System.Drawing.Point(451, 42)
    Me.btnAllCheck.Name = "btnAllCheck"
    Me.btnAllCheck.Size = New System.Drawing.Size(86, 23)
    Me.btnAllCheck.TabIndex = 5
    Me.btnAllCheck.Text = "全チェック(&C)"
    Me.btnAllCheck.UseVisualStyleBackColor = True
    '
    'rbtAllChange
    '
    Me.rbtAllChange.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
    Me.rbtAllChange.AutoSize = True
    Me.rbtAllChange.Location = New System.Drawing.Point(77, 297)
    Me.rbtAllChange.Name = "rbtAllChange"
    Me.rbtAllChange.Size = New System.Drawing.Size(79, 16)
    Me.rbtAllChange.TabIndex = 11
    Me.rbtAllChange.TabStop = True
    Me.rbtAllChange.Text = "総入れ替え"
    Me.rbtAllChange.UseVisualStyleBackColor = True
    '
    'rbtOverride
    '
    Me.rbtOverride.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
    Me.rbtOverride.AutoSize = True
    Me.rbtOverride.Location = New System.Drawing.Point(77, 271)
    Me.rbtOverride.Name = "rbtOverride"
    Me.rbtOverride.Size = New System.Drawing.Size(173, 16)
    Me.rbtOverride.TabIndex = 10
    Me.rbtOverride.TabStop = True
    Me.rbtOverride.Text = "設定ファイルと同じキーへ上書き"
    Me.rbtOverride.UseVisualStyleBackColor = True
    '
    'rbtOneKey
    '
    Me.rbtOneKey.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
    Me.rbtOneKey.AutoSize = True
    Me.rbtOneKey.Location = New System.Drawing.Point(77, 245)
    Me.rbtOneKey.Name = "rbtOneKey"
    Me.rbtOneKey.Size = New System.Drawing.Size(77, 16)
    Me.rbtOneKey.TabIndex = 8
    Me.rbtOneKey.TabStop = True
    Me.rbtOneKey.Text = "指定のキー"
    Me.rbtOneKey.UseVisualStyleBackColor = True
    '
    'lblDestImport
    '
    Me.lblDestImport.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
    Me.lblDestImport.AutoSize = True
    Me.lblDestImport.Location = New System.Drawing.Point(58, 221)
    Me.lblDestImport.Name = "lblDestImport"
    Me.lblDestImport.Size = New System.Drawing.Size(76, 12)
    Me.lblDestImport.TabIndex = 7
    Me.lblDestImport.Text = "インポート先(&I):"
    '
    'cmbImportKey
    '
    Me.cmbImportKey.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
    Me.cmbImportKey.Enabled = False
    Me.cmbImportKey.FormattingEnabled = True
    Me.cmbImportKey.ImeMode = System.Windows.Forms.ImeMode.Off
    Me.cmbImportKey.IntegralHeight = False
    Me.cmbImportKey.KeyboardType = Ralletor.OneTouchKeyboard.KeyboardType.Romaji
    Me.cmbImportKey.KeyItems = Nothing
    Me.cmbImportKey.Location = New System.Drawing.Point(160, 244)
    Me.cmbImportKey.MaxDropDownItems = 20
    Me.cmbImportKey.Name = "cmbImportKey"
    Me.cmbImportKey.Size = New System.Drawing.Size(128, 20)
    Me.cmbImportKey.TabIndex = 9
    '
    'pnlImportResident
    '
    Me.pnlImportResident.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                Or System.Windows.Forms.AnchorStyles.Left) _
                Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.pnlImportResident.Controls.Add(Me.lblImportNothingResident)
    Me.pnlImportResident.Controls.Add(Me.lvwResident)
    Me.pnlImportResident.Controls.Add(Me.lblImportResident)
    Me.pnlImportResident.Controls.Add(Me.btnAllCheckoutResident)
    Me.pnlImportResident.Controls.Add(Me.btnAllCheckResident)
    Me.pnlImportResident.Controls.Add(Me.lblImportItemResident)
    Me.pnlImportResident.Controls.Add(Me.lblImportItemResidentLine)
    Me.pnlImportResident.Controls.Add(Me.chkImportResident)
    Me.pnlImportResident.Location = New System.Drawing.Point(0, 56)
    Me.pnlImportResident.Name = "pnlImportResident"
    Me.pnlImportResident.Size = New System.Drawing.Size(673, 323)
    Me.pnlImportResident.TabIndex = 6
    '
    'lblImportNothingResident
    '
    Me.lblImportNothingResident.AutoSize = True
    Me.lblImportNothingResident.Location = New System.Drawing.Point(58, 53)
    Me.lblImportNothingResident.Name = "lblImportNothingResident"
    Me.lblImportNothingResident.Size = New System.Drawing.Size(308, 12)
    Me.lblImportNothingResident.TabIndex = 17
    Me.lblImportNothingResident.Text = "インポート ファイルには常駐プラグインの設定は含まれていません。"
    Me.lblImportNothingResident.Visible = False
    '
    'lvwResident
    '
    Me.lvwResident.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                Or System.Windows.Forms.AnchorStyles.Left) _
                Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.lvwResident.CheckBoxes = True
    Me.lvwResident.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ResidentImportColumn, Me.ResidentNameColumn})
    Me.lvwResident.Font = New System.Drawing.Font("MS UI Gothic", 10.5!)
    Me.lvwResident.ForeColor = System.Drawing.SystemColors.ControlText
    Me.lvwResident.FullRowSelect = True
    Me.lvwResident.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
    ListViewItem4.StateImageIndex = 0
    ListViewItem5.StateImageIndex = 0
    ListViewItem6.StateImageIndex = 0
    Me.lvwResident.Items.AddRange(New System.Windows.Forms.ListViewItem() {ListViewItem4, ListViewItem5, ListViewItem6})
    Me.lvwResident.LabelWrap = False
    Me.lvwResident.Location = New System.Drawing.Point(60, 70)
    Me.lvwResident.MultiSelect = False
    Me.lvwResident.Name = "lvwResident"
    Me.lvwResident.OwnerDraw = True
    Me.lvwResident.ShowItemToolTips = True
    Me.lvwResident.Size = New System.Drawing.Size(589, 239)
    Me.lvwResident.TabIndex = 14
    Me.lvwResident.UseCompatibleStateImageBehavior = False
    Me.lvwResident.View = System.Windows.Forms.View.Details
    '
    'ResidentImportColumn
    '
    Me.ResidentImportColumn.Text = "取込"
    Me.ResidentImportColumn.Width = 40
    '
    'ResidentNameColumn
    '
    Me.ResidentNameColumn.Text = "プラグイン"
    Me.ResidentNameColumn.Width = 269
    '
    'lblImportResident
    '
    Me.lblImportResident.AutoSize = True
    Me.lblImportResident.Location = New System.Drawing.Point(58, 53)
    Me.lblImportResident.Name = "lblImportResident"
    Me.lblImportResident.Size = New System.Drawing.Size(104, 12)
    Me.lblImportResident.TabIndex = 13
    Me.lblImportResident.Text = "インポートするキー(&L)"
    '
    'btnAllCheckoutResident
    '
    Me.btnAllCheckoutResident.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.btnAllCheckoutResident.Location = New System.Drawing.Point(543, 42)
    Me.btnAllCheckoutResident.Name = "btnAllCheckoutResident"
    Me.btnAllCheckoutResident.Size = New System.Drawing.Size(106, 23)
    Me.btnAllCheckoutResident.TabIndex = 16
    Me.btnAllCheckoutResident.Text = "全チェック解除(&O)"
    Me.btnAllCheckoutResident.UseVisualStyleBackColor = True
    '
    'btnAllCheckResident
    '
    Me.btnAllCheckResident.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.btnAllCheckResident.Location = New System.Drawing.Point(451, 42)
    Me.btnAllCheckResident.Name = "btnAllCheckResident"
    Me.btnAllCheckResident.Size = New System.Drawing.Size(86, 23)
    Me.btnAllCheckResident.TabIndex = 15
    Me.btnAllCheckResident.Text = "全チェック(&C)"
    Me.btnAllCheckResident.UseVisualStyleBackColor = True
    '
    'lblImportItemResident
    '
    Me.lblImportItemResident.AutoSize = True
    Me.lblImportItemResident.Location = New System.Drawing.Point(20, 0)
    Me.lblImportItemResident.Name = "lblImportItemResident"
    Me.lblImportItemResident.Size = New System.Drawing.Size(94, 12)
    Me.lblImportItemResident.TabIndex = 2
    Me.lblImportItemResident.Text = "インポートする項目"
    '
    'lblImportItemResidentLine
    '
    Me.lblImportItemResidentLine.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.lblImportItemResidentLine.BackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer))
    Me.lblImportItemResidentLine.Location = New System.Drawing.Point(120, 6)
    Me.lblImportItemResidentLine.Name = "lblImportItemResidentLine"
    Me.lblImportItemResidentLine.Size = New System.Drawing.Size(534, 1)
    Me.lblImportItemResidentLine.TabIndex = 3
    '
    'pnlImportBar
    '
    Me.pnlImportBar.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                Or System.Windows.Forms.AnchorStyles.Left) _
                Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.pnlImportBar.Controls.Add(Me.picBarPreview)
    Me.pnlImportBar.Controls.Add(Me.lblImportNothingBar)
    Me.pnlImportBar.Controls.Add(Me.lvwBar)
    Me.pnlImportBar.Controls.Add(Me.lblImportBar)
    Me.pnlImportBar.Controls.Add(Me.btnAllCheckoutBar)
    Me.pnlImportBar.Controls.Add(Me.btnAllCheckBar)
    Me.pnlImportBar.Controls.Add(Me.lblImportItemBar)
    Me.pnlImportBar.Controls.Add(Me.lblImportItemBarLine)
    Me.pnlImportBar.Controls.Add(Me.chkImportBar)
    Me.pnlImportBar.Location = New System.Drawing.Point(0, 56)
    Me.pnlImportBar.Name = "pnlImportBar"
    Me.pnlImportBar.Size = New System.Drawing.Size(673, 323)
    Me.pnlImportBar.TabIndex = 18
    '
    'picBarPreview
    '
    Me.picBarPreview.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                Or System.Windows.Forms.AnchorStyles.Left) _
                Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.picBarPreview.Location = New System.Drawing.Point(301, 70)
    Me.picBarPreview.Name = "picBarPreview"
    Me.picBarPreview.Size = New System.Drawing.Size(348, 239)
    Me.picBarPreview.TabIndex = 18
    Me.picBarPreview.TabStop = False
    '
    'lblImportNothingBar
    '
    Me.lblImportNothingBar.AutoSize = True
    Me.lblImportNothingBar.Location = New System.Drawing.Point(58, 53)
    Me.lblImportNothingBar.Name = "lblImportNothingBar"
    Me.lblImportNothingBar.Size = New System.Drawing.Size(272, 12)
    Me.lblImportNothingBar.TabIndex = 17
    Me.lblImportNothingBar.Text = "インポート ファイルにはワンタッチ バーは含まれていません。"
    Me.lblImportNothingBar.Visible = False
    '
    'lvwBar
    '
    Me.lvwBar.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
    Me.lvwBar.CheckBoxes = True
    Me.lvwBar.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.BarImportColumn, Me.BarNameColumn})
    Me.lvwBar.Font = New System.Drawing.Font("MS UI Gothic", 10.5!)
    Me.lvwBar.ForeColor = System.Drawing.SystemColors.ControlText
    Me.lvwBar.FullRowSelect = True
    Me.lvwBar.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
    ListViewItem7.StateImageIndex = 0
    ListViewItem8.StateImageIndex = 0
    ListViewItem9.StateImageIndex = 0
    Me.lvwBar.Items.AddRange(New System.Windows.Forms.ListViewItem() {ListViewItem7, ListViewItem8, ListViewItem9})
    Me.lvwBar.LabelWrap = False
    Me.lvwBar.Location = New System.Drawing.Point(60, 70)
    Me.lvwBar.MultiSelect = False
    Me.lvwBar.Name = "lvwBar"
    Me.lvwBar.OwnerDraw = True
    Me.lvwBar.ShowItemToolTips = True
    Me.lvwBar.Size = New System.Drawing.Size(231, 239)
    Me.lvwBar.TabIndex = 14
    Me.lvwBar.UseCompatibleStateImageBehavior = False
    Me.lvwBar.View = System.Windows.Forms.View.Details
    '
    'BarImportColumn
    '
    Me.BarImportColumn.Text = "取込"
    Me.BarImportColumn.Width = 40
    '
    'BarNameColumn
    '
    Me.BarNameColumn.Text = "ワンタッチ バー"
    Me.BarNameColumn.Width = 170
    '
    'lblImportBar
    '
    Me.lblImportBar.AutoSize = True
    Me.lblImportBar.Location = New System.Drawing.Point(58, 53)
    Me.lblImportBar.Name = "lblImportBar"
    Me.lblImportBar.Size = New System.Drawing.Size(150, 12)
    Me.lblImportBar.TabIndex = 13
    Me.lblImportBar.Text = "インポートするワンタッチ バー(&L)"
    '
    'btnAllCheckoutBar
    '
    Me.btnAllCheckoutBar.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.btnAllCheckoutBar.Location = New System.Drawing.Point(543, 42)
    Me.btnAllCheckoutBar.Name = "btnAllCheckoutBar"
    Me.btnAllCheckoutBar.Size = New System.Drawing.Size(106, 23)
    Me.btnAllCheckoutBar.TabIndex = 16
    Me.btnAllCheckoutBar.Text = "全チェック解除(&O)"
    Me.btnAllCheckoutBar.UseVisualStyleBackColor = True
    '
    'btnAllCheckBar
    '
    Me.btnAllCheckBar.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.btnAllCheckBar.Location = New System.Drawing.Point(451, 42)
    Me.btnAllCheckBar.Name = "btnAllCheckBar"
    Me.btnAllCheckBar.Size = New System.Drawing.Size(86, 23)
    Me.btnAllCheckBar.TabIndex = 15
    Me.btnAllCheckBar.Text = "全チェック(&C)"
    Me.btnAllCheckBar.UseVisualStyleBackColor = True
    '
    'lblImportItemBar
    '
    Me.lblImportItemBar.AutoSize = True
    Me.lblImportItemBar.Location = New System.Drawing.Point(20, 0)
    Me.lblImportItemBar.Name = "lblImportItemBar"
    Me.lblImportItemBar.Size = New System.Drawing.Size(94, 12)
    Me.lblImportItemBar.TabIndex = 2
    Me.lblImportItemBar.Text = "インポートする項目"
    '
    'lblImportItemBarLine
    '
    Me.lblImportItemBarLine.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.lblImportItemBarLine.BackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer))
    Me.lblImportItemBarLine.Location = New System.Drawing.Point(120, 6)
    Me.lblImportItemBarLine.Name = "lblImportItemBarLine"
    Me.lblImportItemBarLine.Size = New System.Drawing.Size(534, 1)
    Me.lblImportItemBarLine.TabIndex = 3
    '
    'chkImportBar
    '
    Me.chkImportBar.AutoSize = True
    Me.chkImportBar.Location = New System.Drawing.Point(30, 27)
    Me.chkImportBar.Name = "chkImportBar"
    Me.chkImportBar.Size = New System.Drawing.Size(106, 16)
    Me.chkImportBar.TabIndex = 12
    Me.chkImportBar.Text = "ワンタッチ バー(&O)"
    Me.chkImportBar.UseVisualStyleBackColor = True
    '
    'ImportForm
    '
    Me.AcceptButton = Me.btnOK
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.BackColor = System.Drawing.SystemColors.Window
    Me.CancelButton = Me.btnCancel
    Me.ClientSize = New System.Drawing.Size(673, 469)
    Me.Controls.Add(Me.pnlImportFile)
    Me.Controls.Add(Me.pnlImportResident)
    Me.Controls.Add(Me.pnlImportKey)
    Me.Controls.Add(Me.lblError)
    Me.Controls.Add(Me.lblFormLine)
    Me.Controls.Add(Me.pnlBottom)
    Me.Controls.Add(Me.lblMainMessage)
    Me.Controls.Add(Me.pnlImportBar)
    Me.MinimizeBox = False
    Me.Name = "ImportForm"
    Me.ShowIcon = False
    Me.ShowInTaskbar = False
    Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
    Me.Text = "設定のインポート"
    Me.pnlBottom.ResumeLayout(False)
    Me.pnlImportFile.ResumeLayout(False)
    Me.pnlImportFile.PerformLayout()
    Me.pnlImportKey.ResumeLayout(False)
    Me.pnlImportKey.PerformLayout()
    Me.pnlImportResident.ResumeLayout(False)
    Me.pnlImportResident.PerformLayout()
    Me.pnlImportBar.ResumeLayout(False)
    Me.pnlImportBar.PerformLayout()
    CType(Me.picBarPreview, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub
  Friend WithEvents lblMainMessage As System.Windows.Forms.Label
  Friend WithEvents lblFormLine As System.Windows.Forms.Label
  Friend WithEvents pnlBottom As System.Windows.Forms.Panel
  Friend WithEvents btnOK As System.Windows.Forms.Button
  Friend WithEvents btnCancel As System.Windows.Forms.Button
  Friend WithEvents cmbImportKey As Ralletor.OneTouchKeyboard.KeyComboBox
  Friend WithEvents lblImportItem As System.Windows.Forms.Label
  Friend WithEvents lblImportItemLine As System.Windows.Forms.Label
  Friend WithEvents lblImportFileLine As System.Windows.Forms.Label
  Friend WithEvents lblImportFile As System.Windows.Forms.Label
  Friend WithEvents lblPath As System.Windows.Forms.Label
  Friend WithEvents btnReference As System.Windows.Forms.Button
  Friend WithEvents txtPath As System.Windows.Forms.TextBox
  Friend WithEvents lblError As System.Windows.Forms.Label
  Friend WithEvents chkImportKey As System.Windows.Forms.CheckBox
  Friend WithEvents chkImportResident As System.Windows.Forms.CheckBox
  Friend WithEvents btnNext As System.Windows.Forms.Button
  Friend WithEvents btnPrev As System.Windows.Forms.Button
  Friend WithEvents pnlImportFile As System.Windows.Forms.Panel
  Friend WithEvents pnlImportKey As System.Windows.Forms.Panel
  Friend WithEvents rbtAllChange As System.Windows.Forms.RadioButton
  Friend WithEvents rbtOverride As System.Windows.Forms.RadioButton
  Friend WithEvents rbtOneKey As System.Windows.Forms.RadioButton
  Friend WithEvents lblDestImport As System.Windows.Forms.Label
  Friend WithEvents lvwOneTouch As System.Windows.Forms.ListView
  Friend WithEvents ExportColumn As System.Windows.Forms.ColumnHeader
  Friend WithEvents KeyColumn As System.Windows.Forms.ColumnHeader
  Friend WithEvents CommandColumn As System.Windows.Forms.ColumnHeader
  Friend WithEvents HotKeyColumn As System.Windows.Forms.ColumnHeader
  Friend WithEvents lblImportKey As System.Windows.Forms.Label
  Friend WithEvents btnAllCheckout As System.Windows.Forms.Button
  Friend WithEvents btnAllCheck As System.Windows.Forms.Button
  Friend WithEvents pnlImportResident As System.Windows.Forms.Panel
  Friend WithEvents lblImportItemResident As System.Windows.Forms.Label
  Friend WithEvents lblImportItemResidentLine As System.Windows.Forms.Label
  Friend WithEvents lvwResident As System.Windows.Forms.ListView
  Friend WithEvents ResidentImportColumn As System.Windows.Forms.ColumnHeader
  Friend WithEvents ResidentNameColumn As System.Windows.Forms.ColumnHeader
  Friend WithEvents lblImportResident As System.Windows.Forms.Label
  Friend WithEvents btnAllCheckoutResident As System.Windows.Forms.Button
  Friend WithEvents btnAllCheckResident As System.Windows.Forms.Button
  Friend WithEvents lblImportNothingKey As System.Windows.Forms.Label
  Friend WithEvents lblImportNothingResident As System.Windows.Forms.Label
  Friend WithEvents pnlImportBar As System.Windows.Forms.Panel
  Friend WithEvents lblImportNothingBar As System.Windows.Forms.Label
  Friend WithEvents lvwBar As System.Windows.Forms.ListView
  Friend WithEvents BarImportColumn As System.Windows.Forms.ColumnHeader
  Friend WithEvents BarNameColumn As System.Windows.Forms.ColumnHeader
  Friend WithEvents lblImportBar As System.Windows.Forms.Label
  Friend WithEvents btnAllCheckoutBar As System.Windows.Forms.Button
  Friend WithEvents btnAllCheckBar As System.Windows.Forms.Button
  Friend WithEvents lblImportItemBar As System.Windows.Forms.Label
  Friend WithEvents lblImportItemBarLine As System.Windows.Forms.Label
  Friend WithEvents chkImportBar As System.Windows.Forms.CheckBox
  Friend WithEvents picBarPreview As System.Windows.Forms.PictureBox
End Class
