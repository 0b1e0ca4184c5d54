' Serializable setting that holds a plugin folder path and a list of plugin file names.
Imports System.Windows.Forms

<Serializable()> _
Public Class PluginSetting
    Public Property PluginFolder() As String
        Get
            Return _PluginFolder
        End Get
        Set(ByVal value As String)
            _PluginFolder = value
        End Set
    End Property
    Private _PluginFolder As String

    Public Property OutPluginFileName() As List(Of String)
        Get
            ' The list is created on first read, so the getter never returns Nothing, even after
            ' Nothing is assigned or restored.
            If _OutPluginFileName Is Nothing Then _OutPluginFileName = New List(Of String)()
            Return _OutPluginFileName
        End Get
        Set(ByVal value As List(Of String))
            _OutPluginFileName = value
        End Set
    End Property
    Private _OutPluginFileName As List(Of String)
End Class
