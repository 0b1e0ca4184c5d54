<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ImageSizeFormatChangeParameterControl
    Inherits CommandParameterControl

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
        Me.components = New System.ComponentModel.Container
        Dim ListViewItem1 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("D:\Test.txt")
        Dim ListViewItem2 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("ふたうえ")
        Me.lblWidth = New System.Windows.Forms.Label
        Me.lblHeight = New System.Windows.Forms.Label
        Me.cmbFormat = New System.Windows.Forms.ComboBox
        Me.lblFormat = New System.Windows.Forms.Label
        Me.lblSize = New System.Windows.Forms.Label
        Me.btnSaveReference = New System.Windows.Forms.Button
        Me.txtSave = New System.Windows.Forms.TextBox
        Me.lblSave = New System.Windows.Forms.Label
        Me.lblFiles = New System.Windows.Forms.Label
        Me.lblAddName = New System.Windows.Forms.Label
        Me.txtAddName = New System.Windows.Forms.TextBox
        Me.lvwFiles = New System.Windows.Forms.ListView
        Me.ColumnHeaderFile = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.lblLine1 = New System.Windows.Forms.Label
        Me.lblScroll = New System.Windows.Forms.Label
        Me.btnFileAdd = New System.Windows.Forms.Button
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnFolderAdd = New System.Windows.Forms.Button
        Me.nudPercent = New System.Windows.Forms.NumericUpDown
        Me.cmbSize = New System.Windows.Forms.ComboBox
        Me.cmbLayout = New System.Windows.Forms.ComboBox
        Me.nudWidth = New System.Windows.Forms.NumericUpDown
        Me.nudHeight = New System.Windows.Forms.NumericUpDown
        Me.picFiles = New System.Windows.Forms.PictureBox
        Me.btnFileDelete = New System.Windows.Forms.Button
        CType(Me.nudPercent, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudWidth, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudHeight, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picFiles, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblWidth
        '
        Me.lblWidth.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblWidth.AutoSize = True
        Me.lblWidth.Location = New System.Drawing.Point(73, 240)
        Me.lblWidth.Name = "lblWidth"
        Me.lblWidth.Size = New System.Drawing.Size(36, 12)
        Me.lblWidth.TabIndex = 20
        Me.lblWidth.Text = "幅(&W):"
        Me.lblWidth.Visible = False
        '
        'lblHeight
        '
        Me.lblHeight.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblHeight.AutoSize = True
        Me.lblHeight.Location = New System.Drawing.Point(192, 240)
        Me.lblHeight.Name = "lblHeight"
        Me.lblHeight.Size = New System.Drawing.Size(43, 12)
        Me.lblHeight.TabIndex = 22
        Me.lblHeight.Text = "高さ(&H):"
        Me.lblHeight.Visible = False
        '
        'cmbFormat
        '
        Me.cmbFormat.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmbFormat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFormat.FormattingEnabled = True
        Me.cmbFormat.Items.AddRange(New Object() {"そのまま", "BMP に変換", "GIF に変換", "JPEG に変換", "PNG に変換", "TIFF に変換"})
        Me.cmbFormat.Location = New System.Drawing.Point(65, 183)
        Me.cmbFormat.Name = "cmbFormat"
        Me.cmbFormat.Size = New System.Drawing.Size(115, 20)
        Me.cmbFormat.TabIndex = 12
        '
        'lblFormat
        '
        Me.lblFormat.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblFormat.AutoSize = True
        Me.lblFormat.Location = New System.Drawing.Point(0, 186)
        Me.lblFormat.Name = "lblFormat"
        Me.lblFormat.Size = New System.Drawing.Size(46, 12)
        Me.lblFormat.TabIndex = 11
        Me.lblFormat.Text = "形式(&F):"
        '
        'lblSize
        '
        Me.lblSize.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblSize.AutoSize = True
        Me.lblSize.Location = New System.Drawing.Point(0, 216)
        Me.lblSize.Name = "lblSize"
        Me.lblSize.Size = New System.Drawing.Size(51, 12)
        Me.lblSize.TabIndex = 13
        Me.lblSize.Text = "サイズ(&S):"
        '
        'btnSaveReference
        '
        Me.btnSaveReference.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSaveReference.Location = New System.Drawing.Point(271, 114)
        Me.btnSaveReference.Name = "btnSaveReference"
        Me.btnSaveReference.Size = New System.Drawing.Size(86, 23)
        Me.btnSaveReference.TabIndex = 7
        Me.btnSaveReference.Text = "参照(&R)..."
        Me.btnSaveReference.UseVisualStyleBackColor = True
        '
        'txtSave
        '
        Me.txtSave.AllowDrop = True
        Me.txtSave.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSave.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.txtSave.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.FileSystemDirectories
        Me.txtSave.Location = New System.Drawing.Point(65, 116)
        Me.txtSave.Name = "txtSave"
        Me.txtSave.Size = New System.Drawing.Size(200, 19)
        Me.txtSave.TabIndex = 6
        '
        'lblSave
        '
        Me.lblSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblSave.AutoSize = True
        Me.lblSave.Location = New System.Drawing.Point(0, 119)
        Me.lblSave.Name = "lblSave"
        Me.lblSave.Size = New System.Drawing.Size(59, 12)
        Me.lblSave.TabIndex = 5
        Me.lblSave.Text = "出力先(&O):"
        '
        'lblFiles
        '
        Me.lblFiles.AutoSize = True
        Me.lblFiles.Location = New System.Drawing.Point(0, 2)
        Me.lblFiles.Name = "lblFiles"
        Me.lblFiles.Size = New System.Drawing.Size(103, 12)
        Me.lblFiles.TabIndex = 0
        Me.lblFiles.Text = "変換ファイル一覧(&L):"
        '
        'lblAddName
        '
        Me.lblAddName.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblAddName.AutoSize = True
        Me.lblAddName.Location = New System.Drawing.Point(0, 149)
        Me.lblAddName.Name = "lblAddName"
        Me.lblAddName.Size = New System.Drawing.Size(210, 12)
        Me.lblAddName.TabIndex = 8
        Me.lblAddName.Text = "変換後のファイル名の後ろに付ける文字(&N):"
        '
        'txtAddName
        '
        Me.txtAddName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtAddName.Location = New System.Drawing.Point(216, 146)
        Me.txtAddName.Name = "txtAddName"
        Me.txtAddName.Size = New System.Drawing.Size(141, 19)
        Me.txtAddName.TabIndex = 9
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
        Me.lvwFiles.Size = New System.Drawing.Size(355, 60)
        Me.lvwFiles.TabIndex = 1
        Me.lvwFiles.UseCompatibleStateImageBehavior = False
        Me.lvwFiles.View = System.Windows.Forms.View.Details
        '
        'ColumnHeaderFile
        '
        Me.ColumnHeaderFile.Text = "ファイル"
        Me.ColumnHeaderFile.Width = 322
        '
        'lblLine1
        '
        Me.lblLine1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblLine1.BackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer))
        Me.lblLine1.Location = New System.Drawing.Point(0, 172)
        Me.lblLine1.Name = "lblLine1"
        Me.lblLine1.Size = New System.Drawing.Size(357, 1)
        Me.lblLine1.TabIndex = 10
        '
        'lblScroll
        '
        Me.lblScroll.Location = New System.Drawing.Point(340, 257)
        Me.lblScroll.Name = "lblScroll"
        Me.lblScroll.Size = New System.Drawing.Size(20, 20)
        Me.lblScroll.TabIndex = 24
        '
        'btnFileAdd
        '
        Me.btnFileAdd.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnFileAdd.Location = New System.Drawing.Point(179, 85)
        Me.btnFileAdd.Name = "btnFileAdd"
        Me.btnFileAdd.Size = New System.Drawing.Size(86, 23)
        Me.btnFileAdd.TabIndex = 2
        Me.btnFileAdd.Text = "追加(&A)..."
        Me.btnFileAdd.UseVisualStyleBackColor = True
        '
        'ToolTip1
        '
        Me.ToolTip1.AutomaticDelay = 1000
        Me.ToolTip1.AutoPopDelay = 15000
        Me.ToolTip1.InitialDelay = 500
        Me.ToolTip1.ReshowDelay = 200
        '
        'btnFolderAdd
        '
        Me.btnFolderAdd.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnFolderAdd.Location = New System.Drawing.Point(271, 85)
        Me.btnFolderAdd.Name = "btnFolderAdd"
        Me.btnFolderAdd.Size = New System.Drawing.Size(40, 23)
        Me.btnFolderAdd.TabIndex = 3
        Me.ToolTip1.SetToolTip(Me.btnFolderAdd, "一覧にフォルダを追加します。")
        Me.btnFolderAdd.UseVisualStyleBackColor = True
        '
        'nudPercent
        '
        Me.nudPercent.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.nudPercent.Location = New System.Drawing.Point(74, 241)
        Me.nudPercent.Maximum = New Decimal(New Integer() {2000, 0, 0, 0})
        Me.nudPercent.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudPercent.Name = "nudPercent"
        Me.nudPercent.Size = New System.Drawing.Size(105, 19)
        Me.nudPercent.TabIndex = 16
        Me.nudPercent.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.nudPercent.Value = New Decimal(New Integer() {100, 0, 0, 0})
        Me.nudPercent.Visible = False
        '
        'cmbSize
        '
        Me.cmbSize.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmbSize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSize.FormattingEnabled = True
        Me.cmbSize.Items.AddRange(New Object() {"そのまま", "% で指定する", "指定する", "240 x 240", "320 x 320", "480 x 480", "640 x 640", "800 x 800", "1024 x 1024", "1280 x 1280", "1680 x 1680", "1920 x 1920"})
        Me.cmbSize.Location = New System.Drawing.Point(65, 213)
        Me.cmbSize.Name = "cmbSize"
        Me.cmbSize.Size = New System.Drawing.Size(115, 20)
        Me.cmbSize.TabIndex = 25
        '
        'cmbLayout
        '
        Me.cmbLayout.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmbLayout.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbLayout.FormattingEnabled = True
        Me.cmbLayout.Items.AddRange(New Object() {"縦横比を維持する", "サイズ内に収める", "全体に広げる"})
        Me.cmbLayout.Location = New System.Drawing.Point(193, 213)
        Me.cmbLayout.Name = "cmbLayout"
        Me.cmbLayout.Size = New System.Drawing.Size(115, 20)
        Me.cmbLayout.TabIndex = 26
        Me.cmbLayout.Visible = False
        '
        'nudWidth
        '
        Me.nudWidth.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.nudWidth.Increment = New Decimal(New Integer() {10, 0, 0, 0})
        Me.nudWidth.Location = New System.Drawing.Point(74, 258)
        Me.nudWidth.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.nudWidth.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudWidth.Name = "nudWidth"
        Me.nudWidth.Size = New System.Drawing.Size(105, 19)
        Me.nudWidth.TabIndex = 21
        Me.nudWidth.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.nudWidth.Value = New Decimal(New Integer() {480, 0, 0, 0})
        Me.nudWidth.Visible = False
        '
        'nudHeight
        '
        Me.nudHeight.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.nudHeight.Increment = New Decimal(New Integer() {10, 0, 0, 0})
        Me.nudHeight.Location = New System.Drawing.Point(193, 258)
        Me.nudHeight.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.nudHeight.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudHeight.Name = "nudHeight"
        Me.nudHeight.Size = New System.Drawing.Size(105, 19)
        Me.nudHeight.TabIndex = 23
        Me.nudHeight.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.nudHeight.Value = New Decimal(New Integer() {480, 0, 0, 0})
        Me.nudHeight.Visible = False
        '
        'picFiles
        '
        Me.picFiles.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.picFiles.Image = My.Resources.Resources.Information
        Me.picFiles.Location = New System.Drawing.Point(339, 0)
        Me.picFiles.Name = "picFiles"
        Me.picFiles.Size = New System.Drawing.Size(16, 16)
        Me.picFiles.TabIndex = 22
        Me.picFiles.TabStop = False
        Me.ToolTip1.SetToolTip(Me.picFiles, "・ワンタッチ キーにファイルをドロップすると" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "　そのファイルを変換します。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "・変換ファイル一覧にフォルダを一つだけ追加するか" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "　ワンタッチ キーにフォルダを一つだけドロップしたときは、" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "　そのフォルダ内の画像を変換します。")
        '
        'btnFileDelete
        '
        Me.btnFileDelete.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnFileDelete.Enabled = False
        Me.btnFileDelete.Image = My.Resources.Resources.Delete
        Me.btnFileDelete.Location = New System.Drawing.Point(317, 85)
        Me.btnFileDelete.Name = "btnFileDelete"
        Me.btnFileDelete.Size = New System.Drawing.Size(40, 23)
        Me.btnFileDelete.TabIndex = 4
        Me.ToolTip1.SetToolTip(Me.btnFileDelete, "選択されているファイルを一覧から削除します。")
        Me.btnFileDelete.UseVisualStyleBackColor = True
        '
        'ImageSizeFormatChangeParameterControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.Controls.Add(Me.nudHeight)
        Me.Controls.Add(Me.nudWidth)
        Me.Controls.Add(Me.cmbLayout)
        Me.Controls.Add(Me.cmbSize)
        Me.Controls.Add(Me.nudPercent)
        Me.Controls.Add(Me.btnFolderAdd)
        Me.Controls.Add(Me.picFiles)
        Me.Controls.Add(Me.btnFileDelete)
        Me.Controls.Add(Me.btnFileAdd)
        Me.Controls.Add(Me.lblLine1)
        Me.Controls.Add(Me.lvwFiles)
        Me.Controls.Add(Me.txtAddName)
        Me.Controls.Add(Me.lblAddName)
        Me.Controls.Add(Me.btnSaveReference)
        Me.Controls.Add(Me.txtSave)
        Me.Controls.Add(Me.lblSave)
        Me.Controls.Add(Me.lblFiles)
        Me.Controls.Add(Me.lblSize)
        Me.Controls.Add(Me.lblFormat)
        Me.Controls.Add(Me.cmbFormat)
        Me.Controls.Add(Me.lblHeight)
        Me.Controls.Add(Me.lblWidth)
        Me.Controls.Add(Me.lblScroll)
        Me.Name = "ImageSizeFormatChangeParameterControl"
        Me.Size = New System.Drawing.Size(360, 277)
        CType(Me.nudPercent, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudWidth, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudHeight, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picFiles, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblWidth As System.Windows.Forms.Label
    Friend WithEvents lblHeight As System.Windows.Forms.Label
    Friend WithEvents cmbFormat As System.Windows.Forms.ComboBox
    Friend WithEvents lblFormat As System.Windows.Forms.Label
    Friend WithEvents lblSize As System.Windows.Forms.Label
    Friend WithEvents btnSaveReference As System.Windows.Forms.Button
    Friend WithEvents txtSave As System.Windows.Forms.TextBox
    Friend WithEvents lblSave As System.Windows.Forms.Label
    Friend WithEvents lblFiles As System.Windows.Forms.Label
    Friend WithEvents lblAddName As System.Windows.Forms.Label
    Friend WithEvents txtAddName As System.Windows.Forms.TextBox
    Friend WithEvents lvwFiles As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeaderFile As System.Windows.Forms.ColumnHeader
    Friend WithEvents lblLine1 As System.Windows.Forms.Label
    Friend WithEvents lblScroll As System.Windows.Forms.Label
    Friend WithEvents btnFileAdd As System.Windows.Forms.Button
    Friend WithEvents btnFileDelete As System.Windows.Forms.Button
    Friend WithEvents picFiles As System.Windows.Forms.PictureBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents btnFolderAdd As System.Windows.Forms.Button
    Friend WithEvents nudPercent As System.Windows.Forms.NumericUpDown
    Friend WithEvents cmbSize As System.Windows.Forms.ComboBox
    Friend WithEvents cmbLayout As System.Windows.Forms.ComboBox
    Friend WithEvents nudWidth As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudHeight As System.Windows.Forms.NumericUpDown

End Class
