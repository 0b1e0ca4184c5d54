<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ExportForm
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
        Dim lviWork1 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem(New String() {"", "右 ControlKey", "はいど", "Control + Shift + Alt + BackSpace"}, -1)
        Dim lviWork2 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("2")
        Dim lviWork3 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("3")
        Dim lviWork4 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem(New String() {"", "右 ControlKey"}, -1)
        Dim lviWork5 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("2")
        Dim lviWork6 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("3")
        Dim lviWork7 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem(New String() {"", "右 ControlKey"}, -1)
        Dim lviWork8 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("2")
        Dim lviWork9 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("3")
        Me.lblFormLine = New System.Windows.Forms.Label
        Me.pnlBottom = New System.Windows.Forms.Panel
        Me.btnNext = New System.Windows.Forms.Button
        Me.btnPrev = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.lblError = New System.Windows.Forms.Label
        Me.btnReference = New System.Windows.Forms.Button
        Me.txtPath = New System.Windows.Forms.TextBox
        Me.lblPath = New System.Windows.Forms.Label
        Me.lblExportFileLine = New System.Windows.Forms.Label
        Me.lblExportFile = New System.Windows.Forms.Label
        Me.lblExportItemLine = New System.Windows.Forms.Label
        Me.lblExportItem = New System.Windows.Forms.Label
        Me.lblMainMessage = New System.Windows.Forms.Label
        Me.chkExportKey = New System.Windows.Forms.CheckBox
        Me.chkExportResident = New System.Windows.Forms.CheckBox
        Me.btnAllCheck = New System.Windows.Forms.Button
        Me.btnAllCheckout = New System.Windows.Forms.Button
        Me.lblExportKey = New System.Windows.Forms.Label
        Me.lvwOneTouch = New System.Windows.Forms.ListView
        Me.ExportColumn = New System.Windows.Forms.ColumnHeader
        Me.KeyColumn = New System.Windows.Forms.ColumnHeader
        Me.CommandColumn = New System.Windows.Forms.ColumnHeader
        Me.HotKeyColumn = New System.Windows.Forms.ColumnHeader
        Me.pnlExportKey = New System.Windows.Forms.Panel
        Me.pnlExportResident = New System.Windows.Forms.Panel
        Me.lvwResident = New System.Windows.Forms.ListView
        Me.ResidentExportColumn = New System.Windows.Forms.ColumnHeader
        Me.ResidentNameColumn = New System.Windows.Forms.ColumnHeader
        Me.lblExportResident = New System.Windows.Forms.Label
        Me.btnAllCheckResident = New System.Windows.Forms.Button
        Me.btnAllCheckoutResident = New System.Windows.Forms.Button
        Me.lblExportItemResident = New System.Windows.Forms.Label
        Me.lblExportItemResidentLine = New System.Windows.Forms.Label
        Me.pnlExportFile = New System.Windows.Forms.Panel
        Me.pnlExportBar = New System.Windows.Forms.Panel
        Me.picBarPreview = New System.Windows.Forms.PictureBox
        Me.lvwBar = New System.Windows.Forms.ListView
        Me.BarExportColumn = New System.Windows.Forms.ColumnHeader
        Me.BarNameColumn = New System.Windows.Forms.ColumnHeader
        Me.lblExportBar = New System.Windows.Forms.Label
        Me.btnAllCheckBar = New System.Windows.Forms.Button
        Me.btnAllCheckoutBar = New System.Windows.Forms.Button
        Me.lblExportItemBar = New System.Windows.Forms.Label
        Me.lblExportItemBarLine = New System.Windows.Forms.Label
        Me.chkExportBar = New System.Windows.Forms.CheckBox
        Me.pnlBottom.SuspendLayout()
        Me.pnlExportKey.SuspendLayout()
        Me.pnlExportResident.SuspendLayout()
        Me.pnlExportFile.SuspendLayout()
        Me.pnlExportBar.SuspendLayout()
        CType(Me.picBarPreview, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblFormLine
        '
        Me.lblFormLine.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(223, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.lblFormLine.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lblFormLine.Location = New System.Drawing.Point(0, 364)
        Me.lblFormLine.Name = "lblFormLine"
        Me.lblFormLine.Size = New System.Drawing.Size(673, 1)
        Me.lblFormLine.TabIndex = 16
        '
        'pnlBottom
        '
        Me.pnlBottom.BackColor = System.Drawing.SystemColors.Control
        Me.pnlBottom.Controls.Add(Me.btnNext)
        Me.pnlBottom.Controls.Add(Me.btnPrev)
        Me.pnlBottom.Controls.Add(Me.btnOK)
        Me.pnlBottom.Controls.Add(Me.btnCancel)
        Me.pnlBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlBottom.Location = New System.Drawing.Point(0, 365)
        Me.pnlBottom.Name = "pnlBottom"
        Me.pnlBottom.Size = New System.Drawing.Size(673, 53)
        Me.pnlBottom.TabIndex = 17
        '
        'btnNext
        '
        Me.btnNext.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnNext.Enabled = False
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
        Me.btnPrev.Enabled = False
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
        Me.btnOK.Enabled = False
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
        'lblError
        '
        Me.lblError.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblError.AutoSize = True
        Me.lblError.ForeColor = System.Drawing.Color.Red
        Me.lblError.Location = New System.Drawing.Point(30, 331)
        Me.lblError.Name = "lblError"
        Me.lblError.Size = New System.Drawing.Size(93, 12)
        Me.lblError.TabIndex = 15
        Me.lblError.Text = "パスを入力します。"
        '
        'btnReference
        '
        Me.btnReference.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnReference.Location = New System.Drawing.Point(568, 25)
        Me.btnReference.Name = "btnReference"
        Me.btnReference.Size = New System.Drawing.Size(86, 23)
        Me.btnReference.TabIndex = 14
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
        Me.txtPath.TabIndex = 13
        '
        'lblPath
        '
        Me.lblPath.AutoSize = True
        Me.lblPath.Location = New System.Drawing.Point(30, 30)
        Me.lblPath.Name = "lblPath"
        Me.lblPath.Size = New System.Drawing.Size(41, 12)
        Me.lblPath.TabIndex = 12
        Me.lblPath.Text = "パス(&P):"
        '
        'lblExportFileLine
        '
        Me.lblExportFileLine.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblExportFileLine.BackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer))
        Me.lblExportFileLine.Location = New System.Drawing.Point(67, 6)
        Me.lblExportFileLine.Name = "lblExportFileLine"
        Me.lblExportFileLine.Size = New System.Drawing.Size(587, 1)
        Me.lblExportFileLine.TabIndex = 11
        '
        'lblExportFile
        '
        Me.lblExportFile.AutoSize = True
        Me.lblExportFile.Location = New System.Drawing.Point(20, 0)
        Me.lblExportFile.Name = "lblExportFile"
        Me.lblExportFile.Size = New System.Drawing.Size(41, 12)
        Me.lblExportFile.TabIndex = 10
        Me.lblExportFile.Text = "出力先"
        '
        'lblExportItemLine
        '
        Me.lblExportItemLine.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblExportItemLine.BackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer))
        Me.lblExportItemLine.Location = New System.Drawing.Point(128, 6)
        Me.lblExportItemLine.Name = "lblExportItemLine"
        Me.lblExportItemLine.Size = New System.Drawing.Size(526, 1)
        Me.lblExportItemLine.TabIndex = 2
        '
        'lblExportItem
        '
        Me.lblExportItem.AutoSize = True
        Me.lblExportItem.Location = New System.Drawing.Point(20, 0)
        Me.lblExportItem.Name = "lblExportItem"
        Me.lblExportItem.Size = New System.Drawing.Size(102, 12)
        Me.lblExportItem.TabIndex = 1
        Me.lblExportItem.Text = "エクスポートする項目"
        '
        'lblMainMessage
        '
        Me.lblMainMessage.AutoSize = True
        Me.lblMainMessage.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblMainMessage.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.lblMainMessage.Location = New System.Drawing.Point(20, 20)
        Me.lblMainMessage.Name = "lblMainMessage"
        Me.lblMainMessage.Size = New System.Drawing.Size(312, 16)
        Me.lblMainMessage.TabIndex = 0
        Me.lblMainMessage.Text = "ワンタッチ キーボードの設定をエクスポートします。"
        '
        'chkExportKey
        '
        Me.chkExportKey.AutoSize = True
        Me.chkExportKey.Location = New System.Drawing.Point(30, 26)
        Me.chkExportKey.Name = "chkExportKey"
        Me.chkExportKey.Size = New System.Drawing.Size(187, 16)
        Me.chkExportKey.TabIndex = 3
        Me.chkExportKey.Text = "ワンタッチ キーをエクスポートする(&K)"
        Me.chkExportKey.UseVisualStyleBackColor = True
        '
        'chkExportResident
        '
        Me.chkExportResident.AutoSize = True
        Me.chkExportResident.Location = New System.Drawing.Point(30, 26)
        Me.chkExportResident.Name = "chkExportResident"
        Me.chkExportResident.Size = New System.Drawing.Size(214, 16)
        Me.chkExportResident.TabIndex = 8
        Me.chkExportResident.Text = "常駐プラグイン設定をエクスポートする(&R)"
        Me.chkExportResident.UseVisualStyleBackColor = True
        '
        'btnAllCheck
        '
        Me.btnAllCheck.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAllCheck.Location = New System.Drawing.Point(451, 41)
        Me.btnAllCheck.Name = "btnAllCheck"
        Me.btnAllCheck.Size = New System.Drawing.Size(86, 23)
        Me.btnAllCheck.TabIndex = 6
        Me.btnAllCheck.Text = "全チェック(&C)"
        Me.btnAllCheck.UseVisualStyleBackColor = True
        '
        'btnAllCheckout
        '
        Me.btnAllCheckout.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAllCheckout.Location = New System.Drawing.Point(543, 41)
        Me.btnAllCheckout.Name = "btnAllCheckout"
        Me.btnAllCheckout.Size = New System.Drawing.Size(106, 23)
        Me.btnAllCheckout.TabIndex = 7
        Me.btnAllCheckout.Text = "全チェック解除(&O)"
        Me.btnAllCheckout.UseVisualStyleBackColor = True
        '
        'lblExportKey
        '
        Me.lblExportKey.AutoSize = True
        Me.lblExportKey.Location = New System.Drawing.Point(58, 52)
        Me.lblExportKey.Name = "lblExportKey"
        Me.lblExportKey.Size = New System.Drawing.Size(113, 12)
        Me.lblExportKey.TabIndex = 4
        Me.lblExportKey.Text = "エクスポートするキー(&E)"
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
        lviWork1.StateImageIndex = 0
        lviWork2.StateImageIndex = 0
        lviWork3.StateImageIndex = 0
        Me.lvwOneTouch.Items.AddRange(New System.Windows.Forms.ListViewItem() {lviWork1, lviWork2, lviWork3})
        Me.lvwOneTouch.LabelWrap = False
        Me.lvwOneTouch.Location = New System.Drawing.Point(60, 69)
        Me.lvwOneTouch.MultiSelect = False
        Me.lvwOneTouch.Name = "lvwOneTouch"
        Me.lvwOneTouch.OwnerDraw = True
        Me.lvwOneTouch.ShowItemToolTips = True
        Me.lvwOneTouch.Size = New System.Drawing.Size(589, 191)
        Me.lvwOneTouch.TabIndex = 5
        Me.lvwOneTouch.UseCompatibleStateImageBehavior = False
        Me.lvwOneTouch.View = System.Windows.Forms.View.Details
        '
        'ExportColumn
        '
        Me.ExportColumn.Text = "出力"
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
        'pnlExportKey
        '
        Me.pnlExportKey.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlExportKey.Controls.Add(Me.lblExportItem)
        Me.pnlExportKey.Controls.Add(Me.lblExportItemLine)
        Me.pnlExportKey.Controls.Add(Me.lvwOneTouch)
        Me.pnlExportKey.Controls.Add(Me.chkExportKey)
        Me.pnlExportKey.Controls.Add(Me.lblExportKey)
        Me.pnlExportKey.Controls.Add(Me.btnAllCheck)
        Me.pnlExportKey.Controls.Add(Me.btnAllCheckout)
        Me.pnlExportKey.Location = New System.Drawing.Point(0, 56)
        Me.pnlExportKey.Name = "pnlExportKey"
        Me.pnlExportKey.Size = New System.Drawing.Size(673, 272)
        Me.pnlExportKey.TabIndex = 18
        Me.pnlExportKey.Visible = False
        '
        'pnlExportResident
        '
        Me.pnlExportResident.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlExportResident.Controls.Add(Me.lvwResident)
        Me.pnlExportResident.Controls.Add(Me.lblExportResident)
        Me.pnlExportResident.Controls.Add(Me.btnAllCheckResident)
        Me.pnlExportResident.Controls.Add(Me.btnAllCheckoutResident)
        Me.pnlExportResident.Controls.Add(Me.lblExportItemResident)
        Me.pnlExportResident.Controls.Add(Me.lblExportItemResidentLine)
        Me.pnlExportResident.Controls.Add(Me.chkExportResident)
        Me.pnlExportResident.Location = New System.Drawing.Point(0, 56)
        Me.pnlExportResident.Name = "pnlExportResident"
        Me.pnlExportResident.Size = New System.Drawing.Size(673, 272)
        Me.pnlExportResident.TabIndex = 19
        Me.pnlExportResident.Visible = False
        '
        'lvwResident
        '
        Me.lvwResident.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvwResident.CheckBoxes = True
        Me.lvwResident.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ResidentExportColumn, Me.ResidentNameColumn})
        Me.lvwResident.Font = New System.Drawing.Font("MS UI Gothic", 10.5!)
        Me.lvwResident.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lvwResident.FullRowSelect = True
        Me.lvwResident.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        lviWork4.StateImageIndex = 0
        lviWork5.StateImageIndex = 0
        lviWork6.StateImageIndex = 0
        Me.lvwResident.Items.AddRange(New System.Windows.Forms.ListViewItem() {lviWork4, lviWork5, lviWork6})
        Me.lvwResident.LabelWrap = False
        Me.lvwResident.Location = New System.Drawing.Point(60, 69)
        Me.lvwResident.MultiSelect = False
        Me.lvwResident.Name = "lvwResident"
        Me.lvwResident.OwnerDraw = True
        Me.lvwResident.ShowItemToolTips = True
        Me.lvwResident.Size = New System.Drawing.Size(589, 191)
        Me.lvwResident.TabIndex = 10
        Me.lvwResident.UseCompatibleStateImageBehavior = False
        Me.lvwResident.View = System.Windows.Forms.View.Details
        '
        'ResidentExportColumn
        '
        Me.ResidentExportColumn.Text = "出力"
        Me.ResidentExportColumn.Width = 40
        '
        'ResidentNameColumn
        '
        Me.ResidentNameColumn.Text = "プラグイン"
        Me.ResidentNameColumn.Width = 269
        '
        'lblExportResident
        '
        Me.lblExportResident.AutoSize = True
        Me.lblExportResident.Location = New System.Drawing.Point(58, 52)
        Me.lblExportResident.Name = "lblExportResident"
        Me.lblExportResident.Size = New System.Drawing.Size(137, 12)
        Me.lblExportResident.TabIndex = 9
        Me.lblExportResident.Text = "エクスポートするプラグイン(&E)"
        '
        'btnAllCheckResident
        '
        Me.btnAllCheckResident.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAllCheckResident.Location = New System.Drawing.Point(451, 41)
        Me.btnAllCheckResident.Name = "btnAllCheckResident"
        Me.btnAllCheckResident.Size = New System.Drawing.Size(86, 23)
        Me.btnAllCheckResident.TabIndex = 11
        Me.btnAllCheckResident.Text = "全チェック(&C)"
        Me.btnAllCheckResident.UseVisualStyleBackColor = True
        '
        'btnAllCheckoutResident
        '
        Me.btnAllCheckoutResident.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAllCheckoutResident.Location = New System.Drawing.Point(543, 41)
        Me.btnAllCheckoutResident.Name = "btnAllCheckoutResident"
        Me.btnAllCheckoutResident.Size = New System.Drawing.Size(106, 23)
        Me.btnAllCheckoutResident.TabIndex = 12
        Me.btnAllCheckoutResident.Text = "全チェック解除(&O)"
        Me.btnAllCheckoutResident.UseVisualStyleBackColor = True
        '
        'lblExportItemResident
        '
        Me.lblExportItemResident.AutoSize = True
        Me.lblExportItemResident.Location = New System.Drawing.Point(20, 0)
        Me.lblExportItemResident.Name = "lblExportItemResident"
        Me.lblExportItemResident.Size = New System.Drawing.Size(102, 12)
        Me.lblExportItemResident.TabIndex = 3
        Me.lblExportItemResident.Text = "エクスポートする項目"
        '
        'lblExportItemResidentLine
        '
        Me.lblExportItemResidentLine.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblExportItemResidentLine.BackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer))
        Me.lblExportItemResidentLine.Location = New System.Drawing.Point(128, 6)
        Me.lblExportItemResidentLine.Name = "lblExportItemResidentLine"
        Me.lblExportItemResidentLine.Size = New System.Drawing.Size(526, 1)
        Me.lblExportItemResidentLine.TabIndex = 4
        '
        'pnlExportFile
        '
        Me.pnlExportFile.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlExportFile.Controls.Add(Me.lblExportFile)
        Me.pnlExportFile.Controls.Add(Me.lblPath)
        Me.pnlExportFile.Controls.Add(Me.txtPath)
        Me.pnlExportFile.Controls.Add(Me.btnReference)
        Me.pnlExportFile.Controls.Add(Me.lblExportFileLine)
        Me.pnlExportFile.Location = New System.Drawing.Point(0, 56)
        Me.pnlExportFile.Name = "pnlExportFile"
        Me.pnlExportFile.Size = New System.Drawing.Size(673, 62)
        Me.pnlExportFile.TabIndex = 20
        Me.pnlExportFile.Visible = False
        '
        'pnlExportBar
        '
        Me.pnlExportBar.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlExportBar.Controls.Add(Me.picBarPreview)
        Me.pnlExportBar.Controls.Add(Me.lvwBar)
        Me.pnlExportBar.Controls.Add(Me.lblExportBar)
        Me.pnlExportBar.Controls.Add(Me.btnAllCheckBar)
        Me.pnlExportBar.Controls.Add(Me.btnAllCheckoutBar)
        Me.pnlExportBar.Controls.Add(Me.lblExportItemBar)
        Me.pnlExportBar.Controls.Add(Me.lblExportItemBarLine)
        Me.pnlExportBar.Controls.Add(Me.chkExportBar)
        Me.pnlExportBar.Location = New System.Drawing.Point(0, 56)
        Me.pnlExportBar.Name = "pnlExportBar"
        Me.pnlExportBar.Size = New System.Drawing.Size(673, 272)
        Me.pnlExportBar.TabIndex = 21
        Me.pnlExportBar.Visible = False
        '
        'picBarPreview
        '
        Me.picBarPreview.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.picBarPreview.Location = New System.Drawing.Point(301, 69)
        Me.picBarPreview.Name = "picBarPreview"
        Me.picBarPreview.Size = New System.Drawing.Size(348, 191)
        Me.picBarPreview.TabIndex = 13
        Me.picBarPreview.TabStop = False
        '
        'lvwBar
        '
        Me.lvwBar.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lvwBar.CheckBoxes = True
        Me.lvwBar.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.BarExportColumn, Me.BarNameColumn})
        Me.lvwBar.Font = New System.Drawing.Font("MS UI Gothic", 10.5!)
        Me.lvwBar.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lvwBar.FullRowSelect = True
        Me.lvwBar.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        lviWork7.StateImageIndex = 0
        lviWork8.StateImageIndex = 0
        lviWork9.StateImageIndex = 0
        Me.lvwBar.Items.AddRange(New System.Windows.Forms.ListViewItem() {lviWork7, lviWork8, lviWork9})
        Me.lvwBar.LabelWrap = False
        Me.lvwBar.Location = New System.Drawing.Point(60, 69)
        Me.lvwBar.MultiSelect = False
        Me.lvwBar.Name = "lvwBar"
        Me.lvwBar.OwnerDraw = True
        Me.lvwBar.ShowItemToolTips = True
        Me.lvwBar.Size = New System.Drawing.Size(231, 191)
        Me.lvwBar.TabIndex = 10
        Me.lvwBar.UseCompatibleStateImageBehavior = False
        Me.lvwBar.View = System.Windows.Forms.View.Details
        '
        'BarExportColumn
        '
        Me.BarExportColumn.Text = "出力"
        Me.BarExportColumn.Width = 40
        '
        'BarNameColumn
        '
        Me.BarNameColumn.Text = "ワンタッチ バー"
        Me.BarNameColumn.Width = 170
        '
        'lblExportBar
        '
        Me.lblExportBar.AutoSize = True
        Me.lblExportBar.Location = New System.Drawing.Point(58, 52)
        Me.lblExportBar.Name = "lblExportBar"
        Me.lblExportBar.Size = New System.Drawing.Size(159, 12)
        Me.lblExportBar.TabIndex = 9
        Me.lblExportBar.Text = "エクスポートするワンタッチ バー(&E)"
        '
        'btnAllCheckBar
        '
        Me.btnAllCheckBar.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAllCheckBar.Location = New System.Drawing.Point(451, 41)
        Me.btnAllCheckBar.Name = "btnAllCheckBar"
        Me.btnAllCheckBar.Size = New System.Drawing.Size(86, 23)
        Me.btnAllCheckBar.TabIndex = 11
        Me.btnAllCheckBar.Text = "全チェック(&C)"
        Me.btnAllCheckBar.UseVisualStyleBackColor = True
        '
        'btnAllCheckoutBar
        '
        Me.btnAllCheckoutBar.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAllCheckoutBar.Location = New System.Drawing.Point(543, 41)
        Me.btnAllCheckoutBar.Name = "btnAllCheckoutBar"
        Me.btnAllCheckoutBar.Size = New System.Drawing.Size(106, 23)
        Me.btnAllCheckoutBar.TabIndex = 12
        Me.btnAllCheckoutBar.Text = "全チェック解除(&O)"
        Me.btnAllCheckoutBar.UseVisualStyleBackColor = True
        '
        'lblExportItemBar
        '
        Me.lblExportItemBar.AutoSize = True
        Me.lblExportItemBar.Location = New System.Drawing.Point(20, 0)
        Me.lblExportItemBar.Name = "lblExportItemBar"
        Me.lblExportItemBar.Size = New System.Drawing.Size(102, 12)
        Me.lblExportItemBar.TabIndex = 3
        Me.lblExportItemBar.Text = "エクスポートする項目"
        '
        'lblExportItemBarLine
        '
        Me.lblExportItemBarLine.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblExportItemBarLine.BackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer))
        Me.lblExportItemBarLine.Location = New System.Drawing.Point(128, 6)
        Me.lblExportItemBarLine.Name = "lblExportItemBarLine"
        Me.lblExportItemBarLine.Size = New System.Drawing.Size(526, 1)
        Me.lblExportItemBarLine.TabIndex = 4
        '
        'chkExportBar
        '
        Me.chkExportBar.AutoSize = True
        Me.chkExportBar.Location = New System.Drawing.Point(30, 26)
        Me.chkExportBar.Name = "chkExportBar"
        Me.chkExportBar.Size = New System.Drawing.Size(188, 16)
        Me.chkExportBar.TabIndex = 8
        Me.chkExportBar.Text = "ワンタッチ バーをエクスポートする(&O)"
        Me.chkExportBar.UseVisualStyleBackColor = True
        '
        'ExportForm
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(673, 418)
        Me.Controls.Add(Me.pnlExportFile)
        Me.Controls.Add(Me.pnlExportResident)
        Me.Controls.Add(Me.pnlExportKey)
        Me.Controls.Add(Me.lblError)
        Me.Controls.Add(Me.lblMainMessage)
        Me.Controls.Add(Me.lblFormLine)
        Me.Controls.Add(Me.pnlBottom)
        Me.Controls.Add(Me.pnlExportBar)
        Me.MinimizeBox = False
        Me.Name = "ExportForm"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "設定のエクスポート"
        Me.pnlBottom.ResumeLayout(False)
        Me.pnlExportKey.ResumeLayout(False)
        Me.pnlExportKey.PerformLayout()
        Me.pnlExportResident.ResumeLayout(False)
        Me.pnlExportResident.PerformLayout()
        Me.pnlExportFile.ResumeLayout(False)
        Me.pnlExportFile.PerformLayout()
        Me.pnlExportBar.ResumeLayout(False)
        Me.pnlExportBar.PerformLayout()
        CType(Me.picBarPreview, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblFormLine As System.Windows.Forms.Label
    Friend WithEvents pnlBottom As System.Windows.Forms.Panel
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents lblError As System.Windows.Forms.Label
    Friend WithEvents btnReference As System.Windows.Forms.Button
    Friend WithEvents txtPath As System.Windows.Forms.TextBox
    Friend WithEvents lblPath As System.Windows.Forms.Label
    Friend WithEvents lblExportFileLine As System.Windows.Forms.Label
    Friend WithEvents lblExportFile As System.Windows.Forms.Label
    Friend WithEvents lblExportItemLine As System.Windows.Forms.Label
    Friend WithEvents lblExportItem As System.Windows.Forms.Label
    Friend WithEvents lblMainMessage As System.Windows.Forms.Label
    Friend WithEvents chkExportKey As System.Windows.Forms.CheckBox
    Friend WithEvents chkExportResident As System.Windows.Forms.CheckBox
    Friend WithEvents btnAllCheckout As System.Windows.Forms.Button
    Friend WithEvents lblExportKey As System.Windows.Forms.Label
    Friend WithEvents lvwOneTouch As System.Windows.Forms.ListView
    Friend WithEvents KeyColumn As System.Windows.Forms.ColumnHeader
    Friend WithEvents CommandColumn As System.Windows.Forms.ColumnHeader
    Friend WithEvents HotKeyColumn As System.Windows.Forms.ColumnHeader
    Friend WithEvents btnAllCheck As System.Windows.Forms.Button
    Friend WithEvents ExportColumn As System.Windows.Forms.ColumnHeader
    Friend WithEvents pnlExportKey As System.Windows.Forms.Panel
    Friend WithEvents pnlExportResident As System.Windows.Forms.Panel
    Friend WithEvents lblExportItemResident As System.Windows.Forms.Label
    Friend WithEvents lblExportItemResidentLine As System.Windows.Forms.Label
    Friend WithEvents lvwResident As System.Windows.Forms.ListView
    Friend WithEvents ResidentExportColumn As System.Windows.Forms.ColumnHeader
    Friend WithEvents ResidentNameColumn As System.Windows.Forms.ColumnHeader
    Friend WithEvents lblExportResident As System.Windows.Forms.Label
    Friend WithEvents btnAllCheckResident As System.Windows.Forms.Button
    Friend WithEvents btnAllCheckoutResident As System.Windows.Forms.Button
    Friend WithEvents pnlExportFile As System.Windows.Forms.Panel
    Friend WithEvents btnNext As System.Windows.Forms.Button
    Friend WithEvents btnPrev As System.Windows.Forms.Button
    Friend WithEvents pnlExportBar As System.Windows.Forms.Panel
    Friend WithEvents lvwBar As System.Windows.Forms.ListView
    Friend WithEvents BarExportColumn As System.Windows.Forms.ColumnHeader
    Friend WithEvents BarNameColumn As System.Windows.Forms.ColumnHeader
    Friend WithEvents lblExportBar As System.Windows.Forms.Label
    Friend WithEvents btnAllCheckBar As System.Windows.Forms.Button
    Friend WithEvents btnAllCheckoutBar As System.Windows.Forms.Button
    Friend WithEvents lblExportItemBar As System.Windows.Forms.Label
    Friend WithEvents lblExportItemBarLine As System.Windows.Forms.Label
    Friend WithEvents chkExportBar As System.Windows.Forms.CheckBox
    Friend WithEvents picBarPreview As System.Windows.Forms.PictureBox
End Class
