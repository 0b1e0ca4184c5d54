' Restores the foreground window to its normal size. It reads the bounds a plain restore would
' give and compares them with the bounds that the minimize and maximize commands stored in the
' window's WindowInfo. Based on that comparison, it either applies the stored rectangle or leaves
' the restore to SW_RESTORE.
Imports Ralletor.Runtime
Imports Ralletor.Runtime.InteropServices

''' <summary>
''' ウィンドウを元のサイズに戻すコマンド
''' </summary>
Public Class WindowNomal : Inherits CommandBase

    Shared ReadOnly commandImage As Bitmap = My.Resources.WindowNomal

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "ウィンドウを元のサイズに戻す"
        End Get
    End Property
    Public Overrides ReadOnly Property Description() As String
        Get
            Return "アクティブ ウィンドウを元のサイズに戻します。"
        End Get
    End Property
    Public Overrides ReadOnly Property Category() As String
        Get
            Return "ウィンドウ,表示状態"
        End Get
    End Property
    Public Overrides ReadOnly Property SortIndex() As Integer
        Get
            Return 0
        End Get
    End Property
     
    Public Overrides ReadOnly Property Image(ByVal param As Generic.Dictionary(Of String, String)) As System.Drawing.Image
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
            Return 16
        End Get
    End Property

    ' コマンドの実行で状態が変化するかどうか
    Public Overrides ReadOnly Property IsWindowExecuted(ByVal param As System.Collections.Generic.Dictionary(Of String, String)) As Boolean
        Get
            Return True
        End Get
    End Property

    ' 実行
    Public Overrides Sub Execute(ByVal param As Generic.Dictionary(Of String, String))
        Dim hwndFgWin As IntPtr = NativeMethodManaged.GetForegroundWindow
        ' With no foreground window, the command reports ExecutedEventArgs(True) and returns.
        If hwndFgWin = IntPtr.Zero Then
            OnExecuted(New ExecutedEventArgs(True))
            Return
        End If

        ' These bounds are the comparison base for IsModifiedBounds; they are read before any
        ' state change is made.
        Dim bounds As Rectangle = WindowHelper.GetBoundsShowWindowRestore(hwndFgWin)
        Dim winfo As WindowInfo = WindowResident.Instance.GetWindowInfoInstance(hwndFgWin)
        ' The stored rectangle is used only when both checks pass. If no bounds were ever stored,
        ' or IsModifiedBounds reports no difference, the window takes the plain restore path.
        If winfo.ContainsBounds() = True AndAlso winfo.IsModifiedBounds(bounds) = True Then
            ' 保存しておいた座標でウィンドウサイズを復元する
            NativeMethodManaged.ShowWindowRestoreBounds(hwndFgWin, winfo.Bounds)
        Else
            ' 最小化・最大化によるいわゆる"元に戻す"が可能な場合はそれに任せる
            NativeMethod.ShowWindow(hwndFgWin, NativeMethod.SW.SW_RESTORE)
        End If


        ' Both branches end here and report ExecutedEventArgs.Empty.
        OnExecuted(ExecutedEventArgs.Empty)
    End Sub

End Class
