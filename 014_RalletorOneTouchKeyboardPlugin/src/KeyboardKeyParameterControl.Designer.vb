<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class KeyboardKeyParameterControl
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
    Me.components = New System.ComponentModel.Container
    Me.lblKey = New System.Windows.Forms.Label
    Me.chkControl = New System.Windows.Forms.CheckBox
    Me.chkShift = New System.Windows.Forms.CheckBox
    Me.chkAlt = New System.Windows.Forms.CheckBox
    Me.chkWin = New System.Windows.Forms.CheckBox
    Me.lblModifiers = New System.Windows.Forms.Label
    Me.lblInputSub = New System.Windows.Forms.Label
    Me.cmbKey = New Ralletor.OneTouchKeyboard.Plugin.KeyComboBox
    Me.SuspendLayout()
    '
    'lblKey
    '
    Me.lblKey.AutoSize = True
    Me.lblKey.Location = New System.Drawing.Point(0, 30)
    Me.lblKey.Name = "lblKey"
    Me.lblKey.Size = New System.Drawing.Size(42, 12)
    Me.lblKey.TabIndex = 1
    Me.lblKey.Text = "キー(&K):"
    '
    'chkControl
    '
    Me.chkControl.AutoSize = True
    Me.chkControl.Location = New System.Drawing.Point(49, 59)
    Me.chkControl.Name = "chkControl"
    Me.chkControl.Size = New System.Drawing.Size(77, 16)
    Me.chkControl.TabIndex = 4
    Me.chkControl.Text = "Control(&C)"
    Me.chkControl.UseVisualStyleBackColor = True
    '
    'chkShift
    '
    Me.chkShift.AutoSize = True
    Me.chkShift.Location = New System.Drawing.Point(49, 81)
    Me.chkShift.Name = "chkShift"
    Me.chkShift.Size = New System.Drawing.Size(63, 16)
    Me.chkShift.TabIndex = 5
    Me.chkShift.Text = "Shift(&S)"
    Me.chkShift.UseVisualStyleBackColor = True
    '
    'chkAlt
    '
    Me.chkAlt.AutoSize = True
    Me.chkAlt.Location = New System.Drawing.Point(49, 103)
    Me.chkAlt.Name = "chkAlt"
    Me.chkAlt.Size = New System.Drawing.Size(55, 16)
    Me.chkAlt.TabIndex = 6
    Me.chkAlt.Text = "Alt(&A)"
    Me.chkAlt.UseVisualStyleBackColor = True
    '
    'chkWin
    '
    Me.chkWin.AutoSize = True
    Me.chkWin.Location = New System.Drawing.Point(49, 125)
    Me.chkWin.Name = "chkWin"
    Me.chkWin.Size = New System.Drawing.Size(59, 16)
    Me.chkWin.TabIndex = 7
    Me.chkWin.Text = "Win(&W)"
    Me.chkWin.UseVisualStyleBackColor = True
    '
    'lblModifiers
    '
    Me.lblModifiers.AutoSize = True
    Me.lblModifiers.Location = New System.Drawing.Point(0, 60)
    Me.lblModifiers.Name = "lblModifiers"
    Me.lblModifiers.Size = New System.Drawing.Size(43, 12)
    Me.lblModifiers.TabIndex = 3
    Me.lblModifiers.Text = "修飾子:"
    '
    'lblInputSub
    '
    Me.lblInputSub.AutoSize = True
    Me.lblInputSub.Location = New System.Drawing.Point(0, 0)
    Me.lblInputSub.Name = "lblInputSub"
    Me.lblInputSub.Size = New System.Drawing.Size(137, 12)
    Me.lblInputSub.TabIndex = 0
    Me.lblInputSub.Text = "入力するキーを指定します。"
    '
    'cmbKey
    '
    Me.cmbKey.FormattingEnabled = True
    Me.cmbKey.ImeMode = System.Windows.Forms.ImeMode.Off
    Me.cmbKey.IntegralHeight = False
    Me.cmbKey.KeyItems = Nothing
    Me.cmbKey.Location = New System.Drawing.Point(49, 27)
    Me.cmbKey.MaxDropDownItems = 20
    Me.cmbKey.Name = "cmbKey"
    Me.cmbKey.Size = New System.Drawing.Size(146, 20)
    Me.cmbKey.TabIndex = 2
    '
    'KeyboardKeyParameterControl
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
    Me.Controls.Add(Me.cmbKey)
    Me.Controls.Add(Me.lblInputSub)
    Me.Controls.Add(Me.lblModifiers)
    Me.Controls.Add(Me.chkWin)
    Me.Controls.Add(Me.chkAlt)
    Me.Controls.Add(Me.chkShift)
    Me.Controls.Add(Me.chkControl)
    Me.Controls.Add(Me.lblKey)
    Me.Name = "KeyboardKeyParameterControl"
    Me.Size = New System.Drawing.Size(330, 146)
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub
  Friend WithEvents lblKey As System.Windows.Forms.Label
  Friend WithEvents chkControl As System.Windows.Forms.CheckBox
  Friend WithEvents chkShift As System.Windows.Forms.CheckBox
  Friend WithEvents chkAlt As System.Windows.Forms.CheckBox
  Friend WithEvents lblModifiers As System.Windows.Forms.Label
  Friend WithEvents lblInputSub As System.Windows.Forms.Label
  Friend WithEvents cmbKey As Ralletor.OneTouchKeyboard.Plugin.KeyComboBox
  Friend WithEvents chkWin As System.Windows.Forms.CheckBox

End Class
