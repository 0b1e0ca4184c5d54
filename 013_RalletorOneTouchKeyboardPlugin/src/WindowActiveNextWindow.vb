' Activates the window that WindowHelper.GetNextWindow returns for the current foreground window.
' The search can cover all monitors, or only the monitor that holds the foreground window. The
' choice is read from the parameter dictionary under WindowNextTargetSettingKey.Screen, which is
' edited through the control built in CreateParameterControl. A missing key behaves like the
' "全てのモニター" value. Every path through Execute calls OnExecuted once: with ExecutedEventArgs(True)
' when there is no foreground window or no next window, and with ExecutedEventArgs.Empty after
' activation.
Imports Ralletor.Runtime.InteropServices

''' <summary>
''' 裏にあるウィンドウをアクティブにします。
''' </summary>
Public Class WindowActiveNextWindow
    Inherits CommandBase

    ''' <summary>
    ''' Loaded once for the type and returned by Image whatever param holds, so every instance
    ''' shares one bitmap.
    ''' </summary>
    Private Shared ReadOnly commandImage As Bitmap = My.Resources.WindowActiveNextWindow

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "次のウィンドウをアクティブ"
        End Get
    End Property
    Public Overrides ReadOnly Property Description() As String
        Get
            Return "後ろにあるウィンドウをアクティブにします。"
        End Get
    End Property
    Public Overrides ReadOnly Property Category() As String
        Get
            Return "ウィンドウ,切り替え"
        End Get
    End Property
    Public Overrides ReadOnly Property SortIndex() As Integer
        Get
            Return 2
        End Get
    End Property
    Default Public Overrides ReadOnly Property Image(ByVal param As System.Collections.Generic.Dictionary(Of String, String)) As System.Drawing.Image
        Get
            Return commandImage
        End Get
    End Property
    Public Overrides ReadOnly Property IconPackName(ByVal param As System.Collections.Generic.Dictionary(Of String, String)) As String
        Get
            Return WindowHelper.IconPackName
        End Get
    End Property
    Public Overrides ReadOnly Property IconIndex(ByVal param As System.Collections.Generic.Dictionary(Of String, String)) As Integer
        Get
            ' Position within the icon pack named by WindowHelper.IconPackName; the param argument
            ' does not affect it.
            Return 24
        End Get
    End Property
    Public Overrides ReadOnly Property UseParameterControl() As Boolean
        Get
            Return True
        End Get
    End Property
    ''' <summary>
    ''' The "&amp;M" in the label makes M the access key of the control, and the sub-label explains
    ''' that the chosen monitor limits the search.
    ''' </summary>
    Public Overrides Function CreateParameterControl() As CommandParameterControl
        Dim cpc As New WindowNextTargetSettingControl
        cpc.LabelName = "次のウィンドウがあるモニター (&M):"
        cpc.LabelSubName = "指定したモニターの中にある" & ControlChars.NewLine & "次のウィンドウをアクティブにします。"
        Return cpc
    End Function
    ''' <summary>
    ''' Returns True for every param.
    ''' </summary>
    Public Overrides ReadOnly Property IsWindowExecuted(ByVal param As System.Collections.Generic.Dictionary(Of String, String)) As Boolean
        Get
            Return True
        End Get
    End Property
    Public Overrides Sub Execute(ByVal param As System.Collections.Generic.Dictionary(Of String, String))
        ''アクティブ ウィンドウの取得
        Dim handle As IntPtr = NativeMethod.GetForegroundWindow()
        ' Without a foreground window there is nothing to search from, so the command ends early
        ' and passes ExecutedEventArgs(True) rather than Empty.
        If handle = IntPtr.Zero Then
            OnExecuted(New ExecutedEventArgs(True))
            Return
        End If

        ''次のウィンドウがあるモニターの指定値の取得
        Dim screenNext As String = String.Empty
        ''設定があれば
        If param.ContainsKey(WindowNextTargetSettingKey.Screen) Then
            ' This stored value is compared with the exact text "全てのモニター" below; any other value
            ' leads to the monitor-restricted search.
            screenNext = param(WindowNextTargetSettingKey.Screen)
        Else
            ''なければ
            screenNext = "全てのモニター"
        End If

        ''次のウィンドウの検出
        Dim nextHandle As IntPtr = IntPtr.Zero
        If screenNext = "全てのモニター" Then
            nextHandle = WindowHelper.GetNextWindow(handle)
        Else
            ' Screen.FromHandle picks the monitor that holds the largest part of the foreground
            ' window, so the next window is searched for on that monitor.
            Dim screen As Screen = Screen.FromHandle(handle)
            nextHandle = WindowHelper.GetNextWindow(handle, screen)
        End If
        ' No candidate was found, so nothing is activated and the result matches the early exit
        ' above.
        If nextHandle = IntPtr.Zero Then
            OnExecuted(New ExecutedEventArgs(True))
            Return
        End If

        ''アクティブにするウィンドウの決定
        If NativeMethodManaged.IsMinimized(nextHandle) Then
            ''最小化ならば最小化を解除してからアクティブ化
            NativeMethod.ShowWindow(nextHandle, NativeMethod.SW.RESTORE)
            ' Runs only after the SW.RESTORE call, so a minimised window is brought back to its
            ' normal size before it is given the foreground.
            NativeMethodManaged.SetForegroundWindow(nextHandle)
        Else
            ''そうでなければアクティブ化
            NativeMethodManaged.SetForegroundWindow(nextHandle)
        End If

        ' Reached only after SetForegroundWindow has been called on one of the two branches.
        OnExecuted(ExecutedEventArgs.Empty)
    End Sub
End Class
