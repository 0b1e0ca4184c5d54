' A mouse-category command that sends one right click through NativeMethodManaged and ignores its
' parameter dictionary. Its name, description, image and icon index are fixed values, and the icon
' pack name comes from MouseHelper. Execute raises the completion event with the empty args once
' the click call returns.
Imports Ralletor.Runtime.InteropServices

Public Class MouseRightClick
    Inherits CommandBase

    Private Shared ReadOnly commandImage As Bitmap _
            = My.Resources.MouseRightClick

#Region "Interface"
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "右クリック"
        End Get
    End Property

    Public Overrides ReadOnly Property Description() As String
        Get
            Return "マウスで右クリックします。"
        End Get
    End Property


    Public Overrides ReadOnly Property Category() As String
        Get
            Return "マウス"
        End Get
    End Property

    Public Overrides ReadOnly Property SortIndex() As Integer
        Get
            ' This is its position among the mouse commands' SortIndex values; the wheel commands
            ' here use 4 to 7.
            Return 2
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
            Return 2
        End Get
    End Property

    Public Overrides Sub Execute(ByVal param As System.Collections.Generic.Dictionary(Of String, String))
        NativeMethodManaged.SendMouseRightClick()
        ' No parameter is read, so this success path is the only outcome.
        MyBase.OnExecuted(ExecutedEventArgs.Empty)
    End Sub

#End Region

End Class
