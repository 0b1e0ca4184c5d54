' Toggles the always-on-top state of the foreground window. IsTopMost reads the current state and
' SetTopMost switches it to the opposite, so two runs on the same window bring it back to where it
' started. When there is no foreground window, it only reports ExecutedEventArgs(True).
Imports Ralletor.Runtime.InteropServices

''' <summary>
''' ウィンドウを常に手前に表示または解除するコマンド。
''' </summary>
Public Class WindowTopMost : Inherits CommandBase

    Shared ReadOnly commandImage As Bitmap = My.Resources.WindowTopMost

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "ウィンドウを常に手前に表示または解除"
        End Get
    End Property
    Public Overrides ReadOnly Property Description() As String
        Get
            Return String.Format("アクティブ ウィンドウを常に手前に表示または解除します。", vbCrLf)
        End Get
    End Property
    Public Overrides ReadOnly Property Category() As String
        Get
            Return "ウィンドウ,表示状態"
        End Get
    End Property
    Public Overrides ReadOnly Property SortIndex() As Integer
        Get
            Return 4
        End Get
    End Property
     
    Public Overrides ReadOnly Property Image(ByVal param As Generic.Dictionary(Of String, String)) As Image
        Get
            Return commandImage
        End Get
    End Property
    Public Overrides ReadOnly Property IconPackName(ByVal param As Generic.Dictionary(Of String, String)) As String
        Get
            Return WindowHelper.IconPackName
        End Get
    End Property
    Public Overrides ReadOnly Property IconIndex(ByVal param As Generic.Dictionary(Of String, String)) As Integer
        Get
            Return 19
        End Get
    End Property

    ' コマンドの実行で状態が変化するかどうか
    Public Overrides ReadOnly Property IsWindowExecuted(ByVal param As Generic.Dictionary(Of String, String)) As Boolean
        Get
            Return True
        End Get
    End Property

    ' 実行
    Public Overrides Sub Execute(ByVal param As Generic.Dictionary(Of String, String))
        Dim hwndFgWin As IntPtr = NativeMethodManaged.GetForegroundWindow
        ' With no foreground window, the command reports ExecutedEventArgs(True) and returns
        ' without changing any window.
        If hwndFgWin = IntPtr.Zero Then
            OnExecuted(New ExecutedEventArgs(True))
            Return
        End If

        ' The state read here decides the direction: a topmost window is released, and any other
        ' window is made topmost.
        If NativeMethodManaged.IsTopMost(hwndFgWin) = True Then
            NativeMethodManaged.SetTopMost(hwndFgWin, False)
        Else
            NativeMethodManaged.SetTopMost(hwndFgWin, True)
        End If

        ' Completion is reported with ExecutedEventArgs.Empty whichever way the state was
        ' switched.
        OnExecuted(ExecutedEventArgs.Empty)
    End Sub

End Class
