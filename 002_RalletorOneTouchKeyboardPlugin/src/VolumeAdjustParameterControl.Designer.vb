<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class VolumeAdjustParameterControl
    Inherits Ralletor.OneTouchKeyboard.Plugin.CommandParameterControl

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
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
        Me.rdbAdjustVolume = New System.Windows.Forms.RadioButton()
        Me.rdbSetVolume = New System.Windows.Forms.RadioButton()
        Me.trbVolume = New System.Windows.Forms.TrackBar()
        Me.nudAdjustVolume = New System.Windows.Forms.NumericUpDown()
        Me.lblAdjustVolumeSub = New System.Windows.Forms.Label()
        Me.lblVolumeValue = New System.Windows.Forms.Label()
        Me.chkShowNotifyState = New System.Windows.Forms.CheckBox()
        CType(Me.trbVolume, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudAdjustVolume, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'rdbAdjustVolume
        '
        Me.rdbAdjustVolume.AutoSize = True
        Me.rdbAdjustVolume.Location = New System.Drawing.Point(0, 30)
        Me.rdbAdjustVolume.Name = "rdbAdjustVolume"
        Me.rdbAdjustVolume.Size = New System.Drawing.Size(81, 16)
        Me.rdbAdjustVolume.TabIndex = 1
        Me.rdbAdjustVolume.TabStop = True
        Me.rdbAdjustVolume.Text = "音量の増減"
        Me.rdbAdjustVolume.UseVisualStyleBackColor = True
        '
        'rdbSetVolume
        '
        Me.rdbSetVolume.AutoSize = True
        Me.rdbSetVolume.Location = New System.Drawing.Point(0, 119)
        Me.rdbSetVolume.Name = "rdbSetVolume"
        Me.rdbSetVolume.Size = New System.Drawing.Size(81, 16)
        Me.rdbSetVolume.TabIndex = 4
        Me.rdbSetVolume.TabStop = True
        Me.rdbSetVolume.Text = "音量の設定"
        Me.rdbSetVolume.UseVisualStyleBackColor = True
        '
        'trbVolume
        '
        Me.trbVolume.LargeChange = 10
        Me.trbVolume.Location = New System.Drawing.Point(30, 140)
        Me.trbVolume.Maximum = 100
        Me.trbVolume.Name = "trbVolume"
        Me.trbVolume.Size = New System.Drawing.Size(149, 45)
        Me.trbVolume.TabIndex = 5
        Me.trbVolume.TickFrequency = 10
        Me.trbVolume.Value = 50
        '
        'nudAdjustVolume
        '
        Me.nudAdjustVolume.Location = New System.Drawing.Point(30, 89)
        Me.nudAdjustVolume.Minimum = New Decimal(New Integer() {100, 0, 0, -2147483648})
        Me.nudAdjustVolume.Name = "nudAdjustVolume"
        Me.nudAdjustVolume.Size = New System.Drawing.Size(84, 19)
        Me.nudAdjustVolume.TabIndex = 3
        '
        'lblAdjustVolumeSub
        '
        Me.lblAdjustVolumeSub.AutoSize = True
        Me.lblAdjustVolumeSub.Location = New System.Drawing.Point(28, 55)
        Me.lblAdjustVolumeSub.Name = "lblAdjustVolumeSub"
        Me.lblAdjustVolumeSub.Size = New System.Drawing.Size(180, 24)
        Me.lblAdjustVolumeSub.TabIndex = 2
        Me.lblAdjustVolumeSub.Text = "音量を指定した分だけ増減させます。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "音量の最大値は 100 です。"
        '
        'lblVolumeValue
        '
        Me.lblVolumeValue.AutoSize = True
        Me.lblVolumeValue.Location = New System.Drawing.Point(100, 188)
        Me.lblVolumeValue.Name = "lblVolumeValue"
        Me.lblVolumeValue.Size = New System.Drawing.Size(38, 12)
        Me.lblVolumeValue.TabIndex = 6
        Me.lblVolumeValue.Text = "Label2"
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
        'VolumeAdjustParameterControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.Controls.Add(Me.chkShowNotifyState)
        Me.Controls.Add(Me.lblVolumeValue)
        Me.Controls.Add(Me.lblAdjustVolumeSub)
        Me.Controls.Add(Me.nudAdjustVolume)
        Me.Controls.Add(Me.trbVolume)
        Me.Controls.Add(Me.rdbSetVolume)
        Me.Controls.Add(Me.rdbAdjustVolume)
        Me.Name = "VolumeAdjustParameterControl"
        Me.Size = New System.Drawing.Size(330, 205)
        CType(Me.trbVolume, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudAdjustVolume, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents rdbAdjustVolume As System.Windows.Forms.RadioButton
    Friend WithEvents rdbSetVolume As System.Windows.Forms.RadioButton
    Friend WithEvents trbVolume As System.Windows.Forms.TrackBar
    Friend WithEvents nudAdjustVolume As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblAdjustVolumeSub As System.Windows.Forms.Label
    Friend WithEvents lblVolumeValue As System.Windows.Forms.Label
    Friend WithEvents chkShowNotifyState As System.Windows.Forms.CheckBox

End Class
