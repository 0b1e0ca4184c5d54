<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PluginManagerForm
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
		Dim ListViewItem1 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("")
		Dim ListViewItem2 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("")
		Dim ListViewItem3 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem(New String() {"", "A"}, -1)
		Me.lblFormLine = New System.Windows.Forms.Label
		Me.pnlBottom = New System.Windows.Forms.Panel
		Me.btnPluginUpgrade = New System.Windows.Forms.Button
		Me.btnRestart = New System.Windows.Forms.Button
		Me.btnOK = New System.Windows.Forms.Button
		Me.btnCancel = New System.Windows.Forms.Button
		Me.lblMainMessage = New System.Windows.Forms.Label
		Me.lblFolder = New System.Windows.Forms.Label
		Me.txtFolder = New System.Windows.Forms.TextBox
		Me.btnFolderReference = New System.Windows.Forms.Button
		Me.lblFolderSub = New System.Windows.Forms.Label
		Me.btnFolderOpen = New System.Windows.Forms.Button
		Me.lvwPluginList = New System.Windows.Forms.ListView
		Me.EnabledColumn = New System.Windows.Forms.ColumnHeader
		Me.NewColumn = New System.Windows.Forms.ColumnHeader
		Me.FileNameColumn = New System.Windows.Forms.ColumnHeader
		Me.DescriptionColumn = New System.Windows.Forms.ColumnHeader
		Me.VersionColumn = New System.Windows.Forms.ColumnHeader
		Me.lblPluginList = New System.Windows.Forms.Label
		Me.lnkCommandHomePage = New System.Windows.Forms.LinkLabel
		Me.Label1 = New System.Windows.Forms.Label
		Me.btnPluginUpdate = New System.Windows.Forms.Button
		Me.PluginToolTip = New System.Windows.Forms.ToolTip(Me.components)
		Me.lblUpgrade = New System.Windows.Forms.Label
		Me.picProgress = New System.Windows.Forms.PictureBox
		Me.pnlBottom.SuspendLayout()
		CType(Me.picProgress, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'lblFormLine
		'
		Me.lblFormLine.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(223, Byte), Integer), CType(CType(223, Byte), Integer))
		Me.lblFormLine.Dock = System.Windows.Forms.DockStyle.Bottom
		Me.lblFormLine.Location = New System.Drawing.Point(0, 360)
		Me.lblFormLine.Name = "lblFormLine"
		Me.lblFormLine.Size = New System.Drawing.Size(673, 1)
		Me.lblFormLine.TabIndex = 11
		'
		'pnlBottom
		'
		Me.pnlBottom.BackColor = System.Drawing.SystemColors.Control
		Me.pnlBottom.Controls.Add(Me.btnPluginUpgrade)
		Me.pnlBottom.Controls.Add(Me.btnRestart)
		Me.pnlBottom.Controls.Add(Me.btnOK)
		Me.pnlBottom.Controls.Add(Me.btnCancel)
		Me.pnlBottom.Dock = System.Windows.Forms.DockStyle.Bottom
		Me.pnlBottom.Location = New System.Drawing.Point(0, 361)
		Me.pnlBottom.Name = "pnlBottom"
		Me.pnlBottom.Size = New System.Drawing.Size(673, 53)
		Me.pnlBottom.TabIndex = 12
		'
		'btnPluginUpgrade
		'
		Me.btnPluginUpgrade.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.btnPluginUpgrade.Enabled = False
		Me.btnPluginUpgrade.Location = New System.Drawing.Point(476, 11)
		Me.btnPluginUpgrade.Name = "btnPluginUpgrade"
		Me.btnPluginUpgrade.Size = New System.Drawing.Size(86, 30)
		Me.btnPluginUpgrade.TabIndex = 2
		Me.btnPluginUpgrade.Text = "自動更新"
		Me.PluginToolTip.SetToolTip(Me.btnPluginUpgrade, "設定を保存し、プラグインを最新を状態に更新してから" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "ワンタッチキーボードを再起動します。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "必ずワンタッチ キーボードを最新の状態にしてから行ってください。")
		Me.btnPluginUpgrade.UseVisualStyleBackColor = True
		'
		'btnRestart
		'
		Me.btnRestart.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.btnRestart.Location = New System.Drawing.Point(384, 11)
		Me.btnRestart.Name = "btnRestart"
		Me.btnRestart.Size = New System.Drawing.Size(86, 30)
		Me.btnRestart.TabIndex = 1
		Me.btnRestart.Text = "再起動"
		Me.PluginToolTip.SetToolTip(Me.btnRestart, "設定を保存してから、ワンタッチ キーボードを再起動します。")
		Me.btnRestart.UseVisualStyleBackColor = True
		'
		'btnOK
		'
		Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.btnOK.Location = New System.Drawing.Point(292, 11)
		Me.btnOK.Name = "btnOK"
		Me.btnOK.Size = New System.Drawing.Size(86, 30)
		Me.btnOK.TabIndex = 0
		Me.btnOK.Text = "OK"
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
		'lblMainMessage
		'
		Me.lblMainMessage.AutoSize = True
		Me.lblMainMessage.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		Me.lblMainMessage.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer))
		Me.lblMainMessage.Location = New System.Drawing.Point(20, 20)
		Me.lblMainMessage.Name = "lblMainMessage"
		Me.lblMainMessage.Size = New System.Drawing.Size(205, 16)
		Me.lblMainMessage.TabIndex = 0
		Me.lblMainMessage.Text = "プラグインの設定を入力します。"
		'
		'lblFolder
		'
		Me.lblFolder.AutoSize = True
		Me.lblFolder.Location = New System.Drawing.Point(20, 94)
		Me.lblFolder.Name = "lblFolder"
		Me.lblFolder.Size = New System.Drawing.Size(57, 12)
		Me.lblFolder.TabIndex = 2
		Me.lblFolder.Text = "フォルダ(&F):"
		'
		'txtFolder
		'
		Me.txtFolder.AllowDrop = True
		Me.txtFolder.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.txtFolder.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
		Me.txtFolder.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.FileSystemDirectories
		Me.txtFolder.Location = New System.Drawing.Point(83, 91)
		Me.txtFolder.Name = "txtFolder"
		Me.txtFolder.Size = New System.Drawing.Size(387, 19)
		Me.txtFolder.TabIndex = 3
		'
		'btnFolderReference
		'
		Me.btnFolderReference.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.btnFolderReference.Location = New System.Drawing.Point(476, 89)
		Me.btnFolderReference.Name = "btnFolderReference"
		Me.btnFolderReference.Size = New System.Drawing.Size(86, 23)
		Me.btnFolderReference.TabIndex = 4
		Me.btnFolderReference.Text = "参照(&R)..."
		Me.btnFolderReference.UseVisualStyleBackColor = True
		'
		'lblFolderSub
		'
		Me.lblFolderSub.AutoSize = True
		Me.lblFolderSub.Location = New System.Drawing.Point(84, 115)
		Me.lblFolderSub.Name = "lblFolderSub"
		Me.lblFolderSub.Size = New System.Drawing.Size(220, 12)
		Me.lblFolderSub.TabIndex = 6
		Me.lblFolderSub.Text = "プラグイン ファイルがあるフォルダを指定します。"
		'
		'btnFolderOpen
		'
		Me.btnFolderOpen.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.btnFolderOpen.Location = New System.Drawing.Point(568, 89)
		Me.btnFolderOpen.Name = "btnFolderOpen"
		Me.btnFolderOpen.Size = New System.Drawing.Size(86, 23)
		Me.btnFolderOpen.TabIndex = 5
		Me.btnFolderOpen.Text = "開く(&O)"
		Me.btnFolderOpen.UseVisualStyleBackColor = True
		'
		'lvwPluginList
		'
		Me.lvwPluginList.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
					Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.lvwPluginList.CheckBoxes = True
		Me.lvwPluginList.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.EnabledColumn, Me.NewColumn, Me.FileNameColumn, Me.DescriptionColumn, Me.VersionColumn})
		Me.lvwPluginList.FullRowSelect = True
		Me.lvwPluginList.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
		ListViewItem1.StateImageIndex = 0
		ListViewItem2.StateImageIndex = 0
		ListViewItem3.StateImageIndex = 0
		Me.lvwPluginList.Items.AddRange(New System.Windows.Forms.ListViewItem() {ListViewItem1, ListViewItem2, ListViewItem3})
		Me.lvwPluginList.LabelWrap = False
		Me.lvwPluginList.Location = New System.Drawing.Point(22, 163)
		Me.lvwPluginList.Name = "lvwPluginList"
		Me.lvwPluginList.ShowItemToolTips = True
		Me.lvwPluginList.Size = New System.Drawing.Size(632, 156)
		Me.lvwPluginList.TabIndex = 9
		Me.lvwPluginList.UseCompatibleStateImageBehavior = False
		Me.lvwPluginList.View = System.Windows.Forms.View.Details
		'
		'EnabledColumn
		'
		Me.EnabledColumn.Text = "有効"
		Me.EnabledColumn.Width = 39
		'
		'NewColumn
		'
		Me.NewColumn.Text = "最新"
		Me.NewColumn.Width = 50
		'
		'FileNameColumn
		'
		Me.FileNameColumn.Text = "ファイル名"
		Me.FileNameColumn.Width = 148
		'
		'DescriptionColumn
		'
		Me.DescriptionColumn.Text = "説明"
		Me.DescriptionColumn.Width = 310
		'
		'VersionColumn
		'
		Me.VersionColumn.Text = "バージョン"
		'
		'lblPluginList
		'
		Me.lblPluginList.AutoSize = True
		Me.lblPluginList.Location = New System.Drawing.Point(20, 146)
		Me.lblPluginList.Name = "lblPluginList"
		Me.lblPluginList.Size = New System.Drawing.Size(114, 12)
		Me.lblPluginList.TabIndex = 8
		Me.lblPluginList.Text = "見つかったプラグイン(&P):"
		'
		'lnkCommandHomePage
		'
		Me.lnkCommandHomePage.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
		Me.lnkCommandHomePage.AutoSize = True
		Me.lnkCommandHomePage.Location = New System.Drawing.Point(20, 332)
		Me.lnkCommandHomePage.Name = "lnkCommandHomePage"
		Me.lnkCommandHomePage.Size = New System.Drawing.Size(196, 12)
		Me.lnkCommandHomePage.TabIndex = 10
		Me.lnkCommandHomePage.TabStop = True
		Me.lnkCommandHomePage.Text = "コマンドの更新をホームページで確認する"
		'
		'Label1
		'
		Me.Label1.AutoSize = True
		Me.Label1.Location = New System.Drawing.Point(20, 50)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(372, 24)
		Me.Label1.TabIndex = 1
		Me.Label1.Text = "編集した内容は、ワンタッチ キーボードを再起動すると反映されます。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "プラグインを更新する前に、必ずワンタ" & _
			"ッチ キーボードを最新状態にしてください。"
		'
		'btnPluginUpdate
		'
		Me.btnPluginUpdate.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.btnPluginUpdate.Location = New System.Drawing.Point(476, 135)
		Me.btnPluginUpdate.Name = "btnPluginUpdate"
		Me.btnPluginUpdate.Size = New System.Drawing.Size(178, 23)
		Me.btnPluginUpdate.TabIndex = 7
		Me.btnPluginUpdate.Text = "プラグインファイルを検索(&S)"
		Me.btnPluginUpdate.UseVisualStyleBackColor = True
		'
		'lblUpgrade
		'
		Me.lblUpgrade.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.lblUpgrade.AutoSize = True
		Me.lblUpgrade.BackColor = System.Drawing.Color.Transparent
		Me.lblUpgrade.Location = New System.Drawing.Point(428, 332)
		Me.lblUpgrade.Name = "lblUpgrade"
		Me.lblUpgrade.Size = New System.Drawing.Size(204, 12)
		Me.lblUpgrade.TabIndex = 13
		Me.lblUpgrade.Text = "ワンタッチ キーボードが最新状態か確認中"
		'
		'picProgress
		'
		Me.picProgress.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.picProgress.BackColor = System.Drawing.Color.Transparent
		Me.picProgress.Image = Global.Ralletor.OneTouchKeyboard.My.Resources.Resources.progress
		Me.picProgress.Location = New System.Drawing.Point(638, 330)
		Me.picProgress.Name = "picProgress"
		Me.picProgress.Size = New System.Drawing.Size(16, 16)
		Me.picProgress.TabIndex = 14
		Me.picProgress.TabStop = False
		'
		'PluginManagerForm
		'
		Me.AcceptButton = Me.btnOK
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Window
		Me.CancelButton = Me.btnCancel
		Me.ClientSize = New System.Drawing.Size(673, 414)
		Me.Controls.Add(Me.picProgress)
		Me.Controls.Add(Me.lblUpgrade)
		Me.Controls.Add(Me.btnPluginUpdate)
		Me.Controls.Add(Me.Label1)
		Me.Controls.Add(Me.lnkCommandHomePage)
		Me.Controls.Add(Me.lblPluginList)
		Me.Controls.Add(Me.lvwPluginList)
		Me.Controls.Add(Me.btnFolderOpen)
		Me.Controls.Add(Me.lblFolderSub)
		Me.Controls.Add(Me.btnFolderReference)
		Me.Controls.Add(Me.txtFolder)
		Me.Controls.Add(Me.lblFolder)
		Me.Controls.Add(Me.lblMainMessage)
		Me.Controls.Add(Me.lblFormLine)
		Me.Controls.Add(Me.pnlBottom)
		Me.Name = "PluginManagerForm"
		Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "プラグインの管理"
		Me.pnlBottom.ResumeLayout(False)
		CType(Me.picProgress, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
	Friend WithEvents lblFormLine As System.Windows.Forms.Label
	Friend WithEvents pnlBottom As System.Windows.Forms.Panel
	Friend WithEvents btnOK As System.Windows.Forms.Button
	Friend WithEvents btnCancel As System.Windows.Forms.Button
	Friend WithEvents lblMainMessage As System.Windows.Forms.Label
	Friend WithEvents lblFolder As System.Windows.Forms.Label
	Friend WithEvents txtFolder As System.Windows.Forms.TextBox
	Friend WithEvents btnFolderReference As System.Windows.Forms.Button
	Friend WithEvents lblFolderSub As System.Windows.Forms.Label
	Friend WithEvents btnFolderOpen As System.Windows.Forms.Button
    Friend WithEvents lvwPluginList As System.Windows.Forms.ListView
	Friend WithEvents lblPluginList As System.Windows.Forms.Label
	Friend WithEvents FileNameColumn As System.Windows.Forms.ColumnHeader
	Friend WithEvents DescriptionColumn As System.Windows.Forms.ColumnHeader
	Friend WithEvents EnabledColumn As System.Windows.Forms.ColumnHeader
	Friend WithEvents lnkCommandHomePage As System.Windows.Forms.LinkLabel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnPluginUpdate As System.Windows.Forms.Button
    Friend WithEvents VersionColumn As System.Windows.Forms.ColumnHeader
	Friend WithEvents btnPluginUpgrade As System.Windows.Forms.Button
	Friend WithEvents btnRestart As System.Windows.Forms.Button
    Friend WithEvents PluginToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents NewColumn As System.Windows.Forms.ColumnHeader
    Friend WithEvents lblUpgrade As System.Windows.Forms.Label
    Friend WithEvents picProgress As System.Windows.Forms.PictureBox
End Class
