<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SnapShotParameterControl
    Inherits CommandParameterControl

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'コンポーネント デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャはコンポーネント デザイナーで必要です。
    'コンポーネント デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.cmbScreen2 = New System.Windows.Forms.ComboBox
        Me.lblScreen2 = New System.Windows.Forms.Label
        Me.lblScreenSub = New System.Windows.Forms.Label
        Me.cmbScreen1 = New System.Windows.Forms.ComboBox
        Me.lblScreen1 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'cmbScreen2
        '
        Me.cmbScreen2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbScreen2.FormattingEnabled = True
        Me.cmbScreen2.Items.AddRange(New Object() {"現在のモニター", "次のモニター", "前のモニター", "モニター No.1", "モニター No.2", "モニター No.3", "モニター No.4", "モニター No.5", "モニター No.6"})
        Me.cmbScreen2.Location = New System.Drawing.Point(131, 17)
        Me.cmbScreen2.Name = "cmbScreen2"
        Me.cmbScreen2.Size = New System.Drawing.Size(112, 20)
        Me.cmbScreen2.TabIndex = 3
        '
        'lblScreen2
        '
        Me.lblScreen2.AutoSize = True
        Me.lblScreen2.Location = New System.Drawing.Point(128, 0)
        Me.lblScreen2.Name = "lblScreen2"
        Me.lblScreen2.Size = New System.Drawing.Size(80, 12)
        Me.lblScreen2.TabIndex = 2
        Me.lblScreen2.Text = "表示モニター(&S)"
        '
        'lblScreenSub
        '
        Me.lblScreenSub.AutoSize = True
        Me.lblScreenSub.Location = New System.Drawing.Point(13, 44)
        Me.lblScreenSub.Name = "lblScreenSub"
        Me.lblScreenSub.Size = New System.Drawing.Size(311, 24)
        Me.lblScreenSub.TabIndex = 4
        Me.lblScreenSub.Text = "キャプチャ モニターのスナップショットを、表示モニターに表示します。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "閉じるときは、Esc キーを入力す" & _
            "るか右クリックします。"
        '
        'cmbScreen1
        '
        Me.cmbScreen1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbScreen1.FormattingEnabled = True
        Me.cmbScreen1.Items.AddRange(New Object() {"現在のモニター", "次のモニター", "前のモニター", "モニター No.1", "モニター No.2", "モニター No.3", "モニター No.4", "モニター No.5", "モニター No.6"})
        Me.cmbScreen1.Location = New System.Drawing.Point(3, 17)
        Me.cmbScreen1.Name = "cmbScreen1"
        Me.cmbScreen1.Size = New System.Drawing.Size(112, 20)
        Me.cmbScreen1.TabIndex = 1
        '
        'lblScreen1
        '
        Me.lblScreen1.AutoSize = True
        Me.lblScreen1.Location = New System.Drawing.Point(0, 0)
        Me.lblScreen1.Name = "lblScreen1"
        Me.lblScreen1.Size = New System.Drawing.Size(105, 12)
        Me.lblScreen1.TabIndex = 0
        Me.lblScreen1.Text = "キャプチャ モニター(&C)"
        '
        'SnapShotParameterControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.Controls.Add(Me.cmbScreen2)
        Me.Controls.Add(Me.lblScreen2)
        Me.Controls.Add(Me.lblScreenSub)
        Me.Controls.Add(Me.cmbScreen1)
        Me.Controls.Add(Me.lblScreen1)
        Me.Name = "SnapShotParameterControl"
        Me.Size = New System.Drawing.Size(330, 72)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmbScreen2 As System.Windows.Forms.ComboBox
    Friend WithEvents lblScreen2 As System.Windows.Forms.Label
    Friend WithEvents lblScreenSub As System.Windows.Forms.Label
    Friend WithEvents cmbScreen1 As System.Windows.Forms.ComboBox
    Friend WithEvents lblScreen1 As System.Windows.Forms.Label

End Class
