<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FileListParameterControl
    Inherits CommandParameterControl

    'UserControl は、Dispose をオーバーライドしてコンポーネントのリストをクリーンアップします。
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
        Me.components = New System.ComponentModel.Container
        Me.lblRootFolder = New System.Windows.Forms.Label
        Me.txtRootFolder = New System.Windows.Forms.TextBox
        Me.lblSave = New System.Windows.Forms.Label
        Me.txtSave = New System.Windows.Forms.TextBox
        Me.btnRootFolderReference = New System.Windows.Forms.Button
        Me.btnSaveReference = New System.Windows.Forms.Button
        Me.lstOutputItem = New System.Windows.Forms.ListBox
        Me.lblOutputItem = New System.Windows.Forms.Label
        Me.btnOutputItemEdit = New System.Windows.Forms.Button
        Me.lblRemove = New System.Windows.Forms.Label
        Me.chkRemoveFolder = New System.Windows.Forms.CheckBox
        Me.chkRemoveHiddenFile = New System.Windows.Forms.CheckBox
        Me.chkRemoveSystem = New System.Windows.Forms.CheckBox
        Me.lblPatternHeaderLine = New System.Windows.Forms.Label
        Me.chkSubDirectory = New System.Windows.Forms.CheckBox
        Me.lblPatternHeader = New System.Windows.Forms.Label
        Me.lblMessage = New System.Windows.Forms.Label
        Me.FileListToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.lblScroll = New System.Windows.Forms.Label
        Me.rdbComma = New System.Windows.Forms.RadioButton
        Me.rdbTab = New System.Windows.Forms.RadioButton
        Me.rdbIndent = New System.Windows.Forms.RadioButton
        Me.lblFormat = New System.Windows.Forms.Label
        Me.chkUnicode = New System.Windows.Forms.CheckBox
        Me.chkQuote = New System.Windows.Forms.CheckBox
        Me.btnOutputItemDown = New System.Windows.Forms.Button
        Me.btnOutputItemUp = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'lblRootFolder
        '
        Me.lblRootFolder.AutoSize = True
        Me.lblRootFolder.Location = New System.Drawing.Point(0, 42)
        Me.lblRootFolder.Name = "lblRootFolder"
        Me.lblRootFolder.Size = New System.Drawing.Size(81, 12)
        Me.lblRootFolder.TabIndex = 1
        Me.lblRootFolder.Text = "リスト作成元(&L):"
        '
        'txtRootFolder
        '
        Me.txtRootFolder.AllowDrop = True
        Me.txtRootFolder.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtRootFolder.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.txtRootFolder.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.FileSystemDirectories
        Me.txtRootFolder.Location = New System.Drawing.Point(87, 39)
        Me.txtRootFolder.Name = "txtRootFolder"
        Me.txtRootFolder.Size = New System.Drawing.Size(224, 19)
        Me.txtRootFolder.TabIndex = 2
        '
        'lblSave
        '
        Me.lblSave.AutoSize = True
        Me.lblSave.Location = New System.Drawing.Point(0, 72)
        Me.lblSave.Name = "lblSave"
        Me.lblSave.Size = New System.Drawing.Size(59, 12)
        Me.lblSave.TabIndex = 4
        Me.lblSave.Text = "出力先(&O):"
        '
        'txtSave
        '
        Me.txtSave.AllowDrop = True
        Me.txtSave.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSave.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.txtSave.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.FileSystemDirectories
        Me.txtSave.Location = New System.Drawing.Point(87, 69)
        Me.txtSave.Name = "txtSave"
        Me.txtSave.Size = New System.Drawing.Size(224, 19)
        Me.txtSave.TabIndex = 5
        '
        'btnRootFolderReference
        '
        Me.btnRootFolderReference.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRootFolderReference.Location = New System.Drawing.Point(317, 37)
        Me.btnRootFolderReference.Name = "btnRootFolderReference"
        Me.btnRootFolderReference.Size = New System.Drawing.Size(86, 23)
        Me.btnRootFolderReference.TabIndex = 3
        Me.btnRootFolderReference.Text = "参照(&R)..."
        Me.btnRootFolderReference.UseVisualStyleBackColor = True
        '
        'btnSaveReference
        '
        Me.btnSaveReference.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSaveReference.Location = New System.Drawing.Point(317, 67)
        Me.btnSaveReference.Name = "btnSaveReference"
        Me.btnSaveReference.Size = New System.Drawing.Size(86, 23)
        Me.btnSaveReference.TabIndex = 6
        Me.btnSaveReference.Text = "参照(&R)..."
        Me.btnSaveReference.UseVisualStyleBackColor = True
        '
        'lstOutputItem
        '
        Me.lstOutputItem.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstOutputItem.FormattingEnabled = True
        Me.lstOutputItem.ItemHeight = 12
        Me.lstOutputItem.Location = New System.Drawing.Point(2, 145)
        Me.lstOutputItem.Name = "lstOutputItem"
        Me.lstOutputItem.Size = New System.Drawing.Size(363, 52)
        Me.lstOutputItem.TabIndex = 14
        '
        'lblOutputItem
        '
        Me.lblOutputItem.AutoSize = True
        Me.lblOutputItem.Location = New System.Drawing.Point(0, 128)
        Me.lblOutputItem.Name = "lblOutputItem"
        Me.lblOutputItem.Size = New System.Drawing.Size(66, 12)
        Me.lblOutputItem.TabIndex = 13
        Me.lblOutputItem.Text = "出力項目(&I):"
        '
        'btnOutputItemEdit
        '
        Me.btnOutputItemEdit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOutputItemEdit.Location = New System.Drawing.Point(279, 201)
        Me.btnOutputItemEdit.Name = "btnOutputItemEdit"
        Me.btnOutputItemEdit.Size = New System.Drawing.Size(86, 23)
        Me.btnOutputItemEdit.TabIndex = 18
        Me.btnOutputItemEdit.Text = "編集(&E)..."
        Me.btnOutputItemEdit.UseVisualStyleBackColor = True
        '
        'lblRemove
        '
        Me.lblRemove.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblRemove.AutoSize = True
        Me.lblRemove.Location = New System.Drawing.Point(10, 286)
        Me.lblRemove.Name = "lblRemove"
        Me.lblRemove.Size = New System.Drawing.Size(81, 12)
        Me.lblRemove.TabIndex = 22
        Me.lblRemove.Text = "除外ファイル(&R):"
        '
        'chkRemoveFolder
        '
        Me.chkRemoveFolder.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkRemoveFolder.AutoSize = True
        Me.chkRemoveFolder.Location = New System.Drawing.Point(97, 285)
        Me.chkRemoveFolder.Name = "chkRemoveFolder"
        Me.chkRemoveFolder.Size = New System.Drawing.Size(59, 16)
        Me.chkRemoveFolder.TabIndex = 23
        Me.chkRemoveFolder.Text = "フォルダ"
        Me.chkRemoveFolder.UseVisualStyleBackColor = True
        '
        'chkRemoveHiddenFile
        '
        Me.chkRemoveHiddenFile.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkRemoveHiddenFile.AutoSize = True
        Me.chkRemoveHiddenFile.Checked = True
        Me.chkRemoveHiddenFile.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkRemoveHiddenFile.Location = New System.Drawing.Point(164, 285)
        Me.chkRemoveHiddenFile.Name = "chkRemoveHiddenFile"
        Me.chkRemoveHiddenFile.Size = New System.Drawing.Size(79, 16)
        Me.chkRemoveHiddenFile.TabIndex = 24
        Me.chkRemoveHiddenFile.Text = "隠しファイル"
        Me.chkRemoveHiddenFile.UseVisualStyleBackColor = True
        '
        'chkRemoveSystem
        '
        Me.chkRemoveSystem.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkRemoveSystem.AutoSize = True
        Me.chkRemoveSystem.Checked = True
        Me.chkRemoveSystem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkRemoveSystem.Location = New System.Drawing.Point(251, 285)
        Me.chkRemoveSystem.Name = "chkRemoveSystem"
        Me.chkRemoveSystem.Size = New System.Drawing.Size(100, 16)
        Me.chkRemoveSystem.TabIndex = 25
        Me.chkRemoveSystem.Text = "システム ファイル"
        Me.chkRemoveSystem.UseVisualStyleBackColor = True
        '
        'lblPatternHeaderLine
        '
        Me.lblPatternHeaderLine.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblPatternHeaderLine.BackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer))
        Me.lblPatternHeaderLine.Location = New System.Drawing.Point(63, 239)
        Me.lblPatternHeaderLine.Name = "lblPatternHeaderLine"
        Me.lblPatternHeaderLine.Size = New System.Drawing.Size(340, 1)
        Me.lblPatternHeaderLine.TabIndex = 20
        '
        'chkSubDirectory
        '
        Me.chkSubDirectory.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkSubDirectory.AutoSize = True
        Me.chkSubDirectory.Location = New System.Drawing.Point(12, 260)
        Me.chkSubDirectory.Name = "chkSubDirectory"
        Me.chkSubDirectory.Size = New System.Drawing.Size(148, 16)
        Me.chkSubDirectory.TabIndex = 21
        Me.chkSubDirectory.Text = "サブディレクトリを含める(&D)"
        Me.chkSubDirectory.UseVisualStyleBackColor = True
        '
        'lblPatternHeader
        '
        Me.lblPatternHeader.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblPatternHeader.AutoSize = True
        Me.lblPatternHeader.Location = New System.Drawing.Point(0, 234)
        Me.lblPatternHeader.Name = "lblPatternHeader"
        Me.lblPatternHeader.Size = New System.Drawing.Size(53, 12)
        Me.lblPatternHeader.TabIndex = 19
        Me.lblPatternHeader.Text = "出力条件"
        '
        'lblMessage
        '
        Me.lblMessage.AutoSize = True
        Me.lblMessage.Location = New System.Drawing.Point(0, 0)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(186, 24)
        Me.lblMessage.TabIndex = 0
        Me.lblMessage.Text = "ワンタッチ キーにファイルをドロップすると" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "そのディレクトリのリストを作成でき" & _
            "ます。"
        '
        'lblScroll
        '
        Me.lblScroll.Location = New System.Drawing.Point(387, 282)
        Me.lblScroll.Name = "lblScroll"
        Me.lblScroll.Size = New System.Drawing.Size(20, 20)
        Me.lblScroll.TabIndex = 26
        '
        'rdbComma
        '
        Me.rdbComma.AutoSize = True
        Me.rdbComma.Location = New System.Drawing.Point(87, 100)
        Me.rdbComma.Name = "rdbComma"
        Me.rdbComma.Size = New System.Drawing.Size(82, 16)
        Me.rdbComma.TabIndex = 9
        Me.rdbComma.TabStop = True
        Me.rdbComma.Text = "カンマ区切り"
        Me.rdbComma.UseVisualStyleBackColor = True
        '
        'rdbTab
        '
        Me.rdbTab.AutoSize = True
        Me.rdbTab.Location = New System.Drawing.Point(175, 100)
        Me.rdbTab.Name = "rdbTab"
        Me.rdbTab.Size = New System.Drawing.Size(72, 16)
        Me.rdbTab.TabIndex = 10
        Me.rdbTab.TabStop = True
        Me.rdbTab.Text = "タブ区切り"
        Me.rdbTab.UseVisualStyleBackColor = True
        '
        'rdbIndent
        '
        Me.rdbIndent.AutoSize = True
        Me.rdbIndent.Location = New System.Drawing.Point(253, 100)
        Me.rdbIndent.Name = "rdbIndent"
        Me.rdbIndent.Size = New System.Drawing.Size(68, 16)
        Me.rdbIndent.TabIndex = 11
        Me.rdbIndent.TabStop = True
        Me.rdbIndent.Text = "インデント"
        Me.rdbIndent.UseVisualStyleBackColor = True
        '
        'lblFormat
        '
        Me.lblFormat.AutoSize = True
        Me.lblFormat.Location = New System.Drawing.Point(0, 102)
        Me.lblFormat.Name = "lblFormat"
        Me.lblFormat.Size = New System.Drawing.Size(70, 12)
        Me.lblFormat.TabIndex = 8
        Me.lblFormat.Text = "出力形式(&F):"
        '
        'chkUnicode
        '
        Me.chkUnicode.AutoSize = True
        Me.chkUnicode.Location = New System.Drawing.Point(337, 101)
        Me.chkUnicode.Name = "chkUnicode"
        Me.chkUnicode.Size = New System.Drawing.Size(65, 16)
        Me.chkUnicode.TabIndex = 12
        Me.chkUnicode.Text = "Unicode"
        Me.chkUnicode.UseVisualStyleBackColor = True
        '
        'chkQuote
        '
        Me.chkQuote.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkQuote.AutoSize = True
        Me.chkQuote.Location = New System.Drawing.Point(12, 205)
        Me.chkQuote.Name = "chkQuote"
        Me.chkQuote.Size = New System.Drawing.Size(187, 16)
        Me.chkQuote.TabIndex = 17
        Me.chkQuote.Text = "項目をダブルクォーテーションで囲む"
        Me.chkQuote.UseVisualStyleBackColor = True
        '
        'btnOutputItemDown
        '
        Me.btnOutputItemDown.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOutputItemDown.Image = My.Resources.Resources.DownArrow
        Me.btnOutputItemDown.Location = New System.Drawing.Point(371, 173)
        Me.btnOutputItemDown.Name = "btnOutputItemDown"
        Me.btnOutputItemDown.Size = New System.Drawing.Size(32, 24)
        Me.btnOutputItemDown.TabIndex = 16
        Me.FileListToolTip.SetToolTip(Me.btnOutputItemDown, "項目を下に移動")
        Me.btnOutputItemDown.UseVisualStyleBackColor = True
        '
        'btnOutputItemUp
        '
        Me.btnOutputItemUp.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOutputItemUp.Image = My.Resources.Resources.UpArrow
        Me.btnOutputItemUp.Location = New System.Drawing.Point(371, 145)
        Me.btnOutputItemUp.Name = "btnOutputItemUp"
        Me.btnOutputItemUp.Size = New System.Drawing.Size(32, 24)
        Me.btnOutputItemUp.TabIndex = 15
        Me.FileListToolTip.SetToolTip(Me.btnOutputItemUp, "項目を上に移動")
        Me.btnOutputItemUp.UseVisualStyleBackColor = True
        '
        'FileListParameterControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.Controls.Add(Me.chkQuote)
        Me.Controls.Add(Me.chkUnicode)
        Me.Controls.Add(Me.lblFormat)
        Me.Controls.Add(Me.rdbIndent)
        Me.Controls.Add(Me.rdbTab)
        Me.Controls.Add(Me.rdbComma)
        Me.Controls.Add(Me.lblMessage)
        Me.Controls.Add(Me.lblPatternHeader)
        Me.Controls.Add(Me.chkSubDirectory)
        Me.Controls.Add(Me.lblPatternHeaderLine)
        Me.Controls.Add(Me.chkRemoveSystem)
        Me.Controls.Add(Me.chkRemoveHiddenFile)
        Me.Controls.Add(Me.chkRemoveFolder)
        Me.Controls.Add(Me.lblRemove)
        Me.Controls.Add(Me.btnOutputItemEdit)
        Me.Controls.Add(Me.btnOutputItemDown)
        Me.Controls.Add(Me.lblOutputItem)
        Me.Controls.Add(Me.btnOutputItemUp)
        Me.Controls.Add(Me.lstOutputItem)
        Me.Controls.Add(Me.btnSaveReference)
        Me.Controls.Add(Me.btnRootFolderReference)
        Me.Controls.Add(Me.txtSave)
        Me.Controls.Add(Me.lblSave)
        Me.Controls.Add(Me.txtRootFolder)
        Me.Controls.Add(Me.lblRootFolder)
        Me.Controls.Add(Me.lblScroll)
        Me.Name = "FileListParameterControl"
        Me.Size = New System.Drawing.Size(407, 304)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblRootFolder As System.Windows.Forms.Label
    Friend WithEvents txtRootFolder As System.Windows.Forms.TextBox
    Friend WithEvents lblSave As System.Windows.Forms.Label
    Friend WithEvents txtSave As System.Windows.Forms.TextBox
    Friend WithEvents btnRootFolderReference As System.Windows.Forms.Button
    Friend WithEvents btnSaveReference As System.Windows.Forms.Button
    Friend WithEvents lstOutputItem As System.Windows.Forms.ListBox
    Friend WithEvents btnOutputItemUp As System.Windows.Forms.Button
    Friend WithEvents lblOutputItem As System.Windows.Forms.Label
    Friend WithEvents btnOutputItemDown As System.Windows.Forms.Button
    Friend WithEvents btnOutputItemEdit As System.Windows.Forms.Button
    Friend WithEvents lblRemove As System.Windows.Forms.Label
    Friend WithEvents chkRemoveFolder As System.Windows.Forms.CheckBox
    Friend WithEvents chkRemoveHiddenFile As System.Windows.Forms.CheckBox
    Friend WithEvents chkRemoveSystem As System.Windows.Forms.CheckBox
    Friend WithEvents lblPatternHeaderLine As System.Windows.Forms.Label
    Friend WithEvents chkSubDirectory As System.Windows.Forms.CheckBox
    Friend WithEvents lblPatternHeader As System.Windows.Forms.Label
    Friend WithEvents lblMessage As System.Windows.Forms.Label
    Friend WithEvents FileListToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents lblScroll As System.Windows.Forms.Label
    Friend WithEvents rdbComma As System.Windows.Forms.RadioButton
    Friend WithEvents rdbTab As System.Windows.Forms.RadioButton
    Friend WithEvents rdbIndent As System.Windows.Forms.RadioButton
    Friend WithEvents lblFormat As System.Windows.Forms.Label
    Friend WithEvents chkUnicode As System.Windows.Forms.CheckBox
    Friend WithEvents chkQuote As System.Windows.Forms.CheckBox

End Class
