' Opens a shell namespace folder, named by a ::{GUID} argument, in a new explorer process, as
' Computer does. The name splits only XP from the rest, while the image and icon index split three
' ways: XP, Vista, and later. Execute wraps the start in an ActivateBlock, then raises the
' executed notification.
Option Explicit On
Option Strict On
Option Infer Off

Imports Ralletor.Windows.Forms

Public Class Network
    Inherits CommandBase

#Region "メンバー"
    ''' <summary>
    ''' Evaluated once per class: XP, then Vista, then the Windows 7 bitmap for anything else.
    ''' </summary>
    Private Shared ReadOnly commandImage As Bitmap = If( _
        CommandHelper.IsWindowsXP(), My.Resources.NetworkXP, _
        If(CommandHelper.IsWindowsVista(), My.Resources.NetworkVista, My.Resources.Network7))
#End Region

#Region "プロパティ"
    Public Overrides ReadOnly Property Name() As String
        Get
            Select Case True
                Case CommandHelper.IsWindowsXP()
                    Return "マイ ネットワーク"
                Case Else
                    Return "ネットワーク"
            End Select
        End Get
    End Property
    Public Overrides ReadOnly Property Description() As String
        Get
            Return "ネットワーク上のコンピューターやデバイスへのアクセスを提供します。"
        End Get
    End Property
    Public Overrides ReadOnly Property Category() As String
        Get
            Return "エクスプローラー"
        End Get
    End Property
    Default Public Overrides ReadOnly Property Image(ByVal param As System.Collections.Generic.Dictionary(Of String, String)) As System.Drawing.Image
        Get
            Return commandImage
        End Get
    End Property
    Public Overrides ReadOnly Property IconPackName(ByVal param As System.Collections.Generic.Dictionary(Of String, String)) As String
        Get
            Return ExplorerHelper.IconPackName
        End Get
    End Property
    Public Overrides ReadOnly Property IconIndex(ByVal param As System.Collections.Generic.Dictionary(Of String, String)) As Integer
        Get
            ' 9 for XP, 10 for Vista and 11 otherwise, in the same order as the image choice.
            Select Case True
                Case CommandHelper.IsWindowsXP()
                    Return 9
                Case CommandHelper.IsWindowsVista()
                    Return 10
                Case Else
                    Return 11
            End Select
        End Get
    End Property

#End Region

    Public Overrides Sub Execute(ByVal param As System.Collections.Generic.Dictionary(Of String, String))
        Using activateSuspender As New ActivateBlock
            ' The bare name "explorer" is resolved when the process starts, unlike Explorer and
            ' ExplorerClone, which expand %SystemRoot% to a full path.
            Process.Start("explorer", "::{208D2C60-3AEA-1069-A2D7-08002B30309D}")
        End Using

        OnExecuted(ExecutedEventArgs.Empty)
    End Sub
End Class
