' Moves the foreground explorer window up one folder by sending a command message to its
' ShellTabWindowClass child window. It first makes the same foreground-window and ExplorerResident
' checks as ExplorerClone, then a third check that the tab child exists. Any failure raises
' OnExecuted with ExecutedEventArgs(True) and stops. On XP the command has no image and its
' description says it cannot be used there, but Execute does not test the version and relies on
' finding the child window.
Imports Ralletor.Windows.Forms
Imports Ralletor.Runtime.InteropServices

Public Class ExplorerUpFolder
    Inherits CommandBase

    ''' <summary>
    ''' Nothing on XP, so Image returns no bitmap there; every other version shares one resource.
    ''' </summary>
    Private Shared ReadOnly commandImage As Bitmap = If( _
        CommandHelper.IsWindowsXP(), Nothing, My.Resources.ExplorerUpFolder)

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "上の階層へ"
        End Get
    End Property

    Public Overrides ReadOnly Property Description() As String
        Get
            Select Case True
                Case CommandHelper.IsWindowsXP()
                    Return "Windows XP では使用できません。"
                Case Else
                    Return "アクティブなエクスプローラーを上の階層へ移動します。"
            End Select
        End Get
    End Property

    Public Overrides ReadOnly Property Category() As String
        Get
            Return "エクスプローラー"
        End Get
    End Property

    Default Public Overrides ReadOnly Property Image(ByVal param As System.Collections.Generic.Dictionary(Of String, String)) As System.Drawing.Image
        Get
            Return commandImage
        End Get
    End Property

    Public Overrides ReadOnly Property IconPackName(ByVal param As System.Collections.Generic.Dictionary(Of String, String)) As String
        Get
            Return ExplorerHelper.IconPackName
        End Get
    End Property
    ''' <summary>
    ''' One index, 18, for every version, unlike the XP and other pairs in the sibling commands.
    ''' </summary>
    Public Overrides ReadOnly Property IconIndex(ByVal param As System.Collections.Generic.Dictionary(Of String, String)) As Integer
        Get
            Return 18
        End Get
    End Property

    Public Overrides ReadOnly Property IsWindowExecuted(ByVal param As System.Collections.Generic.Dictionary(Of String, String)) As Boolean
        Get
            Return True
        End Get
    End Property

    Public Overrides Sub Execute(ByVal param As System.Collections.Generic.Dictionary(Of String, String))
        Dim handle As IntPtr = ExplorerHelper.GetForegroundWindow()
        If handle = IntPtr.Zero Then
            OnExecuted(New ExecutedEventArgs(True))
            Exit Sub
        End If

        If Not ExplorerResident.Instance.IsExplorerHandle(handle) Then
            OnExecuted(New ExecutedEventArgs(True))
            Exit Sub
        End If

        ' Searches the direct children of the frame, from the first one, for the class name
        ' ShellTabWindowClass; the message goes to that child, not to the top-level frame.
        Dim tabHandle As IntPtr = Runtime.InteropServices.NativeMethod.FindWindowEx(handle, IntPtr.Zero, "ShellTabWindowClass", Nothing)
        If tabHandle = IntPtr.Zero Then
            OnExecuted(New ExecutedEventArgs(True))
            Exit Sub
        End If

        ' Sends message &H111 with wParam &HA022 and lParam 0; the return value is ignored, and
        ' success is reported either way.
        NativeMethod.SendMessage(tabHandle, &H111, &HA022, 0)

        OnExecuted(ExecutedEventArgs.Empty)
    End Sub
End Class
