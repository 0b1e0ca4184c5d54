Partial Friend Class ActivateBackForm
    Inherits Form

#Region "コンストラクタ"
    Public Sub New()
        MyBase.New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()
        ' InitializeComponent() 呼び出しの後で初期化を追加します。

    End Sub
#End Region

#Region "フォームを表示する"
    Private Shared allScreenBounds As Rectangle
    Private Shared constLocation As Point

    Public Shadows Sub Show()
        ' Hides Form.Show: the shared location is applied before MyBase.Show, so the form appears
        ' at that point.
        Location = ActivateBackForm.constLocation
        MyBase.Show()
    End Sub
#End Region

#Region "フォームを非表示にする"
#End Region

End Class
