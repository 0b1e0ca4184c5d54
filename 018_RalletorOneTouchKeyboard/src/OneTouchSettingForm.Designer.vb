<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class OneTouchSettingForm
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
        Dim lvdItem2 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem(New String() {"右 ControlKey", "はいど", "Control + Shift + Alt + BackSpace"}, -1)
        Dim lvdItem3 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("2")
        Dim lvdItem4 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("3")
        Me.OneTouchMenuStrip = New System.Windows.Forms.MenuStrip()
        Me.ファイルToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.設定のインポートToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.設定のエクスポートToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator()
        Me.閉じるToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.表示ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ワンタッチキーボードToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.キーボードToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ローマ字入力ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.かな入力ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.プラグインToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.プラグインの管理ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ツールTToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.スタートアップに登録ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ヘルプHToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.WebサイトToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.コマンドの機能紹介FToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.オンラインヘルプToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnKeyAdd = New System.Windows.Forms.Button()
        Me.lvwOneTouch = New System.Windows.Forms.ListView()
        Me.KeyColumn = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.CommandColumn = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.HotKeyColumn = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.lblFormLine = New System.Windows.Forms.Label()
        Me.pnlBottom = New System.Windows.Forms.Panel()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.btnKeyEdit = New System.Windows.Forms.Button()
        Me.btnKeyDelete = New System.Windows.Forms.Button()
        Me.lblOneTouch = New System.Windows.Forms.Label()
        Me.lblMainMessage = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblHotKey = New System.Windows.Forms.Label()
        Me.lblHotKeySub = New System.Windows.Forms.Label()
        Me.btnHotKeyRegist = New System.Windows.Forms.Button()
        Me.btnHotKeyUnregist = New System.Windows.Forms.Button()
        Me.lblOneTouchHeader = New System.Windows.Forms.Label()
        Me.lblOneTouchLine = New System.Windows.Forms.Label()
        Me.lblKeyboardLine = New System.Windows.Forms.Label()
        Me.lblKeyboardHeader = New System.Windows.Forms.Label()
        Me.lblHotKeyError = New System.Windows.Forms.Label()
        Me.btnShortcut = New System.Windows.Forms.Button()
        Me.cmbHotKey = New Ralletor.OneTouchKeyboard.HotComboBox()
        Me.OneTouchMenuStrip.SuspendLayout()
        Me.pnlBottom.SuspendLayout()
        Me.SuspendLayout()
        '
        'OneTouchMenuStrip
        '
        Me.OneTouchMenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ファイルToolStripMenuItem, Me.表示ToolStripMenuItem, Me.プラグインToolStripMenuItem, Me.ツールTToolStripMenuItem, Me.ヘルプHToolStripMenuItem})
        Me.OneTouchMenuStrip.Location = New System.Drawing.Point(0, 0)
        Me.OneTouchMenuStrip.Name = "OneTouchMenuStrip"
        Me.OneTouchMenuStrip.Size = New System.Drawing.Size(651, 26)
        Me.OneTouchMenuStrip.TabIndex = 0
        Me.OneTouchMenuStrip.Text = "MenuStrip1"
        '
        'ファイルToolStripMenuItem
        '
        Me.ファイルToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.設定のインポートToolStripMenuItem, Me.設定のエクスポートToolStripMenuItem, Me.ToolStripMenuItem2, Me.閉じるToolStripMenuItem})
        Me.ファイルToolStripMenuItem.Name = "ファイルToolStripMenuItem"
        Me.ファイルToolStripMenuItem.Size = New System.Drawing.Size(85, 22)
        Me.ファイルToolStripMenuItem.Text = "ファイル(&F)"
        '
        '設定のインポートToolStripMenuItem
        '
        Me.設定のインポートToolStripMenuItem.Name = "設定のインポートToolStripMenuItem"
        Me.設定のインポートToolStripMenuItem.Size = New System.Drawing.Size(213, 22)
        Me.設定のインポートToolStripMenuItem.Text = "設定のインポート(&I)..."
        '
        '設定のエクスポートToolStripMenuItem
        '
        Me.設定のエクスポートToolStripMenuItem.Name = "設定のエクスポートToolStripMenuItem"
        Me.設定のエクスポートToolStripMenuItem.Size = New System.Drawing.Size(213, 22)
        Me.設定のエクスポートToolStripMenuItem.Text = "設定のエクスポート(&E)..."
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(210, 6)
        '
        '閉じるToolStripMenuItem
        '
        Me.閉じるToolStripMenuItem.Name = "閉じるToolStripMenuItem"
        Me.閉じるToolStripMenuItem.Size = New System.Drawing.Size(213, 22)
        Me.閉じるToolStripMenuItem.Text = "閉じる(&C)"
        '
        '表示ToolStripMenuItem
        '
        Me.表示ToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ワンタッチキーボードToolStripMenuItem, Me.キーボードToolStripMenuItem})
        Me.表示ToolStripMenuItem.Name = "表示ToolStripMenuItem"
        Me.表示ToolStripMenuItem.Size = New System.Drawing.Size(62, 22)
        Me.表示ToolStripMenuItem.Text = "表示(&V)"
        '
        'ワンタッチキーボードToolStripMenuItem
        '
        Me.ワンタッチキーボードToolStripMenuItem.Image = Global.Ralletor.OneTouchKeyboard.My.Resources.Resources.KeyboardIcon
        Me.ワンタッチキーボードToolStripMenuItem.Name = "ワンタッチキーボードToolStripMenuItem"
        Me.ワンタッチキーボードToolStripMenuItem.Size = New System.Drawing.Size(219, 22)
        Me.ワンタッチキーボードToolStripMenuItem.Text = "ワンタッチ キーボード(&O)"
        '
        'キーボードToolStripMenuItem
        '
        Me.キーボードToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ローマ字入力ToolStripMenuItem, Me.かな入力ToolStripMenuItem})
        Me.キーボードToolStripMenuItem.Name = "キーボードToolStripMenuItem"
        Me.キーボードToolStripMenuItem.Size = New System.Drawing.Size(219, 22)
        Me.キーボードToolStripMenuItem.Text = "キー(&K)"
        '
        'ローマ字入力ToolStripMenuItem
        '
        Me.ローマ字入力ToolStripMenuItem.Name = "ローマ字入力ToolStripMenuItem"
        Me.ローマ字入力ToolStripMenuItem.Size = New System.Drawing.Size(166, 22)
        Me.ローマ字入力ToolStripMenuItem.Text = "ローマ字表記(&R)"
        '
        'かな入力ToolStripMenuItem
        '
        Me.かな入力ToolStripMenuItem.Name = "かな入力ToolStripMenuItem"
        Me.かな入力ToolStripMenuItem.Size = New System.Drawing.Size(166, 22)
        Me.かな入力ToolStripMenuItem.Text = "かな表記(&K)"
        '
        'プラグインToolStripMenuItem
        '
        Me.プラグインToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.プラグインの管理ToolStripMenuItem})
        Me.プラグインToolStripMenuItem.Name = "プラグインToolStripMenuItem"
        Me.プラグインToolStripMenuItem.Size = New System.Drawing.Size(97, 22)
        Me.プラグインToolStripMenuItem.Text = "プラグイン(&P)"
        '
        'プラグインの管理ToolStripMenuItem
        '
        Me.プラグインの管理ToolStripMenuItem.Image = Global.Ralletor.OneTouchKeyboard.My.Resources.Resources.Plugin
        Me.プラグインの管理ToolStripMenuItem.Name = "プラグインの管理ToolStripMenuItem"
        Me.プラグインの管理ToolStripMenuItem.Size = New System.Drawing.Size(189, 22)
        Me.プラグインの管理ToolStripMenuItem.Text = "プラグインの管理(&P)"
        '
        'ツールTToolStripMenuItem
        '
        Me.ツールTToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.スタートアップに登録ToolStripMenuItem})
        Me.ツールTToolStripMenuItem.Name = "ツールTToolStripMenuItem"
        Me.ツールTToolStripMenuItem.Size = New System.Drawing.Size(74, 22)
        Me.ツールTToolStripMenuItem.Text = "ツール(&T)"
        '
        'スタートアップに登録ToolStripMenuItem
        '
        Me.スタートアップに登録ToolStripMenuItem.Name = "スタートアップに登録ToolStripMenuItem"
        Me.スタートアップに登録ToolStripMenuItem.Size = New System.Drawing.Size(386, 22)
        Me.スタートアップに登録ToolStripMenuItem.Text = "Windows 起動時にワンタッチ キーボードを開始する(&W)"
        '
        'ヘルプHToolStripMenuItem
        '
        Me.ヘルプHToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.WebサイトToolStripMenuItem, Me.コマンドの機能紹介FToolStripMenuItem, Me.オンラインヘルプToolStripMenuItem})
        Me.ヘルプHToolStripMenuItem.Name = "ヘルプHToolStripMenuItem"
        Me.ヘルプHToolStripMenuItem.Size = New System.Drawing.Size(75, 22)
        Me.ヘルプHToolStripMenuItem.Text = "ヘルプ(&H)"
        '
        'WebサイトToolStripMenuItem
        '
        Me.WebサイトToolStripMenuItem.Name = "WebサイトToolStripMenuItem"
        Me.WebサイトToolStripMenuItem.Size = New System.Drawing.Size(201, 22)
        Me.WebサイトToolStripMenuItem.Text = "Web サイト(&S)"
        '
        'コマンドの機能紹介FToolStripMenuItem
        '
        Me.コマンドの機能紹介FToolStripMenuItem.Name = "コマンドの機能紹介FToolStripMenuItem"
        Me.コマンドの機能紹介FToolStripMenuItem.Size = New System.Drawing.Size(201, 22)
        Me.コマンドの機能紹介FToolStripMenuItem.Text = "コマンドの機能紹介(&F)"
        '
        'オンラインヘルプToolStripMenuItem
        '
        Me.オンラインヘルプToolStripMenuItem.Image = Global.Ralletor.OneTouchKeyboard.My.Resources.Resources.Help
        Me.オンラインヘルプToolStripMenuItem.Name = "オンラインヘルプToolStripMenuItem"
        Me.オンラインヘルプToolStripMenuItem.Size = New System.Drawing.Size(201, 22)
        Me.オンラインヘルプToolStripMenuItem.Text = "オンライン ヘルプ(&H)"
        '
        'btnKeyAdd
        '
        Me.btnKeyAdd.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnKeyAdd.Location = New System.Drawing.Point(351, 352)
        Me.btnKeyAdd.Name = "btnKeyAdd"
        Me.btnKeyAdd.Size = New System.Drawing.Size(86, 23)
        Me.btnKeyAdd.TabIndex = 8
        Me.btnKeyAdd.Text = "追加(&A)..."
        Me.btnKeyAdd.UseVisualStyleBackColor = True
        '
        'lvwOneTouch
        '
        Me.lvwOneTouch.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvwOneTouch.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.KeyColumn, Me.CommandColumn, Me.HotKeyColumn})
        Me.lvwOneTouch.Font = New System.Drawing.Font("MS UI Gothic", 10.5!)
        Me.lvwOneTouch.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lvwOneTouch.FullRowSelect = True
        Me.lvwOneTouch.HideSelection = False
        Me.lvwOneTouch.Items.AddRange(New System.Windows.Forms.ListViewItem() {lvdItem2, lvdItem3, lvdItem4})
        Me.lvwOneTouch.LabelWrap = False
        Me.lvwOneTouch.Location = New System.Drawing.Point(32, 153)
        Me.lvwOneTouch.Name = "lvwOneTouch"
        Me.lvwOneTouch.OwnerDraw = True
        Me.lvwOneTouch.ShowItemToolTips = True
        Me.lvwOneTouch.Size = New System.Drawing.Size(589, 191)
        Me.lvwOneTouch.TabIndex = 6
        Me.lvwOneTouch.UseCompatibleStateImageBehavior = False
        Me.lvwOneTouch.View = System.Windows.Forms.View.Details
        '
        'KeyColumn
        '
        Me.KeyColumn.Text = "キー"
        Me.KeyColumn.Width = 87
        '
        'CommandColumn
        '
        Me.CommandColumn.Text = "コマンド"
        Me.CommandColumn.Width = 287
        '
        'HotKeyColumn
        '
        Me.HotKeyColumn.Text = "ホットキー"
        Me.HotKeyColumn.Width = 192
        '
        'lblFormLine
        '
        Me.lblFormLine.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(223, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.lblFormLine.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lblFormLine.Location = New System.Drawing.Point(0, 490)
        Me.lblFormLine.Name = "lblFormLine"
        Me.lblFormLine.Size = New System.Drawing.Size(651, 1)
        Me.lblFormLine.TabIndex = 19
        '
        'pnlBottom
        '
        Me.pnlBottom.BackColor = System.Drawing.SystemColors.Control
        Me.pnlBottom.Controls.Add(Me.btnClose)
        Me.pnlBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlBottom.Location = New System.Drawing.Point(0, 491)
        Me.pnlBottom.Name = "pnlBottom"
        Me.pnlBottom.Size = New System.Drawing.Size(651, 53)
        Me.pnlBottom.TabIndex = 20
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.Location = New System.Drawing.Point(546, 11)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(86, 30)
        Me.btnClose.TabIndex = 0
        Me.btnClose.Text = "閉じる"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'btnKeyEdit
        '
        Me.btnKeyEdit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnKeyEdit.Enabled = False
        Me.btnKeyEdit.Location = New System.Drawing.Point(443, 352)
        Me.btnKeyEdit.Name = "btnKeyEdit"
        Me.btnKeyEdit.Size = New System.Drawing.Size(86, 23)
        Me.btnKeyEdit.TabIndex = 9
        Me.btnKeyEdit.Text = "編集(&E)..."
        Me.btnKeyEdit.UseVisualStyleBackColor = True
        '
        'btnKeyDelete
        '
        Me.btnKeyDelete.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnKeyDelete.Enabled = False
        Me.btnKeyDelete.Location = New System.Drawing.Point(535, 352)
        Me.btnKeyDelete.Name = "btnKeyDelete"
        Me.btnKeyDelete.Size = New System.Drawing.Size(86, 23)
        Me.btnKeyDelete.TabIndex = 10
        Me.btnKeyDelete.Text = "削除(&D)..."
        Me.btnKeyDelete.UseVisualStyleBackColor = True
        '
        'lblOneTouch
        '
        Me.lblOneTouch.AutoSize = True
        Me.lblOneTouch.Location = New System.Drawing.Point(30, 136)
        Me.lblOneTouch.Name = "lblOneTouch"
        Me.lblOneTouch.Size = New System.Drawing.Size(89, 12)
        Me.lblOneTouch.TabIndex = 5
        Me.lblOneTouch.Text = "ワンタッチ キー(&O):"
        '
        'lblMainMessage
        '
        Me.lblMainMessage.AutoSize = True
        Me.lblMainMessage.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblMainMessage.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.lblMainMessage.Location = New System.Drawing.Point(20, 46)
        Me.lblMainMessage.Name = "lblMainMessage"
        Me.lblMainMessage.Size = New System.Drawing.Size(208, 16)
        Me.lblMainMessage.TabIndex = 1
        Me.lblMainMessage.Text = "ワンタッチ 入力の設定をします。"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(21, 76)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(379, 12)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "ワンタッチ キーボード画面で、登録したキーを入力するとコマンドが実行されます。"
        '
        'lblHotKey
        '
        Me.lblHotKey.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblHotKey.AutoSize = True
        Me.lblHotKey.Location = New System.Drawing.Point(30, 427)
        Me.lblHotKey.Name = "lblHotKey"
        Me.lblHotKey.Size = New System.Drawing.Size(68, 12)
        Me.lblHotKey.TabIndex = 13
        Me.lblHotKey.Text = "ホットキー(&H):"
        '
        'lblHotKeySub
        '
        Me.lblHotKeySub.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblHotKeySub.AutoSize = True
        Me.lblHotKeySub.Location = New System.Drawing.Point(129, 449)
        Me.lblHotKeySub.Name = "lblHotKeySub"
        Me.lblHotKeySub.Size = New System.Drawing.Size(169, 12)
        Me.lblHotKeySub.TabIndex = 17
        Me.lblHotKeySub.Text = "ワンタッチ キーボードを表示します。"
        '
        'btnHotKeyRegist
        '
        Me.btnHotKeyRegist.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnHotKeyRegist.Enabled = False
        Me.btnHotKeyRegist.Location = New System.Drawing.Point(351, 422)
        Me.btnHotKeyRegist.Name = "btnHotKeyRegist"
        Me.btnHotKeyRegist.Size = New System.Drawing.Size(86, 23)
        Me.btnHotKeyRegist.TabIndex = 15
        Me.btnHotKeyRegist.Text = "登録(&R)"
        Me.btnHotKeyRegist.UseVisualStyleBackColor = True
        '
        'btnHotKeyUnregist
        '
        Me.btnHotKeyUnregist.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnHotKeyUnregist.Location = New System.Drawing.Point(443, 422)
        Me.btnHotKeyUnregist.Name = "btnHotKeyUnregist"
        Me.btnHotKeyUnregist.Size = New System.Drawing.Size(86, 23)
        Me.btnHotKeyUnregist.TabIndex = 16
        Me.btnHotKeyUnregist.Text = "解除(&U)"
        Me.btnHotKeyUnregist.UseVisualStyleBackColor = True
        '
        'lblOneTouchHeader
        '
        Me.lblOneTouchHeader.AutoSize = True
        Me.lblOneTouchHeader.Location = New System.Drawing.Point(21, 106)
        Me.lblOneTouchHeader.Name = "lblOneTouchHeader"
        Me.lblOneTouchHeader.Size = New System.Drawing.Size(71, 12)
        Me.lblOneTouchHeader.TabIndex = 3
        Me.lblOneTouchHeader.Text = "ワンタッチ キー"
        '
        'lblOneTouchLine
        '
        Me.lblOneTouchLine.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblOneTouchLine.BackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer))
        Me.lblOneTouchLine.Location = New System.Drawing.Point(107, 112)
        Me.lblOneTouchLine.Name = "lblOneTouchLine"
        Me.lblOneTouchLine.Size = New System.Drawing.Size(525, 1)
        Me.lblOneTouchLine.TabIndex = 4
        '
        'lblKeyboardLine
        '
        Me.lblKeyboardLine.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblKeyboardLine.BackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer))
        Me.lblKeyboardLine.Location = New System.Drawing.Point(128, 403)
        Me.lblKeyboardLine.Name = "lblKeyboardLine"
        Me.lblKeyboardLine.Size = New System.Drawing.Size(504, 1)
        Me.lblKeyboardLine.TabIndex = 12
        '
        'lblKeyboardHeader
        '
        Me.lblKeyboardHeader.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblKeyboardHeader.AutoSize = True
        Me.lblKeyboardHeader.Location = New System.Drawing.Point(21, 397)
        Me.lblKeyboardHeader.Name = "lblKeyboardHeader"
        Me.lblKeyboardHeader.Size = New System.Drawing.Size(100, 12)
        Me.lblKeyboardHeader.TabIndex = 11
        Me.lblKeyboardHeader.Text = "ワンタッチ キーボード"
        '
        'lblHotKeyError
        '
        Me.lblHotKeyError.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblHotKeyError.AutoSize = True
        Me.lblHotKeyError.ForeColor = System.Drawing.Color.Red
        Me.lblHotKeyError.Location = New System.Drawing.Point(129, 467)
        Me.lblHotKeyError.Name = "lblHotKeyError"
        Me.lblHotKeyError.Size = New System.Drawing.Size(169, 12)
        Me.lblHotKeyError.TabIndex = 18
        Me.lblHotKeyError.Text = "ワンタッチ キーボードを表示します。"
        '
        'btnShortcut
        '
        Me.btnShortcut.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnShortcut.Enabled = False
        Me.btnShortcut.Location = New System.Drawing.Point(32, 352)
        Me.btnShortcut.Name = "btnShortcut"
        Me.btnShortcut.Size = New System.Drawing.Size(130, 23)
        Me.btnShortcut.TabIndex = 7
        Me.btnShortcut.Text = "ショートカット 作成(&S)..."
        Me.btnShortcut.UseVisualStyleBackColor = True
        '
        'cmbHotKey
        '
        Me.cmbHotKey.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbHotKey.FormattingEnabled = True
        Me.cmbHotKey.HotDoubleKey = System.Windows.Forms.Keys.None
        Me.cmbHotKey.HotKey = System.Windows.Forms.Keys.None
        Me.cmbHotKey.HotKeyWin = False
        Me.cmbHotKey.HotMouseButton = System.Windows.Forms.MouseButtons.None
        Me.cmbHotKey.HotSpot = Ralletor.OneTouchKeyboard.MouseCorner.None
        Me.cmbHotKey.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cmbHotKey.IntegralHeight = False
        Me.cmbHotKey.Items.AddRange(New Object() {"Escape キーを 2 回", "Pause キーを 2 回", "左 Alt キーを 2 回", "左 ControlKey キーを 2 回", "左 ShiftKey キーを 2 回", "右 Alt キーを 2 回", "右 ControlKey キーを 2 回", "右 ShiftKey キーを 2 回", "マウスを画面左上", "マウスを画面右上", "マウスを画面左下", "マウスを画面右下", "マウス拡張ボタン 1", "マウス拡張ボタン 2"})
        Me.cmbHotKey.KeyboardType = Ralletor.OneTouchKeyboard.KeyboardType.Romaji
        Me.cmbHotKey.KeyItems = Nothing
        Me.cmbHotKey.Location = New System.Drawing.Point(128, 424)
        Me.cmbHotKey.MaxDropDownItems = 20
        Me.cmbHotKey.Name = "cmbHotKey"
        Me.cmbHotKey.Size = New System.Drawing.Size(217, 20)
        Me.cmbHotKey.TabIndex = 14
        '
        'OneTouchSettingForm
        '
        Me.AcceptButton = Me.btnClose
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.CancelButton = Me.btnClose
        Me.ClientSize = New System.Drawing.Size(651, 544)
        Me.Controls.Add(Me.cmbHotKey)
        Me.Controls.Add(Me.btnShortcut)
        Me.Controls.Add(Me.lblHotKeyError)
        Me.Controls.Add(Me.lblKeyboardLine)
        Me.Controls.Add(Me.lblKeyboardHeader)
        Me.Controls.Add(Me.lblOneTouchLine)
        Me.Controls.Add(Me.lblOneTouchHeader)
        Me.Controls.Add(Me.btnHotKeyUnregist)
        Me.Controls.Add(Me.btnHotKeyRegist)
        Me.Controls.Add(Me.lblHotKeySub)
        Me.Controls.Add(Me.lblHotKey)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.lblMainMessage)
        Me.Controls.Add(Me.lblOneTouch)
        Me.Controls.Add(Me.btnKeyDelete)
        Me.Controls.Add(Me.btnKeyEdit)
        Me.Controls.Add(Me.lblFormLine)
        Me.Controls.Add(Me.pnlBottom)
        Me.Controls.Add(Me.lvwOneTouch)
        Me.Controls.Add(Me.btnKeyAdd)
        Me.Controls.Add(Me.OneTouchMenuStrip)
        Me.MainMenuStrip = Me.OneTouchMenuStrip
        Me.Name = "OneTouchSettingForm"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "OneTouchSettingForm"
        Me.OneTouchMenuStrip.ResumeLayout(False)
        Me.OneTouchMenuStrip.PerformLayout()
        Me.pnlBottom.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents OneTouchMenuStrip As System.Windows.Forms.MenuStrip
    Friend WithEvents ファイルToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 表示ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 閉じるToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ワンタッチキーボードToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnKeyAdd As System.Windows.Forms.Button
    Friend WithEvents lvwOneTouch As System.Windows.Forms.ListView
    Friend WithEvents lblFormLine As System.Windows.Forms.Label
    Friend WithEvents pnlBottom As System.Windows.Forms.Panel
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents btnKeyEdit As System.Windows.Forms.Button
    Friend WithEvents btnKeyDelete As System.Windows.Forms.Button
    Friend WithEvents lblOneTouch As System.Windows.Forms.Label
    Friend WithEvents KeyColumn As System.Windows.Forms.ColumnHeader
    Friend WithEvents CommandColumn As System.Windows.Forms.ColumnHeader
    Friend WithEvents HotKeyColumn As System.Windows.Forms.ColumnHeader
    Friend WithEvents lblMainMessage As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents キーボードToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ローマ字入力ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents かな入力ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblHotKey As System.Windows.Forms.Label
    Friend WithEvents lblHotKeySub As System.Windows.Forms.Label
    Friend WithEvents 設定のインポートToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 設定のエクスポートToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnHotKeyRegist As System.Windows.Forms.Button
    Friend WithEvents btnHotKeyUnregist As System.Windows.Forms.Button
    Friend WithEvents lblOneTouchHeader As System.Windows.Forms.Label
    Friend WithEvents lblOneTouchLine As System.Windows.Forms.Label
    Friend WithEvents lblKeyboardLine As System.Windows.Forms.Label
    Friend WithEvents lblKeyboardHeader As System.Windows.Forms.Label
    Friend WithEvents lblHotKeyError As System.Windows.Forms.Label
    Friend WithEvents ツールTToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents スタートアップに登録ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents プラグインToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents プラグインの管理ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnShortcut As System.Windows.Forms.Button
    Friend WithEvents cmbHotKey As Ralletor.OneTouchKeyboard.HotComboBox
    Friend WithEvents ヘルプHToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents オンラインヘルプToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents WebサイトToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents コマンドの機能紹介FToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
