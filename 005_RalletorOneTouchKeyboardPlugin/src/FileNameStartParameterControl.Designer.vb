<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FileNameStartParameterControl
    Inherits CommandParameterControl

    'UserControl は Dispose をオーバーライドしてコンポーネントの一覧をクリーンアップします。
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
        Me.btnReference = New System.Windows.Forms.Button
        Me.txtPath = New System.Windows.Forms.TextBox
        Me.lblPath = New System.Windows.Forms.Label
        Me.lblMail = New System.Windows.Forms.Label
        Me.chkAdministrator = New System.Windows.Forms.CheckBox
        Me.chkCreateMenu = New System.Windows.Forms.CheckBox
        Me.btnClear = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtArgment = New System.Windows.Forms.TextBox
        Me.lblArgment = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'btnReference
        '
        Me.btnReference.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnReference.Location = New System.Drawing.Point(244, 0)
        Me.btnReference.Name = "btnReference"
        Me.btnReference.Size = New System.Drawing.Size(86, 23)
        Me.btnReference.TabIndex = 2
        Me.btnReference.Text = "参照(&R)..."
        Me.btnReference.UseVisualStyleBackColor = True
        '
        'txtPath
        '
        Me.txtPath.AllowDrop = True
        Me.txtPath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPath.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.txtPath.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.FileSystem
        Me.txtPath.Location = New System.Drawing.Point(54, 2)
        Me.txtPath.Name = "txtPath"
        Me.txtPath.Size = New System.Drawing.Size(184, 19)
        Me.txtPath.TabIndex = 1
        '
        'lblPath
        '
        Me.lblPath.AutoSize = True
        Me.lblPath.Location = New System.Drawing.Point(1, 5)
        Me.lblPath.Name = "lblPath"
        Me.lblPath.Size = New System.Drawing.Size(47, 12)
        Me.lblPath.TabIndex = 0
        Me.lblPath.Text = "名前(&N):"
        '
        'lblMail
        '
        Me.lblMail.AutoSize = True
        Me.lblMail.Location = New System.Drawing.Point(55, 26)
        Me.lblMail.Name = "lblMail"
        Me.lblMail.Size = New System.Drawing.Size(230, 12)
        Me.lblMail.TabIndex = 3
        Me.lblMail.Text = "実行するファイルやフォルダ、URL を指定します。"
        '
        'chkAdministrator
        '
        Me.chkAdministrator.AutoSize = True
        Me.chkAdministrator.Location = New System.Drawing.Point(3, 98)
        Me.chkAdministrator.Name = "chkAdministrator"
        Me.chkAdministrator.Size = New System.Drawing.Size(145, 16)
        Me.chkAdministrator.TabIndex = 7
        Me.chkAdministrator.Text = "管理者として実行する(&A)"
        Me.chkAdministrator.UseVisualStyleBackColor = True
        '
        'chkCreateMenu
        '
        Me.chkCreateMenu.AutoSize = True
        Me.chkCreateMenu.Location = New System.Drawing.Point(3, 124)
        Me.chkCreateMenu.Name = "chkCreateMenu"
        Me.chkCreateMenu.Size = New System.Drawing.Size(199, 16)
        Me.chkCreateMenu.TabIndex = 8
        Me.chkCreateMenu.Text = "ディレクトリ内をメニューで表示する(&M)"
        Me.chkCreateMenu.UseVisualStyleBackColor = False
        '
        'btnClear
        '
        Me.btnClear.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClear.Location = New System.Drawing.Point(244, 0)
        Me.btnClear.Name = "btnClear"
        Me.btnClear.Size = New System.Drawing.Size(86, 23)
        Me.btnClear.TabIndex = 3
        Me.btnClear.Text = "クリア(&C)"
        Me.btnClear.UseVisualStyleBackColor = True
        Me.btnClear.Visible = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(55, 73)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(201, 12)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "必要ならコマンドライン引数を入力します。"
        '
        'txtArgment
        '
        Me.txtArgment.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtArgment.Location = New System.Drawing.Point(54, 49)
        Me.txtArgment.Name = "txtArgment"
        Me.txtArgment.Size = New System.Drawing.Size(184, 19)
        Me.txtArgment.TabIndex = 5
        '
        'lblArgment
        '
        Me.lblArgment.AutoSize = True
        Me.lblArgment.Location = New System.Drawing.Point(3, 52)
        Me.lblArgment.Name = "lblArgment"
        Me.lblArgment.Size = New System.Drawing.Size(45, 12)
        Me.lblArgment.TabIndex = 4
        Me.lblArgment.Text = "引数(&L):"
        '
        'FileNameStartParameterControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtArgment)
        Me.Controls.Add(Me.lblArgment)
        Me.Controls.Add(Me.chkCreateMenu)
        Me.Controls.Add(Me.chkAdministrator)
        Me.Controls.Add(Me.lblMail)
        Me.Controls.Add(Me.btnReference)
        Me.Controls.Add(Me.txtPath)
        Me.Controls.Add(Me.lblPath)
        Me.Controls.Add(Me.btnClear)
        Me.Name = "FileNameStartParameterControl"
        Me.Size = New System.Drawing.Size(330, 147)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnReference As System.Windows.Forms.Button
    Friend WithEvents txtPath As System.Windows.Forms.TextBox
    Friend WithEvents lblPath As System.Windows.Forms.Label
    Friend WithEvents lblMail As System.Windows.Forms.Label
    Friend WithEvents chkAdministrator As System.Windows.Forms.CheckBox
    Friend WithEvents chkCreateMenu As System.Windows.Forms.CheckBox
    Friend WithEvents btnClear As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtArgment As System.Windows.Forms.TextBox
    Friend WithEvents lblArgment As System.Windows.Forms.Label

End Class
