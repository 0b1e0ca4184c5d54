' Plugin command that flips App.HotJoyEnabled and, unless its parameters turn it off, shows the
' new state as a notification picture. Execute reads the ShowNotifyState key; when the key is
' missing the notification is shown, matching the checkbox default in
' JoystickHotkeyCommandParameterControl. ShowNotifyState draws a 148 by 74 bitmap with a label,
' the enabled or disabled word and the joystick icon, normal or greyed, and passes it to
' CommandHelper.ShowNotifyState.
Imports Ralletor.OneTouchKeyboard.Plugin

Namespace Plugin
Public Class JoystickHotkeyCommand : Inherits CommandBase
    Private Shared ReadOnly commandImage As Bitmap = My.Resources.JoystickHotkeyCommand
    Private Shared ReadOnly joystickImage As Bitmap = My.Resources.Joystick48

#Region "Command"
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "ジョイスティックのホットキーを有効または無効"
        End Get
    End Property

    Public Overrides ReadOnly Property Description() As String
        Get
            Return "ジョイスティックでのホットキーを有効または無効にします。"
        End Get
    End Property

    Public Overrides ReadOnly Property Category() As String
        Get
            Return "ワンタッチ キーボード"
        End Get
    End Property

    Public Overrides ReadOnly Property Image(ByVal param As System.Collections.Generic.Dictionary(Of String, String)) As System.Drawing.Image
        Get
            Return commandImage
        End Get
    End Property

    Public Overrides ReadOnly Property IconPackName(ByVal param As Collections.Generic.Dictionary(Of String, String)) As String
        Get
            Return "OneTouchKeyboardIconPack.dll"
        End Get
    End Property

    Public Overrides ReadOnly Property IconIndex(ByVal param As Collections.Generic.Dictionary(Of String, String)) As Integer
        Get
            Return 35
        End Get
    End Property

    Public Overrides Sub Execute(ByVal param As System.Collections.Generic.Dictionary(Of String, String))
        App.HotJoyEnabled = Not (App.HotJoyEnabled)

        If param.ContainsKey(JoystickHotkeyCommandParameterKey.ShowNotifyState) Then
            ' Boolean.Parse accepts the True/False text written by the parameter control's
            ' ToString; any other text throws.
            If Boolean.Parse(param(JoystickHotkeyCommandParameterKey.ShowNotifyState)) Then
                ShowNotifyState(App.HotJoyEnabled)
            End If
        Else
            ShowNotifyState(App.HotJoyEnabled)
        End If

        Me.OnExecuted(ExecutedEventArgs.Empty)
    End Sub

    Private Sub ShowNotifyState(ByVal enabled As Boolean)
        ' The 32-bit ARGB format keeps the undrawn background transparent around the white text
        ' and icon.
        Dim notifyImage As New Bitmap(148, 74, Drawing.Imaging.PixelFormat.Format32bppArgb)

        Using g As Graphics = Graphics.FromImage(notifyImage)
            g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
            g.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias

            Using font As New Font("Arial", 16, FontStyle.Regular, GraphicsUnit.Point)
                g.DrawString("ジョイスティック", font, Brushes.White, 0, 0)
            End Using

            Using font As New Font("Arial", 26, FontStyle.Regular, GraphicsUnit.Point)
                Dim text As String = If(enabled, "有効", "無効")
                ' The large word at x 58 starts just right of the icon, which spans x 5 to 53.
                g.DrawString(text, font, Brushes.White, 58, 38)
            End Using

            If enabled Then
                g.DrawImage(joystickImage, 5, 33, 48, 48)
            Else
                ' The disabled state shows a greyed version of the same icon at the same position
                ' instead of the normal image.
                ControlPaint.DrawImageDisabled(g, joystickImage, 5, 33, Color.Transparent)
            End If
        End Using

        CommandHelper.ShowNotifyState(notifyImage)
    End Sub
#End Region

#Region "UseParameter"
    Public Overrides ReadOnly Property UseParameterControl() As Boolean
        Get
            Return True
        End Get
    End Property

    Public Overrides Function CreateParameterControl() As CommandParameterControl
        Return New JoystickHotkeyCommandParameterControl()
    End Function
#End Region
End Class
End Namespace
