Imports System.Drawing
Imports Ralletor.Windows.Forms

Public Class DesktopIcon
    Inherits CommandBase

    ''' <summary>
    ''' XP gets the XP bitmap, and every later version gets the Vista bitmap. There is no separate
    ''' Windows 7 image here.
    ''' </summary>
    Private Shared ReadOnly commandImage As Bitmap = If(CommandHelper.IsWindowsXP(), My.Resources.DisplaySettingXP, My.Resources.DisplaySettingVista)

    Public Overrides ReadOnly Property Name() As String
        Get
            Select Case True
                Case CommandHelper.IsWindowsXP()
                    Return "デスクトップ項目"
                Case Else
                    Return "デスクトップ アイコンの設定"
            End Select
        End Get
    End Property

    Public Overrides ReadOnly Property Description() As String
        Get
            Return "デスクトップ アイコンの設定をします。"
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
            ' There are only two branches: 8 on XP and 9 on everything else.
            Select Case True
                Case CommandHelper.IsWindowsXP()
                    Return 8
                Case Else
                    Return 9
            End Select
        End Get
    End Property

    Public Overrides Sub Execute(ByVal param As Dictionary(Of String, String))
        Dim desktopIconPath = Environment.ExpandEnvironmentVariables("%SystemRoot%\system32\rundll32.exe")

        Using New ActivateBlock
            ' Control_RunDLL receives the comma-separated arguments "desk.cpl,,0": the panel file,
            ' an empty applet name, and page index 0. This opens desk.cpl at that page rather than
            ' at its default view.
            Process.Start(desktopIconPath, "shell32.dll,Control_RunDLL desk.cpl,,0")
        End Using

        ' This is skipped if starting rundll32 throws.
        OnExecuted(ExecutedEventArgs.Empty)
    End Sub

End Class
