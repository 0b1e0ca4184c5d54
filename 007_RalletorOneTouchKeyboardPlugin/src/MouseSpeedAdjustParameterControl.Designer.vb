<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MouseSpeedAdjustParameterControl
    Inherits CommandParameterControl

    'COM コンポーネントのクリーンアップをするために Dispose をオーバーライドします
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
        Me.trbSpeed = New System.Windows.Forms.TrackBar
        Me.lblSpeed = New System.Windows.Forms.Label
        Me.lblSlow = New System.Windows.Forms.Label
        Me.lblFast = New System.Windows.Forms.Label
        Me.lblSpeedValue = New System.Windows.Forms.Label
        Me.lblCurrent = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        CType(Me.trbSpeed, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'trbSpeed
        '
        Me.trbSpeed.Location = New System.Drawing.Point(41, 51)
        Me.trbSpeed.Maximum = 20
        Me.trbSpeed.Minimum = 1
        Me.trbSpeed.Name = "trbSpeed"
        Me.trbSpeed.Size = New System.Drawing.Size(200, 45)
        Me.trbSpeed.TabIndex = 3
        Me.trbSpeed.TickFrequency = 2
        Me.trbSpeed.TickStyle = System.Windows.Forms.TickStyle.None
        Me.trbSpeed.Value = 1
        '
        'lblSpeed
        '
        Me.lblSpeed.AutoSize = True
        Me.lblSpeed.Location = New System.Drawing.Point(0, 30)
        Me.lblSpeed.Name = "lblSpeed"
        Me.lblSpeed.Size = New System.Drawing.Size(66, 12)
        Me.lblSpeed.TabIndex = 0
        Me.lblSpeed.Text = "マウスの速度"
        '
        'lblSlow
        '
        Me.lblSlow.AutoSize = True
        Me.lblSlow.Location = New System.Drawing.Point(12, 57)
        Me.lblSlow.Name = "lblSlow"
        Me.lblSlow.Size = New System.Drawing.Size(23, 12)
        Me.lblSlow.TabIndex = 2
        Me.lblSlow.Text = "遅く"
        '
        'lblFast
        '
        Me.lblFast.AutoSize = True
        Me.lblFast.Location = New System.Drawing.Point(247, 57)
        Me.lblFast.Name = "lblFast"
        Me.lblFast.Size = New System.Drawing.Size(23, 12)
        Me.lblFast.TabIndex = 4
        Me.lblFast.Text = "早く"
        '
        'lblSpeedValue
        '
        Me.lblSpeedValue.Location = New System.Drawing.Point(91, 30)
        Me.lblSpeedValue.Name = "lblSpeedValue"
        Me.lblSpeedValue.Size = New System.Drawing.Size(100, 18)
        Me.lblSpeedValue.TabIndex = 1
        Me.lblSpeedValue.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblCurrent
        '
        Me.lblCurrent.AutoSize = True
        Me.lblCurrent.Location = New System.Drawing.Point(12, 99)
        Me.lblCurrent.Name = "lblCurrent"
        Me.lblCurrent.Size = New System.Drawing.Size(69, 12)
        Me.lblCurrent.TabIndex = 5
        Me.lblCurrent.Text = "現在の速度: "
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(0, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(250, 12)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "コマンドを二回実行すると変更前の速度に戻ります。"
        '
        'MouseSpeedAdjustParameterControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblCurrent)
        Me.Controls.Add(Me.lblSpeedValue)
        Me.Controls.Add(Me.lblFast)
        Me.Controls.Add(Me.lblSlow)
        Me.Controls.Add(Me.lblSpeed)
        Me.Controls.Add(Me.trbSpeed)
        Me.Name = "MouseSpeedAdjustParameterControl"
        Me.Size = New System.Drawing.Size(302, 119)
        CType(Me.trbSpeed, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents trbSpeed As System.Windows.Forms.TrackBar
    Friend WithEvents lblSpeed As System.Windows.Forms.Label
    Friend WithEvents lblSlow As System.Windows.Forms.Label
    Friend WithEvents lblFast As System.Windows.Forms.Label
    Friend WithEvents lblSpeedValue As System.Windows.Forms.Label
    Friend WithEvents lblCurrent As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label

End Class
