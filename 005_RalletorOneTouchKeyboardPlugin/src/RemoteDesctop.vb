' Wraps mstsc.exe, the remote desktop client in system32, as a command. Execute passes the
' optional free-form argument first and then the dropped-file arguments, starts the client inside
' an ActivateBlock and raises the executed notification. The bitmap and icon index each take one
' of three values depending on whether the system is XP, Vista or neither. The parameter-control
' members declare an ArgumentParameterControl for this command.
Imports System
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Drawing
Imports System.IO
Imports System.Diagnostics
Imports Ralletor.Windows.Forms

Public Class RemoteDesctop
    Inherits CommandBase

    ''' <summary>
    ''' Evaluated once when the class initializes. XP is tested before Vista, and any other result
    ''' gets RemoteDesctop7.
    ''' </summary>
    Private Shared ReadOnly commandImage As Bitmap = If(CommandHelper.IsWindowsXP(), My.Resources.RemoteDesctopXP, If(CommandHelper.IsWindowsVista(), My.Resources.RemoteDesctopVista, My.Resources.RemoteDesctop7))
    #Region "ICommand things"

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "リモート デスクトップ接続"
        End Get
    End Property

    Public Overrides ReadOnly Property Description() As String
        Get
            ' String.Format puts vbCrLf at {0}, so the description shows on two lines.
            Return String.Format("お使いのコンピューターから別の場所にあるコンピューターに接続して、{0}プログラムを実行したりファイルにアクセスしたりできます。", vbCrLf)
        End Get
    End Property

    Public Overrides ReadOnly Property Category() As String
        Get
            Return "アクセサリ"
        End Get
    End Property

    Default Public Overrides ReadOnly Property Image(ByVal param As Dictionary(Of String, String)) As Image
        Get
            Return commandImage
        End Get
    End Property

    Public Overrides ReadOnly Property IconPackName(ByVal param As Dictionary(Of String, String)) As String
        Get
            Return AccssoryHelper.IconPackName
        End Get
    End Property

    Public Overrides ReadOnly Property IconIndex(ByVal param As Dictionary(Of String, String)) As Integer
        Get
            ' The first true Case wins: 18 for XP, 19 for Vista, otherwise 20 after the Select
            ' ends without a match.
            Select Case True
                Case CommandHelper.IsWindowsXP()
                    Return 18
                Case CommandHelper.IsWindowsVista()
                    Return 19
            End Select
            Return 20
        End Get
    End Property

    Public Overrides Sub Execute(ByVal param As Dictionary(Of String, String))
        ' Init
        Dim psi As New ProcessStartInfo

        ' File Name
        Dim path As String = Environment.ExpandEnvironmentVariables("%SystemRoot%\system32\\mstsc.exe")
        psi.FileName = path

        ' Argument
        If param.ContainsKey(ArgumentParameterKey.Argument) Then
            ' The user's text becomes the start of the command line.
            psi.Arguments = param(ArgumentParameterKey.Argument)
        End If

        ' FileDrop
        If param.ContainsKey(ParameterKeys.FileDrop) Then
            Dim files As List(Of String) = CommandHelper.FromFileDrop(param(ParameterKeys.FileDrop))
            ' Dropped-file arguments are concatenated after any Argument text with no separator
            ' added here.
            psi.Arguments &= AccssoryHelper.CreateArgument(files)
        End If

        ' Execute!
        Using activateBlock As New ActivateBlock
            ' OnExecuted follows only if Start returns normally.
            Process.Start(psi)
        End Using

        ' Updated
        Me.OnExecuted(ExecutedEventArgs.Empty)
    End Sub

    Public Overrides ReadOnly Property UseParameterControl() As Boolean
        Get
            Return True
        End Get
    End Property

    Public Overrides Function CreateParameterControl() As CommandParameterControl
        Return New ArgumentParameterControl
    End Function
    #End Region
End Class
