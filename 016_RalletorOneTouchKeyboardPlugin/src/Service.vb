' Defines a command that opens the Windows services console. Execute starts services.msc through
' the shell and then signals completion. The properties supply fixed text, plus a picture and an
' icon index chosen by CommandHelper's XP and Vista checks.
Imports Ralletor.Windows.Forms
Imports System.Collections.Generic

Public Class Service
    Inherits CommandBase

#Region "Constant"

    ''' <summary>
    ''' Chosen once at type initialization: the XP check is tested first, then Vista, and any other
    ''' result falls back to Service7, so every Image call returns this same bitmap whatever param
    ''' holds.
    ''' </summary>
    Private Shared ReadOnly commandImage As Bitmap = If(CommandHelper.IsWindowsXP(), My.Resources.ServiceXP, _
                                                        If(CommandHelper.IsWindowsVista(), My.Resources.ServiceVista, _
                                                           My.Resources.Service7))

#End Region

#Region "Property"

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "サービス"
        End Get
    End Property
    Public Overrides ReadOnly Property Description() As String
        Get
            Return "Windows のサービスを開始、停止、構成します。"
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
            ' The first Case that evaluates True wins, in the same order as commandImage, so the
            ' index matches the picture: 19 for XP, 20 for Vista, otherwise 21.
            Select Case True
                Case CommandHelper.IsWindowsXP()
                    Return 19
                Case CommandHelper.IsWindowsVista()
                    Return 20
                Case Else
                    Return 21
            End Select
        End Get
    End Property

#End Region

#Region "Public"

    Public Overrides Sub Execute(param As Dictionary(Of String, String))

        Using block As New ActivateBlock(True)
            Process.Start("services.msc")
        End Using

        ' Reached only if Process.Start did not throw; an exception leaves Execute without raising
        ' the executed notification.
        OnExecuted(ExecutedEventArgs.Empty)
    End Sub

#End Region

End Class
