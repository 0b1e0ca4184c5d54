' Plugin command that hides the one-touch keyboard window. Execute takes the KeyboardForm returned
' by GetInstance, hides it only when it is visible, and raises Executed in either case. The
' remaining members return fixed text, a shared image and an icon entry, and ignore param.
Imports Ralletor.OneTouchKeyboard.Plugin

Namespace Plugin
Public Class CloseCommand : Inherits CommandBase
    Private Shared ReadOnly commandImage As Bitmap = My.Resources.CloseOneTouch

#Region "Command"
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "ワンタッチ キーボード画面を閉じる"
        End Get
    End Property

    Public Overrides ReadOnly Property Description() As String
        Get
            Return "ワンタッチ キーボード画面を閉じます。"
        End Get
    End Property

    Public Overrides ReadOnly Property Category() As String
        Get
            Return "ワンタッチ キーボード"
        End Get
    End Property

    Public Overrides ReadOnly Property Image(ByVal param As System.Collections.Generic.Dictionary(Of String, String)) As System.Drawing.Image
        Get
            Return commandImage
        End Get
    End Property

    Public Overrides ReadOnly Property IconPackName(ByVal param As Collections.Generic.Dictionary(Of String, String)) As String
        Get
            Return "OneTouchKeyboardIconPack.dll"
        End Get
    End Property

    Public Overrides ReadOnly Property IconIndex(ByVal param As Collections.Generic.Dictionary(Of String, String)) As Integer
        Get
            Return 1
        End Get
    End Property

    Public Overrides Sub Execute(ByVal param As System.Collections.Generic.Dictionary(Of String, String))
        Dim form As KeyboardForm = KeyboardForm.GetInstance()
        ' When the form is already hidden, Execute changes nothing but still reports completion.
        If form.Visible Then
            form.Hide()
        End If

        Me.OnExecuted(ExecutedEventArgs.Empty)
    End Sub
#End Region
End Class
End Namespace
