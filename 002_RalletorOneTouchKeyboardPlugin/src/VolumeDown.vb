' Lowers the master volume through SoundMixer by passing a fixed 0.1, then shows the volume
' notification unless told not to, and finally raises the executed event. Its only parameter is
' the notification flag, which is edited by VolumeNotifyParameterControl; with an empty dictionary
' the notification is still shown. The mixer is disposed before the notification runs, and
' DeviceHelper opens its own instance to read the updated level.
Imports Microsoft.VisualBasic
Imports System
Imports System.Collections.Generic
Imports System.Drawing
Imports Ralletor.Runtime.InteropServices
Imports Ralletor.Windows.Forms

Public Class VolumeDown
    Inherits CommandBase

    Private Shared ReadOnly commandImage As Bitmap = My.Resources.VolumeDownVista

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "音量を下げる"
        End Get
    End Property

    Public Overrides ReadOnly Property Description() As String
        Get
            Return "音量を小さくします。"
        End Get
    End Property

    Public Overrides ReadOnly Property Category() As String
        Get
            Return "デバイス"
        End Get
    End Property

    Public Overrides ReadOnly Property SortIndex() As Integer
        Get
            Return 101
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
            Return 2
        End Get
    End Property

    Public Overrides Sub Execute(ByVal param As Dictionary(Of String, String))
        Using Mixer As SoundMixer = SoundMixer.CreateInstance
            Mixer.VolumeDown(0.1F)
        End Using
        ' A missing key shows the notification; a value that Boolean.Parse cannot read throws
        ' before OnExecuted is raised.
        If param.ContainsKey(VolumeNotifyParameterKey.ShowNotifyState) Then
            If Boolean.Parse(param.Item(VolumeNotifyParameterKey.ShowNotifyState)) = True Then
                DeviceHelper.ShowNotifyState()
            End If
        Else
            DeviceHelper.ShowNotifyState()
        End If
        MyBase.OnExecuted(ExecutedEventArgs.Empty)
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
