Namespace Plugin
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MultiCommandParameterControl
    Inherits Ralletor.OneTouchKeyboard.Plugin.CommandParameterControl

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'コンポーネントデザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャはコンポーネント デザイナーで必要です。
    'コンポーネント デザイナーで修正できます。
    'コード エディターを使って修正しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.lblName = New System.Windows.Forms.Label()
        Me.txtName = New System.Windows.Forms.TextBox()
        Me.lblIconColor = New System.Windows.Forms.Label()
        Me.cmbIconColor = New System.Windows.Forms.ComboBox()
        Me.lblNameSub = New System.Windows.Forms.Label()
        Me.pnlContentTop = New System.Windows.Forms.Panel()
        Me.CommandContextMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CommandControl = New Ralletor.OneTouchKeyboard.CommandEditControl()
        Me.pnlContentTop.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblName
        '
        Me.lblName.AutoSize = True
        Me.lblName.Location = New System.Drawing.Point(0, 4)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(47, 12)
        Me.lblName.TabIndex = 0
        Me.lblName.Text = "名称(&N):"
        '
        'txtName
        '
        Me.txtName.Location = New System.Drawing.Point(76, 1)
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(200, 19)
        Me.txtName.TabIndex = 1
        '
        'lblIconColor
        '
        Me.lblIconColor.AutoSize = True
        Me.lblIconColor.Location = New System.Drawing.Point(0, 49)
        Me.lblIconColor.Name = "lblIconColor"
        Me.lblIconColor.Size = New System.Drawing.Size(65, 12)
        Me.lblIconColor.TabIndex = 3
        Me.lblIconColor.Text = "アイコン色(&I):"
        '
        'cmbIconColor
        '
        Me.cmbIconColor.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbIconColor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbIconColor.FormattingEnabled = True
        Me.cmbIconColor.IntegralHeight = False
        Me.cmbIconColor.ItemHeight = 20
        Me.cmbIconColor.Items.AddRange(New Object() {"黒色", "灰色", "白色", "赤色", "橙色", "黄色", "黄緑色", "緑色", "薄緑色", "水色", "薄青色", "青色", "濃紫色", "紫色", "薄赤色"})
        Me.cmbIconColor.Location = New System.Drawing.Point(76, 46)
        Me.cmbIconColor.MaxDropDownItems = 20
        Me.cmbIconColor.Name = "cmbIconColor"
        Me.cmbIconColor.Size = New System.Drawing.Size(200, 26)
        Me.cmbIconColor.TabIndex = 4
        '
        'lblNameSub
        '
        Me.lblNameSub.AutoSize = True
        Me.lblNameSub.Location = New System.Drawing.Point(77, 25)
        Me.lblNameSub.Name = "lblNameSub"
        Me.lblNameSub.Size = New System.Drawing.Size(240, 12)
        Me.lblNameSub.TabIndex = 2
        Me.lblNameSub.Text = "お気に入りのメニューに表示される名称になります。"
        '
        'pnlContentTop
        '
        Me.pnlContentTop.Controls.Add(Me.lblName)
        Me.pnlContentTop.Controls.Add(Me.lblNameSub)
        Me.pnlContentTop.Controls.Add(Me.cmbIconColor)
        Me.pnlContentTop.Controls.Add(Me.lblIconColor)
        Me.pnlContentTop.Controls.Add(Me.txtName)
        Me.pnlContentTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlContentTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlContentTop.Name = "pnlContentTop"
        Me.pnlContentTop.Size = New System.Drawing.Size(403, 82)
        Me.pnlContentTop.TabIndex = 0
        '
        'CommandContextMenu
        '
        Me.CommandContextMenu.Name = "CommandContextMenu"
        Me.CommandContextMenu.Size = New System.Drawing.Size(61, 4)
        '
        'CommandControl
        '
        Me.CommandControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CommandControl.Location = New System.Drawing.Point(0, 82)
        Me.CommandControl.MarginLeft = 5
        Me.CommandControl.MarginRight = -19
        Me.CommandControl.Name = "CommandControl"
        Me.CommandControl.Size = New System.Drawing.Size(403, 155)
        Me.CommandControl.TabIndex = 1
        '
        'MultiCommandParameterControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScroll = True
        Me.Controls.Add(Me.CommandControl)
        Me.Controls.Add(Me.pnlContentTop)
        Me.Name = "MultiCommandParameterControl"
        Me.Size = New System.Drawing.Size(403, 237)
        Me.pnlContentTop.ResumeLayout(False)
        Me.pnlContentTop.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents txtName As System.Windows.Forms.TextBox
    Friend WithEvents lblIconColor As System.Windows.Forms.Label
    Friend WithEvents cmbIconColor As System.Windows.Forms.ComboBox
    Friend WithEvents lblNameSub As System.Windows.Forms.Label
    Friend WithEvents pnlContentTop As System.Windows.Forms.Panel
    Friend WithEvents CommandContextMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents CommandControl As Ralletor.OneTouchKeyboard.CommandEditControl
End Class
End Namespace
