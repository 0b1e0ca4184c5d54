<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ClipboardNumberingParameterControl
    Inherits CommandParameterControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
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
        Me.lblStartNum = New System.Windows.Forms.Label
        Me.lblIncrement = New System.Windows.Forms.Label
        Me.numIncrement = New System.Windows.Forms.NumericUpDown
        Me.rdbHankaku = New System.Windows.Forms.RadioButton
        Me.rdbZenkaku = New System.Windows.Forms.RadioButton
        Me.chkIndent = New System.Windows.Forms.CheckBox
        Me.lblLeftSub = New System.Windows.Forms.Label
        Me.lblFormat = New System.Windows.Forms.Label
        Me.cmbLeftOrRight = New System.Windows.Forms.ComboBox
        Me.lblLeft = New System.Windows.Forms.Label
        Me.lblRight = New System.Windows.Forms.Label
        Me.txtLeft = New System.Windows.Forms.TextBox
        Me.txtRight = New System.Windows.Forms.TextBox
        Me.nudStartNum = New System.Windows.Forms.NumericUpDown
        CType(Me.numIncrement, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudStartNum, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblStartNum
        '
        Me.lblStartNum.AutoSize = True
        Me.lblStartNum.Location = New System.Drawing.Point(0, 33)
        Me.lblStartNum.Name = "lblStartNum"
        Me.lblStartNum.Size = New System.Drawing.Size(70, 12)
        Me.lblStartNum.TabIndex = 1
        Me.lblStartNum.Text = "開始番号(&S):"
        '
        'lblIncrement
        '
        Me.lblIncrement.AutoSize = True
        Me.lblIncrement.Location = New System.Drawing.Point(154, 33)
        Me.lblIncrement.Name = "lblIncrement"
        Me.lblIncrement.Size = New System.Drawing.Size(54, 12)
        Me.lblIncrement.TabIndex = 3
        Me.lblIncrement.Text = "増分値(&I):"
        '
        'numIncrement
        '
        Me.numIncrement.Location = New System.Drawing.Point(156, 51)
        Me.numIncrement.Maximum = New Decimal(New Integer() {1661992959, 1808227885, 5, 0})
        Me.numIncrement.Minimum = New Decimal(New Integer() {1661992959, 1808227885, 5, -2147483648})
        Me.numIncrement.Name = "numIncrement"
        Me.numIncrement.Size = New System.Drawing.Size(140, 19)
        Me.numIncrement.TabIndex = 4
        Me.numIncrement.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'rdbHankaku
        '
        Me.rdbHankaku.AutoSize = True
        Me.rdbHankaku.Location = New System.Drawing.Point(12, 179)
        Me.rdbHankaku.Name = "rdbHankaku"
        Me.rdbHankaku.Size = New System.Drawing.Size(47, 16)
        Me.rdbHankaku.TabIndex = 11
        Me.rdbHankaku.TabStop = True
        Me.rdbHankaku.Text = "半角"
        Me.rdbHankaku.UseVisualStyleBackColor = True
        '
        'rdbZenkaku
        '
        Me.rdbZenkaku.AutoSize = True
        Me.rdbZenkaku.Location = New System.Drawing.Point(65, 179)
        Me.rdbZenkaku.Name = "rdbZenkaku"
        Me.rdbZenkaku.Size = New System.Drawing.Size(47, 16)
        Me.rdbZenkaku.TabIndex = 12
        Me.rdbZenkaku.TabStop = True
        Me.rdbZenkaku.Text = "全角"
        Me.rdbZenkaku.UseVisualStyleBackColor = True
        '
        'chkIndent
        '
        Me.chkIndent.AutoSize = True
        Me.chkIndent.Location = New System.Drawing.Point(12, 205)
        Me.chkIndent.Name = "chkIndent"
        Me.chkIndent.Size = New System.Drawing.Size(93, 16)
        Me.chkIndent.TabIndex = 13
        Me.chkIndent.Text = "桁数をそろえる"
        Me.chkIndent.UseVisualStyleBackColor = True
        '
        'lblLeftSub
        '
        Me.lblLeftSub.AutoSize = True
        Me.lblLeftSub.Location = New System.Drawing.Point(3, 126)
        Me.lblLeftSub.Name = "lblLeftSub"
        Me.lblLeftSub.Size = New System.Drawing.Size(262, 12)
        Me.lblLeftSub.TabIndex = 9
        Me.lblLeftSub.Text = "必要なら連番の前後に挿入する文字列を入力します。"
        '
        'lblFormat
        '
        Me.lblFormat.AutoSize = True
        Me.lblFormat.Location = New System.Drawing.Point(0, 156)
        Me.lblFormat.Name = "lblFormat"
        Me.lblFormat.Size = New System.Drawing.Size(46, 12)
        Me.lblFormat.TabIndex = 10
        Me.lblFormat.Text = "書式(&F):"
        '
        'cmbLeftOrRight
        '
        Me.cmbLeftOrRight.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbLeftOrRight.FormattingEnabled = True
        Me.cmbLeftOrRight.Items.AddRange(New Object() {"連番を前に付ける", "連番を後ろに付ける"})
        Me.cmbLeftOrRight.Location = New System.Drawing.Point(2, 0)
        Me.cmbLeftOrRight.Name = "cmbLeftOrRight"
        Me.cmbLeftOrRight.Size = New System.Drawing.Size(140, 20)
        Me.cmbLeftOrRight.TabIndex = 0
        '
        'lblLeft
        '
        Me.lblLeft.AutoSize = True
        Me.lblLeft.Location = New System.Drawing.Point(0, 83)
        Me.lblLeft.Name = "lblLeft"
        Me.lblLeft.Size = New System.Drawing.Size(33, 12)
        Me.lblLeft.TabIndex = 5
        Me.lblLeft.Text = "前(&L):"
        '
        'lblRight
        '
        Me.lblRight.AutoSize = True
        Me.lblRight.Location = New System.Drawing.Point(154, 83)
        Me.lblRight.Name = "lblRight"
        Me.lblRight.Size = New System.Drawing.Size(35, 12)
        Me.lblRight.TabIndex = 7
        Me.lblRight.Text = "後(&R):"
        '
        'txtLeft
        '
        Me.txtLeft.Location = New System.Drawing.Point(2, 100)
        Me.txtLeft.Name = "txtLeft"
        Me.txtLeft.Size = New System.Drawing.Size(140, 19)
        Me.txtLeft.TabIndex = 6
        '
        'txtRight
        '
        Me.txtRight.Location = New System.Drawing.Point(156, 100)
        Me.txtRight.Name = "txtRight"
        Me.txtRight.Size = New System.Drawing.Size(140, 19)
        Me.txtRight.TabIndex = 8
        '
        'nudStartNum
        '
        Me.nudStartNum.Location = New System.Drawing.Point(0, 51)
        Me.nudStartNum.Maximum = New Decimal(New Integer() {1661992959, 1808227885, 5, 0})
        Me.nudStartNum.Minimum = New Decimal(New Integer() {1661992959, 1808227885, 5, -2147483648})
        Me.nudStartNum.Name = "nudStartNum"
        Me.nudStartNum.Size = New System.Drawing.Size(140, 19)
        Me.nudStartNum.TabIndex = 14
        Me.nudStartNum.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.nudStartNum.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'ClipboardNumberingParameterControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.Controls.Add(Me.nudStartNum)
        Me.Controls.Add(Me.txtRight)
        Me.Controls.Add(Me.txtLeft)
        Me.Controls.Add(Me.lblRight)
        Me.Controls.Add(Me.lblLeft)
        Me.Controls.Add(Me.cmbLeftOrRight)
        Me.Controls.Add(Me.lblFormat)
        Me.Controls.Add(Me.lblLeftSub)
        Me.Controls.Add(Me.chkIndent)
        Me.Controls.Add(Me.rdbZenkaku)
        Me.Controls.Add(Me.rdbHankaku)
        Me.Controls.Add(Me.numIncrement)
        Me.Controls.Add(Me.lblIncrement)
        Me.Controls.Add(Me.lblStartNum)
        Me.Name = "ClipboardNumberingParameterControl"
        Me.Size = New System.Drawing.Size(330, 224)
        CType(Me.numIncrement, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudStartNum, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblStartNum As System.Windows.Forms.Label
    Friend WithEvents lblIncrement As System.Windows.Forms.Label
    Friend WithEvents numIncrement As System.Windows.Forms.NumericUpDown
    Friend WithEvents rdbHankaku As System.Windows.Forms.RadioButton
    Friend WithEvents rdbZenkaku As System.Windows.Forms.RadioButton
    Friend WithEvents chkIndent As System.Windows.Forms.CheckBox
    Friend WithEvents lblLeftSub As System.Windows.Forms.Label
    Friend WithEvents lblFormat As System.Windows.Forms.Label
    Friend WithEvents cmbLeftOrRight As System.Windows.Forms.ComboBox
    Friend WithEvents lblLeft As System.Windows.Forms.Label
    Friend WithEvents lblRight As System.Windows.Forms.Label
    Friend WithEvents txtLeft As System.Windows.Forms.TextBox
    Friend WithEvents txtRight As System.Windows.Forms.TextBox
    Friend WithEvents nudStartNum As System.Windows.Forms.NumericUpDown
End Class
