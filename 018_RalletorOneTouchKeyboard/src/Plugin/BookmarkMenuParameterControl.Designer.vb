Namespace Plugin
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BookmarkMenuParameterControl
    Inherits Ralletor.OneTouchKeyboard.Plugin.CommandParameterControl

    'UserControl1 はコンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'UserControl1 はコンポーネント デザイナーをサポートするために必要です
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.lblCategory = New System.Windows.Forms.Label()
        Me.BookmarkToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnCommandUp = New System.Windows.Forms.Button()
        Me.btnCommandDown = New System.Windows.Forms.Button()
        Me.btnCategoryUp = New System.Windows.Forms.Button()
        Me.btnCategoryDown = New System.Windows.Forms.Button()
        Me.btnCommandAdd = New System.Windows.Forms.Button()
        Me.btnCommandEdit = New System.Windows.Forms.Button()
        Me.btnCommandDelete = New System.Windows.Forms.Button()
        Me.btnCategoryAdd = New System.Windows.Forms.Button()
        Me.btnCategoryEdit = New System.Windows.Forms.Button()
        Me.btnCategoryDelete = New System.Windows.Forms.Button()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.pnlCategoryMove = New System.Windows.Forms.Panel()
        Me.lblCommand = New System.Windows.Forms.Label()
        Me.pnlCommandEdit = New System.Windows.Forms.Panel()
        Me.pnlCategoryEdit = New System.Windows.Forms.Panel()
        Me.pnlNameWithColor = New System.Windows.Forms.Panel()
        Me.cmbIconColor = New System.Windows.Forms.ComboBox()
        Me.lblIconColor = New System.Windows.Forms.Label()
        Me.txtName = New System.Windows.Forms.TextBox()
        Me.lblName = New System.Windows.Forms.Label()
        Me.lblSub = New System.Windows.Forms.Label()
        Me.pnlCommandMove = New System.Windows.Forms.Panel()
        Me.CommandContextMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.lblScroll = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lvwCategory = New Ralletor.OneTouchKeyboard.ListViewEx()
        Me.CategoryColumn = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.lvwCommand = New Ralletor.OneTouchKeyboard.ListViewEx()
        Me.CommandColumn = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.TableLayoutPanel1.SuspendLayout()
        Me.pnlCategoryMove.SuspendLayout()
        Me.pnlCommandEdit.SuspendLayout()
        Me.pnlCategoryEdit.SuspendLayout()
        Me.pnlNameWithColor.SuspendLayout()
        Me.pnlCommandMove.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblCategory
        '
        Me.lblCategory.AutoSize = True
        Me.lblCategory.Location = New System.Drawing.Point(0, 85)
        Me.lblCategory.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.lblCategory.Name = "lblCategory"
        Me.lblCategory.Size = New System.Drawing.Size(67, 12)
        Me.lblCategory.TabIndex = 3
        Me.lblCategory.Text = "カテゴリー(&G):"
        '
        'btnCommandUp
        '
        Me.btnCommandUp.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCommandUp.Enabled = False
        Me.btnCommandUp.Image = My.Resources.Resources.UpArrow
        Me.btnCommandUp.Location = New System.Drawing.Point(4, 0)
        Me.btnCommandUp.Name = "btnCommandUp"
        Me.btnCommandUp.Size = New System.Drawing.Size(32, 24)
        Me.btnCommandUp.TabIndex = 0
        Me.BookmarkToolTip.SetToolTip(Me.btnCommandUp, "コマンドを上に移動")
        Me.btnCommandUp.UseVisualStyleBackColor = True
        '
        'btnCommandDown
        '
        Me.btnCommandDown.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCommandDown.Enabled = False
        Me.btnCommandDown.Image = My.Resources.Resources.DownArrow
        Me.btnCommandDown.Location = New System.Drawing.Point(4, 30)
        Me.btnCommandDown.Name = "btnCommandDown"
        Me.btnCommandDown.Size = New System.Drawing.Size(32, 24)
        Me.btnCommandDown.TabIndex = 1
        Me.BookmarkToolTip.SetToolTip(Me.btnCommandDown, "コマンドを下に移動")
        Me.btnCommandDown.UseVisualStyleBackColor = True
        '
        'btnCategoryUp
        '
        Me.btnCategoryUp.Enabled = False
        Me.btnCategoryUp.Image = My.Resources.Resources.UpArrow
        Me.btnCategoryUp.Location = New System.Drawing.Point(3, 0)
        Me.btnCategoryUp.Name = "btnCategoryUp"
        Me.btnCategoryUp.Size = New System.Drawing.Size(32, 24)
        Me.btnCategoryUp.TabIndex = 0
        Me.BookmarkToolTip.SetToolTip(Me.btnCategoryUp, "カテゴリーを上に移動")
        Me.btnCategoryUp.UseVisualStyleBackColor = True
        '
        'btnCategoryDown
        '
        Me.btnCategoryDown.Enabled = False
        Me.btnCategoryDown.Image = My.Resources.Resources.DownArrow
        Me.btnCategoryDown.Location = New System.Drawing.Point(3, 30)
        Me.btnCategoryDown.Name = "btnCategoryDown"
        Me.btnCategoryDown.Size = New System.Drawing.Size(32, 24)
        Me.btnCategoryDown.TabIndex = 1
        Me.BookmarkToolTip.SetToolTip(Me.btnCategoryDown, "カテゴリーを下に移動")
        Me.btnCategoryDown.UseVisualStyleBackColor = True
        '
        'btnCommandAdd
        '
        Me.btnCommandAdd.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCommandAdd.Image = My.Resources.Resources.Add
        Me.btnCommandAdd.Location = New System.Drawing.Point(19, 2)
        Me.btnCommandAdd.Margin = New System.Windows.Forms.Padding(2, 3, 3, 3)
        Me.btnCommandAdd.Name = "btnCommandAdd"
        Me.btnCommandAdd.Size = New System.Drawing.Size(32, 24)
        Me.btnCommandAdd.TabIndex = 0
        Me.BookmarkToolTip.SetToolTip(Me.btnCommandAdd, "コマンドを追加")
        Me.btnCommandAdd.UseVisualStyleBackColor = True
        '
        'btnCommandEdit
        '
        Me.btnCommandEdit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCommandEdit.Enabled = False
        Me.btnCommandEdit.Image = My.Resources.Resources.Edit
        Me.btnCommandEdit.Location = New System.Drawing.Point(57, 2)
        Me.btnCommandEdit.Name = "btnCommandEdit"
        Me.btnCommandEdit.Size = New System.Drawing.Size(32, 24)
        Me.btnCommandEdit.TabIndex = 1
        Me.BookmarkToolTip.SetToolTip(Me.btnCommandEdit, "コマンドのパラメーターを編集")
        Me.btnCommandEdit.UseVisualStyleBackColor = True
        '
        'btnCommandDelete
        '
        Me.btnCommandDelete.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCommandDelete.Enabled = False
        Me.btnCommandDelete.Image = My.Resources.Resources.Delete
        Me.btnCommandDelete.Location = New System.Drawing.Point(95, 2)
        Me.btnCommandDelete.Name = "btnCommandDelete"
        Me.btnCommandDelete.Size = New System.Drawing.Size(32, 24)
        Me.btnCommandDelete.TabIndex = 2
        Me.BookmarkToolTip.SetToolTip(Me.btnCommandDelete, "コマンドを削除")
        Me.btnCommandDelete.UseVisualStyleBackColor = True
        '
        'btnCategoryAdd
        '
        Me.btnCategoryAdd.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCategoryAdd.Image = My.Resources.Resources.Add
        Me.btnCategoryAdd.Location = New System.Drawing.Point(1, 2)
        Me.btnCategoryAdd.Margin = New System.Windows.Forms.Padding(2, 3, 3, 3)
        Me.btnCategoryAdd.Name = "btnCategoryAdd"
        Me.btnCategoryAdd.Size = New System.Drawing.Size(32, 24)
        Me.btnCategoryAdd.TabIndex = 0
        Me.BookmarkToolTip.SetToolTip(Me.btnCategoryAdd, "カテゴリーを追加")
        Me.btnCategoryAdd.UseVisualStyleBackColor = True
        '
        'btnCategoryEdit
        '
        Me.btnCategoryEdit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCategoryEdit.Enabled = False
        Me.btnCategoryEdit.Image = My.Resources.Resources.Edit
        Me.btnCategoryEdit.Location = New System.Drawing.Point(39, 2)
        Me.btnCategoryEdit.Name = "btnCategoryEdit"
        Me.btnCategoryEdit.Size = New System.Drawing.Size(32, 24)
        Me.btnCategoryEdit.TabIndex = 1
        Me.BookmarkToolTip.SetToolTip(Me.btnCategoryEdit, "カテゴリーを編集")
        Me.btnCategoryEdit.UseVisualStyleBackColor = True
        '
        'btnCategoryDelete
        '
        Me.btnCategoryDelete.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCategoryDelete.Enabled = False
        Me.btnCategoryDelete.Image = My.Resources.Resources.Delete
        Me.btnCategoryDelete.Location = New System.Drawing.Point(77, 2)
        Me.btnCategoryDelete.Name = "btnCategoryDelete"
        Me.btnCategoryDelete.Size = New System.Drawing.Size(32, 24)
        Me.btnCategoryDelete.TabIndex = 2
        Me.BookmarkToolTip.SetToolTip(Me.btnCategoryDelete, "カテゴリーを削除")
        Me.btnCategoryDelete.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 6
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 109.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 42.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 94.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 90.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 45.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.lvwCategory, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.pnlCategoryMove, 2, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.lblCategory, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.lblCommand, 3, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.pnlCommandEdit, 3, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.pnlCategoryEdit, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.pnlNameWithColor, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.lvwCommand, 3, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.pnlCommandMove, 5, 2)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.MinimumSize = New System.Drawing.Size(330, 171)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 4
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 85.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 12.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(330, 211)
        Me.TableLayoutPanel1.TabIndex = 11
        '
        'pnlCategoryMove
        '
        Me.pnlCategoryMove.Controls.Add(Me.btnCategoryUp)
        Me.pnlCategoryMove.Controls.Add(Me.btnCategoryDown)
        Me.pnlCategoryMove.Location = New System.Drawing.Point(113, 100)
        Me.pnlCategoryMove.Margin = New System.Windows.Forms.Padding(0, 3, 0, 0)
        Me.pnlCategoryMove.Name = "pnlCategoryMove"
        Me.pnlCategoryMove.Size = New System.Drawing.Size(42, 66)
        Me.pnlCategoryMove.TabIndex = 6
        '
        'lblCommand
        '
        Me.lblCommand.AutoSize = True
        Me.lblCommand.Location = New System.Drawing.Point(158, 85)
        Me.lblCommand.Name = "lblCommand"
        Me.lblCommand.Size = New System.Drawing.Size(58, 12)
        Me.lblCommand.TabIndex = 7
        Me.lblCommand.Text = "コマンド(&C):"
        '
        'pnlCommandEdit
        '
        Me.TableLayoutPanel1.SetColumnSpan(Me.pnlCommandEdit, 2)
        Me.pnlCommandEdit.Controls.Add(Me.btnCommandAdd)
        Me.pnlCommandEdit.Controls.Add(Me.btnCommandEdit)
        Me.pnlCommandEdit.Controls.Add(Me.btnCommandDelete)
        Me.pnlCommandEdit.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlCommandEdit.Location = New System.Drawing.Point(155, 181)
        Me.pnlCommandEdit.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlCommandEdit.Name = "pnlCommandEdit"
        Me.pnlCommandEdit.Size = New System.Drawing.Size(130, 30)
        Me.pnlCommandEdit.TabIndex = 9
        '
        'pnlCategoryEdit
        '
        Me.TableLayoutPanel1.SetColumnSpan(Me.pnlCategoryEdit, 2)
        Me.pnlCategoryEdit.Controls.Add(Me.btnCategoryAdd)
        Me.pnlCategoryEdit.Controls.Add(Me.btnCategoryEdit)
        Me.pnlCategoryEdit.Controls.Add(Me.btnCategoryDelete)
        Me.pnlCategoryEdit.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlCategoryEdit.Location = New System.Drawing.Point(0, 181)
        Me.pnlCategoryEdit.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlCategoryEdit.Name = "pnlCategoryEdit"
        Me.pnlCategoryEdit.Size = New System.Drawing.Size(113, 30)
        Me.pnlCategoryEdit.TabIndex = 5
        '
        'pnlNameWithColor
        '
        Me.TableLayoutPanel1.SetColumnSpan(Me.pnlNameWithColor, 6)
        Me.pnlNameWithColor.Controls.Add(Me.Label1)
        Me.pnlNameWithColor.Controls.Add(Me.cmbIconColor)
        Me.pnlNameWithColor.Controls.Add(Me.lblIconColor)
        Me.pnlNameWithColor.Controls.Add(Me.txtName)
        Me.pnlNameWithColor.Controls.Add(Me.lblName)
        Me.pnlNameWithColor.Controls.Add(Me.lblSub)
        Me.pnlNameWithColor.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlNameWithColor.Location = New System.Drawing.Point(0, 0)
        Me.pnlNameWithColor.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlNameWithColor.Name = "pnlNameWithColor"
        Me.pnlNameWithColor.Size = New System.Drawing.Size(330, 85)
        Me.pnlNameWithColor.TabIndex = 3
        '
        'cmbIconColor
        '
        Me.cmbIconColor.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbIconColor.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbIconColor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbIconColor.FormattingEnabled = True
        Me.cmbIconColor.IntegralHeight = False
        Me.cmbIconColor.ItemHeight = 20
        Me.cmbIconColor.Items.AddRange(New Object() {"黒色", "灰色", "白色", "赤色", "橙色", "黄色", "黄緑色", "緑色", "薄緑色", "水色", "薄青色", "青色", "濃紫色", "紫色", "薄赤色"})
        Me.cmbIconColor.Location = New System.Drawing.Point(224, 36)
        Me.cmbIconColor.MaxDropDownItems = 20
        Me.cmbIconColor.Name = "cmbIconColor"
        Me.cmbIconColor.Size = New System.Drawing.Size(97, 26)
        Me.cmbIconColor.TabIndex = 8
        '
        'lblIconColor
        '
        Me.lblIconColor.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblIconColor.AutoSize = True
        Me.lblIconColor.Location = New System.Drawing.Point(153, 39)
        Me.lblIconColor.Name = "lblIconColor"
        Me.lblIconColor.Size = New System.Drawing.Size(65, 12)
        Me.lblIconColor.TabIndex = 7
        Me.lblIconColor.Text = "アイコン色(&I):"
        '
        'txtName
        '
        Me.txtName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtName.Location = New System.Drawing.Point(53, 36)
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(86, 19)
        Me.txtName.TabIndex = 5
        '
        'lblName
        '
        Me.lblName.AutoSize = True
        Me.lblName.Location = New System.Drawing.Point(0, 39)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(47, 12)
        Me.lblName.TabIndex = 4
        Me.lblName.Text = "名称(&N):"
        '
        'lblSub
        '
        Me.lblSub.AutoSize = True
        Me.lblSub.Location = New System.Drawing.Point(0, 0)
        Me.lblSub.Margin = New System.Windows.Forms.Padding(0)
        Me.lblSub.Name = "lblSub"
        Me.lblSub.Size = New System.Drawing.Size(315, 24)
        Me.lblSub.TabIndex = 3
        Me.lblSub.Text = "追加したコマンドをメニューから選択して実行します。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "カテゴリーを作成することで、メニューに階層を設けることができます。"
        '
        'pnlCommandMove
        '
        Me.pnlCommandMove.Controls.Add(Me.btnCommandUp)
        Me.pnlCommandMove.Controls.Add(Me.btnCommandDown)
        Me.pnlCommandMove.Location = New System.Drawing.Point(285, 100)
        Me.pnlCommandMove.Margin = New System.Windows.Forms.Padding(0, 3, 0, 0)
        Me.pnlCommandMove.Name = "pnlCommandMove"
        Me.pnlCommandMove.Size = New System.Drawing.Size(36, 66)
        Me.pnlCommandMove.TabIndex = 10
        '
        'CommandContextMenu
        '
        Me.CommandContextMenu.Name = "CommandContextMenu"
        Me.CommandContextMenu.Size = New System.Drawing.Size(61, 4)
        '
        'lblScroll
        '
        Me.lblScroll.Location = New System.Drawing.Point(286, 160)
        Me.lblScroll.Name = "lblScroll"
        Me.lblScroll.Size = New System.Drawing.Size(44, 20)
        Me.lblScroll.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(54, 62)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(107, 12)
        Me.Label1.TabIndex = 9
        Me.Label1.Text = "必要なら入力します。"
        '
        'lvwCategory
        '
        Me.lvwCategory.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.CategoryColumn})
        Me.TableLayoutPanel1.SetColumnSpan(Me.lvwCategory, 2)
        Me.lvwCategory.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvwCategory.Font = New System.Drawing.Font("MS UI Gothic", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lvwCategory.FullRowSelect = True
        Me.lvwCategory.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lvwCategory.HideSelection = False
        Me.lvwCategory.LabelWrap = False
        Me.lvwCategory.Location = New System.Drawing.Point(0, 100)
        Me.lvwCategory.Margin = New System.Windows.Forms.Padding(0, 3, 3, 3)
        Me.lvwCategory.MultiSelect = False
        Me.lvwCategory.Name = "lvwCategory"
        Me.lvwCategory.OwnerDraw = True
        Me.lvwCategory.ShowItemToolTips = True
        Me.lvwCategory.Size = New System.Drawing.Size(110, 78)
        Me.lvwCategory.TabIndex = 4
        Me.lvwCategory.UseCompatibleStateImageBehavior = False
        Me.lvwCategory.View = System.Windows.Forms.View.Details
        '
        'CategoryColumn
        '
        Me.CategoryColumn.Width = 106
        '
        'lvwCommand
        '
        Me.lvwCommand.AllowDrop = True
        Me.lvwCommand.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.CommandColumn})
        Me.TableLayoutPanel1.SetColumnSpan(Me.lvwCommand, 2)
        Me.lvwCommand.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvwCommand.Font = New System.Drawing.Font("MS UI Gothic", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lvwCommand.FullRowSelect = True
        Me.lvwCommand.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lvwCommand.HideSelection = False
        Me.lvwCommand.LabelWrap = False
        Me.lvwCommand.Location = New System.Drawing.Point(158, 100)
        Me.lvwCommand.MultiSelect = False
        Me.lvwCommand.Name = "lvwCommand"
        Me.lvwCommand.OwnerDraw = True
        Me.lvwCommand.ShowItemToolTips = True
        Me.lvwCommand.Size = New System.Drawing.Size(124, 78)
        Me.lvwCommand.TabIndex = 8
        Me.lvwCommand.UseCompatibleStateImageBehavior = False
        Me.lvwCommand.View = System.Windows.Forms.View.Details
        '
        'CommandColumn
        '
        Me.CommandColumn.Width = 116
        '
        'BookmarkMenuParameterControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.lblScroll)
        Me.Name = "BookmarkMenuParameterControl"
        Me.Size = New System.Drawing.Size(330, 211)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.pnlCategoryMove.ResumeLayout(False)
        Me.pnlCommandEdit.ResumeLayout(False)
        Me.pnlCategoryEdit.ResumeLayout(False)
        Me.pnlNameWithColor.ResumeLayout(False)
        Me.pnlNameWithColor.PerformLayout()
        Me.pnlCommandMove.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblCategory As System.Windows.Forms.Label
    Friend WithEvents btnCategoryUp As System.Windows.Forms.Button
    Friend WithEvents btnCategoryDown As System.Windows.Forms.Button
    Friend WithEvents btnCategoryEdit As System.Windows.Forms.Button
    Friend WithEvents btnCategoryDelete As System.Windows.Forms.Button
    Friend WithEvents BookmarkToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents btnCategoryAdd As System.Windows.Forms.Button
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents pnlCategoryEdit As System.Windows.Forms.Panel
    Friend WithEvents pnlCategoryMove As System.Windows.Forms.Panel
    Friend WithEvents lblCommand As System.Windows.Forms.Label
    Friend WithEvents pnlCommandEdit As System.Windows.Forms.Panel
    Friend WithEvents btnCommandAdd As System.Windows.Forms.Button
    Friend WithEvents btnCommandEdit As System.Windows.Forms.Button
    Friend WithEvents btnCommandDelete As System.Windows.Forms.Button
    Friend WithEvents pnlCommandMove As System.Windows.Forms.Panel
    Friend WithEvents btnCommandUp As System.Windows.Forms.Button
    Friend WithEvents btnCommandDown As System.Windows.Forms.Button
    Friend WithEvents CommandContextMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents lblScroll As System.Windows.Forms.Label
    Friend WithEvents lvwCategory As Ralletor.OneTouchKeyboard.ListViewEx
    Friend WithEvents CategoryColumn As System.Windows.Forms.ColumnHeader
    Friend WithEvents lvwCommand As Ralletor.OneTouchKeyboard.ListViewEx
    Friend WithEvents CommandColumn As System.Windows.Forms.ColumnHeader
    Friend WithEvents pnlNameWithColor As System.Windows.Forms.Panel
    Friend WithEvents lblIconColor As System.Windows.Forms.Label
    Friend WithEvents txtName As System.Windows.Forms.TextBox
    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents lblSub As System.Windows.Forms.Label
    Friend WithEvents cmbIconColor As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
End Class
End Namespace
