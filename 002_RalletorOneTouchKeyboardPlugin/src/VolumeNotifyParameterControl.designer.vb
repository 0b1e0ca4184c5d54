<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class VolumeNotifyParameterControl
    Inherits Ralletor.OneTouchKeyboard.Plugin.CommandParameterControl

    'Control overrides dispose to clean up the component list.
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
        Me.chkShowNotifyState = New System.Windows.Forms.CheckBox()
        Me.SuspendLayout()
        '
        'chkShowNotifyState
        '
        Me.chkShowNotifyState.AutoSize = True
        Me.chkShowNotifyState.Location = New System.Drawing.Point(0, 0)
        Me.chkShowNotifyState.Name = "chkShowNotifyState"
        Me.chkShowNotifyState.Size = New System.Drawing.Size(140, 16)
        Me.chkShowNotifyState.TabIndex = 0
        Me.chkShowNotifyState.Text = "通知画面を表示する(&N)"
        Me.chkShowNotifyState.UseVisualStyleBackColor = True
        '
        'VolumeNotifyParameterControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.Controls.Add(Me.chkShowNotifyState)
        Me.Name = "VolumeNotifyParameterControl"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents chkShowNotifyState As System.Windows.Forms.CheckBox
End Class
