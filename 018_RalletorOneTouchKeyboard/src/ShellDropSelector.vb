' Holds shared menu-tag keys for shell drops and reports whether drops are supported; the class
' cannot be instantiated.
Imports System.Windows.Forms
Imports Ralletor.Windows.Forms
Public MustInherit Class ShellDropSelector
    Public Shared ReadOnly KeyAddBookmarkMenu As String = "KeyAddBookmarkMenu"
    Public Shared ReadOnly KeyToBookmarkMenuWithAdd As String = "KeyToBookmarkMenuWithAdd"

    Public Shared ReadOnly KeyOverride As String = "KeyOverride"

    Public Shared ReadOnly KeyParameterExecute As String = "KeyParameterExecute"

    Public Shared ReadOnly KeyShowEdit As String = "KeyShowEdit"

    Public Shared ReadOnly KeyAddButtonMenu As String = "KeyAddButtonMenu"

    Private Sub New()
    End Sub

    Private Shared isDropGeted As Boolean
    Private Shared _IsDrop As Boolean
    ''' <summary>
    ''' The plugin is looked up only once and the answer is cached in shared fields, so a plugin
    ''' loaded or removed later does not change the result for the rest of the process.
    ''' </summary>
    Public Shared Function IsDrop() As Boolean
        If isDropGeted Then
            Return _IsDrop
        End If
        isDropGeted = True
        _IsDrop = IsDropCore()
        Return _IsDrop
    End Function

    Private Shared Function IsDropCore() As Boolean
        Dim command As Plugin.CommandBase _
            = App.PluginManager.GetPluginCommand("Ralletor.OneTouchKeyboard.Plugin.FileNameStart")
        ' Support depends only on whether the plugin manager returns a command for that name.
        Return command IsNot Nothing
    End Function

End Class
