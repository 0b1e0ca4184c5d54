Imports System.Drawing
Imports Ralletor.Windows.Forms

Public Class DisplaySetting
    Inherits CommandBase

    ''' <summary>
    ''' The image is chosen once at type initialization from three bitmaps, checked in XP, Vista,
    ''' otherwise order. The XP and Vista bitmaps are also used by DesktopIcon.
    ''' </summary>
    Private Shared ReadOnly commandImage As Bitmap = If(CommandHelper.IsWindowsXP(), My.Resources.DisplaySettingXP, If(CommandHelper.IsWindowsVista(), My.Resources.DisplaySettingVista, My.Resources.DisplaySetting7))

    Public Overrides ReadOnly Property Name() As String
        Get
            ' Each version gets its own label: XP, then Vista, then everything else.
            Select Case True
                Case CommandHelper.IsWindowsXP()
                    Return "画面のプロパティ"
                Case CommandHelper.IsWindowsVista()
                    Return "画面の設定"
                Case Else
                    Return "画面の解像度"
            End Select
        End Get
    End Property

    Public Overrides ReadOnly Property Description() As String
        Get
            ' Only the XP text is long enough to be split. String.Format inserts CrLf at the {0}
            ' placeholder so it renders on two lines, and Vista and later share one short text.
            Select Case True
                Case CommandHelper.IsWindowsXP()
                    Return String.Format("背景、スクリーン セーバー、色、フォント サイズ、および{0}画面の解像度などのデスクトップのデザインを変更します。", ControlChars.CrLf)
                Case CommandHelper.IsWindowsVista()
                    Return "画面の解像度の設定をします。"
                Case Else
                    Return "画面の解像度の設定をします。"
            End Select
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
            ' The XP and Vista values 8 and 9 match DesktopIcon's, and later versions use 10.
            Select Case True
                Case CommandHelper.IsWindowsXP()
                    Return 8
                Case CommandHelper.IsWindowsVista()
                    Return 9
                Case Else
                    Return 10
            End Select
        End Get
    End Property

    Public Overrides Sub Execute(ByVal param As Dictionary(Of String, String))
        Dim displayPanelPath = Environment.ExpandEnvironmentVariables("%SystemRoot%\system32\desk.cpl")

        Using New ActivateBlock
            ' Started with no arguments, so desk.cpl opens at its own default page, unlike
            ' DesktopIcon, which passes a page index.
            Process.Start(displayPanelPath)
        End Using

        OnExecuted(ExecutedEventArgs.Empty)
    End Sub


End Class
