Imports System.Drawing
Imports System.Reflection
Imports Ralletor.IO
Imports Ralletor.OneTouchKeyboard.Plugin
Imports Ralletor.Runtime.InteropServices

''' <summary>
''' Drives the Device plug-in's volume commands against the system master volume, read and set
''' through SoundMixer. Also checks how its gadget maps a pointer position to a volume.
''' </summary>
Public Class DeviceTests

    Private Const Device As String = "RalletorOneTouchKeyboardPluginDevice"

    ''' <summary>
    ''' Each read opens its own mixer and disposes it, so no mixer stays open between commands.
    ''' </summary>
    Private Shared Function Volume() As Single
        Using mixer = SoundMixer.CreateInstance()
            Return mixer.MasterVolume
        End Using
    End Function

    Private Shared Sub SetMixer(level As Single, Optional mute As Boolean = False)
        Using mixer = SoundMixer.CreateInstance()
            mixer.MasterVolume = level
            mixer.Mute = mute
        End Using
    End Sub

    <Fact>
    Public Sub VolumeCommandsStepMuteAndNotify()
        Dim shown As Bitmap = Nothing
        ' The callback receives any bitmap a command would show as its notice. If shown stays
        ' Nothing, no notice was shown.
        CommandHelper.RegisterShowNotifyState(Sub(bmp) shown = bmp)
        Dim quiet As New Dictionary(Of String, String) From {{"ShowNotifyStateHidden", "False"}}

        ' Starting at 0.5, one step up gives 0.6. Two steps down give 0.4.
        SetMixer(0.5F)
        Execute(Device, "VolumeUp", quiet)
        ' The volume is compared to two decimal places.
        Assert.Equal(0.6, Volume(), 2)
        Assert.Null(shown)
        ' These two calls pass no parameters, so the notice shows, and its bitmap is 134 x 77.
        Execute(Device, "VolumeDown")
        Execute(Device, "VolumeDown")
        Assert.Equal(0.4, Volume(), 2)
        Assert.Equal(New Size(134, 77), shown.Size)
        Execute(Device, "VolumeMute", quiet)
        Using mixer = SoundMixer.CreateInstance()
            Assert.True(mixer.Mute)
        End Using
    End Sub

    <Theory>
    <InlineData(0.5F, "音量の増減", "-20%", 0.3)>
    <InlineData(0.9F, "音量の増減", "+30%", 1.0)>
    <InlineData(0.1F, "音量の増減", "-30%", 0.0)>
    <InlineData(0.9F, "音量の設定", "25%", 0.25)>
    Public Sub VolumeAdjustIsRelativeOrAbsoluteWithinLimits(start As Single, kind As String, amount As String, expected As Double)
        SetMixer(start)
        ' 音量の増減 adds percentage points within 0 to 1: 0.5 − 0.2 = 0.3, 0.9 + 0.3 is held at 1.0,
        ' and 0.1 − 0.3 is held at 0.0. 音量の設定 sets 25 % outright, ignoring the 0.9 start. Both
        ' amount keys carry the same text, so whichever one a kind reads gets it.
        Execute(Device, "VolumeAdjust", New Dictionary(Of String, String) From {
            {"0_VolumeType", kind}, {"1_VolumeUpDown", amount}, {"2_VolumeUpDown", amount}, {"ShowNotifyStateHidden", "False"}})
        Assert.Equal(expected, Volume(), 2)
    End Sub

    <Fact>
    Public Sub GadgetVolumeFollowsThePointerAlongTheTrack()
        Dim gadgetType = PluginReader.GetPlugins(GetType(OneTouchGadget), Path.Combine(Root, "out", "Plugin")).
            Single(Function(p) Path.GetFileNameWithoutExtension(p.FilePath) = Device).Types.Single()
        Using gadget = CType(Activator.CreateInstance(gadgetType), OneTouchGadget)
            ' A height of 224 is asked for, yet the gadget gives 24.
            Assert.Equal(24, gadget.ActualHeight(224))
            Dim fromPoint = gadgetType.GetMethod("GetVolumeFromPoint", BindingFlags.NonPublic Or BindingFlags.Instance)
            ' The track starts after the 24 px mute button; the 10 px thumb leaves 190 px of travel.
            Assert.Equal(0.5F, fromPoint.Invoke(gadget, {New Point(24 + 95, 10)}))
            Assert.Equal(0.42F, fromPoint.Invoke(gadget, {New Point(24 + 80, 10)}))
            Assert.Equal(0.0F, fromPoint.Invoke(gadget, {New Point(0, 10)}))
            Assert.Equal(1.0F, fromPoint.Invoke(gadget, {New Point(400, 10)}))
        End Using
    End Sub

End Class
