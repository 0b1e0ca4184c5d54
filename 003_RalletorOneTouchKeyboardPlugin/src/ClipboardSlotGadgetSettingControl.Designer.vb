<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ClipboardSlotGadgetSettingControl
    Inherits Ralletor.OneTouchKeyboard.Plugin.GadgetSettingControl

    'UserControl オーバーライドは、コンポーネント一覧をクリーンアップするために dispose します。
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
        Me.Label1 = New System.Windows.Forms.Label()
        Me.chlShowSlot = New System.Windows.Forms.CheckedListBox()
        Me.lblShowLine = New System.Windows.Forms.Label()
        Me.nudShowLine = New System.Windows.Forms.NumericUpDown()
        Me.btnAllCheckSlot = New System.Windows.Forms.Button()
        Me.btnAllCheckoutSlot = New System.Windows.Forms.Button()
        Me.lblScroll = New System.Windows.Forms.Label()
        CType(Me.nudShowLine, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(0, 11)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(123, 12)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "表示するスロット番号(&N):"
        '
        'chlShowSlot
        '
        Me.chlShowSlot.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chlShowSlot.CheckOnClick = True
        Me.chlShowSlot.FormattingEnabled = True
        Me.chlShowSlot.Items.AddRange(New Object() {"0", "1", "2", "3", "4", "5", "6", "7", "8", "9"})
        Me.chlShowSlot.Location = New System.Drawing.Point(2, 26)
        Me.chlShowSlot.Name = "chlShowSlot"
        Me.chlShowSlot.Size = New System.Drawing.Size(325, 144)
        Me.chlShowSlot.TabIndex = 1
        '
        'lblShowLine
        '
        Me.lblShowLine.AutoSize = True
        Me.lblShowLine.Location = New System.Drawing.Point(0, 188)
        Me.lblShowLine.Name = "lblShowLine"
        Me.lblShowLine.Size = New System.Drawing.Size(136, 12)
        Me.lblShowLine.TabIndex = 4
        Me.lblShowLine.Text = "表示スロットの最大行数(&L):"
        '
        'nudShowLine
        '
        Me.nudShowLine.Location = New System.Drawing.Point(142, 186)
        Me.nudShowLine.Maximum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.nudShowLine.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudShowLine.Name = "nudShowLine"
        Me.nudShowLine.Size = New System.Drawing.Size(100, 19)
        Me.nudShowLine.TabIndex = 5
        Me.nudShowLine.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.nudShowLine.Value = New Decimal(New Integer() {2, 0, 0, 0})
        '
        'btnAllCheckSlot
        '
        Me.btnAllCheckSlot.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAllCheckSlot.Location = New System.Drawing.Point(129, 0)
        Me.btnAllCheckSlot.Name = "btnAllCheckSlot"
        Me.btnAllCheckSlot.Size = New System.Drawing.Size(86, 23)
        Me.btnAllCheckSlot.TabIndex = 2
        Me.btnAllCheckSlot.Text = "全チェック(&C)"
        Me.btnAllCheckSlot.UseVisualStyleBackColor = True
        '
        'btnAllCheckoutSlot
        '
        Me.btnAllCheckoutSlot.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAllCheckoutSlot.Location = New System.Drawing.Point(221, 0)
        Me.btnAllCheckoutSlot.Name = "btnAllCheckoutSlot"
        Me.btnAllCheckoutSlot.Size = New System.Drawing.Size(106, 23)
        Me.btnAllCheckoutSlot.TabIndex = 3
        Me.btnAllCheckoutSlot.Text = "全チェック解除(&O)"
        Me.btnAllCheckoutSlot.UseVisualStyleBackColor = True
        '
        'lblScroll
        '
        Me.lblScroll.Location = New System.Drawing.Point(310, 186)
        Me.lblScroll.Name = "lblScroll"
        Me.lblScroll.Size = New System.Drawing.Size(20, 20)
        Me.lblScroll.TabIndex = 6
        '
        'ClipboardSlotGadgetSettingControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.Controls.Add(Me.lblScroll)
        Me.Controls.Add(Me.btnAllCheckoutSlot)
        Me.Controls.Add(Me.btnAllCheckSlot)
        Me.Controls.Add(Me.nudShowLine)
        Me.Controls.Add(Me.lblShowLine)
        Me.Controls.Add(Me.chlShowSlot)
        Me.Controls.Add(Me.Label1)
        Me.Name = "ClipboardSlotGadgetSettingControl"
        Me.Size = New System.Drawing.Size(330, 206)
        CType(Me.nudShowLine, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents chlShowSlot As System.Windows.Forms.CheckedListBox
    Friend WithEvents lblShowLine As System.Windows.Forms.Label
    Friend WithEvents nudShowLine As System.Windows.Forms.NumericUpDown
    Friend WithEvents btnAllCheckSlot As System.Windows.Forms.Button
    Friend WithEvents btnAllCheckoutSlot As System.Windows.Forms.Button
    Friend WithEvents lblScroll As System.Windows.Forms.Label

End Class
