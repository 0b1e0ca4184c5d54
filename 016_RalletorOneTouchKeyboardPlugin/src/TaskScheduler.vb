' Defines a command that opens the Task Scheduler through the Control Panel program. Execute runs
' control.exe with the schedtasks argument and then signals completion. The properties supply
' fixed text, plus a picture and an icon index chosen by CommandHelper's XP and Vista checks.
Imports Ralletor.Windows.Forms
Imports System.Collections.Generic

Public Class TaskScheduler
    Inherits CommandBase

#Region "Constant"

    ''' <summary>
    ''' Fixed once at type initialization, testing XP first, then Vista, else TaskScheduler7; the
    ''' Image property returns this same bitmap and ignores its param.
    ''' </summary>
    Private Shared ReadOnly commandImage As Bitmap = If(CommandHelper.IsWindowsXP(), My.Resources.TaskSchedulerXP, _
                                                        If(CommandHelper.IsWindowsVista(), My.Resources.TaskSchedulerVista, _
                                                           My.Resources.TaskScheduler7))

#End Region

#Region "Property"

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "タスク スケジューラ"
        End Get
    End Property
    Public Overrides ReadOnly Property Description() As String
        Get
            Return "自動的に実行するタスクをスケジュールします。"
        End Get
    End Property
    Public Overrides ReadOnly Property Category() As String
        Get
            Return "管理ツール"
        End Get
    End Property
    Default Public Overrides ReadOnly Property Image(param As Dictionary(Of String, String)) As System.Drawing.Image
        Get
            Return commandImage
        End Get
    End Property
    Public Overrides ReadOnly Property IconPackName(param As Dictionary(Of String, String)) As String
        Get
            Return AdministratorToolHelper.IconPackName
        End Get
    End Property

    Public Overrides ReadOnly Property IconIndex(param As Dictionary(Of String, String)) As Integer
        Get
            ' Uses the same XP-then-Vista order as commandImage, so index and picture agree: 22,
            ' 23, or 24 for any other system.
            Select Case True
                Case CommandHelper.IsWindowsXP()
                    Return 22
                Case CommandHelper.IsWindowsVista()
                    Return 23
                Case Else
                    Return 24
            End Select
        End Get
    End Property

#End Region

#Region "Public"

    Public Overrides Sub Execute(param As Dictionary(Of String, String))

        ' Expanding %SystemRoot% gives a full path, for example C:\Windows\system32\control.exe
        ' when SystemRoot is C:\Windows, so the launch does not rely on the search path.
        Dim controlPath As String = Environment.ExpandEnvironmentVariables("%SystemRoot%\system32\control.exe")

        Using block As New ActivateBlock(True)
            Process.Start(controlPath, "schedtasks")
        End Using

        ' Raised only after Process.Start returns without throwing.
        OnExecuted(ExecutedEventArgs.Empty)
    End Sub

#End Region

End Class
