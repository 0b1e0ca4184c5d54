<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WebPageCaptureParameterControl
    Inherits Ralletor.OneTouchKeyboard.Plugin.CommandParameterControl

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'コンポーネント デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャはコンポーネント デザイナーで必要です。
    'コンポーネント デザイナーを使用して変更できます。
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblPathSub = New System.Windows.Forms.Label
        Me.lblMinWidth = New System.Windows.Forms.Label
        Me.btnReference = New System.Windows.Forms.Button
        Me.txtPath = New System.Windows.Forms.TextBox
        Me.lblPath = New System.Windows.Forms.Label
        Me.cmbOutputType = New System.Windows.Forms.ComboBox
        Me.lblOutputType = New System.Windows.Forms.Label
        Me.lblMinWidthSub = New System.Windows.Forms.Label
        Me.lblTimeout = New System.Windows.Forms.Label
        Me.lblTimeoutSub = New System.Windows.Forms.Label
        Me.nudMinWidth = New System.Windows.Forms.NumericUpDown
        Me.nudTimeout = New System.Windows.Forms.NumericUpDown
        CType(Me.nudMinWidth, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudTimeout, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblPathSub
        '
        Me.lblPathSub.AutoSize = True
        Me.lblPathSub.Location = New System.Drawing.Point(92, 56)
        Me.lblPathSub.Name = "lblPathSub"
        Me.lblPathSub.Size = New System.Drawing.Size(206, 12)
        Me.lblPathSub.TabIndex = 5
        Me.lblPathSub.Text = "ファイル名に {0} を含めると連番になります。"
        '
        'lblMinWidth
        '
        Me.lblMinWidth.AutoSize = True
        Me.lblMinWidth.Location = New System.Drawing.Point(0, 86)
        Me.lblMinWidth.Name = "lblMinWidth"
        Me.lblMinWidth.Size = New System.Drawing.Size(60, 12)
        Me.lblMinWidth.TabIndex = 6
        Me.lblMinWidth.Text = "最小幅(&W):"
        '
        'btnReference
        '
        Me.btnReference.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnReference.Location = New System.Drawing.Point(244, 28)
        Me.btnReference.Name = "btnReference"
        Me.btnReference.Size = New System.Drawing.Size(86, 23)
        Me.btnReference.TabIndex = 4
        Me.btnReference.Text = "参照(&R)..."
        Me.btnReference.UseVisualStyleBackColor = True
        '
        'txtPath
        '
        Me.txtPath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPath.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.txtPath.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.FileSystemDirectories
        Me.txtPath.Location = New System.Drawing.Point(91, 30)
        Me.txtPath.Name = "txtPath"
        Me.txtPath.Size = New System.Drawing.Size(147, 19)
        Me.txtPath.TabIndex = 3
        '
        'lblPath
        '
        Me.lblPath.AutoSize = True
        Me.lblPath.Location = New System.Drawing.Point(10, 33)
        Me.lblPath.Name = "lblPath"
        Me.lblPath.Size = New System.Drawing.Size(65, 12)
        Me.lblPath.TabIndex = 2
        Me.lblPath.Text = "出力パス(&P):"
        '
        'cmbOutputType
        '
        Me.cmbOutputType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbOutputType.FormattingEnabled = True
        Me.cmbOutputType.Items.AddRange(New Object() {"ファイル", "クリップボード", "ファイルとクリップボード"})
        Me.cmbOutputType.Location = New System.Drawing.Point(81, 0)
        Me.cmbOutputType.Name = "cmbOutputType"
        Me.cmbOutputType.Size = New System.Drawing.Size(155, 20)
        Me.cmbOutputType.TabIndex = 1
        '
        'lblOutputType
        '
        Me.lblOutputType.AutoSize = True
        Me.lblOutputType.Location = New System.Drawing.Point(0, 3)
        Me.lblOutputType.Name = "lblOutputType"
        Me.lblOutputType.Size = New System.Drawing.Size(59, 12)
        Me.lblOutputType.TabIndex = 0
        Me.lblOutputType.Text = "出力先(&O):"
        '
        'lblMinWidthSub
        '
        Me.lblMinWidthSub.AutoSize = True
        Me.lblMinWidthSub.Location = New System.Drawing.Point(82, 109)
        Me.lblMinWidthSub.Name = "lblMinWidthSub"
        Me.lblMinWidthSub.Size = New System.Drawing.Size(191, 12)
        Me.lblMinWidthSub.TabIndex = 8
        Me.lblMinWidthSub.Text = "Web ページが可変サイズの時の最小幅"
        '
        'lblTimeout
        '
        Me.lblTimeout.AutoSize = True
        Me.lblTimeout.Location = New System.Drawing.Point(0, 139)
        Me.lblTimeout.Name = "lblTimeout"
        Me.lblTimeout.Size = New System.Drawing.Size(75, 12)
        Me.lblTimeout.TabIndex = 9
        Me.lblTimeout.Text = "タイムアウト(&T):"
        '
        'lblTimeoutSub
        '
        Me.lblTimeoutSub.AutoSize = True
        Me.lblTimeoutSub.Location = New System.Drawing.Point(187, 139)
        Me.lblTimeoutSub.Name = "lblTimeoutSub"
        Me.lblTimeoutSub.Size = New System.Drawing.Size(17, 12)
        Me.lblTimeoutSub.TabIndex = 11
        Me.lblTimeoutSub.Text = "秒"
        '
        'nudMinWidth
        '
        Me.nudMinWidth.Increment = New Decimal(New Integer() {10, 0, 0, 0})
        Me.nudMinWidth.Location = New System.Drawing.Point(81, 84)
        Me.nudMinWidth.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.nudMinWidth.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudMinWidth.Name = "nudMinWidth"
        Me.nudMinWidth.Size = New System.Drawing.Size(100, 19)
        Me.nudMinWidth.TabIndex = 7
        Me.nudMinWidth.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.nudMinWidth.Value = New Decimal(New Integer() {800, 0, 0, 0})
        '
        'nudTimeout
        '
        Me.nudTimeout.Location = New System.Drawing.Point(81, 137)
        Me.nudTimeout.Maximum = New Decimal(New Integer() {999, 0, 0, 0})
        Me.nudTimeout.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudTimeout.Name = "nudTimeout"
        Me.nudTimeout.Size = New System.Drawing.Size(100, 19)
        Me.nudTimeout.TabIndex = 10
        Me.nudTimeout.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.nudTimeout.Value = New Decimal(New Integer() {15, 0, 0, 0})
        '
        'WebPageCaptureParameterControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.Controls.Add(Me.nudTimeout)
        Me.Controls.Add(Me.nudMinWidth)
        Me.Controls.Add(Me.lblTimeoutSub)
        Me.Controls.Add(Me.lblTimeout)
        Me.Controls.Add(Me.lblMinWidthSub)
        Me.Controls.Add(Me.lblPathSub)
        Me.Controls.Add(Me.lblMinWidth)
        Me.Controls.Add(Me.btnReference)
        Me.Controls.Add(Me.txtPath)
        Me.Controls.Add(Me.lblPath)
        Me.Controls.Add(Me.cmbOutputType)
        Me.Controls.Add(Me.lblOutputType)
        Me.Name = "WebPageCaptureParameterControl"
        Me.Size = New System.Drawing.Size(330, 159)
        CType(Me.nudMinWidth, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudTimeout, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblPathSub As System.Windows.Forms.Label
    Friend WithEvents lblMinWidth As System.Windows.Forms.Label
    Friend WithEvents btnReference As System.Windows.Forms.Button
    Friend WithEvents txtPath As System.Windows.Forms.TextBox
    Friend WithEvents lblPath As System.Windows.Forms.Label
    Friend WithEvents cmbOutputType As System.Windows.Forms.ComboBox
    Friend WithEvents lblOutputType As System.Windows.Forms.Label
    Friend WithEvents lblMinWidthSub As System.Windows.Forms.Label
    Friend WithEvents lblTimeout As System.Windows.Forms.Label
    Friend WithEvents lblTimeoutSub As System.Windows.Forms.Label
    Friend WithEvents nudMinWidth As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudTimeout As System.Windows.Forms.NumericUpDown

End Class
