<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class OutputItemForm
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
        Me.components = New System.ComponentModel.Container()
        Me.lblFormLine = New System.Windows.Forms.Label()
        Me.pnlBottom = New System.Windows.Forms.Panel()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.lstItemList = New System.Windows.Forms.ListBox()
        Me.lstOutputItem = New System.Windows.Forms.ListBox()
        Me.lblItemList = New System.Windows.Forms.Label()
        Me.lblOutputItem = New System.Windows.Forms.Label()
        Me.btnAdd = New System.Windows.Forms.Button()
        Me.btnDelete = New System.Windows.Forms.Button()
        Me.btnAllDelete = New System.Windows.Forms.Button()
        Me.btnFileItemAdd = New System.Windows.Forms.Button()
        Me.btnOutputItemDown = New System.Windows.Forms.Button()
        Me.btnOutputItemUp = New System.Windows.Forms.Button()
        Me.OutputItemToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.pnlBottom.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblFormLine
        '
        Me.lblFormLine.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(223, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.lblFormLine.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lblFormLine.Location = New System.Drawing.Point(0, 199)
        Me.lblFormLine.Name = "lblFormLine"
        Me.lblFormLine.Size = New System.Drawing.Size(485, 1)
        Me.lblFormLine.TabIndex = 10
        '
        'pnlBottom
        '
        Me.pnlBottom.BackColor = System.Drawing.SystemColors.Control
        Me.pnlBottom.Controls.Add(Me.btnOK)
        Me.pnlBottom.Controls.Add(Me.btnCancel)
        Me.pnlBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlBottom.Location = New System.Drawing.Point(0, 200)
        Me.pnlBottom.Name = "pnlBottom"
        Me.pnlBottom.Size = New System.Drawing.Size(485, 53)
        Me.pnlBottom.TabIndex = 11
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.Location = New System.Drawing.Point(288, 11)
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
        Me.btnCancel.Location = New System.Drawing.Point(380, 11)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(86, 30)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "キャンセル"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'lstItemList
        '
        Me.lstItemList.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lstItemList.FormattingEnabled = True
        Me.lstItemList.ItemHeight = 12
        Me.lstItemList.Items.AddRange(New Object() {"1 : サイズ", "2 : 種類", "3 : 更新日時", "4 : 作成日時", "5 : アクセス日時", "6 : " & _
                    "属性", "7 : オフラインの状態", "8 : オフラインで利用可能", "9 : 認識された種類", "ステーション コール サイン"})
        Me.lstItemList.Location = New System.Drawing.Point(22, 37)
        Me.lstItemList.Name = "lstItemList"
        Me.lstItemList.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.lstItemList.Size = New System.Drawing.Size(150, 124)
        Me.lstItemList.TabIndex = 1
        '
        'lstOutputItem
        '
        Me.lstOutputItem.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lstOutputItem.FormattingEnabled = True
        Me.lstOutputItem.ItemHeight = 12
        Me.lstOutputItem.Location = New System.Drawing.Point(278, 37)
        Me.lstOutputItem.Name = "lstOutputItem"
        Me.lstOutputItem.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.lstOutputItem.Size = New System.Drawing.Size(150, 124)
        Me.lstOutputItem.TabIndex = 5
        '
        'lblItemList
        '
        Me.lblItemList.AutoSize = True
        Me.lblItemList.Location = New System.Drawing.Point(20, 20)
        Me.lblItemList.Name = "lblItemList"
        Me.lblItemList.Size = New System.Drawing.Size(69, 12)
        Me.lblItemList.TabIndex = 0
        Me.lblItemList.Text = "項目一覧(&L):"
        '
        'lblOutputItem
        '
        Me.lblOutputItem.AutoSize = True
        Me.lblOutputItem.Location = New System.Drawing.Point(276, 20)
        Me.lblOutputItem.Name = "lblOutputItem"
        Me.lblOutputItem.Size = New System.Drawing.Size(66, 12)
        Me.lblOutputItem.TabIndex = 4
        Me.lblOutputItem.Text = "出力項目(&I):"
        '
        'btnAdd
        '
        Me.btnAdd.Enabled = False
        Me.btnAdd.Location = New System.Drawing.Point(182, 37)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(86, 23)
        Me.btnAdd.TabIndex = 2
        Me.btnAdd.Text = "追加(&A) >>"
        Me.btnAdd.UseVisualStyleBackColor = True
        '
        'btnDelete
        '
        Me.btnDelete.Enabled = False
        Me.btnDelete.Location = New System.Drawing.Point(182, 66)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(86, 23)
        Me.btnDelete.TabIndex = 3
        Me.btnDelete.Text = "<< 削除(&D)"
        Me.btnDelete.UseVisualStyleBackColor = True
        '
        'btnAllDelete
        '
        Me.btnAllDelete.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnAllDelete.Location = New System.Drawing.Point(342, 167)
        Me.btnAllDelete.Name = "btnAllDelete"
        Me.btnAllDelete.Size = New System.Drawing.Size(86, 23)
        Me.btnAllDelete.TabIndex = 9
        Me.btnAllDelete.Text = "全て削除(&T)"
        Me.btnAllDelete.UseVisualStyleBackColor = True
        '
        'btnFileItemAdd
        '
        Me.btnFileItemAdd.Image = Global.Ralletor.OneTouchKeyboard.Plugin.FilePlugin.My.Resources.Resources.Add
        Me.btnFileItemAdd.Location = New System.Drawing.Point(434, 94)
        Me.btnFileItemAdd.Name = "btnFileItemAdd"
        Me.btnFileItemAdd.Size = New System.Drawing.Size(32, 24)
        Me.btnFileItemAdd.TabIndex = 8
        Me.OutputItemToolTip.SetToolTip(Me.btnFileItemAdd, "一般的なファイルの情報を出力項目に追加します。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "・ファイル名" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "・フォルダのパス" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "・サイズ" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "・種類" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "・更新日時")
        Me.btnFileItemAdd.UseVisualStyleBackColor = True
        '
        'btnOutputItemDown
        '
        Me.btnOutputItemDown.Image = Global.Ralletor.OneTouchKeyboard.Plugin.FilePlugin.My.Resources.Resources.DownArrow
        Me.btnOutputItemDown.Location = New System.Drawing.Point(434, 65)
        Me.btnOutputItemDown.Name = "btnOutputItemDown"
        Me.btnOutputItemDown.Size = New System.Drawing.Size(32, 24)
        Me.btnOutputItemDown.TabIndex = 7
        Me.btnOutputItemDown.UseVisualStyleBackColor = True
        '
        'btnOutputItemUp
        '
        Me.btnOutputItemUp.Image = Global.Ralletor.OneTouchKeyboard.Plugin.FilePlugin.My.Resources.Resources.UpArrow
        Me.btnOutputItemUp.Location = New System.Drawing.Point(434, 36)
        Me.btnOutputItemUp.Name = "btnOutputItemUp"
        Me.btnOutputItemUp.Size = New System.Drawing.Size(32, 24)
        Me.btnOutputItemUp.TabIndex = 6
        Me.btnOutputItemUp.UseVisualStyleBackColor = True
        '
        'OutputItemForm
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(485, 253)
        Me.Controls.Add(Me.btnFileItemAdd)
        Me.Controls.Add(Me.btnOutputItemDown)
        Me.Controls.Add(Me.btnOutputItemUp)
        Me.Controls.Add(Me.btnAllDelete)
        Me.Controls.Add(Me.btnDelete)
        Me.Controls.Add(Me.btnAdd)
        Me.Controls.Add(Me.lblOutputItem)
        Me.Controls.Add(Me.lblItemList)
        Me.Controls.Add(Me.lstOutputItem)
        Me.Controls.Add(Me.lstItemList)
        Me.Controls.Add(Me.lblFormLine)
        Me.Controls.Add(Me.pnlBottom)
        Me.MinimizeBox = False
        Me.Name = "OutputItemForm"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "出力項目編集"
        Me.pnlBottom.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblFormLine As System.Windows.Forms.Label
    Friend WithEvents pnlBottom As System.Windows.Forms.Panel
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents lstItemList As System.Windows.Forms.ListBox
    Friend WithEvents lstOutputItem As System.Windows.Forms.ListBox
    Friend WithEvents lblItemList As System.Windows.Forms.Label
    Friend WithEvents lblOutputItem As System.Windows.Forms.Label
    Friend WithEvents btnAdd As System.Windows.Forms.Button
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents btnAllDelete As System.Windows.Forms.Button
    Friend WithEvents btnOutputItemDown As System.Windows.Forms.Button
    Friend WithEvents btnOutputItemUp As System.Windows.Forms.Button
    Friend WithEvents btnFileItemAdd As System.Windows.Forms.Button
    Friend WithEvents OutputItemToolTip As System.Windows.Forms.ToolTip
End Class
