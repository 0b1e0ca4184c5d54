' Asks the windows the helper returns for the chosen monitors to close, by posting WM_CLOSE to
' each one. The screen choice comes from WindowAllSettingKey.Screen, written by
' WindowAllSettingControl, with the all-monitors label as the default.
Imports Ralletor.Runtime.InteropServices

Public Class WindowAllClose
    Inherits CommandBase

    Private Shared ReadOnly commandImage As Bitmap = My.Resources.WindowAllClose


    Public Overrides ReadOnly Property IconPackName(ByVal param As System.Collections.Generic.Dictionary(Of String, String)) As String
        Get
            Return WindowHelper.IconPackName
        End Get
    End Property

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "全てのウィンドウを閉じる"
        End Get
    End Property

    Public Overrides ReadOnly Property Description() As String
        Get
            Return "全てのウィンドウを閉じます。"
        End Get
    End Property

    Public Overrides ReadOnly Property Category() As String
        Get
            Return "ウィンドウ,表示状態"
        End Get
    End Property

    Public Overrides ReadOnly Property SortIndex() As Integer
        Get
            Return 12
        End Get
    End Property

    Public Overloads Overrides ReadOnly Property Image(ByVal param As System.Collections.Generic.Dictionary(Of String, String)) As System.Drawing.Image
        Get
            Return WindowAllClose.commandImage
        End Get
    End Property

    Public Overrides ReadOnly Property IconIndex(ByVal param As System.Collections.Generic.Dictionary(Of String, String)) As Integer
        Get
            Return 23
        End Get
    End Property

    Public Overrides ReadOnly Property UseParameterControl() As Boolean
        Get
            Return True
        End Get
    End Property

    Public Overrides Function CreateParameterControl() As CommandParameterControl
        Return New WindowAllSettingControl
    End Function

    Public Overrides ReadOnly Property IsWindowExecuted(ByVal param As System.Collections.Generic.Dictionary(Of String, String)) As Boolean
        Get
            Return True
        End Get
    End Property

    Public Overrides Sub Execute(ByVal param As System.Collections.Generic.Dictionary(Of String, String))
        Dim activeWnd As IntPtr = NativeMethod.GetForegroundWindow()
        ' sc stays Nothing when there is no foreground window and is handed to the helper that
        ' way. Unlike the minimize command, a missing active window does not end the run here.
        Dim sc As Screen = Nothing
        If activeWnd <> IntPtr.Zero Then
            sc = Screen.FromHandle(activeWnd)
        End If

        Dim targetScreen As String = String.Empty
        If param.ContainsKey(WindowAllSettingKey.Screen) Then
            targetScreen = param(WindowAllSettingKey.Screen)
        Else
            targetScreen = "全てのモニター"
        End If

        Dim list As List(Of IntPtr) = WindowHelper.GetTargetWindowsForCommandAll(targetScreen, sc)
        ' PostMessage queues the close request and returns without waiting, so each window handles
        ' WM_CLOSE later in its own way. This loop does not exclude the foreground window.
        For Each wnd As IntPtr In list
            NativeMethod.PostMessage(wnd, NativeMethod.WM_CLOSE, IntPtr.Zero, IntPtr.Zero)
        Next

        ' OnExecuted runs right after posting, before any window has necessarily closed.
        OnExecuted(ExecutedEventArgs.Empty)
    End Sub
End Class
