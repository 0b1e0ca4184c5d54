<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ExplorerResidentSettingControl
    Inherits ResidentSettingControl

    'UserControl は Dispose を上書きしてコンポーネント一覧をクリーンアップします。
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
        Me.HchkSave = New System.Windows.Forms.CheckBox()
        Me.HchkPathChange = New System.Windows.Forms.CheckBox()
        Me.HchkEndOnly = New System.Windows.Forms.CheckBox()
        Me.HlblItemCount = New System.Windows.Forms.Label()
        Me.HnudMaxItemCount = New System.Windows.Forms.NumericUpDown()
        Me.HlblMessage = New System.Windows.Forms.Label()
        Me.HlblMainMessage = New System.Windows.Forms.Label()
        Me.HlblHistoryItem = New System.Windows.Forms.Label()
        Me.HbtnHistoryDelete = New System.Windows.Forms.Button()
        Me.lblScrool = New System.Windows.Forms.Label()
        Me.tipExplorer = New System.Windows.Forms.ToolTip(Me.components)
        Me.lvwHistoryItem = New Ralletor.OneTouchKeyboard.Plugin.ExplorerPlugin.ListViewEx()
        Me.HistoryItemColumn = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.HlblItemCountSub = New System.Windows.Forms.Label()
        CType(Me.HnudMaxItemCount, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'HchkSave
        '
        Me.HchkSave.AutoSize = True
        Me.HchkSave.Location = New System.Drawing.Point(0, 175)
        Me.HchkSave.Name = "HchkSave"
        Me.HchkSave.Size = New System.Drawing.Size(115, 16)
        Me.HchkSave.TabIndex = 6
        Me.HchkSave.Text = "履歴を保存する(&S)"
        Me.HchkSave.UseVisualStyleBackColor = True
        '
        'HchkPathChange
        '
        Me.HchkPathChange.AutoSize = True
        Me.HchkPathChange.Location = New System.Drawing.Point(15, 85)
        Me.HchkPathChange.Name = "HchkPathChange"
        Me.HchkPathChange.Size = New System.Drawing.Size(183, 16)
        Me.HchkPathChange.TabIndex = 3
        Me.HchkPathChange.Text = "エクスプローラーで変更したパス(&C)"
        Me.HchkPathChange.UseVisualStyleBackColor = True
        '
        'HchkEndOnly
        '
        Me.HchkEndOnly.AutoSize = True
        Me.HchkEndOnly.Location = New System.Drawing.Point(15, 59)
        Me.HchkEndOnly.Name = "HchkEndOnly"
        Me.HchkEndOnly.Size = New System.Drawing.Size(196, 16)
        Me.HchkEndOnly.TabIndex = 2
        Me.HchkEndOnly.Text = "エクスプローラーを閉じたときのパス(&T)"
        Me.HchkEndOnly.UseVisualStyleBackColor = True
        '
        'HlblItemCount
        '
        Me.HlblItemCount.AutoSize = True
        Me.HlblItemCount.Location = New System.Drawing.Point(0, 116)
        Me.HlblItemCount.Name = "HlblItemCount"
        Me.HlblItemCount.Size = New System.Drawing.Size(96, 12)
        Me.HlblItemCount.TabIndex = 4
        Me.HlblItemCount.Text = "履歴表示件数(&M):"
        '
        'HnudMaxItemCount
        '
        Me.HnudMaxItemCount.Location = New System.Drawing.Point(102, 114)
        Me.HnudMaxItemCount.Maximum = New Decimal(New Integer() {99, 0, 0, 0})
        Me.HnudMaxItemCount.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.HnudMaxItemCount.Name = "HnudMaxItemCount"
        Me.HnudMaxItemCount.Size = New System.Drawing.Size(100, 19)
        Me.HnudMaxItemCount.TabIndex = 5
        Me.HnudMaxItemCount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.HnudMaxItemCount.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'HlblMessage
        '
        Me.HlblMessage.AutoSize = True
        Me.HlblMessage.Location = New System.Drawing.Point(0, 36)
        Me.HlblMessage.Name = "HlblMessage"
        Me.HlblMessage.Size = New System.Drawing.Size(142, 12)
        Me.HlblMessage.TabIndex = 1
        Me.HlblMessage.Text = "次の項目を履歴に含めます。"
        '
        'HlblMainMessage
        '
        Me.HlblMainMessage.AutoSize = True
        Me.HlblMainMessage.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.HlblMainMessage.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.HlblMainMessage.Location = New System.Drawing.Point(0, 0)
        Me.HlblMainMessage.Name = "HlblMainMessage"
        Me.HlblMainMessage.Size = New System.Drawing.Size(255, 16)
        Me.HlblMainMessage.TabIndex = 0
        Me.HlblMainMessage.Text = "エクスプローラーの履歴の設定をします。"
        '
        'HlblHistoryItem
        '
        Me.HlblHistoryItem.AutoSize = True
        Me.HlblHistoryItem.Location = New System.Drawing.Point(237, 35)
        Me.HlblHistoryItem.Name = "HlblHistoryItem"
        Me.HlblHistoryItem.Size = New System.Drawing.Size(69, 12)
        Me.HlblHistoryItem.TabIndex = 7
        Me.HlblHistoryItem.Text = "履歴項目(&L):"
        '
        'HbtnHistoryDelete
        '
        Me.HbtnHistoryDelete.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.HbtnHistoryDelete.Enabled = False
        Me.HbtnHistoryDelete.Location = New System.Drawing.Point(318, 24)
        Me.HbtnHistoryDelete.Name = "HbtnHistoryDelete"
        Me.HbtnHistoryDelete.Size = New System.Drawing.Size(86, 23)
        Me.HbtnHistoryDelete.TabIndex = 9
        Me.HbtnHistoryDelete.Text = "削除(&D)"
        Me.tipExplorer.SetToolTip(Me.HbtnHistoryDelete, "キャンセルはできません。")
        Me.HbtnHistoryDelete.UseVisualStyleBackColor = True
        '
        'lblScrool
        '
        Me.lblScrool.BackColor = System.Drawing.Color.Transparent
        Me.lblScrool.Location = New System.Drawing.Point(384, 207)
        Me.lblScrool.Name = "lblScrool"
        Me.lblScrool.Size = New System.Drawing.Size(20, 20)
        Me.lblScrool.TabIndex = 10
        '
        'lvwHistoryItem
        '
        Me.lvwHistoryItem.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvwHistoryItem.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.HistoryItemColumn})
        Me.lvwHistoryItem.Font = New System.Drawing.Font("MS UI Gothic", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lvwHistoryItem.FullRowSelect = True
        Me.lvwHistoryItem.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lvwHistoryItem.HideSelection = False
        Me.lvwHistoryItem.LabelWrap = False
        Me.lvwHistoryItem.Location = New System.Drawing.Point(240, 51)
        Me.lvwHistoryItem.Name = "lvwHistoryItem"
        Me.lvwHistoryItem.OwnerDraw = True
        Me.lvwHistoryItem.ShowItemToolTips = True
        Me.lvwHistoryItem.Size = New System.Drawing.Size(164, 154)
        Me.lvwHistoryItem.TabIndex = 8
        Me.lvwHistoryItem.UseCompatibleStateImageBehavior = False
        Me.lvwHistoryItem.View = System.Windows.Forms.View.Details
        '
        'HlblItemCountSub
        '
        Me.HlblItemCountSub.AutoSize = True
        Me.HlblItemCountSub.Location = New System.Drawing.Point(18, 140)
        Me.HlblItemCountSub.Name = "HlblItemCountSub"
        Me.HlblItemCountSub.Size = New System.Drawing.Size(167, 24)
        Me.HlblItemCountSub.TabIndex = 11
        Me.HlblItemCountSub.Text = "「エクスプローラーの履歴」コマンドに" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "表示される項目数になります。"
        '
        'ExplorerResidentSettingControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.Controls.Add(Me.HlblItemCountSub)
        Me.Controls.Add(Me.lvwHistoryItem)
        Me.Controls.Add(Me.HlblHistoryItem)
        Me.Controls.Add(Me.HbtnHistoryDelete)
        Me.Controls.Add(Me.HlblMainMessage)
        Me.Controls.Add(Me.HchkSave)
        Me.Controls.Add(Me.HchkPathChange)
        Me.Controls.Add(Me.HchkEndOnly)
        Me.Controls.Add(Me.HlblItemCount)
        Me.Controls.Add(Me.HnudMaxItemCount)
        Me.Controls.Add(Me.HlblMessage)
        Me.Controls.Add(Me.lblScrool)
        Me.Name = "ExplorerResidentSettingControl"
        Me.Size = New System.Drawing.Size(408, 228)
        CType(Me.HnudMaxItemCount, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents HchkSave As System.Windows.Forms.CheckBox
    Friend WithEvents HchkPathChange As System.Windows.Forms.CheckBox
    Friend WithEvents HchkEndOnly As System.Windows.Forms.CheckBox
    Friend WithEvents HlblItemCount As System.Windows.Forms.Label
    Friend WithEvents HnudMaxItemCount As System.Windows.Forms.NumericUpDown
    Friend WithEvents HlblMessage As System.Windows.Forms.Label
    Friend WithEvents HlblMainMessage As System.Windows.Forms.Label
    Friend WithEvents HlblHistoryItem As System.Windows.Forms.Label
    Friend WithEvents HbtnHistoryDelete As System.Windows.Forms.Button
    Friend WithEvents lblScrool As System.Windows.Forms.Label
    Friend WithEvents tipExplorer As System.Windows.Forms.ToolTip
    Friend WithEvents lvwHistoryItem As Ralletor.OneTouchKeyboard.Plugin.ExplorerPlugin.ListViewEx
    Friend WithEvents HistoryItemColumn As System.Windows.Forms.ColumnHeader
    Friend WithEvents HlblItemCountSub As System.Windows.Forms.Label
End Class
