Namespace Plugin
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class JoystickHotkeyCommandParameterControl
    Inherits Ralletor.OneTouchKeyboard.Plugin.CommandParameterControl

    'UserControl はコンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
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
        'JoystickHotkeyCommandParameterControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.Controls.Add(Me.chkShowNotifyState)
        Me.Name = "JoystickHotkeyCommandParameterControl"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents chkShowNotifyState As System.Windows.Forms.CheckBox

End Class
End Namespace
