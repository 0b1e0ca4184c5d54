' Either shifts the master volume by a relative percentage or sets it to an absolute one,
' depending on the stored VolumeType text. It then optionally shows the volume notification and
' raises the executed event. Its parameters come from VolumeAdjustParameterControl, which writes
' percentages as strings such as "25%". Execute strips the trailing character and divides by 100
' to get the fraction the mixer uses. The notification is shown unless the dictionary holds a
' value that parses to False.
Imports Microsoft.VisualBasic
Imports System
Imports System.Collections.Generic
Imports System.Drawing
Imports Ralletor.Runtime.InteropServices
Imports Ralletor.Windows.Forms

Public Class VolumeAdjust
    Inherits CommandBase

    Private Shared ReadOnly commandImage As Bitmap = My.Resources.VolumeAdjust

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "音量の調整"
        End Get
    End Property

    Public Overrides ReadOnly Property Description() As String
        Get
            Return "音量を調整します。"
        End Get
    End Property

    Public Overrides ReadOnly Property Category() As String
        Get
            Return "デバイス"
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
            Return 1
        End Get
    End Property

    Public Overrides Sub Execute(ByVal param As Dictionary(Of String, String))
        ' Any VolumeType other than the adjust text falls through to absolute setting; reading
        ' with Item throws KeyNotFoundException when the key is absent.
        If param.Item(VolumeAdjustParameterKey.VolumeType) = "音量の増減" Then
            Using Mixer As SoundMixer = SoundMixer.CreateInstance
                Dim AdjustVolumeString As String = param.Item(VolumeAdjustParameterKey.VolumeUpDown)
                ' "-10%" becomes -10, then -0.1, which is added to the current level, so 0.5 drops
                ' to 0.4.
                Dim AdjustVolume As Single = Convert.ToSingle(Integer.Parse(AdjustVolumeString.Substring(0, AdjustVolumeString.Length - 1)) / 100)
                Mixer.MasterVolume += AdjustVolume
            End Using
        Else
            Using Mixer As SoundMixer = SoundMixer.CreateInstance
                Dim SetVolumeString As String = param.Item(VolumeAdjustParameterKey.VolumeSet)
                ' "75%" parses to 75 and becomes 0.75, which replaces the current level outright.
                Dim SetVolume As Single = Convert.ToSingle(Integer.Parse(SetVolumeString.Substring(0, SetVolumeString.Length - 1)) / 100)
                Mixer.MasterVolume = SetVolume
            End Using
        End If
        ' A missing key counts as showing the notification; Boolean.Parse accepts only True or
        ' False text, ignoring case, and throws on anything else.
        If param.ContainsKey(VolumeNotifyParameterKey.ShowNotifyState) Then
            If Boolean.Parse(param.Item(VolumeNotifyParameterKey.ShowNotifyState)) = True Then
                DeviceHelper.ShowNotifyState()
            End If
        Else
            DeviceHelper.ShowNotifyState()
        End If
        MyBase.OnExecuted(ExecutedEventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Execute reads its mode and value keys with Item, so the command is marked as not runnable
    ''' without parameters.
    ''' </summary>
    Public Overrides ReadOnly Property CanWithoutParameterExecute() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property UseParameterControl() As Boolean
        Get
            Return True
        End Get
    End Property

    Public Overrides Function CreateParameterControl() As CommandParameterControl
        Return New VolumeAdjustParameterControl
    End Function

End Class
