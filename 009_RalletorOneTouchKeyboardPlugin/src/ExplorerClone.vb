' Opens a second explorer window on the folder shown in the foreground explorer window. Execute
' checks three things in order: that a foreground window exists, that ExplorerResident recognises
' it as explorer, and that ExplorerResidentHelper can read its current folder. Each failure raises
' OnExecuted with ExecutedEventArgs(True) and returns without starting anything. Only when all
' three pass is explorer.exe started with switches followed by the folder.
Option Explicit On
Option Strict On
Option Infer Off

Imports Ralletor.ComponentModel
Imports Ralletor.Runtime.InteropServices
Imports Ralletor.Windows.Forms

Public Class ExplorerClone
    Inherits CommandBase


#Region "メンバー"
    Private Shared ReadOnly commandImage As Bitmap = If( _
        CommandHelper.IsWindowsXP(), My.Resources.ExplorerCloneXP, My.Resources.ExplorerClone7)
#End Region

#Region "プロパティ"
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "エクスプローラーを複製"
        End Get
    End Property
    Public Overrides ReadOnly Property Description() As String
        Get
            Return "アクティブなエクスプローラーの複製を表示します。"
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
    Public Overrides ReadOnly Property IconIndex(ByVal param As System.Collections.Generic.Dictionary(Of String, String)) As Integer
        Get
            Select Case True
                Case CommandHelper.IsWindowsXP()
                    Return 16
                Case Else
                    Return 17
            End Select
        End Get
    End Property
    ''' <summary>
    ''' Returns True whatever param holds, as ExplorerUpFolder does; both act on the window that is
    ''' in the foreground when they run.
    ''' </summary>
    Public Overrides ReadOnly Property IsWindowExecuted(ByVal param As System.Collections.Generic.Dictionary(Of String, String)) As Boolean
        Get
            Return True
        End Get
    End Property
#End Region

    Public Overrides Sub Execute(ByVal param As System.Collections.Generic.Dictionary(Of String, String))
        ' Read at execution time, so the window cloned is whichever has focus at that moment.
        Dim handle As IntPtr = ExplorerHelper.GetForegroundWindow()
        If handle = IntPtr.Zero Then
            OnExecuted(New ExecutedEventArgs(True))
            Exit Sub
        End If

        ' Checked before the folder query, so ExplorerResidentHelper is only asked about windows
        ' that ExplorerResident reports as explorer.
        If Not ExplorerResident.Instance.IsExplorerHandle(handle) Then
            OnExecuted(New ExecutedEventArgs(True))
            Exit Sub
        End If

        Dim currentFolder As String = ExplorerResidentHelper.GetCurrentFolder(handle)
        ' An empty string counts as no folder, so explorer is never started with the switches
        ' alone.
        If currentFolder = String.Empty Then
            OnExecuted(New ExecutedEventArgs(True))
            Exit Sub
        End If

        Dim startInfo As New ProcessStartInfo()

        Dim fileName As String = Environment.ExpandEnvironmentVariables("%SystemRoot%\explorer.exe")
        startInfo.FileName = fileName

        ' The folder is appended unchanged after "/n, /e, "; for C:\Work this gives "/n, /e,
        ' C:\Work".
        startInfo.Arguments = "/n, /e, " & currentFolder

        Using activateSuspender As New ActivateBlock
            Process.Start(startInfo)
        End Using

        OnExecuted(ExecutedEventArgs.Empty)
    End Sub

End Class
