<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MouseDualPointerParameterControl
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
        Me.chkEffect = New System.Windows.Forms.CheckBox
        Me.SuspendLayout()
        '
        'chkEffect
        '
        Me.chkEffect.AutoSize = True
        Me.chkEffect.Location = New System.Drawing.Point(0, 0)
        Me.chkEffect.Name = "chkEffect"
        Me.chkEffect.Size = New System.Drawing.Size(199, 16)
        Me.chkEffect.TabIndex = 0
        Me.chkEffect.Text = "切り替え時にマウスの位置を表示する"
        Me.chkEffect.UseVisualStyleBackColor = True
        '
        'MouseDualPointerParameterControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.Controls.Add(Me.chkEffect)
        Me.Name = "MouseDualPointerParameterControl"
        Me.Size = New System.Drawing.Size(330, 43)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents chkEffect As System.Windows.Forms.CheckBox

End Class
