<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WindowNextTargetSettingControl
    Inherits CommandParameterControl

    'Form は dispose をオーバーライドしてコンポーネントの一覧をクリーンアップします。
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
        Me.cmbScreen = New System.Windows.Forms.ComboBox
        Me.lblScreen = New System.Windows.Forms.Label
        Me.lblScreenSub = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'cmbScreen
        '
        Me.cmbScreen.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbScreen.FormattingEnabled = True
        Me.cmbScreen.Items.AddRange(New Object() {"全てのモニター", "現在のモニター"})
        Me.cmbScreen.Location = New System.Drawing.Point(164, 0)
        Me.cmbScreen.Name = "cmbScreen"
        Me.cmbScreen.Size = New System.Drawing.Size(112, 20)
        Me.cmbScreen.TabIndex = 1
        '
        'lblScreen
        '
        Me.lblScreen.AutoSize = True
        Me.lblScreen.Location = New System.Drawing.Point(0, 3)
        Me.lblScreen.Name = "lblScreen"
        Me.lblScreen.Size = New System.Drawing.Size(158, 12)
        Me.lblScreen.TabIndex = 0
        Me.lblScreen.Text = "次のウィンドウがあるモニター (&M):"
        '
        'lblScreenSub
        '
        Me.lblScreenSub.Location = New System.Drawing.Point(10, 27)
        Me.lblScreenSub.Name = "lblScreenSub"
        Me.lblScreenSub.Size = New System.Drawing.Size(314, 26)
        Me.lblScreenSub.TabIndex = 2
        Me.lblScreenSub.Text = "指定したモニターの中にある" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "次のウィンドウが下側に配置されます。"
        '
        'WindowNextTargetSettingControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.Controls.Add(Me.lblScreenSub)
        Me.Controls.Add(Me.cmbScreen)
        Me.Controls.Add(Me.lblScreen)
        Me.Name = "WindowNextTargetSettingControl"
        Me.Size = New System.Drawing.Size(330, 55)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmbScreen As System.Windows.Forms.ComboBox
    Friend WithEvents lblScreen As System.Windows.Forms.Label
    Friend WithEvents lblScreenSub As System.Windows.Forms.Label

End Class
