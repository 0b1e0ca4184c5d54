' Creates two hidden ActivateBackForm windows placed above and left of all screens, shows both and
' gives one of them the foreground. Dispose waits 300 ms and then closes them.
Imports Ralletor.Runtime.InteropServices

Public Class ActivateBlock
    Implements IDisposable

#Region "フィールド"
    Private fore As ActivateBackForm
    Private back As ActivateBackForm
#End Region

#Region "コンストラクタ"
    Public Sub New()
        Me.New(True)
    End Sub

    Public Sub New(ByVal activate As Boolean)
        ' NOTE : 作成時点から、フォーカスを得る
        fore = New ActivateBackForm
        back = New ActivateBackForm
        fore.Show()
        back.Show()
        NativeMethodManaged.SetForegroundWindow(fore.Handle)
    End Sub
#End Region

    Public Sub Dispose() Implements IDisposable.Dispose
        ' ----------------------------------------------------
        ' ウィンドウの状態を戻す
        ' ----------------------------------------------------
        System.Threading.Thread.Sleep(300)
        ' NOTE : クローズの瞬間にウィンドウが非表示になるはず
        back.Close()
        ' back is closed before fore, so the window that holds the foreground is closed last.
        fore.Close()

    End Sub

End Class
