Namespace Plugin
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class GadgetButtonSettingControl
    Inherits GadgetSettingControl

    'UserControl は構成要素の一覧をクリーンアップするために dispose をオーバーライドします。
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
        Me.components = New System.ComponentModel.Container
        Me.lblMainMessage = New System.Windows.Forms.Label
        Me.rdbEdit = New System.Windows.Forms.RadioButton
        Me.rdbExecute = New System.Windows.Forms.RadioButton
        Me.rdbDelete = New System.Windows.Forms.RadioButton
        Me.tipGadgetButton = New System.Windows.Forms.ToolTip(Me.components)
        Me.SuspendLayout()
        '
        'lblMainMessage
        '
        Me.lblMainMessage.AutoSize = True
        Me.lblMainMessage.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblMainMessage.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.lblMainMessage.Location = New System.Drawing.Point(0, 0)
        Me.lblMainMessage.Name = "lblMainMessage"
        Me.lblMainMessage.Size = New System.Drawing.Size(199, 16)
        Me.lblMainMessage.TabIndex = 0
        Me.lblMainMessage.Text = "ワンタッチ ボタンを追加します。"
        '
        'rdbEdit
        '
        Me.rdbEdit.AutoSize = True
        Me.rdbEdit.Checked = True
        Me.rdbEdit.Location = New System.Drawing.Point(2, 34)
        Me.rdbEdit.Name = "rdbEdit"
        Me.rdbEdit.Size = New System.Drawing.Size(66, 16)
        Me.rdbEdit.TabIndex = 1
        Me.rdbEdit.TabStop = True
        Me.rdbEdit.Text = "編集する"
        Me.rdbEdit.UseVisualStyleBackColor = True
        Me.rdbEdit.Visible = False
        '
        'rdbExecute
        '
        Me.rdbExecute.AutoSize = True
        Me.rdbExecute.Location = New System.Drawing.Point(2, 64)
        Me.rdbExecute.Name = "rdbExecute"
        Me.rdbExecute.Size = New System.Drawing.Size(66, 16)
        Me.rdbExecute.TabIndex = 2
        Me.rdbExecute.Text = "実行する"
        Me.tipGadgetButton.SetToolTip(Me.rdbExecute, "設定を保存してからコマンド実行します。(Ctrl + Enter)")
        Me.rdbExecute.UseVisualStyleBackColor = True
        Me.rdbExecute.Visible = False
        '
        'rdbDelete
        '
        Me.rdbDelete.AutoSize = True
        Me.rdbDelete.Location = New System.Drawing.Point(2, 94)
        Me.rdbDelete.Name = "rdbDelete"
        Me.rdbDelete.Size = New System.Drawing.Size(66, 16)
        Me.rdbDelete.TabIndex = 3
        Me.rdbDelete.Text = "削除する"
        Me.tipGadgetButton.SetToolTip(Me.rdbDelete, "設定を削除します。")
        Me.rdbDelete.UseVisualStyleBackColor = True
        Me.rdbDelete.Visible = False
        '
        'tipGadgetButton
        '
        Me.tipGadgetButton.AutoPopDelay = 5000
        Me.tipGadgetButton.InitialDelay = 100
        Me.tipGadgetButton.ReshowDelay = 100
        '
        'GadgetButtonSettingControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.Controls.Add(Me.rdbDelete)
        Me.Controls.Add(Me.rdbExecute)
        Me.Controls.Add(Me.rdbEdit)
        Me.Controls.Add(Me.lblMainMessage)
        Me.Name = "GadgetButtonSettingControl"
        Me.Size = New System.Drawing.Size(494, 186)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblMainMessage As System.Windows.Forms.Label
    Friend WithEvents rdbEdit As System.Windows.Forms.RadioButton
    Friend WithEvents rdbExecute As System.Windows.Forms.RadioButton
    Friend WithEvents rdbDelete As System.Windows.Forms.RadioButton
    Friend WithEvents tipGadgetButton As System.Windows.Forms.ToolTip

End Class
End Namespace
