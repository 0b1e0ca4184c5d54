<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ClipboardHistoryGadgetSettingControl
    Inherits Ralletor.OneTouchKeyboard.Plugin.GadgetSettingControl

    'GadgetSettingControl はコンポーネント デザイナのクラスをサポートするため
    'dispose をオーバーライドします。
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
    Me.nudShowLine = New System.Windows.Forms.NumericUpDown
    Me.lblShowLine = New System.Windows.Forms.Label
    Me.nudShowHistoryCount = New System.Windows.Forms.NumericUpDown
    Me.lblShowHistoryCount = New System.Windows.Forms.Label
    Me.lblShowType = New System.Windows.Forms.Label
    Me.chkTextItem = New System.Windows.Forms.CheckBox
    Me.chkFileItem = New System.Windows.Forms.CheckBox
    CType(Me.nudShowLine, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.nudShowHistoryCount, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'nudShowLine
    '
    Me.nudShowLine.Location = New System.Drawing.Point(133, 86)
    Me.nudShowLine.Maximum = New Decimal(New Integer() {5, 0, 0, 0})
    Me.nudShowLine.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
    Me.nudShowLine.Name = "nudShowLine"
    Me.nudShowLine.Size = New System.Drawing.Size(100, 19)
    Me.nudShowLine.TabIndex = 3
    Me.nudShowLine.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
    Me.nudShowLine.Value = New Decimal(New Integer() {2, 0, 0, 0})
    '
    'lblShowLine
    '
    Me.lblShowLine.AutoSize = True
    Me.lblShowLine.Location = New System.Drawing.Point(0, 88)
    Me.lblShowLine.Name = "lblShowLine"
    Me.lblShowLine.Size = New System.Drawing.Size(127, 12)
    Me.lblShowLine.TabIndex = 2
    Me.lblShowLine.Text = "表示項目の最大行数(&L):"
    '
    'nudShowHistoryCount
    '
    Me.nudShowHistoryCount.Location = New System.Drawing.Point(133, 56)
    Me.nudShowHistoryCount.Maximum = New Decimal(New Integer() {49, 0, 0, 0})
    Me.nudShowHistoryCount.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
    Me.nudShowHistoryCount.Name = "nudShowHistoryCount"
    Me.nudShowHistoryCount.Size = New System.Drawing.Size(100, 19)
    Me.nudShowHistoryCount.TabIndex = 1
    Me.nudShowHistoryCount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
    Me.nudShowHistoryCount.Value = New Decimal(New Integer() {10, 0, 0, 0})
    '
    'lblShowHistoryCount
    '
    Me.lblShowHistoryCount.AutoSize = True
    Me.lblShowHistoryCount.Location = New System.Drawing.Point(0, 58)
    Me.lblShowHistoryCount.Name = "lblShowHistoryCount"
    Me.lblShowHistoryCount.Size = New System.Drawing.Size(95, 12)
    Me.lblShowHistoryCount.TabIndex = 0
    Me.lblShowHistoryCount.Text = "履歴表示件数(&H):"
    '
    'lblShowType
    '
    Me.lblShowType.AutoSize = True
    Me.lblShowType.Location = New System.Drawing.Point(0, 1)
    Me.lblShowType.Name = "lblShowType"
    Me.lblShowType.Size = New System.Drawing.Size(110, 12)
    Me.lblShowType.TabIndex = 4
    Me.lblShowType.Text = "表示する項目のタイプ:"
    '
    'chkTextItem
    '
    Me.chkTextItem.AutoSize = True
    Me.chkTextItem.Location = New System.Drawing.Point(133, 0)
    Me.chkTextItem.Name = "chkTextItem"
    Me.chkTextItem.Size = New System.Drawing.Size(75, 16)
    Me.chkTextItem.TabIndex = 5
    Me.chkTextItem.Text = "文字列(&T)"
    Me.chkTextItem.UseVisualStyleBackColor = True
    '
    'chkFileItem
    '
    Me.chkFileItem.AutoSize = True
    Me.chkFileItem.Location = New System.Drawing.Point(133, 26)
    Me.chkFileItem.Name = "chkFileItem"
    Me.chkFileItem.Size = New System.Drawing.Size(73, 16)
    Me.chkFileItem.TabIndex = 6
    Me.chkFileItem.Text = "ファイル(&F)"
    Me.chkFileItem.UseVisualStyleBackColor = True
    '
    'ClipboardHistoryGadgetSettingControl
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
    Me.Controls.Add(Me.chkFileItem)
    Me.Controls.Add(Me.chkTextItem)
    Me.Controls.Add(Me.lblShowType)
    Me.Controls.Add(Me.nudShowHistoryCount)
    Me.Controls.Add(Me.lblShowHistoryCount)
    Me.Controls.Add(Me.nudShowLine)
    Me.Controls.Add(Me.lblShowLine)
    Me.Name = "ClipboardHistoryGadgetSettingControl"
    Me.Size = New System.Drawing.Size(234, 108)
    CType(Me.nudShowLine, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.nudShowHistoryCount, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub
  Friend WithEvents nudShowLine As System.Windows.Forms.NumericUpDown
  Friend WithEvents lblShowLine As System.Windows.Forms.Label
  Friend WithEvents nudShowHistoryCount As System.Windows.Forms.NumericUpDown
  Friend WithEvents lblShowHistoryCount As System.Windows.Forms.Label
  Friend WithEvents lblShowType As System.Windows.Forms.Label
  Friend WithEvents chkTextItem As System.Windows.Forms.CheckBox
  Friend WithEvents chkFileItem As System.Windows.Forms.CheckBox

End Class
