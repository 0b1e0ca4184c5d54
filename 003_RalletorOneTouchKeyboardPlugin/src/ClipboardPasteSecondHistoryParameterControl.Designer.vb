<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ClipboardPasteSecondHistoryParameterControl
    Inherits CommandParameterControl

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
        Me.chkDeleteTop = New System.Windows.Forms.CheckBox
        Me.SuspendLayout()
        '
        'chkDeleteTop
        '
        Me.chkDeleteTop.AutoSize = True
        Me.chkDeleteTop.Location = New System.Drawing.Point(0, 0)
        Me.chkDeleteTop.Name = "chkDeleteTop"
        Me.chkDeleteTop.Size = New System.Drawing.Size(134, 16)
        Me.chkDeleteTop.TabIndex = 0
        Me.chkDeleteTop.Text = "最新の履歴を削除する"
        Me.chkDeleteTop.UseVisualStyleBackColor = True
        '
        'ClipboardPasteSecondHistoryParameterControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.Controls.Add(Me.chkDeleteTop)
        Me.Name = "ClipboardPasteSecondHistoryParameterControl"
        Me.Size = New System.Drawing.Size(330, 17)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents chkDeleteTop As System.Windows.Forms.CheckBox

End Class
