<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WindowMarkingParameterControl
	Inherits CommandParameterControl

	'UserControl はコンポーネント一覧をクリーンアップするために Dispose をオーバーライドします。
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
		Me.lblScreenSub = New System.Windows.Forms.Label()
		Me.cmbScreen = New System.Windows.Forms.ComboBox()
		Me.lblScreen = New System.Windows.Forms.Label()
		Me.chkShowNotifyState = New System.Windows.Forms.CheckBox()
		Me.SuspendLayout()
		'
		'lblScreenSub
		'
		Me.lblScreenSub.AutoSize = True
		Me.lblScreenSub.Location = New System.Drawing.Point(10, 57)
		Me.lblScreenSub.Name = "lblScreenSub"
		Me.lblScreenSub.Size = New System.Drawing.Size(328, 36)
		Me.lblScreenSub.TabIndex = 5
		Me.lblScreenSub.Text = "指定したモニターの中にあるウィンドウを、手前から順にマークします。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "マーク をアクティブ コマンドで、マークし" & _
			"たウィンドウをアクティブにします。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "（常に手前に表示されているウィンドウはマークされません）"
		'
		'cmbScreen
		'
		Me.cmbScreen.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cmbScreen.FormattingEnabled = True
		Me.cmbScreen.Items.AddRange(New Object() {"全てのモニター", "現在のモニター"})
		Me.cmbScreen.Location = New System.Drawing.Point(104, 30)
		Me.cmbScreen.Name = "cmbScreen"
		Me.cmbScreen.Size = New System.Drawing.Size(112, 20)
		Me.cmbScreen.TabIndex = 4
		'
		'lblScreen
		'
		Me.lblScreen.AutoSize = True
		Me.lblScreen.Location = New System.Drawing.Point(0, 33)
		Me.lblScreen.Name = "lblScreen"
		Me.lblScreen.Size = New System.Drawing.Size(98, 12)
		Me.lblScreen.TabIndex = 3
		Me.lblScreen.Text = "モニターの指定 (&M):"
		'
		'chkShowNotifyState
		'
		Me.chkShowNotifyState.AutoSize = True
		Me.chkShowNotifyState.Location = New System.Drawing.Point(0, 0)
		Me.chkShowNotifyState.Name = "chkShowNotifyState"
		Me.chkShowNotifyState.Size = New System.Drawing.Size(140, 16)
		Me.chkShowNotifyState.TabIndex = 6
		Me.chkShowNotifyState.Text = "通知画面を表示する(&N)"
		Me.chkShowNotifyState.UseVisualStyleBackColor = True
		'
		'WindowMarkingParameterControl
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
		Me.Controls.Add(Me.chkShowNotifyState)
		Me.Controls.Add(Me.lblScreenSub)
		Me.Controls.Add(Me.cmbScreen)
		Me.Controls.Add(Me.lblScreen)
		Me.Name = "WindowMarkingParameterControl"
		Me.Size = New System.Drawing.Size(352, 100)
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
	Friend WithEvents lblScreenSub As System.Windows.Forms.Label
	Friend WithEvents cmbScreen As System.Windows.Forms.ComboBox
	Friend WithEvents lblScreen As System.Windows.Forms.Label
	Friend WithEvents chkShowNotifyState As System.Windows.Forms.CheckBox

End Class
