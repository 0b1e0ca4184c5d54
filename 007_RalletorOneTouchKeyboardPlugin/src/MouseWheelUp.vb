' A mouse-category command that turns the wheel one notch away from the user and ignores its
' parameter. Execute reads the modifier state once and sends the key data MouseHelper builds from
' it. It then sends a wheel delta of +120, followed by the closing key data built from the same
' state, so the wheel event falls between the two key batches. IsWindowExecuted returns True for
' every parameter.
Imports Ralletor.Runtime.InteropServices

Public Class MouseWheelUp
    Inherits CommandBase

    Private Shared ReadOnly commandImage As Bitmap _
            = My.Resources.MouseWheelUp

#Region "Interface"
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "ホイールを奥へ回転"
        End Get
    End Property

    Public Overrides ReadOnly Property Description() As String
        Get
            Return "マウスのホイールを奥へ回転します。"
        End Get
    End Property


    Public Overrides ReadOnly Property Category() As String
        Get
            Return "マウス"
        End Get
    End Property

    Public Overrides ReadOnly Property SortIndex() As Integer
        Get
            Return 4
        End Get
    End Property


    Public Overrides ReadOnly Property Image(ByVal param As System.Collections.Generic.Dictionary(Of String, String)) As Drawing.Image
        Get
            Return commandImage
        End Get
    End Property



    Public Overrides ReadOnly Property IconPackName(ByVal param As System.Collections.Generic.Dictionary(Of String, String)) As String
        Get
            Return MouseHelper.IconPackName
        End Get
    End Property

    Public Overrides ReadOnly Property IconIndex(ByVal param As System.Collections.Generic.Dictionary(Of String, String)) As Integer
        Get
            Return 5
        End Get
    End Property

    Public Overrides Sub Execute(ByVal param As System.Collections.Generic.Dictionary(Of String, String))

        ' Read once; this same value feeds both the opening and the closing batch.
        Dim modifiersKeyState As ModifiersKeyState = MouseHelper.GetModifiersKeyState()
        Dim keyDataList As New List(Of NativeMethodManaged.SendKeyData)()

        MouseHelper.AddSendKeyDataStart(keyDataList, modifiersKeyState)
        ' An empty batch is skipped, so SendKey never receives zero entries.
        If keyDataList.Count > 0 Then NativeMethodManaged.SendKey(keyDataList.ToArray())

        ' 120 is one standard wheel notch, and the positive sign turns away from the user;
        ' MouseWheelDown sends -120.
        NativeMethodManaged.SendMouseWheel(120)

        ' The list is reused, so it must be cleared, or the opening entries would be sent again.
        keyDataList.Clear()
        MouseHelper.AddSendKeyDataEnd(keyDataList, modifiersKeyState)
        If keyDataList.Count > 0 Then NativeMethodManaged.SendKey(keyDataList.ToArray())

        MyBase.OnExecuted(ExecutedEventArgs.Empty)

    End Sub

    Public Overrides ReadOnly Property IsWindowExecuted(ByVal param As System.Collections.Generic.Dictionary(Of String, String)) As Boolean
        Get
            Return True
        End Get
    End Property

#End Region

End Class
