' Activates the window stored second in WindowResident.Instance.MarkWindowList. The markNo value
' of 2 is shown by Name, Description and IconIndex, and Execute reads list index markNo - 1 = 1.
' Name adds the window title only while that slot holds a handle that IsWindow still accepts.
' Execute ends with ExecutedEventArgs(True) when the list is too short or the handle is stale.
' Otherwise it restores the window if minimised, brings it to the foreground and reports
' ExecutedEventArgs.Empty.
Imports Ralletor.Runtime.InteropServices

''' <summary>
''' マークした2番目のウィンドウをアクティブにします。
''' </summary>
Public Class WindowMarkActive2
    Inherits CommandBase

    ''' <summary>
    ''' 1-based mark position: the list index is 1, and the icon index is 33 + 2 = 35.
    ''' </summary>
    Private Shared ReadOnly markNo As Integer = 2
    Private Shared ReadOnly commandImage As Bitmap = My.Resources.WindowMarkActive2

    Public Overrides ReadOnly Property Name() As String
        Get
            ''マークしたウィンドウのリストを取得
            Dim maps As List(Of IntPtr) = WindowResident.Instance.MarkWindowList
            ' OrElse stops at the first true test, so maps(1) is read only when the list holds at
            ' least two entries; with one entry the name is "マーク 2 をアクティブ".
            If maps Is Nothing OrElse maps.Count < markNo OrElse NativeMethod.IsWindow(maps(markNo - 1)) = 0 Then
                Return String.Format("マーク {0} をアクティブ", markNo.ToString)
            Else
                Return String.Format("マーク {0} をアクティブ ({1})", markNo.ToString, NativeMethodManaged.GetWindowText(maps(markNo - 1)))
            End If
        End Get
    End Property
    Public Overrides ReadOnly Property Description() As String
        Get
            Return String.Format("ウィンドウをマーク コマンドでマークした{0}{1} 番目のウィンドウをアクティブにします。", ControlChars.NewLine, markNo.ToString)
        End Get
    End Property
    Public Overrides ReadOnly Property Category() As String
        Get
            Return "ウィンドウ,切り替え"
        End Get
    End Property
    Public Overrides ReadOnly Property SortIndex() As Integer
        Get
            ' This value is shared with the other mark-activation commands.
            Return 6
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
            Return 33 + markNo
        End Get
    End Property
    Public Overrides Sub Execute(ByVal param As System.Collections.Generic.Dictionary(Of String, String))
        Dim handle As IntPtr

        ''マークしたウィンドウのリストを取得
        Dim wr As WindowResident = WindowResident.Instance
        ' A list with fewer than two entries has no second slot, for example when only one window
        ' has been marked, so the command stops before indexing.
        If wr.MarkWindowList.Count < markNo Then
            ''リストの数がコマンドの番号より少なければ
            OnExecuted(New ExecutedEventArgs(True))
            Return
        Else
            ''ウィンドウのハンドルを取得
            handle = wr.MarkWindowList(markNo - 1)

            ' A stored handle can outlive its window; IsWindow returning 0 means the mark points
            ' at a window that no longer exists.
            If NativeMethod.IsWindow(handle) = 0 Then
                ''ウィンドウがなければ中止
                OnExecuted(New ExecutedEventArgs(True))
                Return
            End If
        End If

        ''アクティブにするウィンドウの決定
        If NativeMethodManaged.IsMinimized(handle) Then
            ''最小化ならば最小化を解除してからアクティブ化
            NativeMethod.ShowWindow(handle, NativeMethod.SW.RESTORE)
            ' Follows the SW.RESTORE call, so a minimised window is restored before it is
            ' activated.
            NativeMethodManaged.SetForegroundWindow(handle)
        Else
            ''そうでなければアクティブ化
            NativeMethodManaged.SetForegroundWindow(handle)
        End If

        ' Success is reported only on this path.
        OnExecuted(ExecutedEventArgs.Empty)
    End Sub
End Class
