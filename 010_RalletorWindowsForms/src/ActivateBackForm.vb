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

    ''' <summary>
    ''' The location lies above and left of every screen, so the form is never seen.
    ''' </summary>
    Shared Sub New()
        For Each s As Screen In Screen.AllScreens
            allScreenBounds = Rectangle.Union(allScreenBounds, s.Bounds)
        Next
        constLocation = New Point(allScreenBounds.Left - 100, allScreenBounds.Top - 100)
    End Sub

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
