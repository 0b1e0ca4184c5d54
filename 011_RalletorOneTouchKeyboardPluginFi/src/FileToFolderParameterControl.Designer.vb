Imports Ralletor.OneTouchKeyboard.Plugin

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FileToFolderParameterControl
	Inherits Ralletor.OneTouchKeyboard.Plugin.CommandParameterControl

	'コントロールがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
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
		Me.btnToFolder = New System.Windows.Forms.Button
		Me.btnFromReference = New System.Windows.Forms.Button
		Me.txtTo = New System.Windows.Forms.TextBox
		Me.lblTo = New System.Windows.Forms.Label
		Me.txtFrom = New System.Windows.Forms.TextBox
		Me.lblFrom = New System.Windows.Forms.Label
		Me.btnFromFolder = New System.Windows.Forms.Button
		Me.chkOverride = New System.Windows.Forms.CheckBox
		Me.picFiles = New System.Windows.Forms.PictureBox
		Me.tipFileToFolder = New System.Windows.Forms.ToolTip(Me.components)
		CType(Me.picFiles, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'btnToFolder
		'
		Me.btnToFolder.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.btnToFolder.Location = New System.Drawing.Point(195, 50)
		Me.btnToFolder.Name = "btnToFolder"
		Me.btnToFolder.Size = New System.Drawing.Size(40, 23)
		Me.btnToFolder.TabIndex = 7
		Me.btnToFolder.UseVisualStyleBackColor = True
		'
		'btnFromReference
		'
		Me.btnFromReference.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.btnFromReference.Location = New System.Drawing.Point(195, 20)
		Me.btnFromReference.Name = "btnFromReference"
		Me.btnFromReference.Size = New System.Drawing.Size(86, 23)
		Me.btnFromReference.TabIndex = 3
		Me.btnFromReference.Text = "参照(&R)..."
		Me.btnFromReference.UseVisualStyleBackColor = True
		'
		'txtTo
		'
		Me.txtTo.AllowDrop = True
		Me.txtTo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.txtTo.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
		Me.txtTo.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.FileSystemDirectories
		Me.txtTo.Location = New System.Drawing.Point(64, 52)
		Me.txtTo.Name = "txtTo"
		Me.txtTo.Size = New System.Drawing.Size(125, 19)
		Me.txtTo.TabIndex = 6
		'
		'lblTo
		'
		Me.lblTo.AutoSize = True
		Me.lblTo.Location = New System.Drawing.Point(0, 55)
		Me.lblTo.Name = "lblTo"
		Me.lblTo.Size = New System.Drawing.Size(58, 12)
		Me.lblTo.TabIndex = 5
		Me.lblTo.Text = "移動先(&T):"
		'
		'txtFrom
		'
		Me.txtFrom.AllowDrop = True
		Me.txtFrom.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.txtFrom.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
		Me.txtFrom.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.FileSystem
		Me.txtFrom.Location = New System.Drawing.Point(64, 22)
		Me.txtFrom.Name = "txtFrom"
		Me.txtFrom.Size = New System.Drawing.Size(125, 19)
		Me.txtFrom.TabIndex = 2
		'
		'lblFrom
		'
		Me.lblFrom.AutoSize = True
		Me.lblFrom.Location = New System.Drawing.Point(0, 25)
		Me.lblFrom.Name = "lblFrom"
		Me.lblFrom.Size = New System.Drawing.Size(58, 12)
		Me.lblFrom.TabIndex = 1
		Me.lblFrom.Text = "移動元(&S):"
		'
		'btnFromFolder
		'
		Me.btnFromFolder.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.btnFromFolder.Location = New System.Drawing.Point(287, 20)
		Me.btnFromFolder.Name = "btnFromFolder"
		Me.btnFromFolder.Size = New System.Drawing.Size(40, 23)
		Me.btnFromFolder.TabIndex = 4
		Me.btnFromFolder.UseVisualStyleBackColor = True
		'
		'chkOverride
		'
		Me.chkOverride.AutoSize = True
		Me.chkOverride.Location = New System.Drawing.Point(64, 78)
		Me.chkOverride.Name = "chkOverride"
		Me.chkOverride.Size = New System.Drawing.Size(76, 16)
		Me.chkOverride.TabIndex = 8
		Me.chkOverride.Text = "上書きする"
		Me.chkOverride.UseVisualStyleBackColor = True
		'
		'picFiles
		'
		Me.picFiles.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.picFiles.Image = Global.Ralletor.OneTouchKeyboard.Plugin.FilePlugin.My.Resources.Resources.Information
		Me.picFiles.Location = New System.Drawing.Point(309, 0)
		Me.picFiles.Name = "picFiles"
		Me.picFiles.Size = New System.Drawing.Size(16, 16)
		Me.picFiles.TabIndex = 28
		Me.picFiles.TabStop = False
		Me.tipFileToFolder.SetToolTip(Me.picFiles, "・ワンタッチ キーにファイルまたはフォルダをドロップすると" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "　それを移動します。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "・移動元にフォルダを設定するか" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "　ワンタッチ キーにフォルダを一つだけドロップしたときは、" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "　そのフォルダ内のファイルとフォルダを移動します。")
		'
		'tipFileToFolder
		'
		Me.tipFileToFolder.AutomaticDelay = 1000
		Me.tipFileToFolder.AutoPopDelay = 15000
		Me.tipFileToFolder.InitialDelay = 500
		Me.tipFileToFolder.ReshowDelay = 200
		'
		'FileToFolderParameterControl
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
		Me.Controls.Add(Me.picFiles)
		Me.Controls.Add(Me.chkOverride)
		Me.Controls.Add(Me.btnFromFolder)
		Me.Controls.Add(Me.btnToFolder)
		Me.Controls.Add(Me.btnFromReference)
		Me.Controls.Add(Me.txtTo)
		Me.Controls.Add(Me.lblTo)
		Me.Controls.Add(Me.txtFrom)
		Me.Controls.Add(Me.lblFrom)
		Me.Name = "FileToFolderParameterControl"
		Me.Size = New System.Drawing.Size(330, 98)
		CType(Me.picFiles, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
	Friend WithEvents btnToFolder As System.Windows.Forms.Button
	Friend WithEvents btnFromReference As System.Windows.Forms.Button
	Friend WithEvents txtTo As System.Windows.Forms.TextBox
	Friend WithEvents lblTo As System.Windows.Forms.Label
	Friend WithEvents txtFrom As System.Windows.Forms.TextBox
	Friend WithEvents lblFrom As System.Windows.Forms.Label
	Friend WithEvents btnFromFolder As System.Windows.Forms.Button
	Friend WithEvents chkOverride As System.Windows.Forms.CheckBox
	Friend WithEvents picFiles As System.Windows.Forms.PictureBox
	Friend WithEvents tipFileToFolder As System.Windows.Forms.ToolTip

End Class
