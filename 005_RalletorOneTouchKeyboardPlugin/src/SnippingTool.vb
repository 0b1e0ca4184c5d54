' Wraps SnippingTool.exe as a command. On XP its image is Nothing and its description says the
' tool cannot be used there. Execute takes only dropped-file arguments, starts the program
' directly without an ActivateBlock, and then raises the executed notification. There is no
' parameter control and no free-form argument.
Imports System
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Drawing
Imports System.IO
Imports System.Diagnostics
Imports Ralletor.Windows.Forms

Public Class SnippingTool
    Inherits CommandBase

    ''' <summary>
    ''' On XP the Image property returns Nothing, so callers that draw this command must accept a
    ''' missing image.
    ''' </summary>
    Private Shared ReadOnly commandImage As Bitmap = If(CommandHelper.IsWindowsXP(), Nothing, My.Resources.SnippingToolVista)
    #Region "ICommand things"

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "Snipping Tool"
        End Get
    End Property

    Public Overrides ReadOnly Property Description() As String
        Get
            ' The OS test runs on each read; outside XP, vbCrLf splits the text at {0}.
            Return If(CommandHelper.IsWindowsXP(), "Windows XP では使用できません。", String.Format("画像の一部をキャプチャし、画像を保存または共有、あるいは{0}画像にコメントを追加することができます。", vbCrLf))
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
            Return 24
        End Get
    End Property

    Public Overrides Sub Execute(ByVal param As Dictionary(Of String, String))
        ' Init
        Dim psi As New ProcessStartInfo

        ' File Name
        Dim path As String = Environment.ExpandEnvironmentVariables("%SystemRoot%\system32\SnippingTool.exe")
        psi.FileName = path

        ' FileDrop
        If param.ContainsKey(ParameterKeys.FileDrop) Then
            Dim files As List(Of String) = CommandHelper.FromFileDrop(param(ParameterKeys.FileDrop))
            ' Assignment, not &=, because no Argument entry is read here.
            psi.Arguments = AccssoryHelper.CreateArgument(files)
        End If

        ' Execute!
        Process.Start(psi)

        ' Updated
        Me.OnExecuted(ExecutedEventArgs.Empty)
    End Sub

    #End Region
End Class
