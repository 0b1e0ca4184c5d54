Imports System.Drawing
Imports Ralletor.Windows.Forms

Public Class DeviceManager
    Inherits CommandBase

    ''' <summary>
    ''' Three images are chosen once in XP, Vista, otherwise order, and the result is shared by
    ''' every instance.
    ''' </summary>
    Private Shared ReadOnly commandImage As Bitmap = If(CommandHelper.IsWindowsXP(), My.Resources.DeviceManagerXP, If(CommandHelper.IsWindowsVista(), My.Resources.DeviceManagerVista, My.Resources.DeviceManager7))

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "デバイス マネージャー"
        End Get
    End Property

    Public Overrides ReadOnly Property Description() As String
        Get
            Return "ハードウェアーの設定の表示と更新を行います。"
        End Get
    End Property

    Public Overrides ReadOnly Property Category() As String
        Get
            Return "コントロール パネル"
        End Get
    End Property

    Default Public Overrides ReadOnly Property Image(ByVal param As Dictionary(Of String, String)) As Image
        Get
            Return commandImage
        End Get
    End Property

    Public Overrides ReadOnly Property IconPackName(ByVal param As System.Collections.Generic.Dictionary(Of String, String)) As String
        Get
            Return ControlPanelHelper.IconPackName
        End Get
    End Property

    Public Overrides ReadOnly Property IconIndex(ByVal param As System.Collections.Generic.Dictionary(Of String, String)) As Integer
        Get
            ' On XP the first case matches and returns 5. Vista returns 6, and any other version
            ' returns 7.
            Select Case True
                Case CommandHelper.IsWindowsXP()
                    Return 5
                Case CommandHelper.IsWindowsVista()
                    Return 6
                Case Else
                    Return 7
            End Select
        End Get
    End Property

    Public Overrides Sub Execute(ByVal param As Dictionary(Of String, String))
        ' The .msc file is not an executable. Process.Start hands it to the shell, which opens it
        ' with its associated console host.
        Dim deviceManagerPath = Environment.ExpandEnvironmentVariables("%SystemRoot%\system32\devmgmt.msc")

        Using New ActivateBlock
            Process.Start(deviceManagerPath)
        End Using

        OnExecuted(ExecutedEventArgs.Empty)
    End Sub


End Class
