' ListView with double buffering that hides its horizontal scroll bar whenever it receives message
' 131, before default handling runs.
Imports Ralletor.Runtime.InteropServices

Namespace ExplorerPlugin
Class ListViewEx
    Inherits ListView

    Sub New()
        Me.DoubleBuffered = True
    End Sub

    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        If m.Msg = 131 Then
            NativeMethodManaged.HideScrollBar(Me.Handle, NativeMethod.SB.SB_HORZ)
        End If
        MyBase.WndProc(m)
    End Sub

End Class
End Namespace
