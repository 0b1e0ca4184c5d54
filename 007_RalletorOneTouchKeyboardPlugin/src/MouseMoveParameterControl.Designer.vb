<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MouseMoveParameterControl
    Inherits Ralletor.OneTouchKeyboard.Plugin.CommandParameterControl

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.rdbPosition = New System.Windows.Forms.RadioButton()
        Me.rdbMove = New System.Windows.Forms.RadioButton()
        Me.lblLeft = New System.Windows.Forms.Label()
        Me.lblTop = New System.Windows.Forms.Label()
        Me.lblY = New System.Windows.Forms.Label()
        Me.lblX = New System.Windows.Forms.Label()
        Me.lblMousePosition = New System.Windows.Forms.Label()
        Me.btnLocation = New System.Windows.Forms.Button()
        Me.lblLocation = New System.Windows.Forms.Label()
        Me.timMouse = New System.Windows.Forms.Timer(Me.components)
        Me.nudLeft = New System.Windows.Forms.NumericUpDown()
        Me.nudTop = New System.Windows.Forms.NumericUpDown()
        Me.nudX = New System.Windows.Forms.NumericUpDown()
        Me.nudY = New System.Windows.Forms.NumericUpDown()
        Me.rdbScreen = New System.Windows.Forms.RadioButton()
        Me.cmbScreen = New System.Windows.Forms.ComboBox()
        Me.chkForegroundBase = New System.Windows.Forms.CheckBox()
        CType(Me.nudLeft, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudTop, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudX, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudY, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'rdbPosition
        '
        Me.rdbPosition.AutoSize = True
        Me.rdbPosition.Location = New System.Drawing.Point(0, 0)
        Me.rdbPosition.Name = "rdbPosition"
        Me.rdbPosition.Size = New System.Drawing.Size(86, 16)
        Me.rdbPosition.TabIndex = 0
        Me.rdbPosition.TabStop = True
        Me.rdbPosition.Text = "位置指定(&P)"
        Me.rdbPosition.UseVisualStyleBackColor = True
        '
        'rdbMove
        '
        Me.rdbMove.AutoSize = True
        Me.rdbMove.Location = New System.Drawing.Point(0, 121)
        Me.rdbMove.Name = "rdbMove"
        Me.rdbMove.Size = New System.Drawing.Size(64, 16)
        Me.rdbMove.TabIndex = 9
        Me.rdbMove.TabStop = True
        Me.rdbMove.Text = "移動(&M)"
        Me.rdbMove.UseVisualStyleBackColor = True
        '
        'lblLeft
        '
        Me.lblLeft.AutoSize = True
        Me.lblLeft.Location = New System.Drawing.Point(16, 51)
        Me.lblLeft.Name = "lblLeft"
        Me.lblLeft.Size = New System.Drawing.Size(57, 12)
        Me.lblLeft.TabIndex = 2
        Me.lblLeft.Text = "左位置(&L):"
        '
        'lblTop
        '
        Me.lblTop.AutoSize = True
        Me.lblTop.Location = New System.Drawing.Point(109, 51)
        Me.lblTop.Name = "lblTop"
        Me.lblTop.Size = New System.Drawing.Size(58, 12)
        Me.lblTop.TabIndex = 4
        Me.lblTop.Text = "上位置(&T):"
        '
        'lblY
        '
        Me.lblY.AutoSize = True
        Me.lblY.Location = New System.Drawing.Point(109, 148)
        Me.lblY.Name = "lblY"
        Me.lblY.Size = New System.Drawing.Size(34, 12)
        Me.lblY.TabIndex = 12
        Me.lblY.Text = "縦(&Y):"
        '
        'lblX
        '
        Me.lblX.AutoSize = True
        Me.lblX.Location = New System.Drawing.Point(16, 148)
        Me.lblX.Name = "lblX"
        Me.lblX.Size = New System.Drawing.Size(34, 12)
        Me.lblX.TabIndex = 10
        Me.lblX.Text = "横(&X):"
        '
        'lblMousePosition
        '
        Me.lblMousePosition.AutoSize = True
        Me.lblMousePosition.Location = New System.Drawing.Point(16, 98)
        Me.lblMousePosition.Name = "lblMousePosition"
        Me.lblMousePosition.Size = New System.Drawing.Size(68, 12)
        Me.lblMousePosition.TabIndex = 6
        Me.lblMousePosition.Text = "マウスの位置:"
        '
        'btnLocation
        '
        Me.btnLocation.Location = New System.Drawing.Point(202, 93)
        Me.btnLocation.Name = "btnLocation"
        Me.btnLocation.Size = New System.Drawing.Size(80, 23)
        Me.btnLocation.TabIndex = 8
        Me.btnLocation.Text = "設定(&S)"
        Me.btnLocation.UseVisualStyleBackColor = True
        '
        'lblLocation
        '
        Me.lblLocation.AutoSize = True
        Me.lblLocation.Location = New System.Drawing.Point(109, 98)
        Me.lblLocation.Name = "lblLocation"
        Me.lblLocation.Size = New System.Drawing.Size(59, 12)
        Me.lblLocation.TabIndex = 7
        Me.lblLocation.Text = "1060, 1200"
        '
        'timMouse
        '
        Me.timMouse.Enabled = True
        Me.timMouse.Interval = 150
        '
        'nudLeft
        '
        Me.nudLeft.Location = New System.Drawing.Point(18, 69)
        Me.nudLeft.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.nudLeft.Minimum = New Decimal(New Integer() {9999, 0, 0, -2147483648})
        Me.nudLeft.Name = "nudLeft"
        Me.nudLeft.Size = New System.Drawing.Size(80, 19)
        Me.nudLeft.TabIndex = 3
        Me.nudLeft.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'nudTop
        '
        Me.nudTop.Location = New System.Drawing.Point(111, 69)
        Me.nudTop.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.nudTop.Minimum = New Decimal(New Integer() {9999, 0, 0, -2147483648})
        Me.nudTop.Name = "nudTop"
        Me.nudTop.Size = New System.Drawing.Size(80, 19)
        Me.nudTop.TabIndex = 5
        Me.nudTop.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'nudX
        '
        Me.nudX.Location = New System.Drawing.Point(18, 166)
        Me.nudX.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.nudX.Minimum = New Decimal(New Integer() {9999, 0, 0, -2147483648})
        Me.nudX.Name = "nudX"
        Me.nudX.Size = New System.Drawing.Size(80, 19)
        Me.nudX.TabIndex = 11
        Me.nudX.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'nudY
        '
        Me.nudY.Location = New System.Drawing.Point(111, 166)
        Me.nudY.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.nudY.Minimum = New Decimal(New Integer() {9999, 0, 0, -2147483648})
        Me.nudY.Name = "nudY"
        Me.nudY.Size = New System.Drawing.Size(80, 19)
        Me.nudY.TabIndex = 13
        Me.nudY.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'rdbScreen
        '
        Me.rdbScreen.AutoSize = True
        Me.rdbScreen.Location = New System.Drawing.Point(0, 196)
        Me.rdbScreen.Name = "rdbScreen"
        Me.rdbScreen.Size = New System.Drawing.Size(98, 16)
        Me.rdbScreen.TabIndex = 14
        Me.rdbScreen.TabStop = True
        Me.rdbScreen.Text = "モニター指定(&S)"
        Me.rdbScreen.UseVisualStyleBackColor = True
        '
        'cmbScreen
        '
        Me.cmbScreen.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbScreen.FormattingEnabled = True
        Me.cmbScreen.Items.AddRange(New Object() {"次のモニター", "前のモニター", "モニター No.1", "モニター No.2", "モニター No.3", "モニター No.4", "モニター No.5", "モニター No.6"})
        Me.cmbScreen.Location = New System.Drawing.Point(18, 220)
        Me.cmbScreen.Name = "cmbScreen"
        Me.cmbScreen.Size = New System.Drawing.Size(93, 20)
        Me.cmbScreen.TabIndex = 15
        '
        'chkForegroundBase
        '
        Me.chkForegroundBase.AutoSize = True
        Me.chkForegroundBase.Location = New System.Drawing.Point(18, 26)
        Me.chkForegroundBase.Name = "chkForegroundBase"
        Me.chkForegroundBase.Size = New System.Drawing.Size(174, 16)
        Me.chkForegroundBase.TabIndex = 1
        Me.chkForegroundBase.Text = "アクティブ ウィンドウを基準にする"
        Me.chkForegroundBase.UseVisualStyleBackColor = True
        '
        'MouseMoveParameterControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.Controls.Add(Me.chkForegroundBase)
        Me.Controls.Add(Me.cmbScreen)
        Me.Controls.Add(Me.rdbScreen)
        Me.Controls.Add(Me.nudY)
        Me.Controls.Add(Me.nudX)
        Me.Controls.Add(Me.nudTop)
        Me.Controls.Add(Me.nudLeft)
        Me.Controls.Add(Me.lblLocation)
        Me.Controls.Add(Me.btnLocation)
        Me.Controls.Add(Me.lblMousePosition)
        Me.Controls.Add(Me.lblY)
        Me.Controls.Add(Me.lblX)
        Me.Controls.Add(Me.lblTop)
        Me.Controls.Add(Me.lblLeft)
        Me.Controls.Add(Me.rdbMove)
        Me.Controls.Add(Me.rdbPosition)
        Me.Name = "MouseMoveParameterControl"
        Me.Size = New System.Drawing.Size(330, 241)
        CType(Me.nudLeft, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudTop, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudX, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudY, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents rdbPosition As System.Windows.Forms.RadioButton
    Friend WithEvents rdbMove As System.Windows.Forms.RadioButton
    Friend WithEvents lblLeft As System.Windows.Forms.Label
    Friend WithEvents lblTop As System.Windows.Forms.Label
    Friend WithEvents lblY As System.Windows.Forms.Label
    Friend WithEvents lblX As System.Windows.Forms.Label
    Friend WithEvents lblMousePosition As System.Windows.Forms.Label
    Friend WithEvents btnLocation As System.Windows.Forms.Button
    Friend WithEvents lblLocation As System.Windows.Forms.Label
    Friend WithEvents timMouse As System.Windows.Forms.Timer
    Friend WithEvents nudLeft As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudTop As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudX As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudY As System.Windows.Forms.NumericUpDown
    Friend WithEvents rdbScreen As System.Windows.Forms.RadioButton
    Friend WithEvents cmbScreen As System.Windows.Forms.ComboBox
    Friend WithEvents chkForegroundBase As System.Windows.Forms.CheckBox

End Class
