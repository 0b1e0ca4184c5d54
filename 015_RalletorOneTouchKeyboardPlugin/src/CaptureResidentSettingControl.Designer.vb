<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CaptureResidentSettingControl
    Inherits ResidentSettingControl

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
        Me.SlblMainMessage = New System.Windows.Forms.Label
        Me.SchkSave = New System.Windows.Forms.CheckBox
        Me.SlblItemCount = New System.Windows.Forms.Label
        Me.SnudMaxItemCount = New System.Windows.Forms.NumericUpDown
        CType(Me.SnudMaxItemCount, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'SlblMainMessage
        '
        Me.SlblMainMessage.AutoSize = True
        Me.SlblMainMessage.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.SlblMainMessage.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.SlblMainMessage.Location = New System.Drawing.Point(0, 0)
        Me.SlblMainMessage.Name = "SlblMainMessage"
        Me.SlblMainMessage.Size = New System.Drawing.Size(246, 16)
        Me.SlblMainMessage.TabIndex = 0
        Me.SlblMainMessage.Text = "スナップショットの履歴の設定をします。"
        '
        'SchkSave
        '
        Me.SchkSave.AutoSize = True
        Me.SchkSave.Location = New System.Drawing.Point(0, 64)
        Me.SchkSave.Name = "SchkSave"
        Me.SchkSave.Size = New System.Drawing.Size(115, 16)
        Me.SchkSave.TabIndex = 3
        Me.SchkSave.Text = "履歴を保存する(&S)"
        Me.SchkSave.UseVisualStyleBackColor = True
        '
        'SlblItemCount
        '
        Me.SlblItemCount.AutoSize = True
        Me.SlblItemCount.Location = New System.Drawing.Point(0, 35)
        Me.SlblItemCount.Name = "SlblItemCount"
        Me.SlblItemCount.Size = New System.Drawing.Size(96, 12)
        Me.SlblItemCount.TabIndex = 1
        Me.SlblItemCount.Text = "最大履歴件数(&M):"
        '
        'SnudMaxItemCount
        '
        Me.SnudMaxItemCount.Location = New System.Drawing.Point(102, 33)
        Me.SnudMaxItemCount.Maximum = New Decimal(New Integer() {19, 0, 0, 0})
        Me.SnudMaxItemCount.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.SnudMaxItemCount.Name = "SnudMaxItemCount"
        Me.SnudMaxItemCount.Size = New System.Drawing.Size(100, 19)
        Me.SnudMaxItemCount.TabIndex = 2
        Me.SnudMaxItemCount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.SnudMaxItemCount.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'CaptureResidentSettingControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.Controls.Add(Me.SlblItemCount)
        Me.Controls.Add(Me.SnudMaxItemCount)
        Me.Controls.Add(Me.SlblMainMessage)
        Me.Controls.Add(Me.SchkSave)
        Me.Name = "CaptureResidentSettingControl"
        Me.Size = New System.Drawing.Size(330, 81)
        CType(Me.SnudMaxItemCount, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents SlblMainMessage As System.Windows.Forms.Label
    Friend WithEvents SchkSave As System.Windows.Forms.CheckBox
    Friend WithEvents SlblItemCount As System.Windows.Forms.Label
    Friend WithEvents SnudMaxItemCount As System.Windows.Forms.NumericUpDown
End Class
