' Flips the system mute state through a SoundMixer each time it runs, then optionally shows a
' notification and raises OnExecuted. The ShowNotifyState parameter, edited in
' VolumeNotifyParameterControl, decides the notification, and a missing key means it is shown.
' Image and IconIndex both branch on CommandHelper.IsWindowsXP, so the artwork stays paired.
Imports System.Collections.Generic
Imports System.Drawing
Imports Ralletor.OneTouchKeyboard
Imports Ralletor.Runtime.InteropServices

Public Class VolumeMute
    Inherits CommandBase

    ''' <summary>
    ''' Chosen once when the type initialises, so Image returns this shared bitmap whatever param
    ''' holds.
    ''' </summary>
    Private Shared ReadOnly commandImage As Bitmap = If( _
        CommandHelper.IsWindowsXP(), _
        My.Resources.VolumeMuteXP, _
        My.Resources.VolumeMuteVista _
    )

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "音量のミュート"
        End Get
    End Property

    Public Overrides ReadOnly Property Description() As String
        Get
            Return "音量のミュートをオン / オフします。"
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
            ' Index 6 goes with the XP bitmap and 7 with the other one.
            Return If(CommandHelper.IsWindowsXP, 6, 7)
        End Get
    End Property
    Public Overrides Sub Execute(ByVal param As Dictionary(Of String, String))
        Using sm As SoundMixer = SoundMixer.CreateInstance()
            ' Writes the negation of the state it just read, so two runs in a row restore the
            ' original setting.
            sm.Mute = Not sm.Mute
        End Using

        ' A missing key shows the notification, matching the checkbox default. Boolean.Parse
        ' accepts only "True" or "False", ignoring case, and throws on anything else.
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
