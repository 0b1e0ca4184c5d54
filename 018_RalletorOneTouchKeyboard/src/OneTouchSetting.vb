' Saved form of one key's assignment: the key, its list of CommandSettings, and an optional
' trigger. The trigger is built from a hot key with a Windows-key flag, a double key, a screen
' corner, mouse buttons and wheel, a screen line and joystick fields. IsSpecialHotKey reports
' whether any trigger other than HotKey and HotKeyWin is set. ClearHotKey resets all trigger
' fields to their empty values, after which IsSpecialHotKey is False. Copy makes a deep copy
' through BinaryFormatter.
#Region "参照"

Option Strict On
Option Explicit On
Imports Ralletor.Runtime.InteropServices.NativeMethodManaged

Imports System.IO
Imports System.Runtime.Serialization.Formatters.Binary
#End Region

#Region "Ralletor.OneTouchKeyboard名前空間"

''' <summary>
''' OneTouch設定Class[OneTouch System.Serializable Version]
''' </summary>
<Serializable()> _
Public Class OneTouchSetting


#Region "アクセサ"

    ''' <summary>
    ''' Nothing until assigned. Copy duplicates the list and each CommandSetting in it, and those
    ''' copies lose their Command and Enabled values.
    ''' </summary>
    Public Property CommandSettings As List(Of CommandSetting)

    Public Property Key As Keys

    ''' <summary>
    ''' 特殊キーを取得または設定します。
    ''' </summary>
    Public Property HotKey As Keys

    ''' <summary>
    ''' 特殊キーにWindows Keyが押されているかどうかを取得または設定します。
    ''' </summary>
    Public Property HotKeyWin As Boolean

    Public Property HotDoubleKey As Keys

    Public Property HotSpot As MouseCorner

    Public Property HotMouseButton As MouseButtons

    Public Property HotScreenLineMouseWheel As MouseWheelDirection

    Public Property HotScreenLineMouseButton As MouseButtons

    Public Property HotScreenLine As ScreenLine

    Public Property HotJoyNum As Integer

    Public Property HotJoyPos As Integer

    Public Property HotJoyState As JoyButtonState

#End Region

#Region "Functions"

    ''' <summary>
    ''' 特殊キーが使用されているかどうかを取得します。
    ''' </summary>
    Public ReadOnly Property IsSpecialHotKey As Boolean
        Get
            ' Returns False only when every checked field holds its empty value. HotKey and
            ' HotKeyWin are not checked, so a setting with only HotKey = F1 gives False, while one
            ' with just HotJoyNum = 2 gives True.
            If Me.HotDoubleKey = Keys.None AndAlso _
                Me.HotSpot = MouseCorner.None AndAlso _
                Me.HotMouseButton = MouseButtons.None AndAlso _
                Me.HotScreenLineMouseWheel = MouseWheelDirection.None AndAlso _
                Me.HotScreenLineMouseButton = MouseButtons.None AndAlso _
                Me.HotScreenLine = ScreenLine.None AndAlso _
                Me.HotJoyNum = 0 AndAlso _
                Me.HotJoyPos = 0 AndAlso _
                Me.HotJoyState = CType(0, JoyButtonState) Then

                Return False
            End If

            Return True
        End Get
    End Property

    ''' <summary>
    ''' 特殊キーの設定を全てクリアします。
    ''' </summary>
    Public Sub ClearHotKey()

        ' Also clears HotKey and HotKeyWin, which IsSpecialHotKey does not look at.
        Me.HotKeyWin = False
        Me.HotKey = Keys.None
        Me.HotDoubleKey = Keys.None

        Me.HotSpot = MouseCorner.None
        Me.HotMouseButton = MouseButtons.None
        Me.HotScreenLineMouseWheel = MouseWheelDirection.None
        Me.HotScreenLineMouseButton = MouseButtons.None
        Me.HotScreenLine = ScreenLine.None

        Me.HotJoyNum = 0
        Me.HotJoyPos = 0
        ' Zero cast to JoyButtonState is the same value that IsSpecialHotKey treats as unset.
        Me.HotJoyState = CType(0, JoyButtonState)

    End Sub

#End Region


    ''' <summary>
    ''' Deep copy by serializing into a MemoryStream, rewinding, and deserializing a new instance.
    ''' </summary>
    Public Function Copy() As OneTouchSetting
        Dim otSetting As OneTouchSetting = Nothing
        Using ms As MemoryStream = New MemoryStream()
            Dim bf As BinaryFormatter = New BinaryFormatter()
            bf.Serialize(ms, Me)

            ms.Seek(0, SeekOrigin.Begin)
            otSetting = CType(bf.Deserialize(ms), OneTouchSetting)
        End Using
        Return otSetting
    End Function

End Class

#End Region
