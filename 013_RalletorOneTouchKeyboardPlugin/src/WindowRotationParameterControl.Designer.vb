<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WindowRotationParameterControl
    Inherits Ralletor.OneTouchKeyboard.Plugin.CommandParameterControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.lblScreenSub = New System.Windows.Forms.Label()
        Me.cmbScreen = New System.Windows.Forms.ComboBox()
        Me.lblScreen = New System.Windows.Forms.Label()
        Me.lblRotationCount = New System.Windows.Forms.Label()
        Me.nudRotationCount = New System.Windows.Forms.NumericUpDown()
        CType(Me.nudRotationCount, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblScreenSub
        '
        Me.lblScreenSub.Location = New System.Drawing.Point(10, 56)
        Me.lblScreenSub.Name = "lblScreenSub"
        Me.lblScreenSub.Size = New System.Drawing.Size(314, 17)
        Me.lblScreenSub.TabIndex = 4
        Me.lblScreenSub.Text = "ウィンドウをローテーションするモニターを指定します。"
        '
        'cmbScreen
        '
        Me.cmbScreen.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbScreen.FormattingEnabled = True
        Me.cmbScreen.Items.AddRange(New Object() {"全てのモニター", "現在のモニター"})
        Me.cmbScreen.Location = New System.Drawing.Point(192, 29)
        Me.cmbScreen.Name = "cmbScreen"
        Me.cmbScreen.Size = New System.Drawing.Size(112, 20)
        Me.cmbScreen.TabIndex = 3
        '
        'lblScreen
        '
        Me.lblScreen.AutoSize = True
        Me.lblScreen.Location = New System.Drawing.Point(0, 32)
        Me.lblScreen.Name = "lblScreen"
        Me.lblScreen.Size = New System.Drawing.Size(98, 12)
        Me.lblScreen.TabIndex = 2
        Me.lblScreen.Text = "モニターの指定 (&M):"
        '
        'lblRotationCount
        '
        Me.lblRotationCount.AutoSize = True
        Me.lblRotationCount.Location = New System.Drawing.Point(0, 2)
        Me.lblRotationCount.Name = "lblRotationCount"
        Me.lblRotationCount.Size = New System.Drawing.Size(186, 12)
        Me.lblRotationCount.TabIndex = 0
        Me.lblRotationCount.Text = "ローテーションするウィンドウの枚数 (&R):"
        '
        'nudRotationCount
        '
        Me.nudRotationCount.Location = New System.Drawing.Point(192, 0)
        Me.nudRotationCount.Maximum = New Decimal(New Integer() {9, 0, 0, 0})
        Me.nudRotationCount.Minimum = New Decimal(New Integer() {2, 0, 0, 0})
        Me.nudRotationCount.Name = "nudRotationCount"
        Me.nudRotationCount.Size = New System.Drawing.Size(112, 19)
        Me.nudRotationCount.TabIndex = 1
        Me.nudRotationCount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.nudRotationCount.Value = New Decimal(New Integer() {2, 0, 0, 0})
        '
        'WindowRotationParameterControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.Controls.Add(Me.nudRotationCount)
        Me.Controls.Add(Me.lblRotationCount)
        Me.Controls.Add(Me.lblScreenSub)
        Me.Controls.Add(Me.cmbScreen)
        Me.Controls.Add(Me.lblScreen)
        Me.Name = "WindowRotationParameterControl"
        Me.Size = New System.Drawing.Size(330, 75)
        CType(Me.nudRotationCount, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblScreenSub As System.Windows.Forms.Label
    Friend WithEvents cmbScreen As System.Windows.Forms.ComboBox
    Friend WithEvents lblScreen As System.Windows.Forms.Label
    Friend WithEvents lblRotationCount As System.Windows.Forms.Label
    Friend WithEvents nudRotationCount As System.Windows.Forms.NumericUpDown

End Class
