Namespace Plugin
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WaitCommandParameterControl
    Inherits Ralletor.OneTouchKeyboard.Plugin.CommandParameterControl

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'コンポーネントデザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャはコンポーネント デザイナーで必要です。
    'コンポーネント デザイナーで修正できます。
    'コード エディターを使って修正しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblWait = New System.Windows.Forms.Label()
        Me.nudWait = New System.Windows.Forms.NumericUpDown()
        Me.lblWaitSub = New System.Windows.Forms.Label()
        CType(Me.nudWait, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblWait
        '
        Me.lblWait.AutoSize = True
        Me.lblWait.Location = New System.Drawing.Point(0, 2)
        Me.lblWait.Name = "lblWait"
        Me.lblWait.Size = New System.Drawing.Size(72, 12)
        Me.lblWait.TabIndex = 0
        Me.lblWait.Text = "遅延時間(&W):"
        '
        'nudWait
        '
        Me.nudWait.Location = New System.Drawing.Point(78, 0)
        Me.nudWait.Maximum = New Decimal(New Integer() {999999, 0, 0, 0})
        Me.nudWait.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudWait.Name = "nudWait"
        Me.nudWait.Size = New System.Drawing.Size(80, 19)
        Me.nudWait.TabIndex = 1
        Me.nudWait.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.nudWait.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'lblWaitSub
        '
        Me.lblWaitSub.AutoSize = True
        Me.lblWaitSub.Location = New System.Drawing.Point(164, 2)
        Me.lblWaitSub.Name = "lblWaitSub"
        Me.lblWaitSub.Size = New System.Drawing.Size(31, 12)
        Me.lblWaitSub.TabIndex = 2
        Me.lblWaitSub.Text = "ミリ秒"
        '
        'WaitCommandParameterControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.Controls.Add(Me.lblWaitSub)
        Me.Controls.Add(Me.nudWait)
        Me.Controls.Add(Me.lblWait)
        Me.Name = "WaitCommandParameterControl"
        Me.Size = New System.Drawing.Size(330, 22)
        CType(Me.nudWait, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblWait As System.Windows.Forms.Label
    Friend WithEvents nudWait As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblWaitSub As System.Windows.Forms.Label
End Class
End Namespace
