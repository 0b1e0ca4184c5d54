<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WindowAllSettingControl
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
        Me.cmbScreen = New System.Windows.Forms.ComboBox
        Me.lblScreen = New System.Windows.Forms.Label
        Me.lblScreenSub = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'cmbScreen
        '
        Me.cmbScreen.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbScreen.FormattingEnabled = True
        Me.cmbScreen.Items.AddRange(New Object() {"全てのモニター", "現在のモニター", "以外のモニター", "次のモニター", "前のモニター", "モニター No.1", "モニター No.2", "モニター No.3", "モニター No.4", "モニター No.5", "モニター No.6"})
        Me.cmbScreen.Location = New System.Drawing.Point(100, 0)
        Me.cmbScreen.Name = "cmbScreen"
        Me.cmbScreen.Size = New System.Drawing.Size(112, 20)
        Me.cmbScreen.TabIndex = 15
        '
        'lblScreen
        '
        Me.lblScreen.AutoSize = True
        Me.lblScreen.Location = New System.Drawing.Point(0, 3)
        Me.lblScreen.Name = "lblScreen"
        Me.lblScreen.Size = New System.Drawing.Size(94, 12)
        Me.lblScreen.TabIndex = 14
        Me.lblScreen.Text = "対象のモニター(&M):"
        '
        'lblScreenSub
        '
        Me.lblScreenSub.Location = New System.Drawing.Point(10, 27)
        Me.lblScreenSub.Name = "lblScreenSub"
        Me.lblScreenSub.Size = New System.Drawing.Size(277, 24)
        Me.lblScreenSub.TabIndex = 16
        Me.lblScreenSub.Text = "現在・以外・次・前のモニターは、" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "アクティブ ウィンドウを基準にしたモニターになります" & _
            "。"
        '
        'WindowAllSettingControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.Controls.Add(Me.lblScreenSub)
        Me.Controls.Add(Me.cmbScreen)
        Me.Controls.Add(Me.lblScreen)
        Me.Name = "WindowAllSettingControl"
        Me.Size = New System.Drawing.Size(330, 55)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmbScreen As System.Windows.Forms.ComboBox
    Friend WithEvents lblScreen As System.Windows.Forms.Label
    Friend WithEvents lblScreenSub As System.Windows.Forms.Label

End Class
