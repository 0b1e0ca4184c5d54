Imports System.Drawing
Imports Ralletor.Windows.Forms

Public Class Keyboard
    Inherits CommandBase

    ''' <summary>
    ''' There are only two images: XP, or the Vista bitmap for every later version.
    ''' </summary>
    Private Shared ReadOnly commandImage As Bitmap = If(CommandHelper.IsWindowsXP(), My.Resources.KeyboardXP, My.Resources.KeyboardVista)

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "キーボード"
        End Get
    End Property

    Public Overrides ReadOnly Property Description() As String
        Get
            Return "カーソルの点滅や文字の入力の間隔などのキーボードの設定をカスタマイズします。"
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
            ' The result is 11 on XP and 12 otherwise.
            Select Case True
                Case CommandHelper.IsWindowsXP()
                    Return 11
                Case Else
                    Return 12
            End Select
        End Get
    End Property

    Public Overrides Sub Execute(ByVal param As Dictionary(Of String, String))
        Dim keyboardPath = Environment.ExpandEnvironmentVariables("%SystemRoot%\system32\main.cpl")

        Using New ActivateBlock
            ' main.cpl holds more than one applet. The "@1" argument selects the applet at index 1
            ' instead of the default that Mouse opens with no argument.
            Process.Start(keyboardPath, "@1")
        End Using

        ' This is not reached if Process.Start throws.
        OnExecuted(ExecutedEventArgs.Empty)
    End Sub

End Class
