Imports Microsoft.VisualBasic
Imports System
Imports System.Collections.Generic
Imports System.Diagnostics
Imports System.Drawing
Imports Ralletor.Windows.Forms

Public Class VolumeMixer
    Inherits CommandBase

    ''' <summary>
    ''' Evaluated once when the type is initialized, so the image stays fixed for the life of the
    ''' process.
    ''' </summary>
    Private Shared ReadOnly commandImage As Bitmap = If(CommandHelper.IsWindowsXP, My.Resources.VolumeMixerXP, My.Resources.VolumeMixerVista)

    Public Overrides ReadOnly Property Name() As String
        Get
            ' Select Case True runs the first Case whose expression is True, acting as an if-else
            ' on the XP check.
            Select Case True
                Case CommandHelper.IsWindowsXP()
                    Return "ボリューム コントロール"
                Case Else
                    Return "音量ミキサー"
            End Select
        End Get
    End Property

    Public Overrides ReadOnly Property Description() As String
        Get
            Return "コンピューターの音量を設定します。"
        End Get
    End Property

    Public Overrides ReadOnly Property Category() As String
        Get
            Return "デバイス"
        End Get
    End Property

    Public Overrides ReadOnly Property Image(ByVal param As Dictionary(Of String, String)) As Image
        Get
            Return commandImage
        End Get
    End Property

    Public Overrides ReadOnly Property IconPackName(ByVal param As Dictionary(Of String, String)) As String
        Get
            Return DeviceHelper.IconPackName
        End Get
    End Property

    Public Overrides ReadOnly Property IconIndex(ByVal param As Dictionary(Of String, String)) As Integer
        Get
            Select Case True
                Case CommandHelper.IsWindowsXP()
                    Return 4
                Case Else
                    Return 5
            End Select
        End Get
    End Property

    Public Overrides Sub Execute(ByVal param As Dictionary(Of String, String))
        Using block As New ActivateBlock(True)
            Select Case True
                Case CommandHelper.IsWindowsXP()
                    ' Expanding %SystemRoot% makes the path point at the installed Windows
                    ' directory on whatever drive it sits.
                    Dim volXPPath As String = Environment.ExpandEnvironmentVariables("%SystemRoot%\system32\sndvol32.exe")
                    Process.Start(volXPPath)
                Case Else
                    Dim volVistaPath As String = Environment.ExpandEnvironmentVariables("%SystemRoot%\system32\sndvol.exe")
                    Process.Start(volVistaPath)
            End Select
        End Using
        MyBase.OnExecuted(ExecutedEventArgs.Empty)
    End Sub

End Class
