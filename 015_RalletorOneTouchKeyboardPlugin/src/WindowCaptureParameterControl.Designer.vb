<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WindowCaptureParameterControl
    Inherits CommandParameterControl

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
        Me.lblOutputType = New System.Windows.Forms.Label()
        Me.cmbOutputType = New System.Windows.Forms.ComboBox()
        Me.lblPath = New System.Windows.Forms.Label()
        Me.txtPath = New System.Windows.Forms.TextBox()
        Me.btnReference = New System.Windows.Forms.Button()
        Me.chkThumbnail = New System.Windows.Forms.CheckBox()
        Me.lblHeight = New System.Windows.Forms.Label()
        Me.lblWidth = New System.Windows.Forms.Label()
        Me.lblPathSub = New System.Windows.Forms.Label()
        Me.cmbLayout = New System.Windows.Forms.ComboBox()
        Me.lblLayout = New System.Windows.Forms.Label()
        Me.chkCursor = New System.Windows.Forms.CheckBox()
        Me.nudWidth = New System.Windows.Forms.NumericUpDown()
        Me.nudHeight = New System.Windows.Forms.NumericUpDown()
        CType(Me.nudWidth, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudHeight, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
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
        'cmbOutputType
        '
        Me.cmbOutputType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbOutputType.FormattingEnabled = True
        Me.cmbOutputType.Items.AddRange(New Object() {"ファイル", "クリップボード", "ファイルとクリップボード"})
        Me.cmbOutputType.Location = New System.Drawing.Point(65, 0)
        Me.cmbOutputType.Name = "cmbOutputType"
        Me.cmbOutputType.Size = New System.Drawing.Size(155, 20)
        Me.cmbOutputType.TabIndex = 1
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
        'txtPath
        '
        Me.txtPath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPath.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.txtPath.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.FileSystemDirectories
        Me.txtPath.Location = New System.Drawing.Point(81, 30)
        Me.txtPath.Name = "txtPath"
        Me.txtPath.Size = New System.Drawing.Size(157, 19)
        Me.txtPath.TabIndex = 3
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
        'chkThumbnail
        '
        Me.chkThumbnail.AutoSize = True
        Me.chkThumbnail.Location = New System.Drawing.Point(12, 85)
        Me.chkThumbnail.Name = "chkThumbnail"
        Me.chkThumbnail.Size = New System.Drawing.Size(140, 16)
        Me.chkThumbnail.TabIndex = 6
        Me.chkThumbnail.Text = "サムネイルを作成する(&T)"
        Me.chkThumbnail.UseVisualStyleBackColor = True
        '
        'lblHeight
        '
        Me.lblHeight.AutoSize = True
        Me.lblHeight.Location = New System.Drawing.Point(143, 112)
        Me.lblHeight.Name = "lblHeight"
        Me.lblHeight.Size = New System.Drawing.Size(43, 12)
        Me.lblHeight.TabIndex = 9
        Me.lblHeight.Text = "高さ(&H):"
        '
        'lblWidth
        '
        Me.lblWidth.AutoSize = True
        Me.lblWidth.Location = New System.Drawing.Point(30, 112)
        Me.lblWidth.Name = "lblWidth"
        Me.lblWidth.Size = New System.Drawing.Size(36, 12)
        Me.lblWidth.TabIndex = 7
        Me.lblWidth.Text = "幅(&W):"
        '
        'lblPathSub
        '
        Me.lblPathSub.AutoSize = True
        Me.lblPathSub.Location = New System.Drawing.Point(82, 56)
        Me.lblPathSub.Name = "lblPathSub"
        Me.lblPathSub.Size = New System.Drawing.Size(206, 12)
        Me.lblPathSub.TabIndex = 5
        Me.lblPathSub.Text = "ファイル名に {0} を含めると連番になります。"
        '
        'cmbLayout
        '
        Me.cmbLayout.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbLayout.FormattingEnabled = True
        Me.cmbLayout.Items.AddRange(New Object() {"縦横比を維持する", "全体に広げる"})
        Me.cmbLayout.Location = New System.Drawing.Point(32, 179)
        Me.cmbLayout.Name = "cmbLayout"
        Me.cmbLayout.Size = New System.Drawing.Size(213, 20)
        Me.cmbLayout.TabIndex = 12
        '
        'lblLayout
        '
        Me.lblLayout.AutoSize = True
        Me.lblLayout.Location = New System.Drawing.Point(30, 162)
        Me.lblLayout.Name = "lblLayout"
        Me.lblLayout.Size = New System.Drawing.Size(48, 12)
        Me.lblLayout.TabIndex = 11
        Me.lblLayout.Text = "比率(&M):"
        '
        'chkCursor
        '
        Me.chkCursor.AutoSize = True
        Me.chkCursor.Location = New System.Drawing.Point(2, 211)
        Me.chkCursor.Name = "chkCursor"
        Me.chkCursor.Size = New System.Drawing.Size(181, 16)
        Me.chkCursor.TabIndex = 13
        Me.chkCursor.Text = "マウス カーソルをキャプチャする(&C)"
        Me.chkCursor.UseVisualStyleBackColor = True
        '
        'nudWidth
        '
        Me.nudWidth.Increment = New Decimal(New Integer() {10, 0, 0, 0})
        Me.nudWidth.Location = New System.Drawing.Point(32, 130)
        Me.nudWidth.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.nudWidth.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudWidth.Name = "nudWidth"
        Me.nudWidth.Size = New System.Drawing.Size(100, 19)
        Me.nudWidth.TabIndex = 8
        Me.nudWidth.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.nudWidth.Value = New Decimal(New Integer() {320, 0, 0, 0})
        '
        'nudHeight
        '
        Me.nudHeight.Increment = New Decimal(New Integer() {10, 0, 0, 0})
        Me.nudHeight.Location = New System.Drawing.Point(145, 130)
        Me.nudHeight.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.nudHeight.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudHeight.Name = "nudHeight"
        Me.nudHeight.Size = New System.Drawing.Size(100, 19)
        Me.nudHeight.TabIndex = 10
        Me.nudHeight.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.nudHeight.Value = New Decimal(New Integer() {240, 0, 0, 0})
        '
        'WindowCaptureParameterControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.Controls.Add(Me.nudHeight)
        Me.Controls.Add(Me.nudWidth)
        Me.Controls.Add(Me.chkCursor)
        Me.Controls.Add(Me.lblLayout)
        Me.Controls.Add(Me.cmbLayout)
        Me.Controls.Add(Me.lblPathSub)
        Me.Controls.Add(Me.lblHeight)
        Me.Controls.Add(Me.lblWidth)
        Me.Controls.Add(Me.chkThumbnail)
        Me.Controls.Add(Me.btnReference)
        Me.Controls.Add(Me.txtPath)
        Me.Controls.Add(Me.lblPath)
        Me.Controls.Add(Me.cmbOutputType)
        Me.Controls.Add(Me.lblOutputType)
        Me.Name = "CaptureParameterControl"
        Me.Size = New System.Drawing.Size(330, 234)
        CType(Me.nudWidth, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudHeight, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblOutputType As System.Windows.Forms.Label
    Friend WithEvents cmbOutputType As System.Windows.Forms.ComboBox
    Friend WithEvents lblPath As System.Windows.Forms.Label
    Friend WithEvents txtPath As System.Windows.Forms.TextBox
    Friend WithEvents btnReference As System.Windows.Forms.Button
    Friend WithEvents chkThumbnail As System.Windows.Forms.CheckBox
    Friend WithEvents lblHeight As System.Windows.Forms.Label
    Friend WithEvents lblWidth As System.Windows.Forms.Label
    Friend WithEvents lblPathSub As System.Windows.Forms.Label
    Friend WithEvents cmbLayout As System.Windows.Forms.ComboBox
    Friend WithEvents lblLayout As System.Windows.Forms.Label
    Friend WithEvents chkCursor As System.Windows.Forms.CheckBox
    Friend WithEvents nudWidth As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudHeight As System.Windows.Forms.NumericUpDown

End Class
