<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WindowActiveOnlySettingControl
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
        Me.cmbScreen = New System.Windows.Forms.ComboBox()
        Me.lblScreen = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'cmbScreen
        '
        Me.cmbScreen.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbScreen.FormattingEnabled = True
        Me.cmbScreen.Items.AddRange(New Object() {"全てのモニター", "現在のモニター"})
        Me.cmbScreen.Location = New System.Drawing.Point(100, 0)
        Me.cmbScreen.Name = "cmbScreen"
        Me.cmbScreen.Size = New System.Drawing.Size(112, 20)
        Me.cmbScreen.TabIndex = 18
        '
        'lblScreen
        '
        Me.lblScreen.AutoSize = True
        Me.lblScreen.Location = New System.Drawing.Point(0, 3)
        Me.lblScreen.Name = "lblScreen"
        Me.lblScreen.Size = New System.Drawing.Size(94, 12)
        Me.lblScreen.TabIndex = 17
        Me.lblScreen.Text = "対象のモニター(&M):"
        '
        'WindowActiveOnlySettingControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.Controls.Add(Me.cmbScreen)
        Me.Controls.Add(Me.lblScreen)
        Me.Name = "WindowActiveOnlySettingControl"
        Me.Size = New System.Drawing.Size(330, 32)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmbScreen As System.Windows.Forms.ComboBox
    Friend WithEvents lblScreen As System.Windows.Forms.Label

End Class
