<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class VersionForm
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
        Me.lblProductName = New System.Windows.Forms.Label
        Me.lblCopyright = New System.Windows.Forms.Label
        Me.lblVersion = New System.Windows.Forms.Label
        Me.lnkHomePage = New System.Windows.Forms.LinkLabel
        Me.lblDonate = New System.Windows.Forms.Label
        Me.lblUpgrade = New System.Windows.Forms.Label
        Me.btnUpgrade = New System.Windows.Forms.Button
        Me.picProgress = New System.Windows.Forms.PictureBox
        Me.btnClose = New System.Windows.Forms.Button
        Me.picIcon = New System.Windows.Forms.PictureBox
        Me.btnReVersionCheck = New System.Windows.Forms.Button
        Me.pnlBottom = New System.Windows.Forms.Panel
        Me.lblFormLine = New System.Windows.Forms.Label
        Me.lnkBbs = New System.Windows.Forms.LinkLabel
        Me.picAmazonGift = New System.Windows.Forms.PictureBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.TextBox1 = New System.Windows.Forms.TextBox
        CType(Me.picProgress, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picIcon, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlBottom.SuspendLayout()
        CType(Me.picAmazonGift, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblProductName
        '
        Me.lblProductName.AutoSize = True
        Me.lblProductName.BackColor = System.Drawing.Color.Transparent
        Me.lblProductName.Location = New System.Drawing.Point(30, 30)
        Me.lblProductName.Name = "lblProductName"
        Me.lblProductName.Size = New System.Drawing.Size(41, 12)
        Me.lblProductName.TabIndex = 0
        Me.lblProductName.Text = "製品名"
        '
        'lblCopyright
        '
        Me.lblCopyright.AutoSize = True
        Me.lblCopyright.BackColor = System.Drawing.Color.Transparent
        Me.lblCopyright.Location = New System.Drawing.Point(30, 82)
        Me.lblCopyright.Name = "lblCopyright"
        Me.lblCopyright.Size = New System.Drawing.Size(57, 12)
        Me.lblCopyright.TabIndex = 2
        Me.lblCopyright.Text = "コピーライト"
        '
        'lblVersion
        '
        Me.lblVersion.AutoSize = True
        Me.lblVersion.BackColor = System.Drawing.Color.Transparent
        Me.lblVersion.Location = New System.Drawing.Point(30, 56)
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.Size = New System.Drawing.Size(50, 12)
        Me.lblVersion.TabIndex = 1
        Me.lblVersion.Text = "バージョン"
        '
        'lnkHomePage
        '
        Me.lnkHomePage.AutoSize = True
        Me.lnkHomePage.BackColor = System.Drawing.Color.Transparent
        Me.lnkHomePage.Location = New System.Drawing.Point(30, 108)
        Me.lnkHomePage.Name = "lnkHomePage"
        Me.lnkHomePage.Size = New System.Drawing.Size(65, 12)
        Me.lnkHomePage.TabIndex = 3
        Me.lnkHomePage.TabStop = True
        Me.lnkHomePage.Text = "ホームページ"
        '
        'lblDonate
        '
        Me.lblDonate.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.lblDonate.AutoSize = True
        Me.lblDonate.BackColor = System.Drawing.Color.Transparent
        Me.lblDonate.Location = New System.Drawing.Point(30, 232)
        Me.lblDonate.Name = "lblDonate"
        Me.lblDonate.Size = New System.Drawing.Size(308, 36)
        Me.lblDonate.TabIndex = 10
        Me.lblDonate.Text = "ワンタッチ キーボードでは寄付を募っております。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "ご支援してくださる方はよろしくお願いいたします。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Amazo" & _
            "n ギフト券は相手のメールアドレスで簡単に寄付できます。"
        '
        'lblUpgrade
        '
        Me.lblUpgrade.AutoSize = True
        Me.lblUpgrade.BackColor = System.Drawing.Color.Transparent
        Me.lblUpgrade.Location = New System.Drawing.Point(30, 194)
        Me.lblUpgrade.Name = "lblUpgrade"
        Me.lblUpgrade.Size = New System.Drawing.Size(67, 12)
        Me.lblUpgrade.TabIndex = 7
        Me.lblUpgrade.Text = "アップグレード"
        '
        'btnUpgrade
        '
        Me.btnUpgrade.Enabled = False
        Me.btnUpgrade.Location = New System.Drawing.Point(250, 189)
        Me.btnUpgrade.Name = "btnUpgrade"
        Me.btnUpgrade.Size = New System.Drawing.Size(115, 23)
        Me.btnUpgrade.TabIndex = 8
        Me.btnUpgrade.Text = "アップグレード(&U)..."
        Me.btnUpgrade.UseVisualStyleBackColor = True
        '
        'picProgress
        '
        Me.picProgress.BackColor = System.Drawing.Color.Transparent
        Me.picProgress.Image = Global.Ralletor.OneTouchKeyboard.My.Resources.Resources.progress
        Me.picProgress.Location = New System.Drawing.Point(156, 192)
        Me.picProgress.Name = "picProgress"
        Me.picProgress.Size = New System.Drawing.Size(16, 16)
        Me.picProgress.TabIndex = 10
        Me.picProgress.TabStop = False
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.Location = New System.Drawing.Point(279, 11)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(86, 30)
        Me.btnClose.TabIndex = 0
        Me.btnClose.Text = "閉じる"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'picIcon
        '
        Me.picIcon.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.picIcon.Image = Global.Ralletor.OneTouchKeyboard.My.Resources.Resources.OneTouchKeyboard96_0
        Me.picIcon.Location = New System.Drawing.Point(269, 20)
        Me.picIcon.Name = "picIcon"
        Me.picIcon.Size = New System.Drawing.Size(96, 96)
        Me.picIcon.TabIndex = 14
        Me.picIcon.TabStop = False
        '
        'btnReVersionCheck
        '
        Me.btnReVersionCheck.Location = New System.Drawing.Point(279, 189)
        Me.btnReVersionCheck.Name = "btnReVersionCheck"
        Me.btnReVersionCheck.Size = New System.Drawing.Size(86, 23)
        Me.btnReVersionCheck.TabIndex = 9
        Me.btnReVersionCheck.Text = "再確認(&C)"
        Me.btnReVersionCheck.UseVisualStyleBackColor = True
        Me.btnReVersionCheck.Visible = False
        '
        'pnlBottom
        '
        Me.pnlBottom.BackColor = System.Drawing.SystemColors.Control
        Me.pnlBottom.Controls.Add(Me.btnClose)
        Me.pnlBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlBottom.Location = New System.Drawing.Point(0, 356)
        Me.pnlBottom.Name = "pnlBottom"
        Me.pnlBottom.Size = New System.Drawing.Size(384, 53)
        Me.pnlBottom.TabIndex = 12
        '
        'lblFormLine
        '
        Me.lblFormLine.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(223, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.lblFormLine.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lblFormLine.Location = New System.Drawing.Point(0, 355)
        Me.lblFormLine.Name = "lblFormLine"
        Me.lblFormLine.Size = New System.Drawing.Size(384, 1)
        Me.lblFormLine.TabIndex = 11
        '
        'lnkBbs
        '
        Me.lnkBbs.AutoSize = True
        Me.lnkBbs.BackColor = System.Drawing.Color.Transparent
        Me.lnkBbs.Location = New System.Drawing.Point(30, 134)
        Me.lnkBbs.Name = "lnkBbs"
        Me.lnkBbs.Size = New System.Drawing.Size(41, 12)
        Me.lnkBbs.TabIndex = 4
        Me.lnkBbs.TabStop = True
        Me.lnkBbs.Text = "掲示板"
        '
        'picAmazonGift
        '
        Me.picAmazonGift.Image = Global.Ralletor.OneTouchKeyboard.My.Resources.Resources.AmazonGift
        Me.picAmazonGift.Location = New System.Drawing.Point(32, 279)
        Me.picAmazonGift.Name = "picAmazonGift"
        Me.picAmazonGift.Size = New System.Drawing.Size(95, 60)
        Me.picAmazonGift.TabIndex = 29
        Me.picAmazonGift.TabStop = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(30, 160)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(43, 12)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "連絡先:"
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(79, 157)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.ReadOnly = True
        Me.TextBox1.Size = New System.Drawing.Size(159, 19)
        Me.TextBox1.TabIndex = 6
        Me.TextBox1.Text = "contact@mail.example"
        '
        'VersionForm
        '
        Me.AcceptButton = Me.btnClose
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.CancelButton = Me.btnClose
        Me.ClientSize = New System.Drawing.Size(384, 409)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.picAmazonGift)
        Me.Controls.Add(Me.lnkBbs)
        Me.Controls.Add(Me.lblFormLine)
        Me.Controls.Add(Me.pnlBottom)
        Me.Controls.Add(Me.btnReVersionCheck)
        Me.Controls.Add(Me.picIcon)
        Me.Controls.Add(Me.picProgress)
        Me.Controls.Add(Me.btnUpgrade)
        Me.Controls.Add(Me.lblUpgrade)
        Me.Controls.Add(Me.lblDonate)
        Me.Controls.Add(Me.lnkHomePage)
        Me.Controls.Add(Me.lblVersion)
        Me.Controls.Add(Me.lblCopyright)
        Me.Controls.Add(Me.lblProductName)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "VersionForm"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "ワンタッチ キーボードについて"
        CType(Me.picProgress, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picIcon, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlBottom.ResumeLayout(False)
        CType(Me.picAmazonGift, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblProductName As System.Windows.Forms.Label
    Friend WithEvents lblCopyright As System.Windows.Forms.Label
    Friend WithEvents lblVersion As System.Windows.Forms.Label
    Friend WithEvents lnkHomePage As System.Windows.Forms.LinkLabel
    Friend WithEvents lblDonate As System.Windows.Forms.Label
    Friend WithEvents lblUpgrade As System.Windows.Forms.Label
    Friend WithEvents btnUpgrade As System.Windows.Forms.Button
    Friend WithEvents picProgress As System.Windows.Forms.PictureBox
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents picIcon As System.Windows.Forms.PictureBox
    Friend WithEvents btnReVersionCheck As System.Windows.Forms.Button
    Friend WithEvents pnlBottom As System.Windows.Forms.Panel
    Friend WithEvents lblFormLine As System.Windows.Forms.Label
    Friend WithEvents lnkBbs As System.Windows.Forms.LinkLabel
    Friend WithEvents picAmazonGift As System.Windows.Forms.PictureBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox

End Class
