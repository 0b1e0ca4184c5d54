Imports System.Drawing
Imports Ralletor.Windows.Forms

Public Class Mouse
    Inherits CommandBase

    ''' <summary>
    ''' Picked once per process: the XP bitmap on XP, and the Vista bitmap on every later version.
    ''' </summary>
    Private Shared ReadOnly commandImage As Bitmap = If(CommandHelper.IsWindowsXP(), My.Resources.MouseXP, My.Resources.MouseVista)

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "マウス"
        End Get
    End Property

    Public Overrides ReadOnly Property Description() As String
        Get
            ' String.Format puts a CrLf line break at {0}, splitting the long description into two
            ' lines.
            Return String.Format("ボタンの構成、ダブルクリックの速度、マウス ポインター、移動速度などの{0}マウスの設定をカスタマイズします。", ControlChars.CrLf)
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
            ' The result is 13 on XP and 14 otherwise.
            Select Case True
                Case CommandHelper.IsWindowsXP()
                    Return 13
                Case Else
                    Return 14
            End Select
        End Get
    End Property

    Public Overrides Sub Execute(ByVal param As Dictionary(Of String, String))
        Dim mousePath = Environment.ExpandEnvironmentVariables("%SystemRoot%\system32\main.cpl")

        Using New ActivateBlock
            ' No argument is passed, so main.cpl opens its default applet. Keyboard passes "@1" to
            ' the same file to reach a different applet.
            Process.Start(mousePath)
        End Using

        OnExecuted(ExecutedEventArgs.Empty)
    End Sub

End Class
