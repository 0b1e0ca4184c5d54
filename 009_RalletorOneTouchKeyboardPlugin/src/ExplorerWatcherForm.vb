' Watches Explorer windows through shell hook messages sent to this form, and raises PathChanged
' with the folder a window shows. RegisterExplorerWatch seeds the table of known Explorer windows
' and then registers the hook. WndProc updates that table as windows are created, redrawn and
' destroyed. Depending on PathChange and EndOnly, the event is posted when a folder is read or
' when a known window closes.
Imports Ralletor.Runtime.InteropServices

Friend Class ExplorerWatcherForm

    Public Event PathChanged As EventHandler(Of PathChangedEventArgs)

    ''' <summary>
    ''' Zero means not registered; otherwise it is the message id that shell hook notifications
    ''' arrive with.
    ''' </summary>
    Private shellHookMessage As Integer

    ''' <summary>
    ''' Known Explorer windows mapped to the last folder read from each; an item with an empty path
    ''' means the window is known but no folder has been read yet.
    ''' </summary>
    Private explorerHandles As Dictionary(Of IntPtr, ExplorerHistoryItem)
    ''' <summary>
    ''' Recently created windows with their creation time, so that redraws shortly after creation
    ''' can still pick them up as Explorer windows.
    ''' </summary>
    Private createdHandles As Dictionary(Of IntPtr, DateTime)

    Protected Sub OnPathChanged(ByVal e As PathChangedEventArgs)
        RaiseEvent PathChanged(Me, e)
    End Sub

    Private _EndOnly As Boolean
    Public Property EndOnly() As Boolean
        Get
            Return _EndOnly
        End Get
        Set(ByVal value As Boolean)
            _EndOnly = value
        End Set
    End Property
    Private _PathChange As Boolean
    Public Property PathChange() As Boolean
        Get
            Return _PathChange
        End Get
        Set(ByVal value As Boolean)
            _PathChange = value
        End Set
    End Property

    Public Sub RegisterExplorerWatch()
        ' A second call while registered does nothing, so the tables are not rebuilt.
        If shellHookMessage <> 0 Then Return

        createdHandles = New Dictionary(Of IntPtr, DateTime)
        explorerHandles = ExplorerResidentHelper.CreateExplorerHandles()
        shellHookMessage = Convert.ToInt32(NativeMethod.RegisterWindowMessage(NativeMethod.RegisterShellHookString))
        If NativeMethod.RegisterShellHookWindow(Me.Handle) = 0 Then
        End If
    End Sub
    Public Sub UnregisterExplorerWatch()
        If shellHookMessage = 0 Then Return

        shellHookMessage = 0
        If NativeMethod.DeregisterShellHookWindow(Me.Handle) = 0 Then
        End If
    End Sub

    Public Function IsExplorerHandle(ByVal h As IntPtr) As Boolean
        ' Nothing is watched (and the dictionary never made) while both watch modes are off.
        Return explorerHandles IsNot Nothing AndAlso explorerHandles.ContainsKey(h)
    End Function
    Private Function CreatePathChangedEventArgs(ByVal handle As IntPtr) As PathChangedEventArgs
        Dim o As ExplorerHistoryItem = explorerHandles(handle)
        ' Placeholder items added on redraw have an empty path and yield no event.
        If o.Path = String.Empty Then
            Return Nothing
        End If

        Return New PathChangedEventArgs(o)
    End Function

    Private Function GetPathName(ByVal path As String) As String
        ' The shell's name of the folder: column 0 of the details of the folder's own item.
        Dim folder As Object = CreateObject("Shell.Application").NameSpace(path)
        If folder Is Nothing Then Return String.Empty
        Return folder.GetDetailsOf(folder.Items.Item(), 0)
    End Function

    Protected Overrides Sub WndProc(ByRef m As Message)
        If m.Msg = shellHookMessage Then

            Dim e As PathChangedEventArgs = Nothing

            Dim code As NativeMethod.ShellEvents = CType(m.WParam.ToInt32(), NativeMethod.ShellEvents)
            Select Case code
                Case NativeMethod.ShellEvents.HSHELL_WINDOWCREATED
                    ' 登録
                    If Not createdHandles.ContainsKey(m.LParam) Then
                        createdHandles.Add(m.LParam, DateTime.Now)
                    End If

                    Dim path As String = ExplorerResidentHelper.GetCurrentFolder(m.LParam)
                    If path <> String.Empty Then
                        ' The indexer adds or replaces, so an entry for a handle seen earlier is
                        ' overwritten.
                        explorerHandles(m.LParam) = ExplorerResidentHelper.CreateExplorerHistoryItem(path, m.LParam)
                        If PathChange Then
                            e = CreatePathChangedEventArgs(m.LParam)
                        End If
                    End If
                Case NativeMethod.ShellEvents.HSHELL_WINDOWDESTROYED
                    If explorerHandles.ContainsKey(m.LParam) Then
                        If EndOnly Then
                            e = CreatePathChangedEventArgs(m.LParam)
                        End If
                        ' The item is read for the event before removal; afterwards the handle
                        ' stays unknown until a create or redraw adds it again.
                        explorerHandles.Remove(m.LParam)
                    End If
                Case NativeMethod.ShellEvents.HSHELL_REDRAW
                    If createdHandles.ContainsKey(m.LParam) Then
                        ' Within the creation period, a redraw of a window that turns out to be
                        ' Explorer adds a placeholder, so the path check below can fill it in.
                        If ExplorerResidentHelper.IsExplorerHandle(m.LParam) AndAlso Not explorerHandles.ContainsKey(m.LParam) Then
                            explorerHandles.Add(m.LParam, New ExplorerHistoryItem(String.Empty))
                        End If
                        ' Entries expire on the first redraw after five seconds: for a window
                        ' created at 0 s, a redraw at 3 s keeps the entry and one at 6 s removes
                        ' it.
                        If (DateTime.Now - createdHandles(m.LParam)).TotalSeconds > 5 Then
                            createdHandles.Remove(m.LParam)
                        End If
                    End If

                    If explorerHandles.ContainsKey(m.LParam) Then
                        Dim path As String = ExplorerResidentHelper.GetCurrentFolder(m.LParam)
                        If path <> String.Empty Then
                            explorerHandles(m.LParam) = ExplorerResidentHelper.CreateExplorerHistoryItem(path, m.LParam)
                            If PathChange Then
                                e = CreatePathChangedEventArgs(m.LParam)
                            End If
                        End If
                    End If
            End Select

            If e IsNot Nothing Then
                ' Dispatcher操作にしておかないと遅延する
                Me.BeginInvoke(New Action(Of PathChangedEventArgs)(AddressOf OnPathChanged), e)
            End If

        End If

        MyBase.WndProc(m)
    End Sub
End Class
