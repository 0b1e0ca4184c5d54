' Plugin command that brings every one-touch bar that is not already top-most above other windows,
' without leaving it pinned there. Execute walks App.Settings.OneTouchBarSettings and changes each
' bar's Z-order through SetWindowPos, then raises Executed. The other members return fixed display
' text, a shared bitmap and an icon pack entry, and ignore the param dictionary.
Imports Ralletor.OneTouchKeyboard.Plugin
Imports Ralletor.Runtime.InteropServices

Namespace Plugin
Public Class BringToFrontOneTouchBarCommand : Inherits CommandBase
    Private Shared ReadOnly commandImage As Bitmap = My.Resources.BringToFrontOneTouchBar

#Region "Command"
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "ワンタッチ バーを前面に表示する"
        End Get
    End Property

    Public Overrides ReadOnly Property Description() As String
        Get
            Return "ウィンドウの裏に隠れているワンタッチ バーを前面に表示します。"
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
            Return 34
        End Get
    End Property

    Public Overrides Sub Execute(ByVal param As System.Collections.Generic.Dictionary(Of String, String))
        For Each setting As OneTouchBarSetting In App.Settings.OneTouchBarSettings
            ' Bars with TopMost set already stay above other windows, so they are left alone.
            If setting.OneTouchBar.TopMost Then Continue For
            ' Setting HWND_TOPMOST and then at once HWND_NOTOPMOST leaves the window at the top of
            ' the non-topmost windows, so it comes to the front but does not stay pinned. NOMOVE,
            ' NOSIZE and NOACTIVATE keep position, size and focus unchanged, which is why the
            ' coordinates are zero.
            NativeMethod.SetWindowPos(setting.OneTouchBar.Handle, NativeMethod.HWND_TOPMOST, 0, 0, 0, 0, NativeMethod.SWP.NOMOVE Or NativeMethod.SWP.NOSIZE Or NativeMethod.SWP.NOACTIVATE)
            NativeMethod.SetWindowPos(setting.OneTouchBar.Handle, NativeMethod.HWND_NOTOPMOST, 0, 0, 0, 0, NativeMethod.SWP.NOMOVE Or NativeMethod.SWP.NOSIZE Or NativeMethod.SWP.NOACTIVATE)
        Next
        Me.OnExecuted(ExecutedEventArgs.Empty)
    End Sub
#End Region
End Class
End Namespace
