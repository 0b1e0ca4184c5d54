<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WindowListGadgetSettingControl
    Inherits Ralletor.OneTouchKeyboard.Plugin.GadgetSettingControl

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
        Me.btnAllCheckoutScreen = New System.Windows.Forms.Button
        Me.btnAllCheckScreen = New System.Windows.Forms.Button
        Me.nudShowCount = New System.Windows.Forms.NumericUpDown
        Me.lblShowCount = New System.Windows.Forms.Label
        Me.chlShowScreen = New System.Windows.Forms.CheckedListBox
        Me.lblShowScreen = New System.Windows.Forms.Label
        Me.lblShowScreenSub = New System.Windows.Forms.Label
        CType(Me.nudShowCount, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnAllCheckoutScreen
        '
        Me.btnAllCheckoutScreen.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAllCheckoutScreen.Location = New System.Drawing.Point(236, 0)
        Me.btnAllCheckoutScreen.Name = "btnAllCheckoutScreen"
        Me.btnAllCheckoutScreen.Size = New System.Drawing.Size(106, 23)
        Me.btnAllCheckoutScreen.TabIndex = 9
        Me.btnAllCheckoutScreen.Text = "全チェック解除(&O)"
        Me.btnAllCheckoutScreen.UseVisualStyleBackColor = True
        '
        'btnAllCheckScreen
        '
        Me.btnAllCheckScreen.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAllCheckScreen.Location = New System.Drawing.Point(144, 0)
        Me.btnAllCheckScreen.Name = "btnAllCheckScreen"
        Me.btnAllCheckScreen.Size = New System.Drawing.Size(86, 23)
        Me.btnAllCheckScreen.TabIndex = 8
        Me.btnAllCheckScreen.Text = "全チェック(&C)"
        Me.btnAllCheckScreen.UseVisualStyleBackColor = True
        '
        'nudShowCount
        '
        Me.nudShowCount.Location = New System.Drawing.Point(152, 146)
        Me.nudShowCount.Maximum = New Decimal(New Integer() {99, 0, 0, 0})
        Me.nudShowCount.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudShowCount.Name = "nudShowCount"
        Me.nudShowCount.Size = New System.Drawing.Size(100, 19)
        Me.nudShowCount.TabIndex = 11
        Me.nudShowCount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.nudShowCount.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'lblShowCount
        '
        Me.lblShowCount.AutoSize = True
        Me.lblShowCount.Location = New System.Drawing.Point(0, 148)
        Me.lblShowCount.Name = "lblShowCount"
        Me.lblShowCount.Size = New System.Drawing.Size(146, 12)
        Me.lblShowCount.TabIndex = 10
        Me.lblShowCount.Text = "ウィンドウの最大表示件数(&L):"
        '
        'chlShowScreen
        '
        Me.chlShowScreen.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chlShowScreen.CheckOnClick = True
        Me.chlShowScreen.FormattingEnabled = True
        Me.chlShowScreen.Items.AddRange(New Object() {"No.1", "No.2", "No.3", "No.4", "No.5", "No.6"})
        Me.chlShowScreen.Location = New System.Drawing.Point(2, 26)
        Me.chlShowScreen.Name = "chlShowScreen"
        Me.chlShowScreen.Size = New System.Drawing.Size(340, 88)
        Me.chlShowScreen.TabIndex = 7
        '
        'lblShowScreen
        '
        Me.lblShowScreen.AutoSize = True
        Me.lblShowScreen.Location = New System.Drawing.Point(0, 11)
        Me.lblShowScreen.Name = "lblShowScreen"
        Me.lblShowScreen.Size = New System.Drawing.Size(84, 12)
        Me.lblShowScreen.TabIndex = 6
        Me.lblShowScreen.Text = "モニター番号(&M):"
        '
        'lblShowScreenSub
        '
        Me.lblShowScreenSub.AutoSize = True
        Me.lblShowScreenSub.Location = New System.Drawing.Point(20, 118)
        Me.lblShowScreenSub.Name = "lblShowScreenSub"
        Me.lblShowScreenSub.Size = New System.Drawing.Size(316, 12)
        Me.lblShowScreenSub.TabIndex = 12
        Me.lblShowScreenSub.Text = "チェックしたモニターに表示されているウィンドウのリストを表示します。"
        '
        'WindowListGadgetSettingControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.Controls.Add(Me.lblShowScreenSub)
        Me.Controls.Add(Me.btnAllCheckoutScreen)
        Me.Controls.Add(Me.btnAllCheckScreen)
        Me.Controls.Add(Me.nudShowCount)
        Me.Controls.Add(Me.lblShowCount)
        Me.Controls.Add(Me.chlShowScreen)
        Me.Controls.Add(Me.lblShowScreen)
        Me.Name = "WindowListGadgetSettingControl"
        Me.Size = New System.Drawing.Size(345, 166)
        CType(Me.nudShowCount, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnAllCheckoutScreen As System.Windows.Forms.Button
    Friend WithEvents btnAllCheckScreen As System.Windows.Forms.Button
    Friend WithEvents nudShowCount As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblShowCount As System.Windows.Forms.Label
    Friend WithEvents chlShowScreen As System.Windows.Forms.CheckedListBox
    Friend WithEvents lblShowScreen As System.Windows.Forms.Label
    Friend WithEvents lblShowScreenSub As System.Windows.Forms.Label

End Class
