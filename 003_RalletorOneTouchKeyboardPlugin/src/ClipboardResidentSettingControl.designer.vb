<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ClipboardResidentSettingControl
    Inherits Ralletor.OneTouchKeyboard.Plugin.ResidentSettingControl

    'Control が Dispose をオーバーライドしてコンポーネントの一覧をクリーンアップします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.HlblDisplay = New System.Windows.Forms.Label()
        Me.HnudMaxItemCount = New System.Windows.Forms.NumericUpDown()
        Me.HlblItemCount = New System.Windows.Forms.Label()
        Me.HchkTextItem = New System.Windows.Forms.CheckBox()
        Me.HchkFileItem = New System.Windows.Forms.CheckBox()
        Me.HchkSave = New System.Windows.Forms.CheckBox()
        Me.HchkCategorySetEdit = New System.Windows.Forms.CheckBox()
        Me.HchkCategorySelection = New System.Windows.Forms.CheckBox()
        Me.HchkCategoryPaste = New System.Windows.Forms.CheckBox()
        Me.lsbCategory = New System.Windows.Forms.ListBox()
        Me.HlblHistoryItem = New System.Windows.Forms.Label()
        Me.HbtnHistoryDelete = New System.Windows.Forms.Button()
        Me.pnlHistory = New System.Windows.Forms.Panel()
        Me.HlblItemCountSub = New System.Windows.Forms.Label()
        Me.HlvwHistoryItem = New Ralletor.OneTouchKeyboard.Plugin.ClipboardPlugin.ListViewEx()
        Me.HistoryItemColumn = New System.Windows.Forms.ColumnHeader()
        Me.HlblSaveLimit = New System.Windows.Forms.Label()
        Me.HlblMainMessage = New System.Windows.Forms.Label()
        Me.pnlSlot = New System.Windows.Forms.Panel()
        Me.SlvwSlotItem = New Ralletor.OneTouchKeyboard.Plugin.ClipboardPlugin.ListViewEx()
        Me.SlotItemColumn = New System.Windows.Forms.ColumnHeader()
        Me.SlblSaveLimit = New System.Windows.Forms.Label()
        Me.SchkSave = New System.Windows.Forms.CheckBox()
        Me.SlblSlotItem = New System.Windows.Forms.Label()
        Me.SbtnSlotDelete = New System.Windows.Forms.Button()
        Me.SlblMainMessage = New System.Windows.Forms.Label()
        Me.tipClipboard = New System.Windows.Forms.ToolTip(Me.components)
        Me.lblScrool = New System.Windows.Forms.Label()
        CType(Me.HnudMaxItemCount, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlHistory.SuspendLayout()
        Me.pnlSlot.SuspendLayout()
        Me.SuspendLayout()
        '
        'HlblDisplay
        '
        Me.HlblDisplay.AutoSize = True
        Me.HlblDisplay.Location = New System.Drawing.Point(0, 36)
        Me.HlblDisplay.Name = "HlblDisplay"
        Me.HlblDisplay.Size = New System.Drawing.Size(142, 12)
        Me.HlblDisplay.TabIndex = 1
        Me.HlblDisplay.Text = "次の項目を履歴に含めます。"
        '
        'HnudMaxItemCount
        '
        Me.HnudMaxItemCount.Location = New System.Drawing.Point(102, 192)
        Me.HnudMaxItemCount.Maximum = New Decimal(New Integer() {49, 0, 0, 0})
        Me.HnudMaxItemCount.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.HnudMaxItemCount.Name = "HnudMaxItemCount"
        Me.HnudMaxItemCount.Size = New System.Drawing.Size(100, 19)
        Me.HnudMaxItemCount.TabIndex = 8
        Me.HnudMaxItemCount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.HnudMaxItemCount.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'HlblItemCount
        '
        Me.HlblItemCount.AutoSize = True
        Me.HlblItemCount.Location = New System.Drawing.Point(0, 194)
        Me.HlblItemCount.Name = "HlblItemCount"
        Me.HlblItemCount.Size = New System.Drawing.Size(96, 12)
        Me.HlblItemCount.TabIndex = 7
        Me.HlblItemCount.Text = "最大表示件数(&M):"
        '
        'HchkTextItem
        '
        Me.HchkTextItem.AutoSize = True
        Me.HchkTextItem.Location = New System.Drawing.Point(15, 59)
        Me.HchkTextItem.Name = "HchkTextItem"
        Me.HchkTextItem.Size = New System.Drawing.Size(120, 16)
        Me.HchkTextItem.TabIndex = 2
        Me.HchkTextItem.Text = "コピーした文字列(&T)"
        Me.HchkTextItem.UseVisualStyleBackColor = True
        '
        'HchkFileItem
        '
        Me.HchkFileItem.AutoSize = True
        Me.HchkFileItem.Location = New System.Drawing.Point(15, 85)
        Me.HchkFileItem.Name = "HchkFileItem"
        Me.HchkFileItem.Size = New System.Drawing.Size(118, 16)
        Me.HchkFileItem.TabIndex = 3
        Me.HchkFileItem.Text = "コピーしたファイル(&F)"
        Me.HchkFileItem.UseVisualStyleBackColor = True
        '
        'HchkSave
        '
        Me.HchkSave.AutoSize = True
        Me.HchkSave.Location = New System.Drawing.Point(1, 254)
        Me.HchkSave.Name = "HchkSave"
        Me.HchkSave.Size = New System.Drawing.Size(115, 16)
        Me.HchkSave.TabIndex = 10
        Me.HchkSave.Text = "履歴を保存する(&S)"
        Me.HchkSave.UseVisualStyleBackColor = True
        '
        'HchkCategorySetEdit
        '
        Me.HchkCategorySetEdit.AutoSize = True
        Me.HchkCategorySetEdit.Location = New System.Drawing.Point(15, 111)
        Me.HchkCategorySetEdit.Name = "HchkCategorySetEdit"
        Me.HchkCategorySetEdit.Size = New System.Drawing.Size(238, 16)
        Me.HchkCategorySetEdit.TabIndex = 4
        Me.HchkCategorySetEdit.Text = "「設定と編集」カテゴリのコマンドからの変更(&E)"
        Me.HchkCategorySetEdit.UseVisualStyleBackColor = True
        '
        'HchkCategorySelection
        '
        Me.HchkCategorySelection.AutoSize = True
        Me.HchkCategorySelection.Location = New System.Drawing.Point(15, 137)
        Me.HchkCategorySelection.Name = "HchkCategorySelection"
        Me.HchkCategorySelection.Size = New System.Drawing.Size(240, 16)
        Me.HchkCategorySelection.TabIndex = 5
        Me.HchkCategorySelection.Text = "「選択範囲を」カテゴリのコマンドからの変更(&R)"
        Me.HchkCategorySelection.UseVisualStyleBackColor = True
        '
        'HchkCategoryPaste
        '
        Me.HchkCategoryPaste.AutoSize = True
        Me.HchkCategoryPaste.Location = New System.Drawing.Point(15, 163)
        Me.HchkCategoryPaste.Name = "HchkCategoryPaste"
        Me.HchkCategoryPaste.Size = New System.Drawing.Size(224, 16)
        Me.HchkCategoryPaste.TabIndex = 6
        Me.HchkCategoryPaste.Text = "「貼り付け」カテゴリのコマンドからの変更(&P)"
        Me.HchkCategoryPaste.UseVisualStyleBackColor = True
        '
        'lsbCategory
        '
        Me.lsbCategory.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.lsbCategory.FormattingEnabled = True
        Me.lsbCategory.ItemHeight = 36
        Me.lsbCategory.Items.AddRange(New Object() {"履歴", "スロット"})
        Me.lsbCategory.Location = New System.Drawing.Point(0, 0)
        Me.lsbCategory.Name = "lsbCategory"
        Me.lsbCategory.Size = New System.Drawing.Size(120, 292)
        Me.lsbCategory.TabIndex = 0
        '
        'HlblHistoryItem
        '
        Me.HlblHistoryItem.AutoSize = True
        Me.HlblHistoryItem.Location = New System.Drawing.Point(271, 36)
        Me.HlblHistoryItem.Name = "HlblHistoryItem"
        Me.HlblHistoryItem.Size = New System.Drawing.Size(69, 12)
        Me.HlblHistoryItem.TabIndex = 12
        Me.HlblHistoryItem.Text = "履歴項目(&L):"
        '
        'HbtnHistoryDelete
        '
        Me.HbtnHistoryDelete.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.HbtnHistoryDelete.Enabled = False
        Me.HbtnHistoryDelete.Location = New System.Drawing.Point(351, 25)
        Me.HbtnHistoryDelete.Name = "HbtnHistoryDelete"
        Me.HbtnHistoryDelete.Size = New System.Drawing.Size(86, 23)
        Me.HbtnHistoryDelete.TabIndex = 13
        Me.HbtnHistoryDelete.Text = "削除(&D)"
        Me.tipClipboard.SetToolTip(Me.HbtnHistoryDelete, "キャンセルはできません。")
        Me.HbtnHistoryDelete.UseVisualStyleBackColor = True
        '
        'pnlHistory
        '
        Me.pnlHistory.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlHistory.Controls.Add(Me.HlblItemCountSub)
        Me.pnlHistory.Controls.Add(Me.HlvwHistoryItem)
        Me.pnlHistory.Controls.Add(Me.HlblSaveLimit)
        Me.pnlHistory.Controls.Add(Me.HlblMainMessage)
        Me.pnlHistory.Controls.Add(Me.HlblHistoryItem)
        Me.pnlHistory.Controls.Add(Me.HbtnHistoryDelete)
        Me.pnlHistory.Controls.Add(Me.HchkCategoryPaste)
        Me.pnlHistory.Controls.Add(Me.HchkCategorySelection)
        Me.pnlHistory.Controls.Add(Me.HlblDisplay)
        Me.pnlHistory.Controls.Add(Me.HchkCategorySetEdit)
        Me.pnlHistory.Controls.Add(Me.HnudMaxItemCount)
        Me.pnlHistory.Controls.Add(Me.HchkSave)
        Me.pnlHistory.Controls.Add(Me.HlblItemCount)
        Me.pnlHistory.Controls.Add(Me.HchkFileItem)
        Me.pnlHistory.Controls.Add(Me.HchkTextItem)
        Me.pnlHistory.Location = New System.Drawing.Point(140, 0)
        Me.pnlHistory.Name = "pnlHistory"
        Me.pnlHistory.Size = New System.Drawing.Size(440, 300)
        Me.pnlHistory.TabIndex = 1
        '
        'HlblItemCountSub
        '
        Me.HlblItemCountSub.AutoSize = True
        Me.HlblItemCountSub.Location = New System.Drawing.Point(18, 218)
        Me.HlblItemCountSub.Name = "HlblItemCountSub"
        Me.HlblItemCountSub.Size = New System.Drawing.Size(253, 24)
        Me.HlblItemCountSub.TabIndex = 9
        Me.HlblItemCountSub.Text = "「クリップボード 履歴」、「履歴から貼り付け」コマンドに" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "表示される項" & _
            "目数になります。"
        '
        'HlvwHistoryItem
        '
        Me.HlvwHistoryItem.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.HlvwHistoryItem.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.HistoryItemColumn})
        Me.HlvwHistoryItem.Font = New System.Drawing.Font("MS UI Gothic", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.HlvwHistoryItem.FullRowSelect = True
        Me.HlvwHistoryItem.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.HlvwHistoryItem.HideSelection = False
        Me.HlvwHistoryItem.LabelWrap = False
        Me.HlvwHistoryItem.Location = New System.Drawing.Point(274, 51)
        Me.HlvwHistoryItem.Name = "HlvwHistoryItem"
        Me.HlvwHistoryItem.OwnerDraw = True
        Me.HlvwHistoryItem.ShowItemToolTips = True
        Me.HlvwHistoryItem.Size = New System.Drawing.Size(163, 245)
        Me.HlvwHistoryItem.TabIndex = 11
        Me.HlvwHistoryItem.UseCompatibleStateImageBehavior = False
        Me.HlvwHistoryItem.View = System.Windows.Forms.View.Details
        '
        'HistoryItemColumn
        '
        '
        'HlblSaveLimit
        '
        Me.HlblSaveLimit.AutoSize = True
        Me.HlblSaveLimit.Location = New System.Drawing.Point(18, 278)
        Me.HlblSaveLimit.Name = "HlblSaveLimit"
        Me.HlblSaveLimit.Size = New System.Drawing.Size(232, 12)
        Me.HlblSaveLimit.TabIndex = 11
        Me.HlblSaveLimit.Text = "約 1 万文字を超える文字列は保存されません。"
        '
        'HlblMainMessage
        '
        Me.HlblMainMessage.AutoSize = True
        Me.HlblMainMessage.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.HlblMainMessage.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.HlblMainMessage.Location = New System.Drawing.Point(0, 0)
        Me.HlblMainMessage.Name = "HlblMainMessage"
        Me.HlblMainMessage.Size = New System.Drawing.Size(238, 16)
        Me.HlblMainMessage.TabIndex = 0
        Me.HlblMainMessage.Text = "クリップボードの履歴の設定をします。"
        '
        'pnlSlot
        '
        Me.pnlSlot.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlSlot.Controls.Add(Me.SlvwSlotItem)
        Me.pnlSlot.Controls.Add(Me.SlblSaveLimit)
        Me.pnlSlot.Controls.Add(Me.SchkSave)
        Me.pnlSlot.Controls.Add(Me.SlblSlotItem)
        Me.pnlSlot.Controls.Add(Me.SbtnSlotDelete)
        Me.pnlSlot.Controls.Add(Me.SlblMainMessage)
        Me.pnlSlot.Location = New System.Drawing.Point(140, 0)
        Me.pnlSlot.Name = "pnlSlot"
        Me.pnlSlot.Size = New System.Drawing.Size(440, 300)
        Me.pnlSlot.TabIndex = 2
        Me.pnlSlot.Visible = False
        '
        'SlvwSlotItem
        '
        Me.SlvwSlotItem.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SlvwSlotItem.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.SlotItemColumn})
        Me.SlvwSlotItem.Font = New System.Drawing.Font("MS UI Gothic", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.SlvwSlotItem.FullRowSelect = True
        Me.SlvwSlotItem.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.SlvwSlotItem.HideSelection = False
        Me.SlvwSlotItem.LabelWrap = False
        Me.SlvwSlotItem.Location = New System.Drawing.Point(3, 104)
        Me.SlvwSlotItem.Name = "SlvwSlotItem"
        Me.SlvwSlotItem.OwnerDraw = True
        Me.SlvwSlotItem.ShowItemToolTips = True
        Me.SlvwSlotItem.Size = New System.Drawing.Size(434, 192)
        Me.SlvwSlotItem.TabIndex = 4
        Me.SlvwSlotItem.UseCompatibleStateImageBehavior = False
        Me.SlvwSlotItem.View = System.Windows.Forms.View.Details
        '
        'SlotItemColumn
        '
        '
        'SlblSaveLimit
        '
        Me.SlblSaveLimit.AutoSize = True
        Me.SlblSaveLimit.Location = New System.Drawing.Point(19, 59)
        Me.SlblSaveLimit.Name = "SlblSaveLimit"
        Me.SlblSaveLimit.Size = New System.Drawing.Size(232, 12)
        Me.SlblSaveLimit.TabIndex = 2
        Me.SlblSaveLimit.Text = "約 1 万文字を超える文字列は保存されません。"
        '
        'SchkSave
        '
        Me.SchkSave.AutoSize = True
        Me.SchkSave.Location = New System.Drawing.Point(2, 35)
        Me.SchkSave.Name = "SchkSave"
        Me.SchkSave.Size = New System.Drawing.Size(124, 16)
        Me.SchkSave.TabIndex = 1
        Me.SchkSave.Text = "スロットを保存する(&S)"
        Me.SchkSave.UseVisualStyleBackColor = True
        '
        'SlblSlotItem
        '
        Me.SlblSlotItem.AutoSize = True
        Me.SlblSlotItem.Location = New System.Drawing.Point(0, 89)
        Me.SlblSlotItem.Name = "SlblSlotItem"
        Me.SlblSlotItem.Size = New System.Drawing.Size(78, 12)
        Me.SlblSlotItem.TabIndex = 3
        Me.SlblSlotItem.Text = "スロット項目(&L):"
        '
        'SbtnSlotDelete
        '
        Me.SbtnSlotDelete.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SbtnSlotDelete.Enabled = False
        Me.SbtnSlotDelete.Location = New System.Drawing.Point(351, 78)
        Me.SbtnSlotDelete.Name = "SbtnSlotDelete"
        Me.SbtnSlotDelete.Size = New System.Drawing.Size(86, 23)
        Me.SbtnSlotDelete.TabIndex = 5
        Me.SbtnSlotDelete.Text = "削除(&D)"
        Me.tipClipboard.SetToolTip(Me.SbtnSlotDelete, "キャンセルはできません。")
        Me.SbtnSlotDelete.UseVisualStyleBackColor = True
        '
        'SlblMainMessage
        '
        Me.SlblMainMessage.AutoSize = True
        Me.SlblMainMessage.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.SlblMainMessage.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.SlblMainMessage.Location = New System.Drawing.Point(0, 0)
        Me.SlblMainMessage.Name = "SlblMainMessage"
        Me.SlblMainMessage.Size = New System.Drawing.Size(242, 16)
        Me.SlblMainMessage.TabIndex = 0
        Me.SlblMainMessage.Text = "クリップボード スロットの設定をします。"
        '
        'lblScrool
        '
        Me.lblScrool.BackColor = System.Drawing.Color.Transparent
        Me.lblScrool.Location = New System.Drawing.Point(560, 302)
        Me.lblScrool.Name = "lblScrool"
        Me.lblScrool.Size = New System.Drawing.Size(20, 20)
        Me.lblScrool.TabIndex = 3
        '
        'ClipboardResidentSettingControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.Controls.Add(Me.pnlHistory)
        Me.Controls.Add(Me.pnlSlot)
        Me.Controls.Add(Me.lsbCategory)
        Me.Controls.Add(Me.lblScrool)
        Me.Name = "ClipboardResidentSettingControl"
        Me.Size = New System.Drawing.Size(580, 322)
        CType(Me.HnudMaxItemCount, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlHistory.ResumeLayout(False)
        Me.pnlHistory.PerformLayout()
        Me.pnlSlot.ResumeLayout(False)
        Me.pnlSlot.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents HlblDisplay As Label
    Friend WithEvents HnudMaxItemCount As NumericUpDown
    Friend WithEvents HlblItemCount As Label
    Friend WithEvents HchkTextItem As CheckBox
    Friend WithEvents HchkFileItem As CheckBox
    Friend WithEvents HchkSave As CheckBox
    Friend WithEvents HchkCategorySetEdit As CheckBox
    Friend WithEvents HchkCategorySelection As CheckBox
    Friend WithEvents HchkCategoryPaste As CheckBox
    Friend WithEvents lsbCategory As ListBox
    Friend WithEvents HlblHistoryItem As Label
    Friend WithEvents HbtnHistoryDelete As Button
    Friend WithEvents pnlHistory As Panel
    Friend WithEvents HlblMainMessage As Label
    Friend WithEvents pnlSlot As Panel
    Friend WithEvents SlblMainMessage As Label
    Friend WithEvents SlblSlotItem As Label
    Friend WithEvents SbtnSlotDelete As Button
    Friend WithEvents tipClipboard As ToolTip
    Friend WithEvents lblScrool As Label
    Friend WithEvents SchkSave As System.Windows.Forms.CheckBox
    Friend WithEvents HlblSaveLimit As System.Windows.Forms.Label
    Friend WithEvents SlblSaveLimit As System.Windows.Forms.Label
    Friend WithEvents SlvwSlotItem As ClipboardPlugin.ListViewEx
    Friend WithEvents SlotItemColumn As ColumnHeader
    Friend WithEvents HlvwHistoryItem As ClipboardPlugin.ListViewEx
    Friend WithEvents HistoryItemColumn As ColumnHeader
    Friend WithEvents HlblItemCountSub As Label
End Class
