<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ShortcutCreateForm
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

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.txtName = New System.Windows.Forms.TextBox
        Me.lblName = New System.Windows.Forms.Label
        Me.lblShortcutLine = New System.Windows.Forms.Label
        Me.lblShortcut = New System.Windows.Forms.Label
        Me.lblPathLine = New System.Windows.Forms.Label
        Me.lblPath = New System.Windows.Forms.Label
        Me.lblFormLine = New System.Windows.Forms.Label
        Me.pnlBottom = New System.Windows.Forms.Panel
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.lblMainMessage = New System.Windows.Forms.Label
        Me.chkShowEdit = New System.Windows.Forms.CheckBox
        Me.rdbSend = New System.Windows.Forms.RadioButton
        Me.rdbDesktop = New System.Windows.Forms.RadioButton
        Me.rdbQuick = New System.Windows.Forms.RadioButton
        Me.lblShowEditSub = New System.Windows.Forms.Label
        Me.pnlError = New System.Windows.Forms.Panel
        Me.lblError = New System.Windows.Forms.Label
        Me.picIcon = New System.Windows.Forms.PictureBox
        Me.btnIconChange = New System.Windows.Forms.Button
        Me.pnlBottom.SuspendLayout()
        Me.pnlError.SuspendLayout()
        CType(Me.picIcon, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'txtName
        '
        Me.txtName.AllowDrop = True
        Me.txtName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtName.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.txtName.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.FileSystem
        Me.txtName.Location = New System.Drawing.Point(83, 83)
        Me.txtName.MaxLength = 200
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(274, 19)
        Me.txtName.TabIndex = 4
        '
        'lblName
        '
        Me.lblName.AutoSize = True
        Me.lblName.Location = New System.Drawing.Point(30, 86)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(47, 12)
        Me.lblName.TabIndex = 3
        Me.lblName.Text = "名前(&N):"
        '
        'lblShortcutLine
        '
        Me.lblShortcutLine.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblShortcutLine.BackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer))
        Me.lblShortcutLine.Location = New System.Drawing.Point(97, 62)
        Me.lblShortcutLine.Name = "lblShortcutLine"
        Me.lblShortcutLine.Size = New System.Drawing.Size(270, 1)
        Me.lblShortcutLine.TabIndex = 2
        '
        'lblShortcut
        '
        Me.lblShortcut.AutoSize = True
        Me.lblShortcut.Location = New System.Drawing.Point(20, 56)
        Me.lblShortcut.Name = "lblShortcut"
        Me.lblShortcut.Size = New System.Drawing.Size(63, 12)
        Me.lblShortcut.TabIndex = 1
        Me.lblShortcut.Text = "ショートカット"
        '
        'lblPathLine
        '
        Me.lblPathLine.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblPathLine.BackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer))
        Me.lblPathLine.Location = New System.Drawing.Point(86, 224)
        Me.lblPathLine.Name = "lblPathLine"
        Me.lblPathLine.Size = New System.Drawing.Size(281, 1)
        Me.lblPathLine.TabIndex = 9
        '
        'lblPath
        '
        Me.lblPath.AutoSize = True
        Me.lblPath.Location = New System.Drawing.Point(20, 218)
        Me.lblPath.Name = "lblPath"
        Me.lblPath.Size = New System.Drawing.Size(53, 12)
        Me.lblPath.TabIndex = 8
        Me.lblPath.Text = "作成場所"
        '
        'lblFormLine
        '
        Me.lblFormLine.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(223, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.lblFormLine.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lblFormLine.Location = New System.Drawing.Point(0, 350)
        Me.lblFormLine.Name = "lblFormLine"
        Me.lblFormLine.Size = New System.Drawing.Size(386, 1)
        Me.lblFormLine.TabIndex = 14
        '
        'pnlBottom
        '
        Me.pnlBottom.BackColor = System.Drawing.SystemColors.Control
        Me.pnlBottom.Controls.Add(Me.btnOK)
        Me.pnlBottom.Controls.Add(Me.btnCancel)
        Me.pnlBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlBottom.Location = New System.Drawing.Point(0, 351)
        Me.pnlBottom.Name = "pnlBottom"
        Me.pnlBottom.Size = New System.Drawing.Size(386, 53)
        Me.pnlBottom.TabIndex = 15
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.Location = New System.Drawing.Point(189, 11)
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
        Me.btnCancel.Location = New System.Drawing.Point(281, 11)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(86, 30)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "キャンセル"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'lblMainMessage
        '
        Me.lblMainMessage.AutoSize = True
        Me.lblMainMessage.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblMainMessage.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.lblMainMessage.Location = New System.Drawing.Point(20, 20)
        Me.lblMainMessage.Name = "lblMainMessage"
        Me.lblMainMessage.Size = New System.Drawing.Size(278, 16)
        Me.lblMainMessage.TabIndex = 0
        Me.lblMainMessage.Text = "ワンタッチ キーのショートカットを作成します。"
        '
        'chkShowEdit
        '
        Me.chkShowEdit.AutoSize = True
        Me.chkShowEdit.Location = New System.Drawing.Point(32, 165)
        Me.chkShowEdit.Name = "chkShowEdit"
        Me.chkShowEdit.Size = New System.Drawing.Size(139, 16)
        Me.chkShowEdit.TabIndex = 6
        Me.chkShowEdit.Text = "編集画面を表示する(&E)"
        Me.chkShowEdit.UseVisualStyleBackColor = True
        '
        'rdbSend
        '
        Me.rdbSend.AutoSize = True
        Me.rdbSend.Checked = True
        Me.rdbSend.Location = New System.Drawing.Point(32, 246)
        Me.rdbSend.Name = "rdbSend"
        Me.rdbSend.Size = New System.Drawing.Size(94, 16)
        Me.rdbSend.TabIndex = 10
        Me.rdbSend.TabStop = True
        Me.rdbSend.Text = "送るフォルダ(&S)"
        Me.rdbSend.UseVisualStyleBackColor = True
        '
        'rdbDesktop
        '
        Me.rdbDesktop.AutoSize = True
        Me.rdbDesktop.Location = New System.Drawing.Point(32, 270)
        Me.rdbDesktop.Name = "rdbDesktop"
        Me.rdbDesktop.Size = New System.Drawing.Size(90, 16)
        Me.rdbDesktop.TabIndex = 11
        Me.rdbDesktop.Text = "デスクトップ(&D)"
        Me.rdbDesktop.UseVisualStyleBackColor = True
        '
        'rdbQuick
        '
        Me.rdbQuick.AutoSize = True
        Me.rdbQuick.Location = New System.Drawing.Point(32, 294)
        Me.rdbQuick.Name = "rdbQuick"
        Me.rdbQuick.Size = New System.Drawing.Size(95, 16)
        Me.rdbQuick.TabIndex = 12
        Me.rdbQuick.Text = "クイック起動(&Q)"
        Me.rdbQuick.UseVisualStyleBackColor = True
        '
        'lblShowEditSub
        '
        Me.lblShowEditSub.AutoSize = True
        Me.lblShowEditSub.Location = New System.Drawing.Point(60, 188)
        Me.lblShowEditSub.Name = "lblShowEditSub"
        Me.lblShowEditSub.Size = New System.Drawing.Size(299, 12)
        Me.lblShowEditSub.TabIndex = 7
        Me.lblShowEditSub.Text = "ショートカット起動時に、ワンタッチ キー編集画面を表示します。"
        '
        'pnlError
        '
        Me.pnlError.Controls.Add(Me.lblError)
        Me.pnlError.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlError.Location = New System.Drawing.Point(0, 324)
        Me.pnlError.Name = "pnlError"
        Me.pnlError.Size = New System.Drawing.Size(386, 26)
        Me.pnlError.TabIndex = 13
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
        'picIcon
        '
        Me.picIcon.Location = New System.Drawing.Point(32, 116)
        Me.picIcon.Name = "picIcon"
        Me.picIcon.Size = New System.Drawing.Size(32, 32)
        Me.picIcon.TabIndex = 15
        Me.picIcon.TabStop = False
        '
        'btnIconChange
        '
        Me.btnIconChange.Location = New System.Drawing.Point(83, 125)
        Me.btnIconChange.Name = "btnIconChange"
        Me.btnIconChange.Size = New System.Drawing.Size(121, 23)
        Me.btnIconChange.TabIndex = 5
        Me.btnIconChange.Text = "アイコンの変更(&C)..."
        Me.btnIconChange.UseVisualStyleBackColor = True
        '
        'ShortcutCreateForm
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(386, 404)
        Me.Controls.Add(Me.btnIconChange)
        Me.Controls.Add(Me.picIcon)
        Me.Controls.Add(Me.pnlError)
        Me.Controls.Add(Me.lblShowEditSub)
        Me.Controls.Add(Me.rdbQuick)
        Me.Controls.Add(Me.rdbDesktop)
        Me.Controls.Add(Me.rdbSend)
        Me.Controls.Add(Me.chkShowEdit)
        Me.Controls.Add(Me.txtName)
        Me.Controls.Add(Me.lblName)
        Me.Controls.Add(Me.lblShortcutLine)
        Me.Controls.Add(Me.lblShortcut)
        Me.Controls.Add(Me.lblPathLine)
        Me.Controls.Add(Me.lblPath)
        Me.Controls.Add(Me.lblFormLine)
        Me.Controls.Add(Me.pnlBottom)
        Me.Controls.Add(Me.lblMainMessage)
        Me.MinimizeBox = False
        Me.Name = "ShortcutCreateForm"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "ショートカット作成"
        Me.pnlBottom.ResumeLayout(False)
        Me.pnlError.ResumeLayout(False)
        Me.pnlError.PerformLayout()
        CType(Me.picIcon, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents txtName As System.Windows.Forms.TextBox
    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents lblShortcutLine As System.Windows.Forms.Label
    Friend WithEvents lblShortcut As System.Windows.Forms.Label
    Friend WithEvents lblPathLine As System.Windows.Forms.Label
    Friend WithEvents lblPath As System.Windows.Forms.Label
    Friend WithEvents lblFormLine As System.Windows.Forms.Label
    Friend WithEvents pnlBottom As System.Windows.Forms.Panel
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents lblMainMessage As System.Windows.Forms.Label
    Friend WithEvents chkShowEdit As System.Windows.Forms.CheckBox
    Friend WithEvents rdbSend As System.Windows.Forms.RadioButton
    Friend WithEvents rdbDesktop As System.Windows.Forms.RadioButton
    Friend WithEvents rdbQuick As System.Windows.Forms.RadioButton
    Friend WithEvents lblShowEditSub As System.Windows.Forms.Label
    Friend WithEvents pnlError As System.Windows.Forms.Panel
    Friend WithEvents lblError As System.Windows.Forms.Label
    Friend WithEvents picIcon As System.Windows.Forms.PictureBox
    Friend WithEvents btnIconChange As System.Windows.Forms.Button
End Class
