' Defines a command that opens the Windows security or action center panel file and describes
' itself to the host with version-dependent text, image and icon index. Execute expands the system
' path, starts the file inside an ActivateBlock scope, then raises the executed notification.
Imports System.Drawing
Imports Ralletor.Windows.Forms

Public Class ActionCenter
    Inherits CommandBase

    ''' <summary>
    ''' This is evaluated once when the type initializes: Windows 7 or later gets the 7 bitmap and
    ''' anything else gets the XP one. Every caller then receives this same Bitmap object, so no
    ''' caller should dispose it.
    ''' </summary>
    Private Shared ReadOnly commandImage As Bitmap = If(CommandHelper.IsWindows7Over(), My.Resources.ActionCenter7, My.Resources.ActionCenterXP)

    Public Overrides ReadOnly Property Name() As String
        Get
            ' Select Case True takes the first case that is true, so XP and Vista both get the
            ' older name and every other version falls through to the newer one.
            Select Case True
                Case CommandHelper.IsWindowsXP()
                    Return "Windows セキュリティ センター"
                Case CommandHelper.IsWindowsVista()
                    Return "Windows セキュリティ センター"
                Case Else
                    Return "アクション センター"
            End Select
        End Get
    End Property

    Public Overrides ReadOnly Property Description() As String
        Get
            Select Case True
                Case CommandHelper.IsWindowsXP()
                    Return String.Format("現在のセキュリティの状態を表示し、コンピューターの保護のための{0}重要な設定にアクセスします。", ControlChars.CrLf)
                Case CommandHelper.IsWindowsVista()
                    Return String.Format("現在のセキュリティの状態を表示し、コンピューターの保護のための{0}重要な設定にアクセスします。", ControlChars.CrLf)
                Case Else
                    Return "最近のメッセージを確認し、コンピューター上の問題を解決します。"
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
            ' This follows the same split as the image: index 1 on Windows 7 or later, and 0
            ' otherwise.
            Select Case True
                Case CommandHelper.IsWindows7Over()
                    Return 1
                Case Else
                    Return 0
            End Select
        End Get
    End Property

    Public Overrides Sub Execute(ByVal param As Dictionary(Of String, String))
        Dim actionCenterPath = Environment.ExpandEnvironmentVariables("%SystemRoot%\system32\wscui.cpl")

        ' The ActivateBlock is disposed as soon as Process.Start returns or throws. If it throws,
        ' OnExecuted is never reached.
        Using New ActivateBlock
            Process.Start(actionCenterPath)
        End Using

        OnExecuted(ExecutedEventArgs.Empty)
    End Sub


End Class
