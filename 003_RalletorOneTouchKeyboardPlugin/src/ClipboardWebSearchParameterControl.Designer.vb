<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ClipboardWebSearchParameterControl
    Inherits CommandParameterControl

    'UserControl はコンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'コンポーネント デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャはコンポーネント デザイナで必要です。
    'コンポーネント デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblEngine = New System.Windows.Forms.Label
        Me.txtEngine = New System.Windows.Forms.TextBox
        Me.lblWebSearchSub = New System.Windows.Forms.Label
        Me.btnCopy = New System.Windows.Forms.Button
        Me.lblUrl = New System.Windows.Forms.Label
        Me.cmbUrl = New System.Windows.Forms.ComboBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.cmbEncode = New System.Windows.Forms.ComboBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'lblEngine
        '
        Me.lblEngine.AutoSize = True
        Me.lblEngine.Location = New System.Drawing.Point(0, 90)
        Me.lblEngine.Name = "lblEngine"
        Me.lblEngine.Size = New System.Drawing.Size(95, 12)
        Me.lblEngine.TabIndex = 1
        Me.lblEngine.Text = "検索エンジン名(&S):"
        '
        'txtEngine
        '
        Me.txtEngine.Location = New System.Drawing.Point(103, 87)
        Me.txtEngine.Name = "txtEngine"
        Me.txtEngine.Size = New System.Drawing.Size(150, 19)
        Me.txtEngine.TabIndex = 2
        '
        'lblWebSearchSub
        '
        Me.lblWebSearchSub.AutoSize = True
        Me.lblWebSearchSub.Location = New System.Drawing.Point(0, 0)
        Me.lblWebSearchSub.Name = "lblWebSearchSub"
        Me.lblWebSearchSub.Size = New System.Drawing.Size(312, 72)
        Me.lblWebSearchSub.TabIndex = 0
        Me.lblWebSearchSub.Text = "検索エンジン登録手順：" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & _
            " 1. [検索エンジン名] に何検索するかわかる名称を入力します。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & " 2. [コピー] ボタンをクリックします。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & " 3. 登録した" & _
            "い検索サイトの検索ボックスに貼り付けて検索します。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & " 4. 検索結果の URL を[検索結果 URL] に貼り付けます。"
        '
        'btnCopy
        '
        Me.btnCopy.Location = New System.Drawing.Point(103, 115)
        Me.btnCopy.Name = "btnCopy"
        Me.btnCopy.Size = New System.Drawing.Size(150, 23)
        Me.btnCopy.TabIndex = 3
        Me.btnCopy.Text = "コピー"
        Me.btnCopy.UseVisualStyleBackColor = True
        '
        'lblUrl
        '
        Me.lblUrl.AutoSize = True
        Me.lblUrl.Location = New System.Drawing.Point(0, 150)
        Me.lblUrl.Name = "lblUrl"
        Me.lblUrl.Size = New System.Drawing.Size(97, 12)
        Me.lblUrl.TabIndex = 4
        Me.lblUrl.Text = "検索結果 URL(&U):"
        '
        'cmbUrl
        '
        Me.cmbUrl.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbUrl.FormattingEnabled = True
        Me.cmbUrl.IntegralHeight = False
        Me.cmbUrl.Location = New System.Drawing.Point(103, 147)
        Me.cmbUrl.MaxDropDownItems = 24
        Me.cmbUrl.Name = "cmbUrl"
        Me.cmbUrl.Size = New System.Drawing.Size(224, 20)
        Me.cmbUrl.TabIndex = 6
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(0, 180)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(67, 12)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "エンコード(&E):"
        '
        'cmbEncode
        '
        Me.cmbEncode.FormattingEnabled = True
        Me.cmbEncode.Items.AddRange(New Object() {"UTF-8", "Shift_JIS", "EUC-JP"})
        Me.cmbEncode.Location = New System.Drawing.Point(103, 177)
        Me.cmbEncode.Name = "cmbEncode"
        Me.cmbEncode.Size = New System.Drawing.Size(150, 20)
        Me.cmbEncode.TabIndex = 8
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(104, 203)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(204, 12)
        Me.Label2.TabIndex = 9
        Me.Label2.Text = "登録に失敗した時に変更してみてください。"
        '
        'ClipboardWebSearchParameterControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cmbEncode)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cmbUrl)
        Me.Controls.Add(Me.lblUrl)
        Me.Controls.Add(Me.btnCopy)
        Me.Controls.Add(Me.lblWebSearchSub)
        Me.Controls.Add(Me.txtEngine)
        Me.Controls.Add(Me.lblEngine)
        Me.Name = "ClipboardWebSearchParameterControl"
        Me.Size = New System.Drawing.Size(330, 222)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblEngine As System.Windows.Forms.Label
    Friend WithEvents txtEngine As System.Windows.Forms.TextBox
    Friend WithEvents lblWebSearchSub As System.Windows.Forms.Label
    Friend WithEvents btnCopy As System.Windows.Forms.Button
    Friend WithEvents lblUrl As System.Windows.Forms.Label
    Friend WithEvents cmbUrl As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmbEncode As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label

End Class
