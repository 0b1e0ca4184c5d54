<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ShortcutIconSelectForm
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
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

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblIconPath = New System.Windows.Forms.Label()
        Me.lblIconList = New System.Windows.Forms.Label()
        Me.lblFormLine = New System.Windows.Forms.Label()
        Me.pnlBottom = New System.Windows.Forms.Panel()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.lboIconList = New System.Windows.Forms.ListBox()
        Me.btnReference = New System.Windows.Forms.Button()
        Me.txtIconPath = New System.Windows.Forms.TextBox()
        Me.lblIconPathSub = New System.Windows.Forms.Label()
        Me.pnlError = New System.Windows.Forms.Panel()
        Me.lblError = New System.Windows.Forms.Label()
        Me.pnlBottom.SuspendLayout()
        Me.pnlError.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblIconPath
        '
        Me.lblIconPath.AutoSize = True
        Me.lblIconPath.Location = New System.Drawing.Point(20, 20)
        Me.lblIconPath.Name = "lblIconPath"
        Me.lblIconPath.Size = New System.Drawing.Size(148, 12)
        Me.lblIconPath.TabIndex = 0
        Me.lblIconPath.Text = "アイコンを持っているファイル(&F):"
        '
        'lblIconList
        '
        Me.lblIconList.AutoSize = True
        Me.lblIconList.Location = New System.Drawing.Point(20, 93)
        Me.lblIconList.Name = "lblIconList"
        Me.lblIconList.Size = New System.Drawing.Size(80, 12)
        Me.lblIconList.TabIndex = 4
        Me.lblIconList.Text = "アイコン一覧(&L):"
        '
        'lblFormLine
        '
        Me.lblFormLine.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(223, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.lblFormLine.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lblFormLine.Location = New System.Drawing.Point(0, 353)
        Me.lblFormLine.Name = "lblFormLine"
        Me.lblFormLine.Size = New System.Drawing.Size(483, 1)
        Me.lblFormLine.TabIndex = 6
        '
        'pnlBottom
        '
        Me.pnlBottom.BackColor = System.Drawing.SystemColors.Control
        Me.pnlBottom.Controls.Add(Me.btnOK)
        Me.pnlBottom.Controls.Add(Me.btnCancel)
        Me.pnlBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlBottom.Location = New System.Drawing.Point(0, 354)
        Me.pnlBottom.Name = "pnlBottom"
        Me.pnlBottom.Size = New System.Drawing.Size(483, 53)
        Me.pnlBottom.TabIndex = 7
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.Location = New System.Drawing.Point(286, 11)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(86, 30)
        Me.btnOK.TabIndex = 0
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.CausesValidation = False
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(378, 11)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(86, 30)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "キャンセル"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'lboIconList
        '
        Me.lboIconList.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.lboIconList.ColumnWidth = 36
        Me.lboIconList.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.lboIconList.FormattingEnabled = True
        Me.lboIconList.HorizontalScrollbar = True
        Me.lboIconList.ItemHeight = 40
        Me.lboIconList.Location = New System.Drawing.Point(22, 110)
        Me.lboIconList.MultiColumn = True
        Me.lboIconList.Name = "lboIconList"
        Me.lboIconList.Size = New System.Drawing.Size(442, 204)
        Me.lboIconList.TabIndex = 5
        '
        'btnReference
        '
        Me.btnReference.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnReference.Location = New System.Drawing.Point(378, 35)
        Me.btnReference.Name = "btnReference"
        Me.btnReference.Size = New System.Drawing.Size(86, 23)
        Me.btnReference.TabIndex = 2
        Me.btnReference.Text = "参照(&R)..."
        Me.btnReference.UseVisualStyleBackColor = True
        '
        'txtIconPath
        '
        Me.txtIconPath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtIconPath.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.txtIconPath.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.FileSystem
        Me.txtIconPath.Location = New System.Drawing.Point(22, 37)
        Me.txtIconPath.Name = "txtIconPath"
        Me.txtIconPath.Size = New System.Drawing.Size(350, 19)
        Me.txtIconPath.TabIndex = 1
        '
        'lblIconPathSub
        '
        Me.lblIconPathSub.AutoSize = True
        Me.lblIconPathSub.Location = New System.Drawing.Point(28, 63)
        Me.lblIconPathSub.Name = "lblIconPathSub"
        Me.lblIconPathSub.Size = New System.Drawing.Size(345, 12)
        Me.lblIconPathSub.TabIndex = 3
        Me.lblIconPathSub.Text = "IconPack のファイルを指定すると、コマンドと同じアイコンを使用できます。"
        '
        'pnlError
        '
        Me.pnlError.Controls.Add(Me.lblError)
        Me.pnlError.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlError.Location = New System.Drawing.Point(0, 327)
        Me.pnlError.Name = "pnlError"
        Me.pnlError.Size = New System.Drawing.Size(483, 26)
        Me.pnlError.TabIndex = 14
        '
        'lblError
        '
        Me.lblError.AutoSize = True
        Me.lblError.ForeColor = System.Drawing.Color.Red
        Me.lblError.Location = New System.Drawing.Point(20, 1)
        Me.lblError.Name = "lblError"
        Me.lblError.Size = New System.Drawing.Size(38, 24)
        Me.lblError.TabIndex = 0
        Me.lblError.Text = "Label1" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Label1"
        '
        'ShortcutIconSelectForm
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(483, 407)
        Me.Controls.Add(Me.pnlError)
        Me.Controls.Add(Me.lblIconPathSub)
        Me.Controls.Add(Me.btnReference)
        Me.Controls.Add(Me.txtIconPath)
        Me.Controls.Add(Me.lboIconList)
        Me.Controls.Add(Me.lblFormLine)
        Me.Controls.Add(Me.pnlBottom)
        Me.Controls.Add(Me.lblIconList)
        Me.Controls.Add(Me.lblIconPath)
        Me.MinimizeBox = False
        Me.Name = "ShortcutIconSelectForm"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "アイコンの変更"
        Me.pnlBottom.ResumeLayout(False)
        Me.pnlError.ResumeLayout(False)
        Me.pnlError.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblIconPath As System.Windows.Forms.Label
    Friend WithEvents lblIconList As System.Windows.Forms.Label
    Friend WithEvents lblFormLine As System.Windows.Forms.Label
    Friend WithEvents pnlBottom As System.Windows.Forms.Panel
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents lboIconList As System.Windows.Forms.ListBox
    Friend WithEvents btnReference As System.Windows.Forms.Button
    Friend WithEvents txtIconPath As System.Windows.Forms.TextBox
    Friend WithEvents lblIconPathSub As System.Windows.Forms.Label
    Friend WithEvents pnlError As System.Windows.Forms.Panel
    Friend WithEvents lblError As System.Windows.Forms.Label
End Class
