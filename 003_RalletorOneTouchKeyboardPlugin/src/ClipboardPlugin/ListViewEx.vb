' Holds a double-buffered ListView that hides its horizontal scroll bar whenever it receives
' message 131, before letting the base class handle the message.
Namespace ClipboardPlugin
    Friend Class ListViewEx
        Inherits ListView

        Public Sub New()
            DoubleBuffered = True
        End Sub

        Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
            Select Case m.Msg
                Case 131
                    Runtime.InteropServices.NativeMethodManaged.HideScrollBar(Handle, Runtime.InteropServices.NativeMethod.SB.SB_HORZ)
            End Select
            MyBase.WndProc(m)
        End Sub
    End Class
End Namespace
