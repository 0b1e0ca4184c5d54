<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MouseDragAndDropParameterControl
    Inherits Ralletor.OneTouchKeyboard.Plugin.CommandParameterControl

    'UserControl はコンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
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
        Me.lblDrag = New System.Windows.Forms.Label
        Me.cmbDrag = New System.Windows.Forms.ComboBox
        Me.lblTop = New System.Windows.Forms.Label
        Me.lblLeft = New System.Windows.Forms.Label
        Me.lblMove = New System.Windows.Forms.Label
        Me.lblY = New System.Windows.Forms.Label
        Me.lblX = New System.Windows.Forms.Label
        Me.timMouse = New System.Windows.Forms.Timer(Me.components)
        Me.lblLocation = New System.Windows.Forms.Label
        Me.btnLocation = New System.Windows.Forms.Button
        Me.lblMousePosition = New System.Windows.Forms.Label
        Me.nudLeft = New System.Windows.Forms.NumericUpDown
        Me.nudTop = New System.Windows.Forms.NumericUpDown
        Me.nudX = New System.Windows.Forms.NumericUpDown
        Me.nudY = New System.Windows.Forms.NumericUpDown
        CType(Me.nudLeft, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudTop, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudX, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudY, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblDrag
        '
        Me.lblDrag.AutoSize = True
        Me.lblDrag.Location = New System.Drawing.Point(0, 3)
        Me.lblDrag.Name = "lblDrag"
        Me.lblDrag.Size = New System.Drawing.Size(70, 12)
        Me.lblDrag.TabIndex = 0
        Me.lblDrag.Text = "開始位置(&S):"
        '
        'cmbDrag
        '
        Me.cmbDrag.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDrag.FormattingEnabled = True
        Me.cmbDrag.Items.AddRange(New Object() {"現在の位置", "位置を指定"})
        Me.cmbDrag.Location = New System.Drawing.Point(76, 0)
        Me.cmbDrag.Name = "cmbDrag"
        Me.cmbDrag.Size = New System.Drawing.Size(121, 20)
        Me.cmbDrag.TabIndex = 1
        '
        'lblTop
        '
        Me.lblTop.AutoSize = True
        Me.lblTop.Location = New System.Drawing.Point(104, 31)
        Me.lblTop.Name = "lblTop"
        Me.lblTop.Size = New System.Drawing.Size(58, 12)
        Me.lblTop.TabIndex = 4
        Me.lblTop.Text = "上位置(&T):"
        '
        'lblLeft
        '
        Me.lblLeft.AutoSize = True
        Me.lblLeft.Location = New System.Drawing.Point(11, 31)
        Me.lblLeft.Name = "lblLeft"
        Me.lblLeft.Size = New System.Drawing.Size(57, 12)
        Me.lblLeft.TabIndex = 2
        Me.lblLeft.Text = "左位置(&L):"
        '
        'lblMove
        '
        Me.lblMove.AutoSize = True
        Me.lblMove.Location = New System.Drawing.Point(0, 109)
        Me.lblMove.Name = "lblMove"
        Me.lblMove.Size = New System.Drawing.Size(53, 12)
        Me.lblMove.TabIndex = 9
        Me.lblMove.Text = "移動距離"
        '
        'lblY
        '
        Me.lblY.AutoSize = True
        Me.lblY.Location = New System.Drawing.Point(104, 133)
        Me.lblY.Name = "lblY"
        Me.lblY.Size = New System.Drawing.Size(34, 12)
        Me.lblY.TabIndex = 12
        Me.lblY.Text = "縦(&Y):"
        '
        'lblX
        '
        Me.lblX.AutoSize = True
        Me.lblX.Location = New System.Drawing.Point(11, 133)
        Me.lblX.Name = "lblX"
        Me.lblX.Size = New System.Drawing.Size(34, 12)
        Me.lblX.TabIndex = 10
        Me.lblX.Text = "横(&X):"
        '
        'timMouse
        '
        Me.timMouse.Enabled = True
        Me.timMouse.Interval = 150
        '
        'lblLocation
        '
        Me.lblLocation.AutoSize = True
        Me.lblLocation.Location = New System.Drawing.Point(104, 78)
        Me.lblLocation.Name = "lblLocation"
        Me.lblLocation.Size = New System.Drawing.Size(59, 12)
        Me.lblLocation.TabIndex = 7
        Me.lblLocation.Text = "1060, 1200"
        '
        'btnLocation
        '
        Me.btnLocation.Location = New System.Drawing.Point(197, 73)
        Me.btnLocation.Name = "btnLocation"
        Me.btnLocation.Size = New System.Drawing.Size(80, 23)
        Me.btnLocation.TabIndex = 8
        Me.btnLocation.Text = "設定(&S)"
        Me.btnLocation.UseVisualStyleBackColor = True
        '
        'lblMousePosition
        '
        Me.lblMousePosition.AutoSize = True
        Me.lblMousePosition.Location = New System.Drawing.Point(11, 78)
        Me.lblMousePosition.Name = "lblMousePosition"
        Me.lblMousePosition.Size = New System.Drawing.Size(68, 12)
        Me.lblMousePosition.TabIndex = 6
        Me.lblMousePosition.Text = "マウスの位置:"
        '
        'nudLeft
        '
        Me.nudLeft.Location = New System.Drawing.Point(13, 49)
        Me.nudLeft.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.nudLeft.Minimum = New Decimal(New Integer() {9999, 0, 0, -2147483648})
        Me.nudLeft.Name = "nudLeft"
        Me.nudLeft.Size = New System.Drawing.Size(80, 19)
        Me.nudLeft.TabIndex = 3
        Me.nudLeft.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'nudTop
        '
        Me.nudTop.Location = New System.Drawing.Point(106, 49)
        Me.nudTop.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.nudTop.Minimum = New Decimal(New Integer() {9999, 0, 0, -2147483648})
        Me.nudTop.Name = "nudTop"
        Me.nudTop.Size = New System.Drawing.Size(80, 19)
        Me.nudTop.TabIndex = 5
        Me.nudTop.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'nudX
        '
        Me.nudX.Location = New System.Drawing.Point(13, 151)
        Me.nudX.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.nudX.Minimum = New Decimal(New Integer() {9999, 0, 0, -2147483648})
        Me.nudX.Name = "nudX"
        Me.nudX.Size = New System.Drawing.Size(80, 19)
        Me.nudX.TabIndex = 11
        Me.nudX.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'nudY
        '
        Me.nudY.Location = New System.Drawing.Point(106, 151)
        Me.nudY.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.nudY.Minimum = New Decimal(New Integer() {9999, 0, 0, -2147483648})
        Me.nudY.Name = "nudY"
        Me.nudY.Size = New System.Drawing.Size(80, 19)
        Me.nudY.TabIndex = 13
        Me.nudY.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'MouseDragAndDropParameterControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.Controls.Add(Me.nudY)
        Me.Controls.Add(Me.nudX)
        Me.Controls.Add(Me.nudTop)
        Me.Controls.Add(Me.nudLeft)
        Me.Controls.Add(Me.lblLocation)
        Me.Controls.Add(Me.btnLocation)
        Me.Controls.Add(Me.lblMousePosition)
        Me.Controls.Add(Me.lblY)
        Me.Controls.Add(Me.lblX)
        Me.Controls.Add(Me.lblMove)
        Me.Controls.Add(Me.lblTop)
        Me.Controls.Add(Me.lblLeft)
        Me.Controls.Add(Me.cmbDrag)
        Me.Controls.Add(Me.lblDrag)
        Me.Name = "MouseDragAndDropParameterControl"
        Me.Size = New System.Drawing.Size(330, 173)
        CType(Me.nudLeft, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudTop, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudX, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudY, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblDrag As System.Windows.Forms.Label
    Friend WithEvents cmbDrag As System.Windows.Forms.ComboBox
    Friend WithEvents lblTop As System.Windows.Forms.Label
    Friend WithEvents lblLeft As System.Windows.Forms.Label
    Friend WithEvents lblMove As System.Windows.Forms.Label
    Friend WithEvents lblY As System.Windows.Forms.Label
    Friend WithEvents lblX As System.Windows.Forms.Label
    Friend WithEvents timMouse As System.Windows.Forms.Timer
    Friend WithEvents lblLocation As System.Windows.Forms.Label
    Friend WithEvents btnLocation As System.Windows.Forms.Button
    Friend WithEvents lblMousePosition As System.Windows.Forms.Label
    Friend WithEvents nudLeft As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudTop As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudX As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudY As System.Windows.Forms.NumericUpDown

End Class
