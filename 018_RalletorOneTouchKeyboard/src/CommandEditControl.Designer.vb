<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CommandEditControl
    Inherits System.Windows.Forms.UserControl

    'UserControl はコンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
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
        Me.components = New System.ComponentModel.Container()
        Dim ListViewItem1 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem(New String() {"右 ControlKey", "はいど", "Control + Shift + Alt + BackSpace"}, -1)
        Dim ListViewItem2 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("2")
        Dim ListViewItem3 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("3")
        Me.pnlCommand = New System.Windows.Forms.Panel()
        Me.btnCommandUp = New System.Windows.Forms.Button()
        Me.btnCommandDown = New System.Windows.Forms.Button()
        Me.btnCommandEdit = New System.Windows.Forms.Button()
        Me.btnCommandDelete = New System.Windows.Forms.Button()
        Me.btnCommandAdd = New System.Windows.Forms.Button()
        Me.pnlContentParameter = New System.Windows.Forms.Panel()
        Me.CommandContextMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.pnlCommandLeft = New System.Windows.Forms.Panel()
        Me.lblCommand = New System.Windows.Forms.Label()
        Me.pnlCommandRight = New System.Windows.Forms.Panel()
        Me.CommandToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnEasyAddCommand = New System.Windows.Forms.Button()
        Me.lvwCommand = New Ralletor.OneTouchKeyboard.ListViewEx()
        Me.CommandColumn = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.pnlCommand.SuspendLayout()
        Me.pnlCommandLeft.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlCommand
        '
        Me.pnlCommand.Controls.Add(Me.btnEasyAddCommand)
        Me.pnlCommand.Controls.Add(Me.btnCommandUp)
        Me.pnlCommand.Controls.Add(Me.btnCommandDown)
        Me.pnlCommand.Controls.Add(Me.lvwCommand)
        Me.pnlCommand.Controls.Add(Me.btnCommandEdit)
        Me.pnlCommand.Controls.Add(Me.btnCommandDelete)
        Me.pnlCommand.Controls.Add(Me.btnCommandAdd)
        Me.pnlCommand.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlCommand.Location = New System.Drawing.Point(71, 0)
        Me.pnlCommand.Name = "pnlCommand"
        Me.pnlCommand.Size = New System.Drawing.Size(330, 135)
        Me.pnlCommand.TabIndex = 1
        '
        'btnCommandUp
        '
        Me.btnCommandUp.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCommandUp.Enabled = False
        Me.btnCommandUp.Image = My.Resources.Resources.UpArrow
        Me.btnCommandUp.Location = New System.Drawing.Point(297, -1)
        Me.btnCommandUp.Name = "btnCommandUp"
        Me.btnCommandUp.Size = New System.Drawing.Size(32, 24)
        Me.btnCommandUp.TabIndex = 4
        Me.CommandToolTip.SetToolTip(Me.btnCommandUp, "コマンドを上に移動")
        Me.btnCommandUp.UseVisualStyleBackColor = True
        '
        'btnCommandDown
        '
        Me.btnCommandDown.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCommandDown.Enabled = False
        Me.btnCommandDown.Image = My.Resources.Resources.DownArrow
        Me.btnCommandDown.Location = New System.Drawing.Point(297, 29)
        Me.btnCommandDown.Name = "btnCommandDown"
        Me.btnCommandDown.Size = New System.Drawing.Size(32, 24)
        Me.btnCommandDown.TabIndex = 5
        Me.CommandToolTip.SetToolTip(Me.btnCommandDown, "コマンドを下に移動")
        Me.btnCommandDown.UseVisualStyleBackColor = True
        '
        'btnCommandEdit
        '
        Me.btnCommandEdit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCommandEdit.Enabled = False
        Me.btnCommandEdit.Location = New System.Drawing.Point(113, 100)
        Me.btnCommandEdit.Name = "btnCommandEdit"
        Me.btnCommandEdit.Size = New System.Drawing.Size(86, 23)
        Me.btnCommandEdit.TabIndex = 2
        Me.btnCommandEdit.Text = "変更(&M)..."
        Me.btnCommandEdit.UseVisualStyleBackColor = True
        '
        'btnCommandDelete
        '
        Me.btnCommandDelete.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCommandDelete.Enabled = False
        Me.btnCommandDelete.Location = New System.Drawing.Point(205, 100)
        Me.btnCommandDelete.Name = "btnCommandDelete"
        Me.btnCommandDelete.Size = New System.Drawing.Size(86, 23)
        Me.btnCommandDelete.TabIndex = 3
        Me.btnCommandDelete.Text = "削除(&D)"
        Me.btnCommandDelete.UseVisualStyleBackColor = True
        '
        'btnCommandAdd
        '
        Me.btnCommandAdd.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCommandAdd.Location = New System.Drawing.Point(21, 100)
        Me.btnCommandAdd.Name = "btnCommandAdd"
        Me.btnCommandAdd.Size = New System.Drawing.Size(86, 23)
        Me.btnCommandAdd.TabIndex = 1
        Me.btnCommandAdd.Text = "追加(&A)..."
        Me.btnCommandAdd.UseVisualStyleBackColor = True
        '
        'pnlContentParameter
        '
        Me.pnlContentParameter.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlContentParameter.Location = New System.Drawing.Point(71, 135)
        Me.pnlContentParameter.Name = "pnlContentParameter"
        Me.pnlContentParameter.Size = New System.Drawing.Size(330, 20)
        Me.pnlContentParameter.TabIndex = 2
        '
        'CommandContextMenu
        '
        Me.CommandContextMenu.Name = "CommandContextMenu"
        Me.CommandContextMenu.Size = New System.Drawing.Size(61, 4)
        '
        'pnlCommandLeft
        '
        Me.pnlCommandLeft.Controls.Add(Me.lblCommand)
        Me.pnlCommandLeft.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlCommandLeft.Location = New System.Drawing.Point(0, 0)
        Me.pnlCommandLeft.Name = "pnlCommandLeft"
        Me.pnlCommandLeft.Size = New System.Drawing.Size(71, 155)
        Me.pnlCommandLeft.TabIndex = 0
        '
        'lblCommand
        '
        Me.lblCommand.AutoSize = True
        Me.lblCommand.Location = New System.Drawing.Point(0, 5)
        Me.lblCommand.Name = "lblCommand"
        Me.lblCommand.Size = New System.Drawing.Size(58, 12)
        Me.lblCommand.TabIndex = 0
        Me.lblCommand.Text = "コマンド(&C):"
        '
        'pnlCommandRight
        '
        Me.pnlCommandRight.Dock = System.Windows.Forms.DockStyle.Right
        Me.pnlCommandRight.Location = New System.Drawing.Point(401, 0)
        Me.pnlCommandRight.Name = "pnlCommandRight"
        Me.pnlCommandRight.Size = New System.Drawing.Size(19, 155)
        Me.pnlCommandRight.TabIndex = 3
        '
        'btnEasyAddCommand
        '
        Me.btnEasyAddCommand.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnEasyAddCommand.Image = My.Resources.Resources.AddCommand
        Me.btnEasyAddCommand.Location = New System.Drawing.Point(297, 59)
        Me.btnEasyAddCommand.Name = "btnEasyAddCommand"
        Me.btnEasyAddCommand.Size = New System.Drawing.Size(32, 24)
        Me.btnEasyAddCommand.TabIndex = 6
        Me.CommandToolTip.SetToolTip(Me.btnEasyAddCommand, "コマンド簡単登録を表示")
        Me.btnEasyAddCommand.UseVisualStyleBackColor = True
        '
        'lvwCommand
        '
        Me.lvwCommand.AllowDrop = True
        Me.lvwCommand.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvwCommand.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.CommandColumn})
        Me.lvwCommand.Font = New System.Drawing.Font("MS UI Gothic", 10.5!)
        Me.lvwCommand.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lvwCommand.FullRowSelect = True
        Me.lvwCommand.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lvwCommand.HideSelection = False
        Me.lvwCommand.Items.AddRange(New System.Windows.Forms.ListViewItem() {ListViewItem1, ListViewItem2, ListViewItem3})
        Me.lvwCommand.LabelWrap = False
        Me.lvwCommand.Location = New System.Drawing.Point(0, 0)
        Me.lvwCommand.MultiSelect = False
        Me.lvwCommand.Name = "lvwCommand"
        Me.lvwCommand.OwnerDraw = True
        Me.lvwCommand.ShowItemToolTips = True
        Me.lvwCommand.Size = New System.Drawing.Size(291, 94)
        Me.lvwCommand.TabIndex = 0
        Me.lvwCommand.UseCompatibleStateImageBehavior = False
        Me.lvwCommand.View = System.Windows.Forms.View.Details
        '
        'CommandColumn
        '
        Me.CommandColumn.Text = "コマンド"
        Me.CommandColumn.Width = 320
        '
        'CommandEditControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.pnlContentParameter)
        Me.Controls.Add(Me.pnlCommand)
        Me.Controls.Add(Me.pnlCommandRight)
        Me.Controls.Add(Me.pnlCommandLeft)
        Me.Name = "CommandEditControl"
        Me.Size = New System.Drawing.Size(420, 155)
        Me.pnlCommand.ResumeLayout(False)
        Me.pnlCommandLeft.ResumeLayout(False)
        Me.pnlCommandLeft.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlCommand As System.Windows.Forms.Panel
    Friend WithEvents pnlContentParameter As System.Windows.Forms.Panel
    Friend WithEvents btnCommandUp As System.Windows.Forms.Button
    Friend WithEvents btnCommandDown As System.Windows.Forms.Button
    Friend WithEvents lvwCommand As Ralletor.OneTouchKeyboard.ListViewEx
    Friend WithEvents CommandColumn As System.Windows.Forms.ColumnHeader
    Friend WithEvents btnCommandEdit As System.Windows.Forms.Button
    Friend WithEvents btnCommandDelete As System.Windows.Forms.Button
    Friend WithEvents btnCommandAdd As System.Windows.Forms.Button
    Friend WithEvents CommandContextMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents pnlCommandLeft As System.Windows.Forms.Panel
    Friend WithEvents pnlCommandRight As System.Windows.Forms.Panel
    Friend WithEvents lblCommand As System.Windows.Forms.Label
    Friend WithEvents CommandToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents btnEasyAddCommand As System.Windows.Forms.Button
End Class
