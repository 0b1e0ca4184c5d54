Namespace KeyboardPlugin
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SetImeModeParameterControl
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
    Me.lblImeMode = New System.Windows.Forms.Label
    Me.cmbImeMode = New System.Windows.Forms.ComboBox
    Me.SuspendLayout()
    '
    'lblImeMode
    '
    Me.lblImeMode.AutoSize = True
    Me.lblImeMode.Location = New System.Drawing.Point(0, 3)
    Me.lblImeMode.Name = "lblImeMode"
    Me.lblImeMode.Size = New System.Drawing.Size(75, 12)
    Me.lblImeMode.TabIndex = 0
    Me.lblImeMode.Text = "入力モード(&C):"
    '
    'cmbImeMode
    '
    Me.cmbImeMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.cmbImeMode.FormattingEnabled = True
    Me.cmbImeMode.Items.AddRange(New Object() {"ひらがな", "全角カタカナ", "全角英数", "半角カタカナ", "半角英数"})
    Me.cmbImeMode.Location = New System.Drawing.Point(81, 0)
    Me.cmbImeMode.Name = "cmbImeMode"
    Me.cmbImeMode.Size = New System.Drawing.Size(120, 20)
    Me.cmbImeMode.TabIndex = 1
    '
    'SetImeModeParameterControl
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
    Me.Controls.Add(Me.cmbImeMode)
    Me.Controls.Add(Me.lblImeMode)
    Me.Name = "SetImeModeParameterControl"
    Me.Size = New System.Drawing.Size(330, 23)
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub
  Friend WithEvents lblImeMode As System.Windows.Forms.Label
  Friend WithEvents cmbImeMode As System.Windows.Forms.ComboBox

End Class
End Namespace
