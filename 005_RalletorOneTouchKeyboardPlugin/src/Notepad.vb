' Wraps notepad.exe as a command with fixed text, image and icon index. Execute merges two
' optional entries from param: first the free-form argument text, then the arguments built from
' dropped files, appended after it. It then starts the process and raises the executed
' notification. UseParameterControl and CreateParameterControl together declare that this command
' offers an ArgumentParameterControl.
Imports System
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Drawing
Imports System.IO
Imports System.Diagnostics
Imports Ralletor.Windows.Forms

Public Class Notepad
    Inherits CommandBase

    ''' <summary>
    ''' The same XP bitmap is used on every system, with no OS test.
    ''' </summary>
    Private Shared ReadOnly commandImage As Bitmap = My.Resources.NotepadXP
    #Region "ICommand things"

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "メモ帳"
        End Get
    End Property

    Public Overrides ReadOnly Property Description() As String
        Get
            Return "基本的なテキストの形式を使ったテキスト ファイルの表示と編集ができます。"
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
            Return 14
        End Get
    End Property

    Public Overrides Sub Execute(ByVal param As Dictionary(Of String, String))
        ' Init
        Dim psi As New ProcessStartInfo

        ' File Name
        Dim path As String = Environment.ExpandEnvironmentVariables("%SystemRoot%\system32\notepad.exe")
        psi.FileName = path

        ' Argument
        If param.ContainsKey(ArgumentParameterKey.Argument) Then
            ' The text is passed on as it stands; no quoting or escaping is added here.
            psi.Arguments = param(ArgumentParameterKey.Argument)
        End If

        ' FileDrop
        If param.ContainsKey(ParameterKeys.FileDrop) Then
            Dim files As List(Of String) = CommandHelper.FromFileDrop(param(ParameterKeys.FileDrop))
            ' &= appends, so both inputs reach notepad.exe. Without an Argument entry the append
            ' starts from the empty default. The two parts are joined with nothing between them,
            ' so any separating space has to come from the text itself or from CreateArgument's
            ' result.
            psi.Arguments &= AccssoryHelper.CreateArgument(files)
        End If

        ' Execute!
        Using activateBlock As New ActivateBlock
            ' OnExecuted is reached only when Start returns without throwing.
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
