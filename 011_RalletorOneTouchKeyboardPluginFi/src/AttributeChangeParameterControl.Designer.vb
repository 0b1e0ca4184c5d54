<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AttributeChangeParameterControl
    Inherits Ralletor.OneTouchKeyboard.Plugin.CommandParameterControl

    'UserControl はコンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'コンポーネント デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャはコンポーネント デザイナで必要です。
    'コンポーネント デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
	<System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Dim ListViewItem1 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("D:\Test.txt")
		Dim ListViewItem2 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("ふたうえ")
		Me.dtpCreationTime = New System.Windows.Forms.DateTimePicker
		Me.chkCreationTimeChange = New System.Windows.Forms.CheckBox
		Me.lblCreationTime = New System.Windows.Forms.Label
		Me.lblFiles = New System.Windows.Forms.Label
		Me.lvwFiles = New System.Windows.Forms.ListView
		Me.ColumnHeaderFile = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
		Me.lblLastWriteTime = New System.Windows.Forms.Label
		Me.lblLastAccessTime = New System.Windows.Forms.Label
		Me.lblReadOnly = New System.Windows.Forms.Label
		Me.lblHiddenFile = New System.Windows.Forms.Label
		Me.chkLastWriteTimeChange = New System.Windows.Forms.CheckBox
		Me.dtpLastWriteTime = New System.Windows.Forms.DateTimePicker
		Me.chkLastAccessTimeChange = New System.Windows.Forms.CheckBox
		Me.dtpLastAccessTime = New System.Windows.Forms.DateTimePicker
		Me.chkReadOnlyChange = New System.Windows.Forms.CheckBox
		Me.chkHiddenFileChange = New System.Windows.Forms.CheckBox
		Me.chkReadOnly = New System.Windows.Forms.CheckBox
		Me.chkHiddenFile = New System.Windows.Forms.CheckBox
		Me.btnFileAdd = New System.Windows.Forms.Button
		Me.lblLine1 = New System.Windows.Forms.Label
		Me.lblLine2 = New System.Windows.Forms.Label
		Me.btnFolderAdd = New System.Windows.Forms.Button
		Me.btnAllSetCreationTime = New System.Windows.Forms.Button
		Me.btnAllSetLastWriteTime = New System.Windows.Forms.Button
		Me.btnAllSetLastAccessTime = New System.Windows.Forms.Button
		Me.AttributeChangeToolTip = New System.Windows.Forms.ToolTip(Me.components)
		Me.lblScroll = New System.Windows.Forms.Label
		Me.picFiles = New System.Windows.Forms.PictureBox
		Me.btnDelete = New System.Windows.Forms.Button
		CType(Me.picFiles, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'dtpCreationTime
		'
		Me.dtpCreationTime.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
		Me.dtpCreationTime.CustomFormat = "yyyy/MM/dd、HH:mm:ss"
		Me.dtpCreationTime.Format = System.Windows.Forms.DateTimePickerFormat.Custom
		Me.dtpCreationTime.Location = New System.Drawing.Point(117, 128)
		Me.dtpCreationTime.Name = "dtpCreationTime"
		Me.dtpCreationTime.Size = New System.Drawing.Size(154, 19)
		Me.dtpCreationTime.TabIndex = 9
		'
		'chkCreationTimeChange
		'
		Me.chkCreationTimeChange.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
		Me.chkCreationTimeChange.AutoSize = True
		Me.chkCreationTimeChange.Location = New System.Drawing.Point(96, 130)
		Me.chkCreationTimeChange.Name = "chkCreationTimeChange"
		Me.chkCreationTimeChange.Size = New System.Drawing.Size(15, 14)
		Me.chkCreationTimeChange.TabIndex = 8
		Me.chkCreationTimeChange.UseVisualStyleBackColor = True
		'
		'lblCreationTime
		'
		Me.lblCreationTime.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
		Me.lblCreationTime.AutoSize = True
		Me.lblCreationTime.Location = New System.Drawing.Point(0, 130)
		Me.lblCreationTime.Name = "lblCreationTime"
		Me.lblCreationTime.Size = New System.Drawing.Size(71, 12)
		Me.lblCreationTime.TabIndex = 7
		Me.lblCreationTime.Text = "作成日時(&C):"
		'
		'lblFiles
		'
		Me.lblFiles.AutoSize = True
		Me.lblFiles.Location = New System.Drawing.Point(0, 2)
		Me.lblFiles.Name = "lblFiles"
		Me.lblFiles.Size = New System.Drawing.Size(103, 12)
		Me.lblFiles.TabIndex = 1
		Me.lblFiles.Text = "変更ファイル一覧(&L):"
		'
		'lvwFiles
		'
		Me.lvwFiles.AllowDrop = True
		Me.lvwFiles.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
					Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.lvwFiles.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeaderFile})
		Me.lvwFiles.FullRowSelect = True
		Me.lvwFiles.GridLines = True
		Me.lvwFiles.HideSelection = False
		Me.lvwFiles.Items.AddRange(New System.Windows.Forms.ListViewItem() {ListViewItem1, ListViewItem2})
		Me.lvwFiles.Location = New System.Drawing.Point(2, 19)
		Me.lvwFiles.Name = "lvwFiles"
		Me.lvwFiles.Size = New System.Drawing.Size(361, 60)
		Me.lvwFiles.TabIndex = 2
		Me.lvwFiles.UseCompatibleStateImageBehavior = False
		Me.lvwFiles.View = System.Windows.Forms.View.Details
		'
		'ColumnHeaderFile
		'
		Me.ColumnHeaderFile.Text = "ファイル"
		Me.ColumnHeaderFile.Width = 328
		'
		'lblLastWriteTime
		'
		Me.lblLastWriteTime.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
		Me.lblLastWriteTime.AutoSize = True
		Me.lblLastWriteTime.Location = New System.Drawing.Point(0, 160)
		Me.lblLastWriteTime.Name = "lblLastWriteTime"
		Me.lblLastWriteTime.Size = New System.Drawing.Size(72, 12)
		Me.lblLastWriteTime.TabIndex = 11
		Me.lblLastWriteTime.Text = "更新日時(&W):"
		'
		'lblLastAccessTime
		'
		Me.lblLastAccessTime.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
		Me.lblLastAccessTime.AutoSize = True
		Me.lblLastAccessTime.Location = New System.Drawing.Point(0, 190)
		Me.lblLastAccessTime.Name = "lblLastAccessTime"
		Me.lblLastAccessTime.Size = New System.Drawing.Size(83, 12)
		Me.lblLastAccessTime.TabIndex = 15
		Me.lblLastAccessTime.Text = "アクセス日時(&A):"
		'
		'lblReadOnly
		'
		Me.lblReadOnly.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
		Me.lblReadOnly.AutoSize = True
		Me.lblReadOnly.Location = New System.Drawing.Point(0, 234)
		Me.lblReadOnly.Name = "lblReadOnly"
		Me.lblReadOnly.Size = New System.Drawing.Size(90, 12)
		Me.lblReadOnly.TabIndex = 20
		Me.lblReadOnly.Text = "読み取り専用(&R):"
		'
		'lblHiddenFile
		'
		Me.lblHiddenFile.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
		Me.lblHiddenFile.AutoSize = True
		Me.lblHiddenFile.Location = New System.Drawing.Point(0, 264)
		Me.lblHiddenFile.Name = "lblHiddenFile"
		Me.lblHiddenFile.Size = New System.Drawing.Size(78, 12)
		Me.lblHiddenFile.TabIndex = 23
		Me.lblHiddenFile.Text = "隠しファイル(&H):"
		'
		'chkLastWriteTimeChange
		'
		Me.chkLastWriteTimeChange.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
		Me.chkLastWriteTimeChange.AutoSize = True
		Me.chkLastWriteTimeChange.Location = New System.Drawing.Point(96, 160)
		Me.chkLastWriteTimeChange.Name = "chkLastWriteTimeChange"
		Me.chkLastWriteTimeChange.Size = New System.Drawing.Size(15, 14)
		Me.chkLastWriteTimeChange.TabIndex = 12
		Me.chkLastWriteTimeChange.UseVisualStyleBackColor = True
		'
		'dtpLastWriteTime
		'
		Me.dtpLastWriteTime.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
		Me.dtpLastWriteTime.CustomFormat = "yyyy/MM/dd、HH:mm:ss"
		Me.dtpLastWriteTime.Format = System.Windows.Forms.DateTimePickerFormat.Custom
		Me.dtpLastWriteTime.Location = New System.Drawing.Point(117, 158)
		Me.dtpLastWriteTime.Name = "dtpLastWriteTime"
		Me.dtpLastWriteTime.Size = New System.Drawing.Size(154, 19)
		Me.dtpLastWriteTime.TabIndex = 13
		'
		'chkLastAccessTimeChange
		'
		Me.chkLastAccessTimeChange.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
		Me.chkLastAccessTimeChange.AutoSize = True
		Me.chkLastAccessTimeChange.Location = New System.Drawing.Point(96, 190)
		Me.chkLastAccessTimeChange.Name = "chkLastAccessTimeChange"
		Me.chkLastAccessTimeChange.Size = New System.Drawing.Size(15, 14)
		Me.chkLastAccessTimeChange.TabIndex = 16
		Me.chkLastAccessTimeChange.UseVisualStyleBackColor = True
		'
		'dtpLastAccessTime
		'
		Me.dtpLastAccessTime.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
		Me.dtpLastAccessTime.CustomFormat = "yyyy/MM/dd、HH:mm:ss"
		Me.dtpLastAccessTime.Format = System.Windows.Forms.DateTimePickerFormat.Custom
		Me.dtpLastAccessTime.Location = New System.Drawing.Point(117, 188)
		Me.dtpLastAccessTime.Name = "dtpLastAccessTime"
		Me.dtpLastAccessTime.Size = New System.Drawing.Size(154, 19)
		Me.dtpLastAccessTime.TabIndex = 17
		'
		'chkReadOnlyChange
		'
		Me.chkReadOnlyChange.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
		Me.chkReadOnlyChange.AutoSize = True
		Me.chkReadOnlyChange.Location = New System.Drawing.Point(96, 234)
		Me.chkReadOnlyChange.Name = "chkReadOnlyChange"
		Me.chkReadOnlyChange.Size = New System.Drawing.Size(15, 14)
		Me.chkReadOnlyChange.TabIndex = 21
		Me.chkReadOnlyChange.UseVisualStyleBackColor = True
		'
		'chkHiddenFileChange
		'
		Me.chkHiddenFileChange.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
		Me.chkHiddenFileChange.AutoSize = True
		Me.chkHiddenFileChange.Location = New System.Drawing.Point(96, 264)
		Me.chkHiddenFileChange.Name = "chkHiddenFileChange"
		Me.chkHiddenFileChange.Size = New System.Drawing.Size(15, 14)
		Me.chkHiddenFileChange.TabIndex = 24
		Me.chkHiddenFileChange.UseVisualStyleBackColor = True
		'
		'chkReadOnly
		'
		Me.chkReadOnly.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
		Me.chkReadOnly.AutoSize = True
		Me.chkReadOnly.Location = New System.Drawing.Point(117, 233)
		Me.chkReadOnly.Name = "chkReadOnly"
		Me.chkReadOnly.Size = New System.Drawing.Size(91, 16)
		Me.chkReadOnly.TabIndex = 22
		Me.chkReadOnly.Text = "読み取り専用"
		Me.chkReadOnly.UseVisualStyleBackColor = True
		'
		'chkHiddenFile
		'
		Me.chkHiddenFile.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
		Me.chkHiddenFile.AutoSize = True
		Me.chkHiddenFile.Location = New System.Drawing.Point(117, 263)
		Me.chkHiddenFile.Name = "chkHiddenFile"
		Me.chkHiddenFile.Size = New System.Drawing.Size(79, 16)
		Me.chkHiddenFile.TabIndex = 25
		Me.chkHiddenFile.Text = "隠しファイル"
		Me.chkHiddenFile.UseVisualStyleBackColor = True
		'
		'btnFileAdd
		'
		Me.btnFileAdd.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.btnFileAdd.Location = New System.Drawing.Point(185, 85)
		Me.btnFileAdd.Name = "btnFileAdd"
		Me.btnFileAdd.Size = New System.Drawing.Size(86, 23)
		Me.btnFileAdd.TabIndex = 3
		Me.btnFileAdd.Text = "追加(&A)..."
		Me.btnFileAdd.UseVisualStyleBackColor = True
		'
		'lblLine1
		'
		Me.lblLine1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.lblLine1.BackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer))
		Me.lblLine1.Location = New System.Drawing.Point(0, 116)
		Me.lblLine1.Name = "lblLine1"
		Me.lblLine1.Size = New System.Drawing.Size(363, 1)
		Me.lblLine1.TabIndex = 6
		'
		'lblLine2
		'
		Me.lblLine2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.lblLine2.BackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer))
		Me.lblLine2.Location = New System.Drawing.Point(0, 218)
		Me.lblLine2.Name = "lblLine2"
		Me.lblLine2.Size = New System.Drawing.Size(363, 1)
		Me.lblLine2.TabIndex = 19
		'
		'btnFolderAdd
		'
		Me.btnFolderAdd.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.btnFolderAdd.Location = New System.Drawing.Point(277, 85)
		Me.btnFolderAdd.Name = "btnFolderAdd"
		Me.btnFolderAdd.Size = New System.Drawing.Size(40, 23)
		Me.btnFolderAdd.TabIndex = 4
		Me.AttributeChangeToolTip.SetToolTip(Me.btnFolderAdd, "一覧にフォルダを追加します。")
		Me.btnFolderAdd.UseVisualStyleBackColor = True
		'
		'btnAllSetCreationTime
		'
		Me.btnAllSetCreationTime.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
		Me.btnAllSetCreationTime.Location = New System.Drawing.Point(277, 125)
		Me.btnAllSetCreationTime.Name = "btnAllSetCreationTime"
		Me.btnAllSetCreationTime.Size = New System.Drawing.Size(86, 23)
		Me.btnAllSetCreationTime.TabIndex = 10
		Me.btnAllSetCreationTime.Text = "全てに設定"
		Me.AttributeChangeToolTip.SetToolTip(Me.btnAllSetCreationTime, "作成日時の値を他の項目に設定します。")
		Me.btnAllSetCreationTime.UseVisualStyleBackColor = True
		'
		'btnAllSetLastWriteTime
		'
		Me.btnAllSetLastWriteTime.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
		Me.btnAllSetLastWriteTime.Location = New System.Drawing.Point(277, 155)
		Me.btnAllSetLastWriteTime.Name = "btnAllSetLastWriteTime"
		Me.btnAllSetLastWriteTime.Size = New System.Drawing.Size(86, 23)
		Me.btnAllSetLastWriteTime.TabIndex = 14
		Me.btnAllSetLastWriteTime.Text = "全てに設定"
		Me.AttributeChangeToolTip.SetToolTip(Me.btnAllSetLastWriteTime, "更新日時の値を他の項目に設定します。")
		Me.btnAllSetLastWriteTime.UseVisualStyleBackColor = True
		'
		'btnAllSetLastAccessTime
		'
		Me.btnAllSetLastAccessTime.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
		Me.btnAllSetLastAccessTime.Location = New System.Drawing.Point(277, 185)
		Me.btnAllSetLastAccessTime.Name = "btnAllSetLastAccessTime"
		Me.btnAllSetLastAccessTime.Size = New System.Drawing.Size(86, 23)
		Me.btnAllSetLastAccessTime.TabIndex = 18
		Me.btnAllSetLastAccessTime.Text = "全てに設定"
		Me.AttributeChangeToolTip.SetToolTip(Me.btnAllSetLastAccessTime, "アクセス日時の値を他の項目に設定します。")
		Me.btnAllSetLastAccessTime.UseVisualStyleBackColor = True
		'
		'AttributeChangeToolTip
		'
		Me.AttributeChangeToolTip.AutomaticDelay = 1000
		Me.AttributeChangeToolTip.AutoPopDelay = 15000
		Me.AttributeChangeToolTip.InitialDelay = 500
		Me.AttributeChangeToolTip.ReshowDelay = 200
		'
		'lblScroll
		'
		Me.lblScroll.Location = New System.Drawing.Point(346, 261)
		Me.lblScroll.Name = "lblScroll"
		Me.lblScroll.Size = New System.Drawing.Size(20, 20)
		Me.lblScroll.TabIndex = 26
		'
		'picFiles
		'
		Me.picFiles.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.picFiles.Image = My.Resources.Resources.Information
		Me.picFiles.Location = New System.Drawing.Point(345, 0)
		Me.picFiles.Name = "picFiles"
		Me.picFiles.Size = New System.Drawing.Size(16, 16)
		Me.picFiles.TabIndex = 27
		Me.picFiles.TabStop = False
		Me.AttributeChangeToolTip.SetToolTip(Me.picFiles, "・ワンタッチ キーにファイルをドロップすると" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "　そのファイルを変更します。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "・変換ファイル一覧にフォルダを一つだけ追加するか" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "　ワンタッチ キーにフォルダを一つだけドロップしたときは、" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "　そのフォルダ内のファイルを変更します。")
		'
		'btnDelete
		'
		Me.btnDelete.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.btnDelete.Enabled = False
		Me.btnDelete.Image = My.Resources.Resources.Delete
		Me.btnDelete.Location = New System.Drawing.Point(323, 85)
		Me.btnDelete.Name = "btnDelete"
		Me.btnDelete.Size = New System.Drawing.Size(40, 23)
		Me.btnDelete.TabIndex = 5
		Me.AttributeChangeToolTip.SetToolTip(Me.btnDelete, "選択されているファイルを一覧から削除します。")
		Me.btnDelete.UseVisualStyleBackColor = True
		'
		'AttributeChangeParameterControl
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
		Me.Controls.Add(Me.picFiles)
		Me.Controls.Add(Me.btnAllSetLastAccessTime)
		Me.Controls.Add(Me.btnAllSetLastWriteTime)
		Me.Controls.Add(Me.btnAllSetCreationTime)
		Me.Controls.Add(Me.btnDelete)
		Me.Controls.Add(Me.btnFolderAdd)
		Me.Controls.Add(Me.lblLine2)
		Me.Controls.Add(Me.lblLine1)
		Me.Controls.Add(Me.btnFileAdd)
		Me.Controls.Add(Me.chkHiddenFile)
		Me.Controls.Add(Me.chkReadOnly)
		Me.Controls.Add(Me.chkHiddenFileChange)
		Me.Controls.Add(Me.chkReadOnlyChange)
		Me.Controls.Add(Me.chkLastAccessTimeChange)
		Me.Controls.Add(Me.dtpLastAccessTime)
		Me.Controls.Add(Me.chkLastWriteTimeChange)
		Me.Controls.Add(Me.dtpLastWriteTime)
		Me.Controls.Add(Me.lblHiddenFile)
		Me.Controls.Add(Me.lblReadOnly)
		Me.Controls.Add(Me.lblLastAccessTime)
		Me.Controls.Add(Me.lblLastWriteTime)
		Me.Controls.Add(Me.lvwFiles)
		Me.Controls.Add(Me.lblFiles)
		Me.Controls.Add(Me.lblCreationTime)
		Me.Controls.Add(Me.chkCreationTimeChange)
		Me.Controls.Add(Me.dtpCreationTime)
		Me.Controls.Add(Me.lblScroll)
		Me.Name = "AttributeChangeParameterControl"
		Me.Size = New System.Drawing.Size(366, 281)
		CType(Me.picFiles, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
	Friend WithEvents dtpCreationTime As System.Windows.Forms.DateTimePicker
	Friend WithEvents chkCreationTimeChange As System.Windows.Forms.CheckBox
	Friend WithEvents lblCreationTime As System.Windows.Forms.Label
	Friend WithEvents lblFiles As System.Windows.Forms.Label
	Friend WithEvents lvwFiles As System.Windows.Forms.ListView
	Friend WithEvents ColumnHeaderFile As System.Windows.Forms.ColumnHeader
	Friend WithEvents lblLastWriteTime As System.Windows.Forms.Label
	Friend WithEvents lblLastAccessTime As System.Windows.Forms.Label
	Friend WithEvents lblReadOnly As System.Windows.Forms.Label
	Friend WithEvents lblHiddenFile As System.Windows.Forms.Label
	Friend WithEvents chkLastWriteTimeChange As System.Windows.Forms.CheckBox
	Friend WithEvents dtpLastWriteTime As System.Windows.Forms.DateTimePicker
	Friend WithEvents chkLastAccessTimeChange As System.Windows.Forms.CheckBox
	Friend WithEvents dtpLastAccessTime As System.Windows.Forms.DateTimePicker
	Friend WithEvents chkReadOnlyChange As System.Windows.Forms.CheckBox
	Friend WithEvents chkHiddenFileChange As System.Windows.Forms.CheckBox
	Friend WithEvents chkReadOnly As System.Windows.Forms.CheckBox
	Friend WithEvents chkHiddenFile As System.Windows.Forms.CheckBox
	Friend WithEvents btnFileAdd As System.Windows.Forms.Button
	Friend WithEvents lblLine1 As System.Windows.Forms.Label
	Friend WithEvents lblLine2 As System.Windows.Forms.Label
	Friend WithEvents btnFolderAdd As System.Windows.Forms.Button
	Friend WithEvents btnDelete As System.Windows.Forms.Button
	Friend WithEvents btnAllSetCreationTime As System.Windows.Forms.Button
	Friend WithEvents btnAllSetLastWriteTime As System.Windows.Forms.Button
	Friend WithEvents btnAllSetLastAccessTime As System.Windows.Forms.Button
	Friend WithEvents AttributeChangeToolTip As System.Windows.Forms.ToolTip
	Friend WithEvents lblScroll As System.Windows.Forms.Label
	Friend WithEvents picFiles As System.Windows.Forms.PictureBox

End Class
