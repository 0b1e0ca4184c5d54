' Launches explorer.exe with a command line built from two optional inputs in the param
' dictionary. One is free text typed into the ArgumentParameterControl; the other is a file drop
' that ExplorerHelper turns into an argument. The control returned by CreateParameterControl
' writes the same ArgumentParameterKey.Argument entry that Execute reads back. When neither input
' gives any text, a fixed "/e," switch is used so explorer still opens.
Option Explicit On
Option Strict On
Option Infer Off

Imports Ralletor.ComponentModel
Imports Ralletor.Shell32
Imports Ralletor.Runtime.InteropServices
Imports Ralletor.Windows.Forms

Public Class Explorer
    Inherits CommandBase

#Region "メンバー"
    ''' <summary>
    ''' The XP bitmap, or the Windows 7 one for Vista and every later version.
    ''' </summary>
    Private Shared ReadOnly commandImage As Bitmap = If( _
        CommandHelper.IsWindowsXP(), My.Resources.ExplorerXP, _
        My.Resources.Explorer7)

#End Region

#Region "プロパティ"
    Public Overrides ReadOnly Property Name() As String
        Get
            Select Case True
                Case Else
                    Return "エクスプローラー"
            End Select
        End Get
    End Property
    Public Overrides ReadOnly Property Description() As String
        Get
            Return "コンピューターのファイルやフォルダーを表示します。"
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
                    Return 5
                Case Else
                    Return 6
            End Select
        End Get
    End Property
#End Region

    Public Overrides Sub Execute(ByVal param As System.Collections.Generic.Dictionary(Of String, String))
        Dim startInfo As New ProcessStartInfo()

        ' Expanding %SystemRoot% gives an absolute path, so the explorer under the Windows
        ' directory is started without a name lookup.
        Dim fileName As String = Environment.ExpandEnvironmentVariables("%SystemRoot%\explorer.exe")
        startInfo.FileName = fileName

        ' param must not be Nothing; ContainsKey is called on it without a check.
        If (param.ContainsKey(ArgumentParameterKey.Argument)) Then
            startInfo.Arguments = param(ArgumentParameterKey.Argument)
        End If

        If (param.ContainsKey(ParameterKeys.FileDrop)) Then
            Dim paths As List(Of String) = CommandHelper.FromFileDrop(param.Item(ParameterKeys.FileDrop))
            ' Appended with &= and no separator, so typed text "T" and a drop argument "D"
            ' together give "TD".
            startInfo.Arguments &= ExplorerHelper.CreateArgument(paths)
        End If

        ' A new ProcessStartInfo reports Arguments as an empty string, so with no typed text and
        ' no drop this test passes and "/e," is used.
        If startInfo.Arguments = String.Empty Then
            startInfo.Arguments = "/e,"
        End If

        Using activateSuspender As New ActivateBlock
            Process.Start(startInfo)
        End Using

        OnExecuted(ExecutedEventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Paired with CreateParameterControl: the control it returns stores its text under
    ''' ArgumentParameterKey.Argument, the key Execute reads.
    ''' </summary>
    Public Overrides ReadOnly Property UseParameterControl() As Boolean
        Get
            Return True
        End Get
    End Property

    Public Overrides Function CreateParameterControl() As CommandParameterControl
        Return New ArgumentParameterControl()
    End Function
End Class
