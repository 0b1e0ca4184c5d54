' Dialog that asks for a URL and reports the outcome through DialogResult. Load sets the result to
' Cancel first, so the only way to return OK is through OK(), which Enter in the text box or a
' button click calls. Escape closes the dialog with the Cancel result still in place. The back
' panel is painted with a vertical gradient between the two colour fields.
Imports System.Drawing.Drawing2D

Public Class WebPageForm

    #Region "フィールド"
    Private color1 As Color = Color.White
    Private color2 As Color = Color.FromArgb(228, 229, 240)
    #End Region

    #Region "プロパティー"
    Public Property Url As String
        Get
            Return txtUrl.Text
        End Get
        Set(value As String)
            txtUrl.Text = value
        End Set
    End Property
    #End Region

    #Region "メソッド"
    Public Sub New()

        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。

    End Sub

    Private Sub OK()

        ' An empty box leaves the dialog open with DialogResult still Cancel, so an empty URL can
        ' never be confirmed.
        If Me.txtUrl.Text = [String].Empty Then
            Return
        End If

        DialogResult = DialogResult.OK
        Close()
    End Sub
    #End Region

    #Region "イベント ハンドラ"
    Private Sub WebPageForm_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        ' This is the default result, so closing by Escape or the window's close box reports
        ' Cancel to the caller.
        DialogResult = DialogResult.Cancel

        txtUrl.Focus()
    End Sub

    Private Sub WebPageForm_Shown(sender As System.Object, e As System.EventArgs) Handles MyBase.Shown
        
        ' The form becomes fully opaque only once it is actually shown.
        Opacity = 1
    End Sub

    Private Sub txtUrl_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles txtUrl.KeyDown

        If e.KeyCode = Keys.Enter Then
            OK()
        ElseIf e.KeyCode = Keys.Escape Then
            Close()
        End If
    End Sub

    Private Sub btnCapture_Click(sender As System.Object, e As System.EventArgs) Handles btnCapture.Click
        OK()
    End Sub

    Private Sub btnCapture_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles btnCapture.KeyDown
        
        If e.KeyCode = Keys.Escape Then
            Close()
        End If
    End Sub

    Private Sub pnlBack_Paint(sender As System.Object, e As System.Windows.Forms.PaintEventArgs) Handles pnlBack.Paint

        ' The brush spans the whole client rectangle, so the panel runs from white at the top to
        ' color2 at the bottom at any size.
        Using brush As New LinearGradientBrush(pnlBack.ClientRectangle, color1, color2, LinearGradientMode.Vertical)
            e.Graphics.FillRectangle(brush, pnlBack.ClientRectangle)
        End Using

    End Sub
    #End Region
End Class
