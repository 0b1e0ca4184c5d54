<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WindowDisplaySwapSettingControl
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
        Me.lblScreenSub = New System.Windows.Forms.Label
        Me.cmbScreen1 = New System.Windows.Forms.ComboBox
        Me.lblScreen1 = New System.Windows.Forms.Label
        Me.cmbScreen2 = New System.Windows.Forms.ComboBox
        Me.lblScreen2 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'lblScreenSub
        '
        Me.lblScreenSub.Location = New System.Drawing.Point(13, 44)
        Me.lblScreenSub.Name = "lblScreenSub"
        Me.lblScreenSub.Size = New System.Drawing.Size(305, 15)
        Me.lblScreenSub.TabIndex = 5
        Me.lblScreenSub.Text = "指定したモニター間のウィンドウを入れ替えます。"
        '
        'cmbScreen1
        '
        Me.cmbScreen1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbScreen1.FormattingEnabled = True
        Me.cmbScreen1.Items.AddRange(New Object() {"現在のモニター", "次のモニター", "前のモニター", "モニター No.1", "モニター No.2", "モニター No.3", "モニター No.4", "モニター No.5", "モニター No.6"})
        Me.cmbScreen1.Location = New System.Drawing.Point(3, 17)
        Me.cmbScreen1.Name = "cmbScreen1"
        Me.cmbScreen1.Size = New System.Drawing.Size(112, 20)
        Me.cmbScreen1.TabIndex = 4
        '
        'lblScreen1
        '
        Me.lblScreen1.AutoSize = True
        Me.lblScreen1.Location = New System.Drawing.Point(0, 0)
        Me.lblScreen1.Name = "lblScreen1"
        Me.lblScreen1.Size = New System.Drawing.Size(72, 12)
        Me.lblScreen1.TabIndex = 3
        Me.lblScreen1.Text = "モニター 1 (&M)"
        '
        'cmbScreen2
        '
        Me.cmbScreen2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbScreen2.FormattingEnabled = True
        Me.cmbScreen2.Items.AddRange(New Object() {"現在のモニター", "次のモニター", "前のモニター", "モニター No.1", "モニター No.2", "モニター No.3", "モニター No.4", "モニター No.5", "モニター No.6"})
        Me.cmbScreen2.Location = New System.Drawing.Point(131, 17)
        Me.cmbScreen2.Name = "cmbScreen2"
        Me.cmbScreen2.Size = New System.Drawing.Size(112, 20)
        Me.cmbScreen2.TabIndex = 7
        '
        'lblScreen2
        '
        Me.lblScreen2.AutoSize = True
        Me.lblScreen2.Location = New System.Drawing.Point(128, 0)
        Me.lblScreen2.Name = "lblScreen2"
        Me.lblScreen2.Size = New System.Drawing.Size(72, 12)
        Me.lblScreen2.TabIndex = 6
        Me.lblScreen2.Text = "モニター 2 (&M)"
        '
        'WindowDisplaySwapSettingControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.Controls.Add(Me.cmbScreen2)
        Me.Controls.Add(Me.lblScreen2)
        Me.Controls.Add(Me.lblScreenSub)
        Me.Controls.Add(Me.cmbScreen1)
        Me.Controls.Add(Me.lblScreen1)
        Me.Name = "WindowDisplaySwapSettingControl"
        Me.Size = New System.Drawing.Size(330, 63)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblScreenSub As System.Windows.Forms.Label
    Friend WithEvents cmbScreen1 As System.Windows.Forms.ComboBox
    Friend WithEvents lblScreen1 As System.Windows.Forms.Label
    Friend WithEvents cmbScreen2 As System.Windows.Forms.ComboBox
    Friend WithEvents lblScreen2 As System.Windows.Forms.Label

End Class
