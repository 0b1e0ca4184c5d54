' Wraps mspaint.exe as a command whose bitmap and icon index take one of three values: XP, Vista,
' or anything else. Execute takes an optional free-form argument from param and appends any
' dropped-file arguments after it. It starts mspaint.exe from system32 inside an ActivateBlock and
' then raises the executed notification. The parameter-control members declare that this command
' offers an ArgumentParameterControl.
Imports System
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Drawing
Imports System.IO
Imports System.Diagnostics
Imports Ralletor.Windows.Forms

Public Class Paint
    Inherits CommandBase

    ''' <summary>
    ''' The nested If yields three outcomes, chosen once per process: XP gets PaintXP, Vista gets
    ''' PaintVista, and any other system gets Paint7.
    ''' </summary>
    Private Shared ReadOnly commandImage As Bitmap = If(CommandHelper.IsWindowsXP(), My.Resources.PaintXP, If(CommandHelper.IsWindowsVista(), My.Resources.PaintVista, My.Resources.Paint7))
    #Region "ICommand things"

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "ペイント"
        End Get
    End Property

    Public Overrides ReadOnly Property Description() As String
        Get
            Return "図の作成や編集を行います。"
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
            ' Cases are tested in order, so XP returns 15 and Vista 16. A system matching neither
            ' falls through to 17, which mirrors the three-way choice of commandImage.
            Select Case True
                Case CommandHelper.IsWindowsXP()
                    Return 15
                Case CommandHelper.IsWindowsVista()
                    Return 16
            End Select
            Return 17
        End Get
    End Property

    Public Overrides Sub Execute(ByVal param As Dictionary(Of String, String))
        ' Init
        Dim psi As New ProcessStartInfo

        ' File Name
        Dim path As String = Environment.ExpandEnvironmentVariables("%SystemRoot%\system32\mspaint.exe")
        psi.FileName = path

        ' Argument
        If param.ContainsKey(ArgumentParameterKey.Argument) Then
            ' Assigned first so that the file-drop part below is added after the user's text.
            psi.Arguments = param(ArgumentParameterKey.Argument)
        End If

        ' FileDrop
        If param.ContainsKey(ParameterKeys.FileDrop) Then
            Dim files As List(Of String) = CommandHelper.FromFileDrop(param(ParameterKeys.FileDrop))
            ' Appending keeps the Argument text in front. With text "/p" and no space in
            ' CreateArgument's result, the two parts would run together.
            psi.Arguments &= AccssoryHelper.CreateArgument(files)
        End If

        ' Execute!
        Using activateBlock As New ActivateBlock
            ' An exception from Start skips OnExecuted.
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
