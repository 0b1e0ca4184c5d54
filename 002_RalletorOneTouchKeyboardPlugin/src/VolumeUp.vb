' Raises the system volume by one fixed step through a SoundMixer, then shows or skips a
' notification according to ShowNotifyState, and raises OnExecuted. It shares
' VolumeNotifyParameterControl and the notification rule with the mute command, so saved
' parameters read the same way in both. Unlike the mute command, it uses the same bitmap and icon
' index on every Windows version.
Imports System.Collections.Generic
Imports System.Drawing
Imports Ralletor.OneTouchKeyboard
Imports Ralletor.Runtime.InteropServices

Public Class VolumeUp
    Inherits CommandBase

    Private Shared ReadOnly commandImage As Bitmap = My.Resources.VolumeUpVista

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "音量を上げる"
        End Get
    End Property

    Public Overrides ReadOnly Property Description() As String
        Get
            Return "音量を大きくします。"
        End Get
    End Property

    Public Overrides ReadOnly Property Category() As String
        Get
            Return "デバイス"
        End Get
    End Property
    Default Public Overrides ReadOnly Property Image(ByVal param As Dictionary(Of String, String)) As Image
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
            Return 3
        End Get
    End Property
    Public Overrides Sub Execute(ByVal param As Dictionary(Of String, String))
        Using sm As SoundMixer = SoundMixer.CreateInstance()
            ' The mixer is disposed at the end of the Using block, before the notification is
            ' shown.
            sm.VolumeUp(0.1F)
        End Using

        ' A missing key shows the notification. A value other than "True" or "False" makes
        ' Boolean.Parse throw before OnExecuted is raised.
        If param.ContainsKey(VolumeNotifyParameterKey.ShowNotifyState) Then
            If Boolean.Parse(param(VolumeNotifyParameterKey.ShowNotifyState)) Then
                DeviceHelper.ShowNotifyState()
            End If
        Else
            DeviceHelper.ShowNotifyState()
        End If

        OnExecuted(ExecutedEventArgs.Empty)
    End Sub
    Public Overrides ReadOnly Property UseParameterControl() As Boolean
        Get
            Return True
        End Get
    End Property
    Public Overrides Function CreateParameterControl() As CommandParameterControl
        Return New VolumeNotifyParameterControl
    End Function
End Class
