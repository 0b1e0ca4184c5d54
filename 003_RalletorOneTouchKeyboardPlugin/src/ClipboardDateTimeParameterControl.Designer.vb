Option Strict On
Option Explicit On
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ClipboardDateTimeParameterControl
    Inherits CommandParameterControl

    'Form は Dispose をオーバーライドしてコンポーネント一覧をクリーンアップします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblSampleHeader = New System.Windows.Forms.Label()
        Me.lblFormat = New System.Windows.Forms.Label()
        Me.lblDateFormat = New System.Windows.Forms.Label()
        Me.cmbFormat = New System.Windows.Forms.ComboBox()
        Me.lblDateFormatSub = New System.Windows.Forms.Label()
        Me.lblTimeFormat = New System.Windows.Forms.Label()
        Me.lblTimeFormatSub = New System.Windows.Forms.Label()
        Me.lblCalendar = New System.Windows.Forms.Label()
        Me.cmbCalendar = New System.Windows.Forms.ComboBox()
        Me.lblSampleLine = New System.Windows.Forms.Label()
        Me.lblDateTimeHeader = New System.Windows.Forms.Label()
        Me.lblDateTimeHeaderLine = New System.Windows.Forms.Label()
        Me.txtSample = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'lblSampleHeader
        '
        Me.lblSampleHeader.AutoSize = True
        Me.lblSampleHeader.Location = New System.Drawing.Point(0, 0)
        Me.lblSampleHeader.Name = "lblSampleHeader"
        Me.lblSampleHeader.Size = New System.Drawing.Size(43, 12)
        Me.lblSampleHeader.TabIndex = 0
        Me.lblSampleHeader.Text = "サンプル"
        '
        'lblFormat
        '
        Me.lblFormat.AutoSize = True
        Me.lblFormat.Location = New System.Drawing.Point(20, 120)
        Me.lblFormat.Name = "lblFormat"
        Me.lblFormat.Size = New System.Drawing.Size(80, 12)
        Me.lblFormat.TabIndex = 7
        Me.lblFormat.Text = "日時の形式(&F):"
        '
        'lblDateFormat
        '
        Me.lblDateFormat.AutoSize = True
        Me.lblDateFormat.Location = New System.Drawing.Point(20, 150)
        Me.lblDateFormat.Name = "lblDateFormat"
        Me.lblDateFormat.Size = New System.Drawing.Size(99, 12)
        Me.lblDateFormat.TabIndex = 9
        Me.lblDateFormat.Text = "日付の形式の表記:"
        '
        'cmbFormat
        '
        Me.cmbFormat.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbFormat.FormattingEnabled = True
        Me.cmbFormat.Location = New System.Drawing.Point(129, 117)
        Me.cmbFormat.Name = "cmbFormat"
        Me.cmbFormat.Size = New System.Drawing.Size(177, 20)
        Me.cmbFormat.TabIndex = 8
        '
        'lblDateFormatSub
        '
        Me.lblDateFormatSub.AutoSize = True
        Me.lblDateFormatSub.Location = New System.Drawing.Point(30, 174)
        Me.lblDateFormatSub.Name = "lblDateFormatSub"
        Me.lblDateFormatSub.Size = New System.Drawing.Size(292, 12)
        Me.lblDateFormatSub.TabIndex = 10
        Me.lblDateFormatSub.Text = "g = 元号;  y = 年;  M = 月;  d, dd = 日;  ddd, dddd = 曜日"
        '
        'lblTimeFormat
        '
        Me.lblTimeFormat.AutoSize = True
        Me.lblTimeFormat.Location = New System.Drawing.Point(20, 198)
        Me.lblTimeFormat.Name = "lblTimeFormat"
        Me.lblTimeFormat.Size = New System.Drawing.Size(99, 12)
        Me.lblTimeFormat.TabIndex = 11
        Me.lblTimeFormat.Text = "時刻の形式の表記:"
        '
        'lblTimeFormatSub
        '
        Me.lblTimeFormatSub.AutoSize = True
        Me.lblTimeFormatSub.Location = New System.Drawing.Point(30, 222)
        Me.lblTimeFormatSub.Name = "lblTimeFormatSub"
        Me.lblTimeFormatSub.Size = New System.Drawing.Size(143, 96)
        Me.lblTimeFormatSub.TabIndex = 12
        Me.lblTimeFormatSub.Text = "h = 時;  M = 分;  s = 秒" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "tt = 午前または午後" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "h = 12 " & _
            "時間表記" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "H = 24 時間表記" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "hh, MM, ss " & _
            "= 先頭にゼロあり" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "h, M, s = 先頭にゼロなし"
        '
        'lblCalendar
        '
        Me.lblCalendar.AutoSize = True
        Me.lblCalendar.Location = New System.Drawing.Point(20, 90)
        Me.lblCalendar.Name = "lblCalendar"
        Me.lblCalendar.Size = New System.Drawing.Size(103, 12)
        Me.lblCalendar.TabIndex = 5
        Me.lblCalendar.Text = "カレンダーの種類(&C):"
        '
        'cmbCalendar
        '
        Me.cmbCalendar.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbCalendar.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbCalendar.FormattingEnabled = True
        Me.cmbCalendar.Items.AddRange(New Object() {"西暦 (日本語)", "西暦 (英語)", "和暦"})
        Me.cmbCalendar.Location = New System.Drawing.Point(129, 87)
        Me.cmbCalendar.Name = "cmbCalendar"
        Me.cmbCalendar.Size = New System.Drawing.Size(177, 20)
        Me.cmbCalendar.TabIndex = 6
        '
        'lblSampleLine
        '
        Me.lblSampleLine.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblSampleLine.BackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer))
        Me.lblSampleLine.Location = New System.Drawing.Point(49, 6)
        Me.lblSampleLine.Name = "lblSampleLine"
        Me.lblSampleLine.Size = New System.Drawing.Size(278, 1)
        Me.lblSampleLine.TabIndex = 1
        '
        'lblDateTimeHeader
        '
        Me.lblDateTimeHeader.AutoSize = True
        Me.lblDateTimeHeader.Location = New System.Drawing.Point(0, 60)
        Me.lblDateTimeHeader.Name = "lblDateTimeHeader"
        Me.lblDateTimeHeader.Size = New System.Drawing.Size(63, 12)
        Me.lblDateTimeHeader.TabIndex = 3
        Me.lblDateTimeHeader.Text = "日時の形式"
        '
        'lblDateTimeHeaderLine
        '
        Me.lblDateTimeHeaderLine.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblDateTimeHeaderLine.BackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer))
        Me.lblDateTimeHeaderLine.Location = New System.Drawing.Point(69, 66)
        Me.lblDateTimeHeaderLine.Name = "lblDateTimeHeaderLine"
        Me.lblDateTimeHeaderLine.Size = New System.Drawing.Size(258, 1)
        Me.lblDateTimeHeaderLine.TabIndex = 4
        '
        'txtSample
        '
        Me.txtSample.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSample.Location = New System.Drawing.Point(20, 27)
        Me.txtSample.Name = "txtSample"
        Me.txtSample.ReadOnly = True
        Me.txtSample.Size = New System.Drawing.Size(286, 19)
        Me.txtSample.TabIndex = 13
        '
        'ClipboardDateTimeParameterControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.Controls.Add(Me.txtSample)
        Me.Controls.Add(Me.lblDateTimeHeaderLine)
        Me.Controls.Add(Me.lblDateTimeHeader)
        Me.Controls.Add(Me.lblSampleLine)
        Me.Controls.Add(Me.cmbCalendar)
        Me.Controls.Add(Me.lblCalendar)
        Me.Controls.Add(Me.lblTimeFormatSub)
        Me.Controls.Add(Me.lblTimeFormat)
        Me.Controls.Add(Me.lblDateFormatSub)
        Me.Controls.Add(Me.cmbFormat)
        Me.Controls.Add(Me.lblDateFormat)
        Me.Controls.Add(Me.lblFormat)
        Me.Controls.Add(Me.lblSampleHeader)
        Me.Name = "ClipboardDateTimeParameterControl"
        Me.Size = New System.Drawing.Size(330, 320)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblSampleHeader As System.Windows.Forms.Label
    Friend WithEvents lblFormat As System.Windows.Forms.Label
    Friend WithEvents lblDateFormat As System.Windows.Forms.Label
    Friend WithEvents cmbFormat As System.Windows.Forms.ComboBox
    Friend WithEvents lblDateFormatSub As System.Windows.Forms.Label
    Friend WithEvents lblTimeFormat As System.Windows.Forms.Label
    Friend WithEvents lblTimeFormatSub As System.Windows.Forms.Label
    Friend WithEvents lblCalendar As System.Windows.Forms.Label
    Friend WithEvents cmbCalendar As System.Windows.Forms.ComboBox
    Friend WithEvents lblSampleLine As System.Windows.Forms.Label
    Friend WithEvents lblDateTimeHeader As System.Windows.Forms.Label
    Friend WithEvents lblDateTimeHeaderLine As System.Windows.Forms.Label
    Friend WithEvents txtSample As System.Windows.Forms.TextBox
End Class
