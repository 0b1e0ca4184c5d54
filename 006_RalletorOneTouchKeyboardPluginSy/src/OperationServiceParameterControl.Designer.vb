<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class OperationServiceParameterControl
    Inherits CommandParameterControl

    'UserControl はコンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'コンポーネント デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャはコンポーネント デザイナーで必要です。
    'コンポーネント デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim ListViewItem1 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem(New String() {"1", "一時停止"}, -1)
        Dim ListViewItem2 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("2")
        Dim ListViewItem3 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("3")
        Me.lblStartParameterSub = New System.Windows.Forms.Label
        Me.txtStartParameter = New System.Windows.Forms.TextBox
        Me.lblStartParameter = New System.Windows.Forms.Label
        Me.lblServiceNameSub = New System.Windows.Forms.Label
        Me.lblServiceName = New System.Windows.Forms.Label
        Me.cmbServiceName = New System.Windows.Forms.ComboBox
        Me.lblOperation = New System.Windows.Forms.Label
        Me.cmbOperation = New System.Windows.Forms.ComboBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.lvwServiceList = New System.Windows.Forms.ListView
        Me.colServiceName = New System.Windows.Forms.ColumnHeader
        Me.colOperation = New System.Windows.Forms.ColumnHeader
        Me.lblServiceList = New System.Windows.Forms.Label
        Me.btnItemEdit = New System.Windows.Forms.Button
        Me.btnItemDelete = New System.Windows.Forms.Button
        Me.btnItemAdd = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.tipOperationService = New System.Windows.Forms.ToolTip(Me.components)
        Me.lblScrool = New System.Windows.Forms.Label
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblStartParameterSub
        '
        Me.lblStartParameterSub.AutoSize = True
        Me.lblStartParameterSub.Location = New System.Drawing.Point(84, 138)
        Me.lblStartParameterSub.Name = "lblStartParameterSub"
        Me.lblStartParameterSub.Size = New System.Drawing.Size(205, 24)
        Me.lblStartParameterSub.TabIndex = 8
        Me.lblStartParameterSub.Text = "必要ならサービスを開始するときに使用する" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "パラメーターを指定します。"
        Me.lblStartParameterSub.Visible = False
        '
        'txtStartParameter
        '
        Me.txtStartParameter.AllowDrop = True
        Me.txtStartParameter.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtStartParameter.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.txtStartParameter.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.FileSystem
        Me.txtStartParameter.Location = New System.Drawing.Point(83, 114)
        Me.txtStartParameter.Name = "txtStartParameter"
        Me.txtStartParameter.Size = New System.Drawing.Size(237, 19)
        Me.txtStartParameter.TabIndex = 7
        Me.txtStartParameter.Visible = False
        '
        'lblStartParameter
        '
        Me.lblStartParameter.AutoSize = True
        Me.lblStartParameter.Location = New System.Drawing.Point(5, 117)
        Me.lblStartParameter.Name = "lblStartParameter"
        Me.lblStartParameter.Size = New System.Drawing.Size(70, 12)
        Me.lblStartParameter.TabIndex = 6
        Me.lblStartParameter.Text = "開始引数(&P):"
        Me.lblStartParameter.Visible = False
        '
        'lblServiceNameSub
        '
        Me.lblServiceNameSub.AutoSize = True
        Me.lblServiceNameSub.Location = New System.Drawing.Point(84, 44)
        Me.lblServiceNameSub.Name = "lblServiceNameSub"
        Me.lblServiceNameSub.Size = New System.Drawing.Size(187, 12)
        Me.lblServiceNameSub.TabIndex = 2
        Me.lblServiceNameSub.Text = "サービス名または表示名を入力します。"
        '
        'lblServiceName
        '
        Me.lblServiceName.AutoSize = True
        Me.lblServiceName.Location = New System.Drawing.Point(5, 23)
        Me.lblServiceName.Name = "lblServiceName"
        Me.lblServiceName.Size = New System.Drawing.Size(72, 12)
        Me.lblServiceName.TabIndex = 0
        Me.lblServiceName.Text = "サービス名(&N):"
        '
        'cmbServiceName
        '
        Me.cmbServiceName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbServiceName.FormattingEnabled = True
        Me.cmbServiceName.IntegralHeight = False
        Me.cmbServiceName.Location = New System.Drawing.Point(83, 20)
        Me.cmbServiceName.MaxDropDownItems = 20
        Me.cmbServiceName.Name = "cmbServiceName"
        Me.cmbServiceName.Size = New System.Drawing.Size(237, 20)
        Me.cmbServiceName.TabIndex = 1
        '
        'lblOperation
        '
        Me.lblOperation.AutoSize = True
        Me.lblOperation.Location = New System.Drawing.Point(5, 70)
        Me.lblOperation.Name = "lblOperation"
        Me.lblOperation.Size = New System.Drawing.Size(47, 12)
        Me.lblOperation.TabIndex = 3
        Me.lblOperation.Text = "操作(&O):"
        '
        'cmbOperation
        '
        Me.cmbOperation.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbOperation.FormattingEnabled = True
        Me.cmbOperation.Items.AddRange(New Object() {"開始", "停止", "一時停止", "再開", "再起動"})
        Me.cmbOperation.Location = New System.Drawing.Point(83, 67)
        Me.cmbOperation.Name = "cmbOperation"
        Me.cmbOperation.Size = New System.Drawing.Size(156, 20)
        Me.cmbOperation.TabIndex = 4
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(84, 91)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(205, 12)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "サービスによってはできない操作があります。"
        '
        'lvwServiceList
        '
        Me.lvwServiceList.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvwServiceList.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colServiceName, Me.colOperation})
        Me.lvwServiceList.FullRowSelect = True
        Me.lvwServiceList.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lvwServiceList.HideSelection = False
        Me.lvwServiceList.Items.AddRange(New System.Windows.Forms.ListViewItem() {ListViewItem1, ListViewItem2, ListViewItem3})
        Me.lvwServiceList.Location = New System.Drawing.Point(0, 15)
        Me.lvwServiceList.MultiSelect = False
        Me.lvwServiceList.Name = "lvwServiceList"
        Me.lvwServiceList.Size = New System.Drawing.Size(320, 76)
        Me.lvwServiceList.TabIndex = 1
        Me.lvwServiceList.UseCompatibleStateImageBehavior = False
        Me.lvwServiceList.View = System.Windows.Forms.View.Details
        '
        'colServiceName
        '
        Me.colServiceName.Text = "サービス名"
        Me.colServiceName.Width = 229
        '
        'colOperation
        '
        Me.colOperation.Text = "操作"
        Me.colOperation.Width = 68
        '
        'lblServiceList
        '
        Me.lblServiceList.AutoSize = True
        Me.lblServiceList.Location = New System.Drawing.Point(1, 0)
        Me.lblServiceList.Name = "lblServiceList"
        Me.lblServiceList.Size = New System.Drawing.Size(82, 12)
        Me.lblServiceList.TabIndex = 0
        Me.lblServiceList.Text = "サービス一覧(&L):"
        '
        'btnItemEdit
        '
        Me.btnItemEdit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnItemEdit.Enabled = False
        Me.btnItemEdit.Image = My.Resources.Resources.Edit
        Me.btnItemEdit.Location = New System.Drawing.Point(234, 97)
        Me.btnItemEdit.Name = "btnItemEdit"
        Me.btnItemEdit.Size = New System.Drawing.Size(40, 23)
        Me.btnItemEdit.TabIndex = 3
        Me.tipOperationService.SetToolTip(Me.btnItemEdit, "上書き")
        Me.btnItemEdit.UseVisualStyleBackColor = True
        '
        'btnItemDelete
        '
        Me.btnItemDelete.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnItemDelete.Enabled = False
        Me.btnItemDelete.Image = My.Resources.Resources.Delete
        Me.btnItemDelete.Location = New System.Drawing.Point(280, 97)
        Me.btnItemDelete.Name = "btnItemDelete"
        Me.btnItemDelete.Size = New System.Drawing.Size(40, 23)
        Me.btnItemDelete.TabIndex = 4
        Me.tipOperationService.SetToolTip(Me.btnItemDelete, "削除")
        Me.btnItemDelete.UseVisualStyleBackColor = True
        '
        'btnItemAdd
        '
        Me.btnItemAdd.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnItemAdd.Enabled = False
        Me.btnItemAdd.Location = New System.Drawing.Point(142, 97)
        Me.btnItemAdd.Name = "btnItemAdd"
        Me.btnItemAdd.Size = New System.Drawing.Size(86, 23)
        Me.btnItemAdd.TabIndex = 2
        Me.btnItemAdd.Text = "追加(&A)..."
        Me.btnItemAdd.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.lblServiceName)
        Me.GroupBox1.Controls.Add(Me.lblServiceNameSub)
        Me.GroupBox1.Controls.Add(Me.lblStartParameter)
        Me.GroupBox1.Controls.Add(Me.txtStartParameter)
        Me.GroupBox1.Controls.Add(Me.lblStartParameterSub)
        Me.GroupBox1.Controls.Add(Me.cmbServiceName)
        Me.GroupBox1.Controls.Add(Me.lblOperation)
        Me.GroupBox1.Controls.Add(Me.cmbOperation)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Location = New System.Drawing.Point(0, 126)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(327, 110)
        Me.GroupBox1.TabIndex = 7
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "詳細入力"
        '
        'lblScrool
        '
        Me.lblScrool.Location = New System.Drawing.Point(320, 196)
        Me.lblScrool.Name = "lblScrool"
        Me.lblScrool.Size = New System.Drawing.Size(10, 10)
        Me.lblScrool.TabIndex = 8
        '
        'OperationServiceParameterControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.Controls.Add(Me.lblScrool)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.btnItemEdit)
        Me.Controls.Add(Me.btnItemDelete)
        Me.Controls.Add(Me.btnItemAdd)
        Me.Controls.Add(Me.lblServiceList)
        Me.Controls.Add(Me.lvwServiceList)
        Me.Name = "OperationServiceParameterControl"
        Me.Size = New System.Drawing.Size(330, 238)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblStartParameterSub As System.Windows.Forms.Label
    Friend WithEvents txtStartParameter As System.Windows.Forms.TextBox
    Friend WithEvents lblStartParameter As System.Windows.Forms.Label
    Friend WithEvents lblServiceNameSub As System.Windows.Forms.Label
    Friend WithEvents lblServiceName As System.Windows.Forms.Label
    Friend WithEvents cmbServiceName As System.Windows.Forms.ComboBox
    Friend WithEvents lblOperation As System.Windows.Forms.Label
    Friend WithEvents cmbOperation As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lvwServiceList As System.Windows.Forms.ListView
    Friend WithEvents colServiceName As System.Windows.Forms.ColumnHeader
    Friend WithEvents colOperation As System.Windows.Forms.ColumnHeader
    Friend WithEvents lblServiceList As System.Windows.Forms.Label
    Friend WithEvents btnItemEdit As System.Windows.Forms.Button
    Friend WithEvents btnItemDelete As System.Windows.Forms.Button
    Friend WithEvents btnItemAdd As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents tipOperationService As System.Windows.Forms.ToolTip
    Friend WithEvents lblScrool As System.Windows.Forms.Label
End Class
