' Wraps wordpad.exe as a command. The path is taken from the Program Files tree rather than
' system32. Execute joins the optional free-form argument and the dropped-file arguments, starts
' WordPad inside an ActivateBlock and raises the executed notification. The bitmap and icon index
' each take one of three values, for XP, Vista or any other system. The parameter-control members
' declare an ArgumentParameterControl.
Imports System
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Drawing
Imports System.IO
Imports System.Diagnostics
Imports Ralletor.Windows.Forms

Public Class Wordpad
    Inherits CommandBase

    ''' <summary>
    ''' Evaluated once at class initialization: WordpadXP, WordpadVista, or Wordpad7 when the system
    ''' is neither.
    ''' </summary>
    Private Shared ReadOnly commandImage As Bitmap = If(CommandHelper.IsWindowsXP(), My.Resources.WordpadXP, If(CommandHelper.IsWindowsVista(), My.Resources.WordpadVista, My.Resources.Wordpad7))
    #Region "ICommand things"

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "ワードパッド"
        End Get
    End Property

    Public Overrides ReadOnly Property Description() As String
        Get
            Return "複雑な書式のテキスト ドキュメントの作成と編集ができます。"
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
            ' Ordered tests give 25 on XP and 26 on Vista; the fallback after End Select gives 27.
            Select Case True
                Case CommandHelper.IsWindowsXP()
                    Return 25
                Case CommandHelper.IsWindowsVista()
                    Return 26
            End Select
            Return 27
        End Get
    End Property

    Public Overrides Sub Execute(ByVal param As Dictionary(Of String, String))
        ' Init
        Dim psi As New ProcessStartInfo

        ' File Name
        Dim path As String = Environment.ExpandEnvironmentVariables("%ProgramFiles%\Windows NT\Accessories\wordpad.exe")
        psi.FileName = path

        ' Argument
        If param.ContainsKey(ArgumentParameterKey.Argument) Then
            psi.Arguments = param(ArgumentParameterKey.Argument)
        End If

        ' FileDrop
        If param.ContainsKey(ParameterKeys.FileDrop) Then
            Dim files As List(Of String) = CommandHelper.FromFileDrop(param(ParameterKeys.FileDrop))
            ' Appended after any Argument text, so the user's text comes first and the dropped
            ' files follow with no separator added here.
            psi.Arguments &= AccssoryHelper.CreateArgument(files)
        End If

        ' Execute!
        Using activateBlock As New ActivateBlock
            ' OnExecuted runs only when Start returns without an exception.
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
