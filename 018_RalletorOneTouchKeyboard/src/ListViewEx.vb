' A double-buffered ListView that hides its horizontal scroll bar whenever Windows recalculates
' its non-client area.
Imports Ralletor.Runtime.InteropServices

''' <summary>スクロールバーを常に非表示にするようにした ListView。</summary>
Public Class ListViewEx
    Inherits System.Windows.Forms.ListView

    Public Sub New()
        'ちらつき軽減
        Me.DoubleBuffered = True
    End Sub

    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        Const WM_NCCALCSIZE As Integer = &H83
        ' This check runs on every frame recalculation, so the bar is hidden again each time.
        If m.Msg = WM_NCCALCSIZE Then
            '水平 スクロールバーを非表示 にする
            NativeMethodManaged.HideScrollBar(Me.Handle, NativeMethod.SB.SB_HORZ)
        End If

        MyBase.WndProc(m)
    End Sub
End Class
