<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class OneTouchKeyEditForm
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
        Me.components = New System.ComponentModel.Container
        Me.lblFormLine = New System.Windows.Forms.Label
        Me.pnlBottom = New System.Windows.Forms.Panel
        Me.btnDelete = New System.Windows.Forms.Button
        Me.btnCommandRun = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.lblMainMessage = New System.Windows.Forms.Label
        Me.lblKey = New System.Windows.Forms.Label
        Me.lblHotKey = New System.Windows.Forms.Label
        Me.CommandContextMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.btnHotKeyClear = New System.Windows.Forms.Button
        Me.pnlContentTop = New System.Windows.Forms.Panel
        Me.Label1 = New System.Windows.Forms.Label
        Me.pnlContentLeft = New System.Windows.Forms.Panel
        Me.lblError = New System.Windows.Forms.Label
        Me.pnlError = New System.Windows.Forms.Panel
        Me.EditToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.CommandControl = New Ralletor.OneTouchKeyboard.CommandEditControl
        Me.cmbHotKey = New Ralletor.OneTouchKeyboard.HotComboBox
        Me.cmbKey = New Ralletor.OneTouchKeyboard.KeyComboBox
        Me.pnlBottom.SuspendLayout()
        Me.pnlContentTop.SuspendLayout()
        Me.pnlError.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblFormLine
        '
        Me.lblFormLine.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(223, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.lblFormLine.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lblFormLine.Location = New System.Drawing.Point(0, 333)
        Me.lblFormLine.Name = "lblFormLine"
        Me.lblFormLine.Size = New System.Drawing.Size(440, 1)
        Me.lblFormLine.TabIndex = 5
        '
        'pnlBottom
        '
        Me.pnlBottom.BackColor = System.Drawing.SystemColors.Control
        Me.pnlBottom.Controls.Add(Me.btnDelete)
        Me.pnlBottom.Controls.Add(Me.btnCommandRun)
        Me.pnlBottom.Controls.Add(Me.btnOK)
        Me.pnlBottom.Controls.Add(Me.btnCancel)
        Me.pnlBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlBottom.Location = New System.Drawing.Point(0, 334)
        Me.pnlBottom.Name = "pnlBottom"
        Me.pnlBottom.Size = New System.Drawing.Size(440, 53)
        Me.pnlBottom.TabIndex = 6
        '
        'btnDelete
        '
        Me.btnDelete.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnDelete.Location = New System.Drawing.Point(23, 11)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(86, 30)
        Me.btnDelete.TabIndex = 0
        Me.btnDelete.Text = "削除"
        Me.EditToolTip.SetToolTip(Me.btnDelete, "設定を削除します。")
        Me.btnDelete.UseVisualStyleBackColor = True
        Me.btnDelete.Visible = False
        '
        'btnCommandRun
        '
        Me.btnCommandRun.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCommandRun.Location = New System.Drawing.Point(335, 11)
        Me.btnCommandRun.Name = "btnCommandRun"
        Me.btnCommandRun.Size = New System.Drawing.Size(86, 30)
        Me.btnCommandRun.TabIndex = 3
        Me.btnCommandRun.Text = "実行"
        Me.EditToolTip.SetToolTip(Me.btnCommandRun, "設定を保存してからコマンド実行します。(Ctrl + Enter)")
        Me.btnCommandRun.UseVisualStyleBackColor = True
        Me.btnCommandRun.Visible = False
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.Location = New System.Drawing.Point(243, 11)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(86, 30)
        Me.btnOK.TabIndex = 1
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.CausesValidation = False
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(335, 11)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(86, 30)
        Me.btnCancel.TabIndex = 2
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
        Me.lblMainMessage.Size = New System.Drawing.Size(234, 16)
        Me.lblMainMessage.TabIndex = 0
        Me.lblMainMessage.Text = "ワンタッチ キーの設定を入力します。"
        '
        'lblKey
        '
        Me.lblKey.AutoSize = True
        Me.lblKey.Location = New System.Drawing.Point(20, 56)
        Me.lblKey.Name = "lblKey"
        Me.lblKey.Size = New System.Drawing.Size(42, 12)
        Me.lblKey.TabIndex = 1
        Me.lblKey.Text = "キー(&K):"
        '
        'lblHotKey
        '
        Me.lblHotKey.AutoSize = True
        Me.lblHotKey.Location = New System.Drawing.Point(20, 86)
        Me.lblHotKey.Name = "lblHotKey"
        Me.lblHotKey.Size = New System.Drawing.Size(68, 12)
        Me.lblHotKey.TabIndex = 4
        Me.lblHotKey.Text = "ホットキー(&H):"
        '
        'CommandContextMenu
        '
        Me.CommandContextMenu.Name = "ContextMenuStrip1"
        Me.CommandContextMenu.Size = New System.Drawing.Size(61, 4)
        '
        'btnHotKeyClear
        '
        Me.btnHotKeyClear.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnHotKeyClear.Location = New System.Drawing.Point(335, 81)
        Me.btnHotKeyClear.Name = "btnHotKeyClear"
        Me.btnHotKeyClear.Size = New System.Drawing.Size(86, 23)
        Me.btnHotKeyClear.TabIndex = 6
        Me.btnHotKeyClear.Text = "クリア(&L)"
        Me.btnHotKeyClear.UseVisualStyleBackColor = True
        '
        'pnlContentTop
        '
        Me.pnlContentTop.Controls.Add(Me.Label1)
        Me.pnlContentTop.Controls.Add(Me.cmbHotKey)
        Me.pnlContentTop.Controls.Add(Me.lblMainMessage)
        Me.pnlContentTop.Controls.Add(Me.btnHotKeyClear)
        Me.pnlContentTop.Controls.Add(Me.lblKey)
        Me.pnlContentTop.Controls.Add(Me.lblHotKey)
        Me.pnlContentTop.Controls.Add(Me.cmbKey)
        Me.pnlContentTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlContentTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlContentTop.Name = "pnlContentTop"
        Me.pnlContentTop.Size = New System.Drawing.Size(440, 133)
        Me.pnlContentTop.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(93, 108)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(303, 12)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "必要なら、いつでもコマンドを実行できるホットキーを入力します。"
        '
        'pnlContentLeft
        '
        Me.pnlContentLeft.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlContentLeft.Location = New System.Drawing.Point(0, 133)
        Me.pnlContentLeft.Name = "pnlContentLeft"
        Me.pnlContentLeft.Size = New System.Drawing.Size(20, 174)
        Me.pnlContentLeft.TabIndex = 1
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
        'pnlError
        '
        Me.pnlError.Controls.Add(Me.lblError)
        Me.pnlError.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlError.Location = New System.Drawing.Point(0, 307)
        Me.pnlError.Name = "pnlError"
        Me.pnlError.Size = New System.Drawing.Size(440, 26)
        Me.pnlError.TabIndex = 4
        '
        'CommandControl
        '
        Me.CommandControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CommandControl.Location = New System.Drawing.Point(20, 133)
        Me.CommandControl.Name = "CommandControl"
        Me.CommandControl.Size = New System.Drawing.Size(420, 174)
        Me.CommandControl.TabIndex = 2
        '
        'cmbHotKey
        '
        Me.cmbHotKey.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbHotKey.FormattingEnabled = True
        Me.cmbHotKey.HotDoubleKey = System.Windows.Forms.Keys.None
        Me.cmbHotKey.HotJoyNum = 0
        Me.cmbHotKey.HotJoyPos = 0
        Me.cmbHotKey.HotJoyState = CType(0, Ralletor.Runtime.InteropServices.NativeMethodManaged.JoyButtonState)
        Me.cmbHotKey.HotKey = System.Windows.Forms.Keys.None
        Me.cmbHotKey.HotKeyWin = False
        Me.cmbHotKey.HotMouseButton = System.Windows.Forms.MouseButtons.None
        Me.cmbHotKey.HotScreenLineMouseWheel = Ralletor.OneTouchKeyboard.MouseWheelDirection.None
        Me.cmbHotKey.HotScreenLineMouseButton = System.Windows.Forms.MouseButtons.None
        Me.cmbHotKey.HotScreenLine = Ralletor.OneTouchKeyboard.ScreenLine.None
        Me.cmbHotKey.HotSpot = Ralletor.OneTouchKeyboard.MouseCorner.None
        Me.cmbHotKey.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cmbHotKey.IntegralHeight = False
        Me.cmbHotKey.Items.AddRange(New Object() {"Escape キーを 2 回", "Pause キーを 2 回", "左 Alt キーを 2 回", "左 ControlKey キーを 2 回", "左 ShiftKey キーを 2 回", "右 Alt キーを 2 回", "右 ControlKey キーを 2 回", "右 ShiftKey キーを 2 回", "マウスを画面左上", "マウスを画面右上", "マウスを画面左下", "マウスを画面右下", "マウス拡張ボタン 1", "マウス拡張ボタン 2"})
        Me.cmbHotKey.KeyboardType = Ralletor.OneTouchKeyboard.KeyboardType.Romaji
        Me.cmbHotKey.KeyItems = Nothing
        Me.cmbHotKey.Location = New System.Drawing.Point(92, 83)
        Me.cmbHotKey.MaxDropDownItems = 20
        Me.cmbHotKey.Name = "cmbHotKey"
        Me.cmbHotKey.Size = New System.Drawing.Size(237, 20)
        Me.cmbHotKey.TabIndex = 5
        '
        'cmbKey
        '
        Me.cmbKey.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbKey.FormattingEnabled = True
        Me.cmbKey.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cmbKey.IntegralHeight = False
        Me.cmbKey.KeyboardType = Ralletor.OneTouchKeyboard.KeyboardType.Romaji
        Me.cmbKey.KeyItems = Nothing
        Me.cmbKey.Location = New System.Drawing.Point(92, 53)
        Me.cmbKey.MaxDropDownItems = 20
        Me.cmbKey.Name = "cmbKey"
        Me.cmbKey.Size = New System.Drawing.Size(128, 20)
        Me.cmbKey.TabIndex = 2
        '
        'OneTouchKeyEditForm
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(440, 387)
        Me.Controls.Add(Me.CommandControl)
        Me.Controls.Add(Me.pnlContentLeft)
        Me.Controls.Add(Me.pnlError)
        Me.Controls.Add(Me.pnlContentTop)
        Me.Controls.Add(Me.lblFormLine)
        Me.Controls.Add(Me.pnlBottom)
        Me.MinimizeBox = False
        Me.Name = "OneTouchKeyEditForm"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "OneTouchKeyForm"
        Me.pnlBottom.ResumeLayout(False)
        Me.pnlContentTop.ResumeLayout(False)
        Me.pnlContentTop.PerformLayout()
        Me.pnlError.ResumeLayout(False)
        Me.pnlError.PerformLayout()
        Me.ResumeLayout(False)

End Sub
    Friend WithEvents lblFormLine As System.Windows.Forms.Label
    Friend WithEvents pnlBottom As System.Windows.Forms.Panel
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents lblMainMessage As System.Windows.Forms.Label
    Friend WithEvents lblKey As System.Windows.Forms.Label
    Friend WithEvents lblHotKey As System.Windows.Forms.Label
    Friend WithEvents CommandContextMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents cmbKey As KeyComboBox
    Friend WithEvents pnlContentTop As System.Windows.Forms.Panel
    Friend WithEvents pnlContentLeft As System.Windows.Forms.Panel
    Friend WithEvents lblError As System.Windows.Forms.Label
    Friend WithEvents pnlError As System.Windows.Forms.Panel
    Friend WithEvents btnHotKeyClear As System.Windows.Forms.Button
    Friend WithEvents EditToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents CommandControl As CommandEditControl
    Friend WithEvents btnCommandRun As System.Windows.Forms.Button
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents cmbHotKey As HotComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label

End Class
