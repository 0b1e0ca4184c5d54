<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class KeyboardAutoInputParameterControl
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
        Me.lblMessage = New System.Windows.Forms.Label()
        Me.chkLastEnter = New System.Windows.Forms.CheckBox()
        Me.lblItem1 = New System.Windows.Forms.Label()
        Me.txtItem1 = New System.Windows.Forms.TextBox()
        Me.chkPassword1 = New System.Windows.Forms.CheckBox()
        Me.chkPassword2 = New System.Windows.Forms.CheckBox()
        Me.txtItem2 = New System.Windows.Forms.TextBox()
        Me.lblItem2 = New System.Windows.Forms.Label()
        Me.chkPassword3 = New System.Windows.Forms.CheckBox()
        Me.txtItem3 = New System.Windows.Forms.TextBox()
        Me.lblItem3 = New System.Windows.Forms.Label()
        Me.chkPassword4 = New System.Windows.Forms.CheckBox()
        Me.txtItem4 = New System.Windows.Forms.TextBox()
        Me.lblItem4 = New System.Windows.Forms.Label()
        Me.chkPassword5 = New System.Windows.Forms.CheckBox()
        Me.txtItem5 = New System.Windows.Forms.TextBox()
        Me.lblItem5 = New System.Windows.Forms.Label()
        Me.lblName = New System.Windows.Forms.Label()
        Me.txtName = New System.Windows.Forms.TextBox()
        Me.lblNameSub = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'lblMessage
        '
        Me.lblMessage.AutoSize = True
        Me.lblMessage.Location = New System.Drawing.Point(0, 0)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(266, 36)
        Me.lblMessage.TabIndex = 0
        Me.lblMessage.Text = "各項目に自動入力します。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "項目間では Tab キーが入力されます。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "注意：Windows X" & _
    "P では ^ が & になる場合があります。"
        Me.lblMessage.UseMnemonic = False
        '
        'chkLastEnter
        '
        Me.chkLastEnter.AutoSize = True
        Me.chkLastEnter.Location = New System.Drawing.Point(3, 54)
        Me.chkLastEnter.Name = "chkLastEnter"
        Me.chkLastEnter.Size = New System.Drawing.Size(164, 16)
        Me.chkLastEnter.TabIndex = 1
        Me.chkLastEnter.Text = "最後に Enter キーを入力する"
        Me.chkLastEnter.UseVisualStyleBackColor = True
        '
        'lblItem1
        '
        Me.lblItem1.AutoSize = True
        Me.lblItem1.Location = New System.Drawing.Point(0, 138)
        Me.lblItem1.Name = "lblItem1"
        Me.lblItem1.Size = New System.Drawing.Size(37, 12)
        Me.lblItem1.TabIndex = 5
        Me.lblItem1.Text = "項目1:"
        '
        'txtItem1
        '
        Me.txtItem1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtItem1.Location = New System.Drawing.Point(53, 135)
        Me.txtItem1.MaxLength = 300
        Me.txtItem1.Name = "txtItem1"
        Me.txtItem1.Size = New System.Drawing.Size(212, 19)
        Me.txtItem1.TabIndex = 6
        '
        'chkPassword1
        '
        Me.chkPassword1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkPassword1.AutoSize = True
        Me.chkPassword1.Location = New System.Drawing.Point(272, 137)
        Me.chkPassword1.Name = "chkPassword1"
        Me.chkPassword1.Size = New System.Drawing.Size(55, 16)
        Me.chkPassword1.TabIndex = 7
        Me.chkPassword1.Text = "伏せる"
        Me.chkPassword1.UseVisualStyleBackColor = True
        '
        'chkPassword2
        '
        Me.chkPassword2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkPassword2.AutoSize = True
        Me.chkPassword2.Location = New System.Drawing.Point(272, 167)
        Me.chkPassword2.Name = "chkPassword2"
        Me.chkPassword2.Size = New System.Drawing.Size(55, 16)
        Me.chkPassword2.TabIndex = 10
        Me.chkPassword2.Text = "伏せる"
        Me.chkPassword2.UseVisualStyleBackColor = True
        '
        'txtItem2
        '
        Me.txtItem2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtItem2.Location = New System.Drawing.Point(53, 165)
        Me.txtItem2.MaxLength = 300
        Me.txtItem2.Name = "txtItem2"
        Me.txtItem2.Size = New System.Drawing.Size(212, 19)
        Me.txtItem2.TabIndex = 9
        '
        'lblItem2
        '
        Me.lblItem2.AutoSize = True
        Me.lblItem2.Location = New System.Drawing.Point(0, 168)
        Me.lblItem2.Name = "lblItem2"
        Me.lblItem2.Size = New System.Drawing.Size(37, 12)
        Me.lblItem2.TabIndex = 8
        Me.lblItem2.Text = "項目2:"
        '
        'chkPassword3
        '
        Me.chkPassword3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkPassword3.AutoSize = True
        Me.chkPassword3.Location = New System.Drawing.Point(272, 197)
        Me.chkPassword3.Name = "chkPassword3"
        Me.chkPassword3.Size = New System.Drawing.Size(55, 16)
        Me.chkPassword3.TabIndex = 13
        Me.chkPassword3.Text = "伏せる"
        Me.chkPassword3.UseVisualStyleBackColor = True
        '
        'txtItem3
        '
        Me.txtItem3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtItem3.Location = New System.Drawing.Point(53, 195)
        Me.txtItem3.MaxLength = 300
        Me.txtItem3.Name = "txtItem3"
        Me.txtItem3.Size = New System.Drawing.Size(212, 19)
        Me.txtItem3.TabIndex = 12
        '
        'lblItem3
        '
        Me.lblItem3.AutoSize = True
        Me.lblItem3.Location = New System.Drawing.Point(0, 198)
        Me.lblItem3.Name = "lblItem3"
        Me.lblItem3.Size = New System.Drawing.Size(37, 12)
        Me.lblItem3.TabIndex = 11
        Me.lblItem3.Text = "項目3:"
        '
        'chkPassword4
        '
        Me.chkPassword4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkPassword4.AutoSize = True
        Me.chkPassword4.Location = New System.Drawing.Point(272, 227)
        Me.chkPassword4.Name = "chkPassword4"
        Me.chkPassword4.Size = New System.Drawing.Size(55, 16)
        Me.chkPassword4.TabIndex = 16
        Me.chkPassword4.Text = "伏せる"
        Me.chkPassword4.UseVisualStyleBackColor = True
        '
        'txtItem4
        '
        Me.txtItem4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtItem4.Location = New System.Drawing.Point(53, 225)
        Me.txtItem4.MaxLength = 300
        Me.txtItem4.Name = "txtItem4"
        Me.txtItem4.Size = New System.Drawing.Size(212, 19)
        Me.txtItem4.TabIndex = 15
        '
        'lblItem4
        '
        Me.lblItem4.AutoSize = True
        Me.lblItem4.Location = New System.Drawing.Point(0, 228)
        Me.lblItem4.Name = "lblItem4"
        Me.lblItem4.Size = New System.Drawing.Size(37, 12)
        Me.lblItem4.TabIndex = 14
        Me.lblItem4.Text = "項目4:"
        '
        'chkPassword5
        '
        Me.chkPassword5.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkPassword5.AutoSize = True
        Me.chkPassword5.Location = New System.Drawing.Point(272, 257)
        Me.chkPassword5.Name = "chkPassword5"
        Me.chkPassword5.Size = New System.Drawing.Size(55, 16)
        Me.chkPassword5.TabIndex = 19
        Me.chkPassword5.Text = "伏せる"
        Me.chkPassword5.UseVisualStyleBackColor = True
        '
        'txtItem5
        '
        Me.txtItem5.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtItem5.Location = New System.Drawing.Point(53, 255)
        Me.txtItem5.MaxLength = 300
        Me.txtItem5.Name = "txtItem5"
        Me.txtItem5.Size = New System.Drawing.Size(212, 19)
        Me.txtItem5.TabIndex = 18
        '
        'lblItem5
        '
        Me.lblItem5.AutoSize = True
        Me.lblItem5.Location = New System.Drawing.Point(0, 258)
        Me.lblItem5.Name = "lblItem5"
        Me.lblItem5.Size = New System.Drawing.Size(37, 12)
        Me.lblItem5.TabIndex = 17
        Me.lblItem5.Text = "項目5:"
        '
        'lblName
        '
        Me.lblName.AutoSize = True
        Me.lblName.Location = New System.Drawing.Point(0, 85)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(47, 12)
        Me.lblName.TabIndex = 2
        Me.lblName.Text = "名称(&N):"
        '
        'txtName
        '
        Me.txtName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtName.Location = New System.Drawing.Point(53, 82)
        Me.txtName.MaxLength = 100
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(212, 19)
        Me.txtName.TabIndex = 3
        '
        'lblNameSub
        '
        Me.lblNameSub.AutoSize = True
        Me.lblNameSub.Location = New System.Drawing.Point(54, 108)
        Me.lblNameSub.Name = "lblNameSub"
        Me.lblNameSub.Size = New System.Drawing.Size(206, 12)
        Me.lblNameSub.TabIndex = 4
        Me.lblNameSub.Text = "必要なら入力する内容の名称を付けます。"
        '
        'KeyboardAutoInputParameterControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.Controls.Add(Me.lblNameSub)
        Me.Controls.Add(Me.txtName)
        Me.Controls.Add(Me.lblName)
        Me.Controls.Add(Me.chkPassword5)
        Me.Controls.Add(Me.txtItem5)
        Me.Controls.Add(Me.lblItem5)
        Me.Controls.Add(Me.chkPassword4)
        Me.Controls.Add(Me.txtItem4)
        Me.Controls.Add(Me.lblItem4)
        Me.Controls.Add(Me.chkPassword3)
        Me.Controls.Add(Me.txtItem3)
        Me.Controls.Add(Me.lblItem3)
        Me.Controls.Add(Me.chkPassword2)
        Me.Controls.Add(Me.txtItem2)
        Me.Controls.Add(Me.lblItem2)
        Me.Controls.Add(Me.chkPassword1)
        Me.Controls.Add(Me.txtItem1)
        Me.Controls.Add(Me.lblItem1)
        Me.Controls.Add(Me.chkLastEnter)
        Me.Controls.Add(Me.lblMessage)
        Me.Name = "KeyboardAutoInputParameterControl"
        Me.Size = New System.Drawing.Size(330, 277)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblMessage As System.Windows.Forms.Label
    Friend WithEvents chkLastEnter As System.Windows.Forms.CheckBox
    Friend WithEvents lblItem1 As System.Windows.Forms.Label
    Friend WithEvents txtItem1 As System.Windows.Forms.TextBox
    Friend WithEvents chkPassword1 As System.Windows.Forms.CheckBox
    Friend WithEvents chkPassword2 As System.Windows.Forms.CheckBox
    Friend WithEvents txtItem2 As System.Windows.Forms.TextBox
    Friend WithEvents lblItem2 As System.Windows.Forms.Label
    Friend WithEvents chkPassword3 As System.Windows.Forms.CheckBox
    Friend WithEvents txtItem3 As System.Windows.Forms.TextBox
    Friend WithEvents lblItem3 As System.Windows.Forms.Label
    Friend WithEvents chkPassword4 As System.Windows.Forms.CheckBox
    Friend WithEvents txtItem4 As System.Windows.Forms.TextBox
    Friend WithEvents lblItem4 As System.Windows.Forms.Label
    Friend WithEvents chkPassword5 As System.Windows.Forms.CheckBox
    Friend WithEvents txtItem5 As System.Windows.Forms.TextBox
    Friend WithEvents lblItem5 As System.Windows.Forms.Label
    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents txtName As System.Windows.Forms.TextBox
    Friend WithEvents lblNameSub As System.Windows.Forms.Label

End Class
