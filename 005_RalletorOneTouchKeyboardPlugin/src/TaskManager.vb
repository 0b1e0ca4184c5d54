' Wraps taskmgr.exe as a command. The bitmap and icon index differ only between XP and every other
' system. Execute starts the program from system32, optionally with dropped-file arguments, inside
' an ActivateBlock, then raises the executed notification. The command has no parameter control,
' so param supplies only the file-drop entry.
Imports System
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Drawing
Imports System.IO
Imports System.Diagnostics
Imports Ralletor.Windows.Forms

Public Class TaskManager
    Inherits CommandBase

    ''' <summary>
    ''' Picked once per process: TaskManagerXP on XP, TaskManagerVista everywhere else.
    ''' </summary>
    Private Shared ReadOnly commandImage As Bitmap = If(CommandHelper.IsWindowsXP(), My.Resources.TaskManagerXP, My.Resources.TaskManagerVista)
    #Region "ICommand things"

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "タスク マネージャー"
        End Get
    End Property

    Public Overrides ReadOnly Property Description() As String
        Get
            ' The string ends with a trailing space, and vbCrLf at {0} breaks it into two lines.
            Return String.Format("プログラムの起動、プロセスの開始または終了、およびコンピュータの{0}パフォーマンス情報の動的な表示を行うことができます。 ", vbCrLf)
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
            ' On XP the Case returns 30; every other system skips the Select and gets 31.
            Select Case True
                Case CommandHelper.IsWindowsXP()
                    Return 30
            End Select
            Return 31
        End Get
    End Property

    Public Overrides Sub Execute(ByVal param As Dictionary(Of String, String))
        ' Init
        Dim psi As New ProcessStartInfo

        ' File Name
        Dim path As String = Environment.ExpandEnvironmentVariables("%SystemRoot%\system32\taskmgr.exe")
        psi.FileName = path

        ' FileDrop
        If param.ContainsKey(ParameterKeys.FileDrop) Then
            Dim files As List(Of String) = CommandHelper.FromFileDrop(param(ParameterKeys.FileDrop))
            ' Replaces Arguments, since nothing else has set them.
            psi.Arguments = AccssoryHelper.CreateArgument(files)
        End If

        ' Execute!
        Using activateBlock As New ActivateBlock
            ' If Start fails, the exception propagates and OnExecuted is not raised.
            Process.Start(psi)
        End Using

        ' Updated
        Me.OnExecuted(ExecutedEventArgs.Empty)
    End Sub

    #End Region
End Class
