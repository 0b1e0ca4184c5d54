Imports System
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Drawing
Imports System.IO
Imports System.Diagnostics
Imports Ralletor.Windows.Forms

Public Class ComputerAccessCenter
    Inherits CommandBase

    ''' <summary>
    ''' Because the field is Shared ReadOnly, the bitmap is picked once, when the class is first
    ''' initialized. Name, Category and Description repeat the OS test on every read.
    ''' </summary>
    Private Shared ReadOnly commandImage As Bitmap = If(CommandHelper.IsWindowsXP(), My.Resources.ComputerAccessCenterXP, My.Resources.ComputerAccessCenterVista)
    #Region "ICommand things"

    Public Overrides ReadOnly Property Name() As String
        Get
            Return If(CommandHelper.IsWindowsXP(), "ユーザー補助の設定ウィザード", "コンピューターの簡単操作センター")
        End Get
    End Property

    Public Overrides ReadOnly Property Category() As String
        Get
            Return If(CommandHelper.IsWindowsXP(), "アクセサリ,ユーザー補助", "アクセサリ,コンピューターの簡単操作")
        End Get
    End Property

    Public Overrides ReadOnly Property Description() As String
        Get
            Return If(CommandHelper.IsWindowsXP(), String.Format("ユーザー補助の設定ウィザードを使うと、ユーザーの視覚、聴覚、{0}四肢の状態に合わせたシステムを構成できます。", vbCrLf), "お使いのコンピューターを使いやすくします。")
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
            ' Select Case True runs the first Case whose expression is True. On XP this returns 6;
            ' on any other system it falls through to 7.
            Select Case True
                Case CommandHelper.IsWindowsXP()
                    Return 6
            End Select
            Return 7
        End Get
    End Property

    Public Overrides Sub Execute(ByVal param As Dictionary(Of String, String))
        ' Init
        Dim psi As New ProcessStartInfo
        Dim path As String = String.Empty

        Select Case True
            Case CommandHelper.IsWindowsXP()
                ' %SystemRoot% is expanded at call time, so on a system rooted at C:\Windows this
                ' becomes C:\Windows\system32\accwiz.exe.
                path = Environment.ExpandEnvironmentVariables("%SystemRoot%\system32\accwiz.exe")
            Case Else
                path = Environment.ExpandEnvironmentVariables("%SystemRoot%\system32\Utilman.exe")
        End Select

        psi.FileName = path

        ' FileDrop
        If param.ContainsKey(ParameterKeys.FileDrop) Then
            Dim files As List(Of String) = CommandHelper.FromFileDrop(param(ParameterKeys.FileDrop))
            ' The file-drop arguments replace Arguments outright, because this command reads no
            ' ArgumentParameterKey.Argument entry. param must not be Nothing, since ContainsKey is
            ' called on it.
            psi.Arguments = AccssoryHelper.CreateArgument(files)
        End If

        ' Execute!
        Using activateBlock As New ActivateBlock
            ' If Start throws, the exception leaves Execute and OnExecuted is not raised. The
            ' ActivateBlock is disposed as soon as Start returns.
            Process.Start(psi)
        End Using

        ' Updated
        Me.OnExecuted(ExecutedEventArgs.Empty)
    End Sub

    #End Region
End Class
