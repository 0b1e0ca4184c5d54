Namespace KeyboardPlugin
    <Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
    Partial Class SetImeSentenceParameterControl
        Inherits CommandParameterControl

        'Control は、コンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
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
            Me.cmbSentence = New System.Windows.Forms.ComboBox()
            Me.lblSentence = New System.Windows.Forms.Label()
            Me.Label1 = New System.Windows.Forms.Label()
            Me.SuspendLayout()
            '
            'cmbSentence
            '
            Me.cmbSentence.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
            Me.cmbSentence.FormattingEnabled = True
            Me.cmbSentence.Items.AddRange(New Object() {"一般", "人名/地名", "話し言葉優先", "無変換"})
            Me.cmbSentence.Location = New System.Drawing.Point(80, 0)
            Me.cmbSentence.Name = "cmbSentence"
            Me.cmbSentence.Size = New System.Drawing.Size(120, 20)
            Me.cmbSentence.TabIndex = 1
            '
            'lblSentence
            '
            Me.lblSentence.AutoSize = True
            Me.lblSentence.Location = New System.Drawing.Point(0, 3)
            Me.lblSentence.Name = "lblSentence"
            Me.lblSentence.Size = New System.Drawing.Size(74, 12)
            Me.lblSentence.TabIndex = 0
            Me.lblSentence.Text = "変換モード(&S):"
            '
            'Label1
            '
            Me.Label1.AutoSize = True
            Me.Label1.Location = New System.Drawing.Point(12, 27)
            Me.Label1.Name = "Label1"
            Me.Label1.Size = New System.Drawing.Size(255, 36)
            Me.Label1.TabIndex = 2
            Me.Label1.Text = "IME の変換モードを設定します。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "設定する変換モードと現在の変換モードが同じ時は、" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "「一般」になります。"
            '
            'SetImeSentenceParameterControl
            '
            Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
            Me.Controls.Add(Me.Label1)
            Me.Controls.Add(Me.cmbSentence)
            Me.Controls.Add(Me.lblSentence)
            Me.Name = "SetImeSentenceParameterControl"
            Me.Size = New System.Drawing.Size(330, 66)
            Me.ResumeLayout(False)
            Me.PerformLayout()

        End Sub
        Friend WithEvents cmbSentence As System.Windows.Forms.ComboBox
        Friend WithEvents lblSentence As System.Windows.Forms.Label
        Friend WithEvents Label1 As System.Windows.Forms.Label

    End Class
End Namespace
