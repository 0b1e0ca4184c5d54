' Serializable keyboard settings: the keyboard type, the list of OneTouchSetting entries, and
' hot-trigger fields that mirror those on OneTouchSetting (keys, mouse corner, buttons, wheel,
' screen line and joystick).
#Region "参照"

Option Strict On
Option Explicit On
Imports Ralletor.Runtime.InteropServices.NativeMethodManaged
#End Region

#Region "Ralletor.OneTouchKeyboard名前空間"

''' <summary>
''' Keyboard設定Class[KeyboardType System.Serializable Version]
''' </summary>
<Serializable()> _
Public Class KeyboardSetting


#Region "アクセサ"

    ''' <summary>
    ''' A new instance starts as Romaji; a deserialized object keeps its saved value.
    ''' </summary>
    Public Property KeyboardType As KeyboardType = Global.Ralletor.OneTouchKeyboard.KeyboardType.Romaji

    Public Property OneTouchSettings As List(Of OneTouchSetting)
        Get
            ' The list is created on first read, so callers never get Nothing, even from a
            ' deserialized object that held none.
            If Me._OneTouchSettings Is Nothing Then
                Me._OneTouchSettings = New List(Of OneTouchSetting)
            End If
            Return Me._OneTouchSettings
        End Get
        Set(ByVal value As List(Of OneTouchSetting))
            Me._OneTouchSettings = value
        End Set
    End Property
    Private _OneTouchSettings As List(Of OneTouchSetting)

    Public Property HotKey As Keys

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

End Class

#End Region
