Imports System.Runtime.InteropServices

Namespace Runtime.InteropServices

    ''' <summary>
    ''' Master volume (0 to 1) and mute of the speakers line of the first mixer device, through
    ''' the winmm mixer API.
    ''' </summary>
    Public Class SoundMixer
        Implements IDisposable

        ''' <summary>
        ''' Flags and type codes passed to the winmm mixer calls; MIXER_OBJECTF_HMIXER is Or-ed into
        ''' every call's flags so that the first argument is read as the handle opened in
        ''' CreateInstance rather than as a device index.
        ''' </summary>
        Private Const MIXER_OBJECTF_HMIXER As Integer = &H80000000
        Private Const MIXER_GETLINEINFOF_COMPONENTTYPE As Integer = &H3
        Private Const MIXER_GETLINECONTROLSF_ONEBYTYPE As Integer = &H2
        Private Const MIXERLINE_COMPONENTTYPE_DST_SPEAKERS As Integer = &H4
        Private Const MIXERCONTROL_CONTROLTYPE_VOLUME As Integer = &H50030001
        Private Const MIXERCONTROL_CONTROLTYPE_MUTE As Integer = &H20010002
        ' MIXERCONTROLW: 5 DWORDs, szShortName[16], szName[64], Bounds (6 DWORDs), Metrics (6 DWORDs).
        Private Const MixerControlSize As Integer = 228
        ''' <summary>
        ''' Byte offsets into MIXERCONTROLW, from the layout above: cbStruct at 0, so dwControlID at
        ''' 4; five DWORDs (20) plus 16 and 64 UTF-16 chars (32 + 128) put Bounds at 180, so
        ''' lMinimum is at 180 and lMaximum at 184; 180 + 24 + 24 gives the 228 total.
        ''' </summary>
        Private Const MixerControlIdOffset As Integer = 4
        Private Const MixerControlMinimumOffset As Integer = 180
        Private Const MixerControlMaximumOffset As Integer = 184

        ''' <summary>
        ''' The open mixer handle (zero after Dispose) and the speakers destination line, both set
        ''' once by CreateInstance and read by every control lookup.
        ''' </summary>
        Private _Handle As IntPtr
        Private _LineId As Integer

        ''' <summary>
        ''' Private so that instances come only from CreateInstance, which fills _Handle and _LineId
        ''' before the object is handed out.
        ''' </summary>
        Private Sub New()
        End Sub

        ''' <summary>
        ''' Opens mixer device 0, then asks for the destination line whose component type is
        ''' speakers; the line id it returns is what later control lookups are scoped to.
        ''' </summary>
        Public Shared Function CreateInstance() As SoundMixer
            Dim mixer As New SoundMixer()
            Dim result As Integer = mixerOpen(mixer._Handle, 0, IntPtr.Zero, IntPtr.Zero, 0)
            If result <> 0 Then Throw New InvalidOperationException("mixerOpen: " & result)
            Dim line As New MIXERLINE()
            ' The API checks cbStruct, so it must be the marshaled size of the Unicode layout, not
            ' a hand-computed one.
            line.cbStruct = Marshal.SizeOf(GetType(MIXERLINE))
            line.dwComponentType = MIXERLINE_COMPONENTTYPE_DST_SPEAKERS
            result = mixerGetLineInfo(mixer._Handle, line, MIXER_OBJECTF_HMIXER Or MIXER_GETLINEINFOF_COMPONENTTYPE)
            ' The device is already open here, so it is closed through Dispose before throwing.
            If result <> 0 Then
                mixer.Dispose()
                Throw New InvalidOperationException("mixerGetLineInfo: " & result)
            End If
            mixer._LineId = line.dwLineID
            Return mixer
        End Function

        ''' <summary>The control's id, minimum and maximum.</summary>
        Private Function GetControl(ByVal controlType As Integer, ByRef minimum As Integer, ByRef maximum As Integer) As Integer
            ' MIXERCONTROLW is read from raw unmanaged memory by offset instead of through a
            ' marshaled structure; the buffer is freed in Finally whether or not the call fails.
            Dim control As IntPtr = Marshal.AllocHGlobal(MixerControlSize)
            Try
                ' The control's own cbStruct must be filled in before the call, just as the outer
                ' structure's is.
                Marshal.WriteInt32(control, 0, MixerControlSize)
                Dim controls As New MIXERLINECONTROLS With {
                    .cbStruct = Marshal.SizeOf(GetType(MIXERLINECONTROLS)), .dwLineID = _LineId,
                    .dwControlType = controlType, .cControls = 1, .cbmxctrl = MixerControlSize, .pamxctrl = control}
                ' ONEBYTYPE matches on dwLineID and dwControlType and fills exactly one control,
                ' which is why cControls is 1 and cbmxctrl is one control's size.
                Dim result As Integer = mixerGetLineControls(_Handle, controls, MIXER_OBJECTF_HMIXER Or MIXER_GETLINECONTROLSF_ONEBYTYPE)
                If result <> 0 Then Throw New InvalidOperationException("mixerGetLineControls: " & result)
                minimum = Marshal.ReadInt32(control, MixerControlMinimumOffset)
                maximum = Marshal.ReadInt32(control, MixerControlMaximumOffset)
                Return Marshal.ReadInt32(control, MixerControlIdOffset)
            Finally
                Marshal.FreeHGlobal(control)
            End Try
        End Function

        ''' <summary>
        ''' Reads a single 4-byte value; cChannels = 1 asks for one value applied uniformly to all
        ''' channels, and hwndOwner stays zero as no multiple-item list is requested.
        ''' </summary>
        Private Function GetValue(ByVal controlId As Integer) As Integer
            Dim value As IntPtr = Marshal.AllocHGlobal(4)
            Try
                Dim details As New MIXERCONTROLDETAILS With {
                    .cbStruct = Marshal.SizeOf(GetType(MIXERCONTROLDETAILS)), .dwControlID = controlId,
                    .cChannels = 1, .cbDetails = 4, .paDetails = value}
                Dim result As Integer = mixerGetControlDetails(_Handle, details, MIXER_OBJECTF_HMIXER)
                If result <> 0 Then Throw New InvalidOperationException("mixerGetControlDetails: " & result)
                Return Marshal.ReadInt32(value)
            Finally
                Marshal.FreeHGlobal(value)
            End Try
        End Function

        ''' <summary>
        ''' Mirror of GetValue: the new value is written into the 4-byte buffer first, and the same
        ''' details structure then carries it to the device.
        ''' </summary>
        Private Sub SetValue(ByVal controlId As Integer, ByVal newValue As Integer)
            Dim value As IntPtr = Marshal.AllocHGlobal(4)
            Try
                Marshal.WriteInt32(value, newValue)
                Dim details As New MIXERCONTROLDETAILS With {
                    .cbStruct = Marshal.SizeOf(GetType(MIXERCONTROLDETAILS)), .dwControlID = controlId,
                    .cChannels = 1, .cbDetails = 4, .paDetails = value}
                Dim result As Integer = mixerSetControlDetails(_Handle, details, MIXER_OBJECTF_HMIXER)
                If result <> 0 Then Throw New InvalidOperationException("mixerSetControlDetails: " & result)
            Finally
                Marshal.FreeHGlobal(value)
            End Try
        End Sub

        ''' <summary>Master volume from 0 to 1; values outside are clamped.</summary>
        Public Property MasterVolume As Single
            Get
                ' Scales the raw reading into 0..1, e.g. minimum 0, maximum 65535, raw 32768 gives
                ' about 0.5; a range of zero or less returns 0 rather than dividing by it.
                Dim minimum, maximum As Integer
                Dim id As Integer = GetControl(MIXERCONTROL_CONTROLTYPE_VOLUME, minimum, maximum)
                If maximum <= minimum Then Return 0
                Return CSng(GetValue(id) - minimum) / (maximum - minimum)
            End Get
            Set(ByVal value As Single)
                ' Out-of-range input is clamped before scaling, e.g. 0.5 with bounds 0..65535
                ' gives Math.Round(32767.5) = 32768 (rounding to even), and 1.2 is sent as 65535.
                Dim minimum, maximum As Integer
                Dim id As Integer = GetControl(MIXERCONTROL_CONTROLTYPE_VOLUME, minimum, maximum)
                value = Math.Max(0.0F, Math.Min(1.0F, value))
                SetValue(id, minimum + CInt(Math.Round(value * (maximum - minimum))))
            End Set
        End Property

        Public Property Mute As Boolean
            Get
                ' The literal zeros are passed ByRef as temporaries, so the mute control's bounds
                ' are read and discarded; the value is treated as a boolean, nonzero meaning
                ' muted.
                Return GetValue(GetControl(MIXERCONTROL_CONTROLTYPE_MUTE, 0, 0)) <> 0
            End Get
            Set(ByVal value As Boolean)
                SetValue(GetControl(MIXERCONTROL_CONTROLTYPE_MUTE, 0, 0), If(value, 1, 0))
            End Set
        End Property

        ''' <summary>
        ''' Works through the property's get and set, so the setter's clamp bounds the result, e.g.
        ''' 0.95 plus 0.1 ends at 1; each call looks up the volume control twice.
        ''' </summary>
        Public Sub VolumeUp(ByVal [step] As Single)
            MasterVolume += [step]
        End Sub

        Public Sub VolumeDown(ByVal [step] As Single)
            MasterVolume -= [step]
        End Sub

        ''' <summary>
        ''' Zeroing the handle makes a second Dispose a no-op; there is no finalizer, so an
        ''' undisposed mixer stays open.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
            If _Handle <> IntPtr.Zero Then
                mixerClose(_Handle)
                _Handle = IntPtr.Zero
            End If
        End Sub

#Region "Declarations"
        ''' <summary>
        ''' Unicode CharSet makes each ByValTStr an inline array of UTF-16 chars, matching the
        ''' layout expected by mixerGetLineInfoW.
        ''' </summary>
        <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Unicode)>
        Private Structure MIXERLINE
            Public cbStruct As Integer
            Public dwDestination As Integer
            Public dwSource As Integer
            Public dwLineID As Integer
            Public fdwLine As Integer
            Public dwUser As IntPtr
            Public dwComponentType As Integer
            Public cChannels As Integer
            Public cConnections As Integer
            Public cControls As Integer
            <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=16)>
            Public szShortName As String
            <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=64)>
            Public szName As String
            Public dwType As Integer
            Public dwDeviceID As Integer
            Public wMid As Short
            Public wPid As Short
            Public vDriverVersion As Integer
            <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=32)>
            Public szPname As String
        End Structure

        ''' <summary>
        ''' Only the control-type form of the union is used here, together with
        ''' MIXER_GETLINECONTROLSF_ONEBYTYPE.
        ''' </summary>
        <StructLayout(LayoutKind.Sequential)>
        Private Structure MIXERLINECONTROLS
            Public cbStruct As Integer
            Public dwLineID As Integer
            Public dwControlType As Integer
            Public cControls As Integer
            Public cbmxctrl As Integer
            Public pamxctrl As IntPtr
        End Structure

        ''' <summary>
        ''' hwndOwner is IntPtr-sized, so the structure's size and field offsets follow the process
        ''' bitness, as does the cbStruct value from Marshal.SizeOf.
        ''' </summary>
        <StructLayout(LayoutKind.Sequential)>
        Private Structure MIXERCONTROLDETAILS
            Public cbStruct As Integer
            Public dwControlID As Integer
            Public cChannels As Integer
            Public hwndOwner As IntPtr
            Public cbDetails As Integer
            Public paDetails As IntPtr
        End Structure

        <DllImport("winmm.dll")>
        Private Shared Function mixerOpen(ByRef phmx As IntPtr, ByVal uMxId As Integer, ByVal dwCallback As IntPtr, ByVal dwInstance As IntPtr, ByVal fdwOpen As Integer) As Integer
        End Function

        <DllImport("winmm.dll")>
        Private Shared Function mixerClose(ByVal hmx As IntPtr) As Integer
        End Function

        <DllImport("winmm.dll", EntryPoint:="mixerGetLineInfoW", CharSet:=CharSet.Unicode)>
        Private Shared Function mixerGetLineInfo(ByVal hmxobj As IntPtr, ByRef pmxl As MIXERLINE, ByVal fdwInfo As Integer) As Integer
        End Function

        <DllImport("winmm.dll", EntryPoint:="mixerGetLineControlsW")>
        Private Shared Function mixerGetLineControls(ByVal hmxobj As IntPtr, ByRef pmxlc As MIXERLINECONTROLS, ByVal fdwControls As Integer) As Integer
        End Function

        <DllImport("winmm.dll", EntryPoint:="mixerGetControlDetailsW")>
        Private Shared Function mixerGetControlDetails(ByVal hmxobj As IntPtr, ByRef pmxcd As MIXERCONTROLDETAILS, ByVal fdwDetails As Integer) As Integer
        End Function

        <DllImport("winmm.dll")>
        Private Shared Function mixerSetControlDetails(ByVal hmxobj As IntPtr, ByRef pmxcd As MIXERCONTROLDETAILS, ByVal fdwDetails As Integer) As Integer
        End Function
#End Region

    End Class

End Namespace
