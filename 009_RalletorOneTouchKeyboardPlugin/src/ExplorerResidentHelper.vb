' Reads open Explorer windows through the late-bound Shell.Application COM object, which the
' private constructor creates when the shared instance field initializes the class. Each query
' walks Shell.Windows, keeps only windows whose Document type name contains ShellFolder, and
' compares or collects their hWnd values. Every COM object obtained along the way is released in a
' Finally block. Exceptions are swallowed per window, so one failing window does not stop the
' scan, and a failure outside the loop just returns what was found so far.
' CreateExplorerHistoryItem turns a path and a window handle into a history entry.
Imports System.IO
Imports System.Runtime.CompilerServices
Imports System.Runtime.InteropServices
Imports Ralletor.Runtime.InteropServices

Public NotInheritable Class ExplorerResidentHelper
    ''' <summary>
    ''' Initializing this field runs the private constructor, which is the only place objShell is
    ''' assigned.
    ''' </summary>
    Private Shared instance As New ExplorerResidentHelper

    Private Shared typeShell As Type
    Private Shared objShell As Object

    Private Sub New()
        ' CreateObject is late bound, so every member call on objShell and its results resolves at
        ' run time. A missing member surfaces as an exception, which the scans catch.
        objShell = CreateObject("Shell.Application")
    End Sub

    ''' <summary>
    ''' A real directory takes its title from the last path segment, or from the whole root for a
    ''' drive. For C:\, GetDirectoryName yields Nothing, which the VB = operator treats as equal to
    ''' String.Empty, so the title is C:\; for C:\Work\Docs the title is Docs. Anything else uses
    ''' the window caption as the full text, titled by its last backslash segment, so A\B gives B.
    ''' The fullPath argument is passed on unchanged.
    ''' </summary>
    Friend Shared Function CreateExplorerHistoryItem(ByVal fullPath As String, ByVal handle As IntPtr) As ExplorerHistoryItem
        Dim title As String = String.Empty
        Dim full As String = String.Empty
        If System.IO.Directory.Exists(fullPath) Then
            If System.IO.Path.GetDirectoryName(fullPath) = String.Empty Then
                title = Path.GetPathRoot(fullPath)
            Else
                title = Path.GetFileName(fullPath)
            End If
            full = fullPath
        Else
            full = NativeMethodManaged.GetWindowText(handle)
            Dim dirs() As String = full.Split("\"c)
            title = dirs(dirs.Length - 1)
        End If

        Dim item As ExplorerHistoryItem = New ExplorerHistoryItem(fullPath, title, full)

        Return item
    End Function

    ''' <summary>
    ''' ハンドルがシェルのものか調べます
    ''' </summary>
    ''' <param name="handle">調べるハンドル</param>
    ''' <returns>ハンドルがエクスプローラーのものならTrue、それ以外のウィンドウならFalseを返す</returns>
    ''' <remarks>エクスプローラーのオプションでフォルダーを個別プロセスで開くオプションを有効にしていると
    ''' 結果が正しいと保証できない</remarks>
    Public Shared Function IsExplorerHandle(ByVal handle As IntPtr) As Boolean
        ' Returns True only when the handle equals the hWnd of a shell folder window. Any COM
        ' error counts as no match.
        Dim objShellWindows As Object = Nothing

        Dim count As Integer = 0
        Try
            objShellWindows = objShell.Windows
            count = objShellWindows.Count
            ' Shell.Windows indexes from zero, so the one-based counter is shifted down by one.
            For i As Integer = 1 To count
                Dim objWindow As Object = Nothing
                Dim objDocument As Object = Nothing

                Try
                    objWindow = objShellWindows(i - 1)
                    objDocument = objWindow.Document
                    Dim docTypeName As String = TypeName(objDocument)

                    If docTypeName.IndexOf("ShellFolder") >= 0 Then
                        Dim h As IntPtr = New IntPtr(CLng(objWindow.hWnd))
                        ' Returning here still runs the Finally blocks, so the matched window, its
                        ' document and the collection are all released.
                        If h = handle Then
                            Return True
                        End If
                    End If
                Catch ex As Exception
                Finally
                    ' These release even when the lookup threw, so each pass drops its window and
                    ' document references.
                    If (Not objDocument Is Nothing AndAlso Marshal.IsComObject(objDocument)) Then Marshal.ReleaseComObject(objDocument)
                    If (Not objWindow Is Nothing AndAlso Marshal.IsComObject(objWindow)) Then Marshal.ReleaseComObject(objWindow)
                End Try
            Next i
        Catch ex As Exception
        Finally
            If (Not objShellWindows Is Nothing AndAlso Marshal.IsComObject(objShellWindows)) Then Marshal.ReleaseComObject(objShellWindows)
        End Try

        Return False
    End Function

    ''' <summary>
    ''' エクスプローラーのハンドルとパスを持ったハンドルを作成します
    ''' </summary>
    ''' <remarks>エクスプローラーのオプションでフォルダーを個別プロセスで開くオプションを有効にしていると
    ''' 結果が正しいと保証できない</remarks>
    Friend Shared Function CreateExplorerHandles() As Dictionary(Of IntPtr, ExplorerHistoryItem)
        ' Maps the hWnd of each shell folder window to a history item built from its current path.
        Dim d As New Dictionary(Of IntPtr, ExplorerHistoryItem)

        Dim objShellWindows As Object = Nothing

        Dim count As Integer = 0
        Try
            objShellWindows = objShell.Windows
            count = objShellWindows.Count
            For i As Integer = 1 To count
                Dim objWindow As Object = Nothing
                Dim objDocument As Object = Nothing

                Try
                    objWindow = objShellWindows(i - 1)
                    objDocument = objWindow.Document
                    Dim docTypeName As String = TypeName(objDocument)

                    If docTypeName.IndexOf("ShellFolder") >= 0 Then
                        Dim objFolder As Object = Nothing
                        Dim objFolderItems As Object = Nothing
                        Dim objFolderItem As Object = Nothing

                        Try
                            Dim handle As IntPtr = New IntPtr(CLng(objWindow.hWnd))

                            objFolder = objDocument.Folder
                            objFolderItems = objFolder.Items
                            objFolderItem = objFolderItems.Item
                            Dim fullPath As String = CType(objFolderItem.Path, String)

                            ' Dictionary.Add throws on a repeated handle and the inner Catch
                            ' swallows it, so the first entry for a handle is kept.
                            d.Add(New IntPtr(CLng(objWindow.hWnd)), CreateExplorerHistoryItem(fullPath, handle))
                        Catch ex As Exception
                        Finally
                            ' These are released innermost first, the reverse of the order they
                            ' were obtained.
                            If Not objFolderItem Is Nothing AndAlso Marshal.IsComObject(objFolderItem) Then _
                                Marshal.ReleaseComObject(objFolderItem)
                            If Not objFolderItems Is Nothing AndAlso Marshal.IsComObject(objFolderItems) Then _
                                Marshal.ReleaseComObject(objFolderItems)
                            If Not objFolder Is Nothing AndAlso Marshal.IsComObject(objFolder) Then _
                                Marshal.ReleaseComObject(objFolder)
                        End Try
                    End If
                Catch ex As Exception
                Finally
                    If Not objDocument Is Nothing AndAlso Marshal.IsComObject(objDocument) Then _
                        Marshal.ReleaseComObject(objDocument)
                    If Not objWindow Is Nothing AndAlso Marshal.IsComObject(objWindow) Then _
                        Marshal.ReleaseComObject(objWindow)
                End Try
            Next i
        Catch ex As Exception
        Finally
            If Not objShellWindows Is Nothing AndAlso Marshal.IsComObject(objShellWindows) Then _
                Marshal.ReleaseComObject(objShellWindows)
        End Try

        Return d
    End Function

    ''' <summary>
    ''' Returns the path of the folder window with the given handle. It returns String.Empty when no
    ''' window matches or reading the path fails.
    ''' </summary>
    Public Shared Function GetCurrentFolder(ByVal handle As IntPtr) As String
        Dim objShellWindows As Object = Nothing

        Dim count As Integer = 0
        Dim fullPath As String = String.Empty
        Try
            objShellWindows = objShell.Windows
            count = objShellWindows.Count
            For i As Integer = 1 To count
                Dim objWindow As Object = Nothing
                Dim objDocument As Object = Nothing

                Try
                    objWindow = objShellWindows(i - 1)
                    objDocument = objWindow.Document
                    Dim docTypeName As String = TypeName(objDocument)

                    If docTypeName.IndexOf("ShellFolder") >= 0 Then
                        Dim h As IntPtr = New IntPtr(CLng(objWindow.hWnd))
                        If h = handle Then
                            Dim objFolder As Object = Nothing
                            Dim objFolderItems As Object = Nothing
                            Dim objFolderItem As Object = Nothing
                            Try
                                objFolder = objDocument.Folder
                                objFolderItems = objFolder.Items
                                objFolderItem = objFolderItems.Item
                                fullPath = CType(objFolderItem.Path, String)
                                Return fullPath
                            Catch ex As Exception
                            Finally
                                If Not objFolderItem Is Nothing AndAlso Marshal.IsComObject(objFolderItem) Then _
                                    Marshal.ReleaseComObject(objFolderItem)
                                If Not objFolderItems Is Nothing AndAlso Marshal.IsComObject(objFolderItems) Then _
                                    Marshal.ReleaseComObject(objFolderItems)
                                If Not objFolder Is Nothing AndAlso Marshal.IsComObject(objFolder) Then _
                                    Marshal.ReleaseComObject(objFolder)
                            End Try
                        End If
                    End If
                Catch ex As Exception
                Finally
                    If Not objDocument Is Nothing AndAlso Marshal.IsComObject(objDocument) Then _
                        Marshal.ReleaseComObject(objDocument)
                    If Not objWindow Is Nothing AndAlso Marshal.IsComObject(objWindow) Then _
                        Marshal.ReleaseComObject(objWindow)
                End Try
            Next i
        Catch ex As Exception
        Finally
            If Not objShellWindows Is Nothing AndAlso Marshal.IsComObject(objShellWindows) Then _
                Marshal.ReleaseComObject(objShellWindows)
        End Try

        ' Reached when no window returned a path, so fullPath is still String.Empty here.
        Return fullPath
    End Function
End Class
