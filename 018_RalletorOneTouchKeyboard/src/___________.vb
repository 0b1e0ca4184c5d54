''' <summary>
''' Declares a public class with two public parameterless methods whose bodies are empty.
''' </summary>
Public Class _ソフトウェア使用許諾書に違反しています_

    Public Sub cw()
    End Sub

    Public Sub 今すぐやめない場合は法的処置をとらせていただきます()
    End Sub

End Class
