<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ClipboardPasteParameterControl
    Inherits CommandParameterControl

    'CommandParameterControl はコンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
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
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtPaste = New System.Windows.Forms.TextBox()
        Me.chkWordWrap = New System.Windows.Forms.CheckBox()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(0, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(58, 12)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "文字列(&T):"
        '
        'txtPaste
        '
        Me.txtPaste.AcceptsReturn = True
        Me.txtPaste.AcceptsTab = True
        Me.txtPaste.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPaste.Location = New System.Drawing.Point(0, 17)
        Me.txtPaste.MaxLength = 0
        Me.txtPaste.Multiline = True
        Me.txtPaste.Name = "txtPaste"
        Me.txtPaste.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtPaste.Size = New System.Drawing.Size(327, 67)
        Me.txtPaste.TabIndex = 1
        '
        'chkWordWrap
        '
        Me.chkWordWrap.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkWordWrap.AutoSize = True
        Me.chkWordWrap.Checked = True
        Me.chkWordWrap.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkWordWrap.Location = New System.Drawing.Point(3, 88)
        Me.chkWordWrap.Name = "chkWordWrap"
        Me.chkWordWrap.Size = New System.Drawing.Size(100, 16)
        Me.chkWordWrap.TabIndex = 2
        Me.chkWordWrap.Text = "右端で折り返す"
        Me.chkWordWrap.UseVisualStyleBackColor = True
        '
        'ClipboardPasteParameterControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.Controls.Add(Me.chkWordWrap)
        Me.Controls.Add(Me.txtPaste)
        Me.Controls.Add(Me.Label1)
        Me.Name = "ClipboardPasteParameterControl"
        Me.Size = New System.Drawing.Size(330, 107)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtPaste As System.Windows.Forms.TextBox
    Friend WithEvents chkWordWrap As System.Windows.Forms.CheckBox

End Class
