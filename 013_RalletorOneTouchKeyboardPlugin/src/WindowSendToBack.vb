' Sends the foreground window to the bottom of the Z-order and activates the next window below it
' that is not topmost. Execute walks WindowHelper.GetNextWindow from the active window and stops
' at the first usable window. The walk is limited to the active window's monitor unless the screen
' parameter is the all-monitors label. The parameter control is the shared
' WindowNextTargetSettingControl, relabeled here to describe picking the monitor of the window to
' activate.
Imports Ralletor.Runtime.InteropServices

Public Class WindowSendToBack
    Inherits CommandBase

    Private Shared ReadOnly commandImage As Bitmap = My.Resources.WindowSendToBack

    Public Overrides ReadOnly Property IconPackName(ByVal param As System.Collections.Generic.Dictionary(Of String, String)) As String
        Get
            Return WindowHelper.IconPackName
        End Get
    End Property

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "ウィンドウを一番後ろへ移動"
        End Get
    End Property

    Public Overrides ReadOnly Property Description() As String
        Get
            Return String.Format("{1}{0}{2}", _
                                 vbCrLf, _
                                 "ウィンドウを一番後ろへ移動します。", _
                                 "連続して実行すると全てのウィンドウを切り替えられます。")
        End Get
    End Property

    Public Overrides ReadOnly Property Category() As String
        Get
            Return "ウィンドウ,切り替え"
        End Get
    End Property

    Public Overrides ReadOnly Property SortIndex() As Integer
        Get
            Return 3
        End Get
    End Property

    Public Overloads Overrides ReadOnly Property Image(ByVal param As System.Collections.Generic.Dictionary(Of String, String)) As System.Drawing.Image
        Get
            Return WindowSendToBack.commandImage
        End Get
    End Property

    Public Overrides ReadOnly Property IconIndex(ByVal param As System.Collections.Generic.Dictionary(Of String, String)) As Integer
        Get
            Return 31
        End Get
    End Property

    Public Overrides ReadOnly Property UseParameterControl() As Boolean
        Get
            Return True
        End Get
    End Property

    Public Overrides Function CreateParameterControl() As CommandParameterControl
        Dim ctrl As New WindowNextTargetSettingControl

        ctrl.LabelName = "モニターの指定 (&M):"
        ctrl.LabelSubName = "ウィンドウを移動した後に、アクティブにするウィンドウがある" & vbCrLf & _
                            "モニターを指定します。"

        Return ctrl
    End Function

    Public Overrides ReadOnly Property IsWindowExecuted(ByVal param As System.Collections.Generic.Dictionary(Of String, String)) As Boolean
        Get
            Return True
        End Get
    End Property

    Public Overrides Sub Execute(ByVal param As System.Collections.Generic.Dictionary(Of String, String))
        Dim activeWnd As IntPtr = NativeMethodManaged.GetForegroundWindow()

        ' With no foreground window there is nothing to send back, so OnExecuted gets
        ' ExecutedEventArgs(True) at once.
        If activeWnd = IntPtr.Zero Then
            OnExecuted(New ExecutedEventArgs(True))
            Return
        End If

        Dim sc As Screen = Screen.FromHandle(activeWnd)
        Dim targetScreen As String = String.Empty
        If param.ContainsKey(WindowNextTargetSettingKey.Screen) Then
            targetScreen = param(WindowNextTargetSettingKey.Screen)
        Else
            targetScreen = "全てのモニター"
        End If

        Dim wnd As IntPtr = activeWnd
        Dim index As Integer = 0
        ' Each pass steps one window further. index runs 0 through 20, so at most 21 windows are
        ' examined.
        Do
            If targetScreen = "全てのモニター" Then
                wnd = WindowHelper.GetNextWindow(wnd)
            Else
                wnd = WindowHelper.GetNextWindow(wnd, sc)
            End If
            ' Running out of windows ends the command with the True flag and leaves the active
            ' window where it was.
            If wnd = IntPtr.Zero Then
                OnExecuted(New ExecutedEventArgs(True))
                Return
            End If

            ' Topmost windows are passed over; the first non-topmost one becomes the target.
            If NativeMethodManaged.IsTopMost(wnd) = False Then
                ' ウィンドウがトップでなければ(トップにある場合は下には送れない)
                ' アクティブウィンドウを最下へ
                If NativeMethodManaged.IsTopMost(activeWnd) = False Then
                    ' HWND_BOTTOM sends the active window below all others. A topmost active
                    ' window is left in place, but the target is still activated.
                    NativeMethod.SetWindowPos(activeWnd, NativeMethod.HWND_BOTTOM, 0, 0, 0, 0, _
                                              NativeMethod.SWP.SWP_NOMOVE Or NativeMethod.SWP.SWP_NOSIZE)
                End If

                ' A minimized target is restored before activation. Either way OnExecuted is
                ' called and the sub exits, so the fallback below is not reached.
                If NativeMethodManaged.IsMinimized(wnd) Then
                    NativeMethod.ShowWindow(wnd, NativeMethod.SW.SW_RESTORE)
                    NativeMethodManaged.SetForegroundWindow(wnd)
                    OnExecuted(ExecutedEventArgs.Empty)
                Else
                    NativeMethodManaged.SetForegroundWindow(wnd)
                    OnExecuted(ExecutedEventArgs.Empty)
                End If

                Exit Sub
            End If

            index += 1
        Loop While index <= 20

        ' Reached only when all 21 steps found topmost windows. Nothing is moved, and OnExecuted
        ' gets Empty.
        OnExecuted(ExecutedEventArgs.Empty)
    End Sub
End Class
