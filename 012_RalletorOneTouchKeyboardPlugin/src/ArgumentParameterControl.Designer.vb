<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ArgumentParameterControl
    Inherits Ralletor.OneTouchKeyboard.Plugin.CommandParameterControl

    'Control はコンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要になります。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要になります。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.txtArgment = New System.Windows.Forms.TextBox
        Me.lblArgment = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'txtArgment
        '
        Me.txtArgment.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtArgment.Location = New System.Drawing.Point(51, 0)
        Me.txtArgment.Name = "txtArgment"
        Me.txtArgment.Size = New System.Drawing.Size(276, 19)
        Me.txtArgment.TabIndex = 3
        '
        'lblArgment
        '
        Me.lblArgment.AutoSize = True
        Me.lblArgment.Location = New System.Drawing.Point(0, 3)
        Me.lblArgment.Name = "lblArgment"
        Me.lblArgment.Size = New System.Drawing.Size(45, 12)
        Me.lblArgment.TabIndex = 2
        Me.lblArgment.Text = "引数(&L):"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(52, 26)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(201, 12)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "必要ならコマンドライン引数を入力します。"
        '
        'ArgumentParameterControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtArgment)
        Me.Controls.Add(Me.lblArgment)
        Me.Name = "ArgumentParameterControl"
        Me.Size = New System.Drawing.Size(330, 44)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtArgment As System.Windows.Forms.TextBox
    Friend WithEvents lblArgment As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
End Class
