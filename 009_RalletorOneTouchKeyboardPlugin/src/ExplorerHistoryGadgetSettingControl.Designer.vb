<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ExplorerHistoryGadgetSettingControl
    Inherits GadgetSettingControl

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'GadgetSettingControl はコンポーネント デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは GadgetSettingControl コンポーネント デザイナで必要です。
    'コンポーネント デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.nudShowHistoryCount = New System.Windows.Forms.NumericUpDown
        Me.lblShowHistoryCount = New System.Windows.Forms.Label
        Me.lblShowPathRoot = New System.Windows.Forms.Label
        Me.chlShowPathRoot = New System.Windows.Forms.CheckedListBox
        Me.lblScrool = New System.Windows.Forms.Label
        Me.chkPathRootAll = New System.Windows.Forms.CheckBox
        Me.lblShowPathRootSub = New System.Windows.Forms.Label
        CType(Me.nudShowHistoryCount, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'nudShowHistoryCount
        '
        Me.nudShowHistoryCount.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.nudShowHistoryCount.Location = New System.Drawing.Point(101, 176)
        Me.nudShowHistoryCount.Maximum = New Decimal(New Integer() {99, 0, 0, 0})
        Me.nudShowHistoryCount.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudShowHistoryCount.Name = "nudShowHistoryCount"
        Me.nudShowHistoryCount.Size = New System.Drawing.Size(120, 19)
        Me.nudShowHistoryCount.TabIndex = 3
        Me.nudShowHistoryCount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.nudShowHistoryCount.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'lblShowHistoryCount
        '
        Me.lblShowHistoryCount.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblShowHistoryCount.AutoSize = True
        Me.lblShowHistoryCount.Location = New System.Drawing.Point(0, 178)
        Me.lblShowHistoryCount.Name = "lblShowHistoryCount"
        Me.lblShowHistoryCount.Size = New System.Drawing.Size(95, 12)
        Me.lblShowHistoryCount.TabIndex = 2
        Me.lblShowHistoryCount.Text = "履歴表示件数(&H):"
        '
        'lblShowPathRoot
        '
        Me.lblShowPathRoot.AutoSize = True
        Me.lblShowPathRoot.Location = New System.Drawing.Point(-2, 2)
        Me.lblShowPathRoot.Name = "lblShowPathRoot"
        Me.lblShowPathRoot.Size = New System.Drawing.Size(82, 12)
        Me.lblShowPathRoot.TabIndex = 0
        Me.lblShowPathRoot.Text = "表示ドライブ(&D):"
        '
        'chlShowPathRoot
        '
        Me.chlShowPathRoot.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chlShowPathRoot.CheckOnClick = True
        Me.chlShowPathRoot.FormattingEnabled = True
        Me.chlShowPathRoot.Items.AddRange(New Object() {"特殊フォルダ", "A:\", "B:\", "C:\", "D:\", "E:\", "F:\", "G:\", "H:\", "I:\", "J:\", "K:\", "L:\", "M:\", "N:\", "O:\", "P:\", "Q:\", "R:\", "S:\", "T:\", "U:\", "V:\", "W:\", "X:\", "Y:\", "Z:\"})
        Me.chlShowPathRoot.Location = New System.Drawing.Point(101, 21)
        Me.chlShowPathRoot.MultiColumn = True
        Me.chlShowPathRoot.Name = "chlShowPathRoot"
        Me.chlShowPathRoot.Size = New System.Drawing.Size(245, 116)
        Me.chlShowPathRoot.TabIndex = 1
        '
        'lblScrool
        '
        Me.lblScrool.Location = New System.Drawing.Point(311, 178)
        Me.lblScrool.Name = "lblScrool"
        Me.lblScrool.Size = New System.Drawing.Size(20, 20)
        Me.lblScrool.TabIndex = 4
        '
        'chkPathRootAll
        '
        Me.chkPathRootAll.AutoSize = True
        Me.chkPathRootAll.Location = New System.Drawing.Point(104, 1)
        Me.chkPathRootAll.Name = "chkPathRootAll"
        Me.chkPathRootAll.Size = New System.Drawing.Size(45, 16)
        Me.chkPathRootAll.TabIndex = 5
        Me.chkPathRootAll.Text = "全て"
        Me.chkPathRootAll.UseVisualStyleBackColor = True
        '
        'lblShowPathRootSub
        '
        Me.lblShowPathRootSub.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblShowPathRootSub.AutoSize = True
        Me.lblShowPathRootSub.Location = New System.Drawing.Point(99, 144)
        Me.lblShowPathRootSub.Name = "lblShowPathRootSub"
        Me.lblShowPathRootSub.Size = New System.Drawing.Size(217, 24)
        Me.lblShowPathRootSub.TabIndex = 6
        Me.lblShowPathRootSub.Text = "選択したドライブのパスの履歴を表示します。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "特殊フォルダは、コントロール パネルなどです。"
        '
        'ExplorerHistoryGadgetSettingControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.Controls.Add(Me.lblShowPathRootSub)
        Me.Controls.Add(Me.chkPathRootAll)
        Me.Controls.Add(Me.chlShowPathRoot)
        Me.Controls.Add(Me.lblShowPathRoot)
        Me.Controls.Add(Me.nudShowHistoryCount)
        Me.Controls.Add(Me.lblShowHistoryCount)
        Me.Controls.Add(Me.lblScrool)
        Me.Name = "ExplorerHistoryGadgetSettingControl"
        Me.Size = New System.Drawing.Size(350, 198)
        CType(Me.nudShowHistoryCount, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents nudShowHistoryCount As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblShowHistoryCount As System.Windows.Forms.Label
    Friend WithEvents lblShowPathRoot As System.Windows.Forms.Label
    Friend WithEvents chlShowPathRoot As System.Windows.Forms.CheckedListBox
    Friend WithEvents lblScrool As System.Windows.Forms.Label
    Friend WithEvents chkPathRootAll As System.Windows.Forms.CheckBox
    Friend WithEvents lblShowPathRootSub As System.Windows.Forms.Label

End Class
