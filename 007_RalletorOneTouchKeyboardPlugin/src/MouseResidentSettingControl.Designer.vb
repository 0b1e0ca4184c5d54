<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MouseResidentSettingControl
    Inherits Ralletor.OneTouchKeyboard.Plugin.ResidentSettingControl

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
        Me.lblMainMessage = New System.Windows.Forms.Label
        Me.chkScrollEnabled = New System.Windows.Forms.CheckBox
        Me.chkVtoHScroll = New System.Windows.Forms.CheckBox
        Me.chkHWheelToHScroll = New System.Windows.Forms.CheckBox
        Me.SuspendLayout()
        '
        'lblMainMessage
        '
        Me.lblMainMessage.AutoSize = True
        Me.lblMainMessage.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblMainMessage.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.lblMainMessage.Location = New System.Drawing.Point(0, 0)
        Me.lblMainMessage.Name = "lblMainMessage"
        Me.lblMainMessage.Size = New System.Drawing.Size(150, 16)
        Me.lblMainMessage.TabIndex = 1
        Me.lblMainMessage.Text = "マウスの設定をします。"
        '
        'chkScrollEnabled
        '
        Me.chkScrollEnabled.AutoSize = True
        Me.chkScrollEnabled.Location = New System.Drawing.Point(0, 35)
        Me.chkScrollEnabled.Name = "chkScrollEnabled"
        Me.chkScrollEnabled.Size = New System.Drawing.Size(352, 16)
        Me.chkScrollEnabled.TabIndex = 2
        Me.chkScrollEnabled.Text = "マウス カーソルの位置にあるウィンドウをマウス ホイールでスクロールする"
        Me.chkScrollEnabled.UseVisualStyleBackColor = True
        '
        'chkVtoHScroll
        '
        Me.chkVtoHScroll.AutoSize = True
        Me.chkVtoHScroll.Location = New System.Drawing.Point(0, 61)
        Me.chkVtoHScroll.Name = "chkVtoHScroll"
        Me.chkVtoHScroll.Size = New System.Drawing.Size(349, 16)
        Me.chkVtoHScroll.TabIndex = 3
        Me.chkVtoHScroll.Text = "Shift キーを押しながらのマウス ホイールの回転を横に傾けたことにする"
        Me.chkVtoHScroll.UseVisualStyleBackColor = True
        '
        'chkHWheelToHScroll
        '
        Me.chkHWheelToHScroll.AutoSize = True
        Me.chkHWheelToHScroll.Location = New System.Drawing.Point(0, 87)
        Me.chkHWheelToHScroll.Name = "chkHWheelToHScroll"
        Me.chkHWheelToHScroll.Size = New System.Drawing.Size(285, 16)
        Me.chkHWheelToHScroll.TabIndex = 4
        Me.chkHWheelToHScroll.Text = "マウス ホイールを横に傾けて横スクロールできるようにする"
        Me.chkHWheelToHScroll.UseVisualStyleBackColor = True
        '
        'MouseResidentSettingControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.Controls.Add(Me.chkHWheelToHScroll)
        Me.Controls.Add(Me.chkVtoHScroll)
        Me.Controls.Add(Me.chkScrollEnabled)
        Me.Controls.Add(Me.lblMainMessage)
        Me.Name = "MouseResidentSettingControl"
        Me.Size = New System.Drawing.Size(369, 106)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblMainMessage As System.Windows.Forms.Label
    Friend WithEvents chkScrollEnabled As System.Windows.Forms.CheckBox
    Friend WithEvents chkVtoHScroll As System.Windows.Forms.CheckBox
    Friend WithEvents chkHWheelToHScroll As System.Windows.Forms.CheckBox

End Class
