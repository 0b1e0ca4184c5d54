<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EasyAddCommandForm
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

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.lblMainMessage = New System.Windows.Forms.Label()
        Me.lblMassage = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblCategory = New System.Windows.Forms.Label()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.lvwCategory = New Ralletor.OneTouchKeyboard.ListViewEx()
        Me.CategoryColumn = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.lvwCommand = New Ralletor.OneTouchKeyboard.ListViewEx()
        Me.CommandColumn = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.lblFormLine = New System.Windows.Forms.Label()
        Me.pnlBottom = New System.Windows.Forms.Panel()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.tipCommand = New System.Windows.Forms.ToolTip(Me.components)
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.pnlBottom.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblMainMessage
        '
        Me.lblMainMessage.AutoSize = True
        Me.lblMainMessage.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblMainMessage.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.lblMainMessage.Location = New System.Drawing.Point(20, 20)
        Me.lblMainMessage.Name = "lblMainMessage"
        Me.lblMainMessage.Size = New System.Drawing.Size(286, 16)
        Me.lblMainMessage.TabIndex = 1
        Me.lblMainMessage.Text = "コマンドをドラッグアンドドロップで追加します。"
        '
        'lblMassage
        '
        Me.lblMassage.AutoSize = True
        Me.lblMassage.Location = New System.Drawing.Point(20, 50)
        Me.lblMassage.Name = "lblMassage"
        Me.lblMassage.Size = New System.Drawing.Size(258, 24)
        Me.lblMassage.TabIndex = 2
        Me.lblMassage.Text = "ワンタッチ キーボード画面やワンタッチ キー編集画面へ" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "ドラッグアンドドロップしてコマンドを追加できます。"
        '
        'Label2
        '
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label2.Location = New System.Drawing.Point(0, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(269, 14)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "コマンド一覧(&L):"
        '
        'lblCategory
        '
        Me.lblCategory.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblCategory.Location = New System.Drawing.Point(0, 0)
        Me.lblCategory.Name = "lblCategory"
        Me.lblCategory.Size = New System.Drawing.Size(165, 14)
        Me.lblCategory.TabIndex = 5
        Me.lblCategory.Text = "カテゴリ(&C):"
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer1.Location = New System.Drawing.Point(22, 89)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.lvwCategory)
        Me.SplitContainer1.Panel1.Controls.Add(Me.lblCategory)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.lvwCommand)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Label2)
        Me.SplitContainer1.Size = New System.Drawing.Size(440, 432)
        Me.SplitContainer1.SplitterDistance = 165
        Me.SplitContainer1.SplitterWidth = 6
        Me.SplitContainer1.TabIndex = 6
        '
        'lvwCategory
        '
        Me.lvwCategory.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.CategoryColumn})
        Me.lvwCategory.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvwCategory.Font = New System.Drawing.Font("MS UI Gothic", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lvwCategory.FullRowSelect = True
        Me.lvwCategory.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lvwCategory.HideSelection = False
        Me.lvwCategory.LabelWrap = False
        Me.lvwCategory.Location = New System.Drawing.Point(0, 14)
        Me.lvwCategory.MultiSelect = False
        Me.lvwCategory.Name = "lvwCategory"
        Me.lvwCategory.OwnerDraw = True
        Me.lvwCategory.Size = New System.Drawing.Size(165, 418)
        Me.lvwCategory.TabIndex = 7
        Me.lvwCategory.UseCompatibleStateImageBehavior = False
        Me.lvwCategory.View = System.Windows.Forms.View.Details
        '
        'lvwCommand
        '
        Me.lvwCommand.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.CommandColumn})
        Me.lvwCommand.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvwCommand.Font = New System.Drawing.Font("MS UI Gothic", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lvwCommand.FullRowSelect = True
        Me.lvwCommand.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lvwCommand.HideSelection = False
        Me.lvwCommand.LabelWrap = False
        Me.lvwCommand.Location = New System.Drawing.Point(0, 14)
        Me.lvwCommand.Name = "lvwCommand"
        Me.lvwCommand.OwnerDraw = True
        Me.lvwCommand.Size = New System.Drawing.Size(269, 418)
        Me.lvwCommand.TabIndex = 8
        Me.lvwCommand.UseCompatibleStateImageBehavior = False
        Me.lvwCommand.View = System.Windows.Forms.View.Details
        '
        'lblFormLine
        '
        Me.lblFormLine.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(223, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.lblFormLine.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lblFormLine.Location = New System.Drawing.Point(0, 541)
        Me.lblFormLine.Name = "lblFormLine"
        Me.lblFormLine.Size = New System.Drawing.Size(484, 1)
        Me.lblFormLine.TabIndex = 13
        '
        'pnlBottom
        '
        Me.pnlBottom.BackColor = System.Drawing.SystemColors.Control
        Me.pnlBottom.Controls.Add(Me.btnClose)
        Me.pnlBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlBottom.Location = New System.Drawing.Point(0, 542)
        Me.pnlBottom.Name = "pnlBottom"
        Me.pnlBottom.Size = New System.Drawing.Size(484, 53)
        Me.pnlBottom.TabIndex = 14
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.Location = New System.Drawing.Point(379, 11)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(86, 30)
        Me.btnClose.TabIndex = 0
        Me.btnClose.Text = "閉じる"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'EasyAddCommandForm
        '
        Me.AcceptButton = Me.btnClose
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.CancelButton = Me.btnClose
        Me.ClientSize = New System.Drawing.Size(484, 595)
        Me.Controls.Add(Me.lblFormLine)
        Me.Controls.Add(Me.pnlBottom)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.lblMassage)
        Me.Controls.Add(Me.lblMainMessage)
        Me.Name = "EasyAddCommandForm"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "コマンド簡単登録"
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        Me.pnlBottom.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblMainMessage As System.Windows.Forms.Label
    Friend WithEvents lblMassage As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblCategory As System.Windows.Forms.Label
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents lvwCategory As Ralletor.OneTouchKeyboard.ListViewEx
    Friend WithEvents lvwCommand As Ralletor.OneTouchKeyboard.ListViewEx
    Friend WithEvents lblFormLine As System.Windows.Forms.Label
    Friend WithEvents pnlBottom As System.Windows.Forms.Panel
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents CommandColumn As System.Windows.Forms.ColumnHeader
    Friend WithEvents CategoryColumn As System.Windows.Forms.ColumnHeader
    Friend WithEvents tipCommand As System.Windows.Forms.ToolTip
End Class
