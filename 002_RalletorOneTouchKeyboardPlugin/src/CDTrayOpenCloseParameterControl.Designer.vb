<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CDTrayOpenCloseParameterControl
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
        Me.rdbDefault = New System.Windows.Forms.RadioButton()
        Me.rdbSelect = New System.Windows.Forms.RadioButton()
        Me.lblDefaultSub = New System.Windows.Forms.Label()
        Me.cboSelect = New System.Windows.Forms.ComboBox()
        Me.SuspendLayout()
        '
        'rdbDefault
        '
        Me.rdbDefault.AutoSize = True
        Me.rdbDefault.Location = New System.Drawing.Point(5, 0)
        Me.rdbDefault.Name = "rdbDefault"
        Me.rdbDefault.Size = New System.Drawing.Size(144, 16)
        Me.rdbDefault.TabIndex = 0
        Me.rdbDefault.TabStop = True
        Me.rdbDefault.Text = "既定のドライブを開閉する"
        Me.rdbDefault.UseVisualStyleBackColor = True
        '
        'rdbSelect
        '
        Me.rdbSelect.AutoSize = True
        Me.rdbSelect.Location = New System.Drawing.Point(5, 48)
        Me.rdbSelect.Name = "rdbSelect"
        Me.rdbSelect.Size = New System.Drawing.Size(152, 16)
        Me.rdbSelect.TabIndex = 2
        Me.rdbSelect.TabStop = True
        Me.rdbSelect.Text = "指定したドライブを開閉する"
        Me.rdbSelect.UseVisualStyleBackColor = True
        '
        'lblDefaultSub
        '
        Me.lblDefaultSub.AutoSize = True
        Me.lblDefaultSub.Location = New System.Drawing.Point(21, 24)
        Me.lblDefaultSub.Name = "lblDefaultSub"
        Me.lblDefaultSub.Size = New System.Drawing.Size(253, 12)
        Me.lblDefaultSub.TabIndex = 1
        Me.lblDefaultSub.Text = "ドライブレターが最初のディスク ドライブを開閉します。"
        '
        'cboSelect
        '
        Me.cboSelect.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSelect.FormattingEnabled = True
        Me.cboSelect.Location = New System.Drawing.Point(23, 70)
        Me.cboSelect.Name = "cboSelect"
        Me.cboSelect.Size = New System.Drawing.Size(134, 20)
        Me.cboSelect.TabIndex = 3
        '
        'CDTrayOpenCloseParameterControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScroll = True
        Me.Controls.Add(Me.cboSelect)
        Me.Controls.Add(Me.lblDefaultSub)
        Me.Controls.Add(Me.rdbSelect)
        Me.Controls.Add(Me.rdbDefault)
        Me.Name = "CDTrayOpenCloseParameterControl"
        Me.Size = New System.Drawing.Size(330, 91)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents rdbDefault As System.Windows.Forms.RadioButton
    Friend WithEvents rdbSelect As System.Windows.Forms.RadioButton
    Friend WithEvents lblDefaultSub As System.Windows.Forms.Label
    Friend WithEvents cboSelect As System.Windows.Forms.ComboBox

End Class
