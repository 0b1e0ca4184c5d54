<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class KillProcessParameterControl
    Inherits CommandParameterControl

    'UserControl はコンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows Form デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows Form デザイナで必要です。
    'Windows Form デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblPathSub = New System.Windows.Forms.Label()
        Me.txtPath = New System.Windows.Forms.TextBox()
        Me.lblPath = New System.Windows.Forms.Label()
        Me.lblProcessNameSub = New System.Windows.Forms.Label()
        Me.txtProcessName = New System.Windows.Forms.TextBox()
        Me.lblProcessName = New System.Windows.Forms.Label()
        Me.btnReference = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblPathSub
        '
        Me.lblPathSub.AutoSize = True
        Me.lblPathSub.Location = New System.Drawing.Point(80, 83)
        Me.lblPathSub.Name = "lblPathSub"
        Me.lblPathSub.Size = New System.Drawing.Size(213, 36)
        Me.lblPathSub.TabIndex = 6
        Me.lblPathSub.Text = "プロセス名が重複するときは" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "フルパスを指定して区別できます。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "プロセス名を指定しないと" & _
            "きは使用しません。"
        '
        'txtPath
        '
        Me.txtPath.AllowDrop = True
        Me.txtPath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPath.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.txtPath.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.FileSystem
        Me.txtPath.Location = New System.Drawing.Point(79, 59)
        Me.txtPath.Name = "txtPath"
        Me.txtPath.Size = New System.Drawing.Size(161, 19)
        Me.txtPath.TabIndex = 4
        '
        'lblPath
        '
        Me.lblPath.AutoSize = True
        Me.lblPath.Location = New System.Drawing.Point(3, 62)
        Me.lblPath.Name = "lblPath"
        Me.lblPath.Size = New System.Drawing.Size(41, 12)
        Me.lblPath.TabIndex = 3
        Me.lblPath.Text = "パス(&P):"
        '
        'lblProcessNameSub
        '
        Me.lblProcessNameSub.AutoSize = True
        Me.lblProcessNameSub.Location = New System.Drawing.Point(80, 26)
        Me.lblProcessNameSub.Name = "lblProcessNameSub"
        Me.lblProcessNameSub.Size = New System.Drawing.Size(253, 24)
        Me.lblProcessNameSub.TabIndex = 2
        Me.lblProcessNameSub.Text = "拡張子を含まないプロセス名を指定します。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "指定しない時は、プロセス一覧をメニュー" & _
            "表示します。"
        '
        'txtProcessName
        '
        Me.txtProcessName.Location = New System.Drawing.Point(79, 2)
        Me.txtProcessName.Name = "txtProcessName"
        Me.txtProcessName.Size = New System.Drawing.Size(156, 19)
        Me.txtProcessName.TabIndex = 1
        '
        'lblProcessName
        '
        Me.lblProcessName.AutoSize = True
        Me.lblProcessName.Location = New System.Drawing.Point(1, 5)
        Me.lblProcessName.Name = "lblProcessName"
        Me.lblProcessName.Size = New System.Drawing.Size(72, 12)
        Me.lblProcessName.TabIndex = 0
        Me.lblProcessName.Text = "プロセス名(&N):"
        '
        'btnReference
        '
        Me.btnReference.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnReference.Location = New System.Drawing.Point(246, 57)
        Me.btnReference.Name = "btnReference"
        Me.btnReference.Size = New System.Drawing.Size(86, 23)
        Me.btnReference.TabIndex = 5
        Me.btnReference.Text = "参照(&R)..."
        Me.btnReference.UseVisualStyleBackColor = True
        '
        'KillProcessParameterControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.btnReference)
        Me.Controls.Add(Me.lblPathSub)
        Me.Controls.Add(Me.txtPath)
        Me.Controls.Add(Me.lblPath)
        Me.Controls.Add(Me.lblProcessNameSub)
        Me.Controls.Add(Me.txtProcessName)
        Me.Controls.Add(Me.lblProcessName)
        Me.Name = "KillProcessParameterControl"
        Me.Size = New System.Drawing.Size(335, 124)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblPathSub As System.Windows.Forms.Label
    Friend WithEvents txtPath As TextBox
    Friend WithEvents lblPath As Label
    Friend WithEvents lblProcessNameSub As Label
    Friend WithEvents txtProcessName As TextBox
    Friend WithEvents lblProcessName As Label
    Friend WithEvents btnReference As System.Windows.Forms.Button
End Class
