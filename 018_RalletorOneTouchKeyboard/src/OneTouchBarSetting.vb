' Saved state of one OneTouchBar: its gadget settings, docking screen index and dock style,
' stacking flags, size, resize permission, design and thumbnail bitmap. The live OneTouchBar
' object sits in a NonSerialized field, so it is dropped when the object is stored through
' AppSettings.OneTouchBarSettings or copied. Copy builds an independent deep copy by writing the
' whole object graph with BinaryFormatter into memory and reading it back. The copy gets its own
' GadgetSettings list, gadget settings and bitmap, but its OneTouchBar is Nothing.
#Region "参照"

Option Strict On
Option Explicit On
Imports Ralletor.OneTouchKeyboard.Plugin
Imports Ralletor.Windows.Forms

Imports System.IO
Imports System.Runtime.Serialization.Formatters.Binary
#End Region

#Region "Ralletor.OneTouchKeyboard名前空間"

''' <summary>
''' OneTouchBar設定Class[OneTouchBar System.Serializable Version]
''' </summary>
<Serializable()> _
Public Class OneTouchBarSetting

#Region "OneTouchBarSetting"

#Region "アクセサ"

    ''' <summary>
    ''' Reference to the running bar. It is excluded from serialization, so it must be reassigned
    ''' after a load or Copy.
    ''' </summary>
    <NonSerialized()> _
    Private _OneTouchBar As OneTouchBar

    ''' <summary>
    ''' OneTouchBarのインスタンスを取得または設定します。
    ''' </summary>
    ''' <value>OneTouchBarのインスタンス。</value>
    ''' <returns>OneTouchBarのインスタンス。</returns>
    Public Property OneTouchBar As OneTouchBar
        Get
            Return Me._OneTouchBar
        End Get
        Set(ByVal value As OneTouchBar)
            Me._OneTouchBar = value
        End Set
    End Property

    ''' <summary>
    ''' GadgetSettingの一覧を取得または設定します。
    ''' </summary>
    ''' <value>GadgetSettingの一覧。</value>
    ''' <returns>GadgetSettingの一覧。</returns>
    Public Property GadgetSettings As List(Of GadgetSetting)

    ''' <summary>
    ''' OneTouchBarがドッキングしているスクリーン番号を取得または設定します。
    ''' </summary>
    ''' <value>OneTouchBarがドッキングしているスクリーン番号。</value>
    ''' <returns>OneTouchBarがドッキングしているスクリーン番号。</returns>
    Public Property DockingScreenIndex As Integer

    ''' <summary>
    ''' OneTouchBarのスクリーンドッキングスタイルを取得または設定します。
    ''' </summary>
    ''' <value>OneTouchBarのスクリーンドッキングスタイル。</value>
    ''' <returns>OneTouchBarのスクリーンドッキングスタイル。</returns>
    Public Property ScreenDock As ScreenDockStyle
        Get
            Return Me._ScreenDock
        End Get
        Set(ByVal value As ScreenDockStyle)
            Me._ScreenDock = value
        End Set
    End Property
    ''' <summary>
    ''' Explicit backing field that is serialized with the other fields; a new instance holds the
    ''' zero value of ScreenDockStyle.
    ''' </summary>
    Private _ScreenDock As ScreenDockStyle

    ''' <summary>
    ''' OneTouchBarが常に手前に表示するかどうかを設定します。
    ''' </summary>
    ''' <value>OneTouchBarが常に手前に表示するかどうかを示すBoolean。</value>
    ''' <returns>OneTouchBarが常に手前に表示するかどうかを示すBoolean。</returns>
    Public Property TopMost As Boolean

    ''' <summary>
    ''' OneTouchBarを常に最前面にするかどうかを設定します。
    ''' </summary>
    ''' <value>OneTouchBarが常に最前面にするかどうかを示すBoolean。</value>
    ''' <returns>OneTouchBarが常に最前面にするかどうかを示すBoolean。</returns>
    Public Property Front As Boolean

    ''' <summary>
    ''' OneTouchBarを常に最背面にするかどうかを設定します。
    ''' </summary>
    ''' <value>OneTouchBarが常に最背面にするかどうかを示すBoolean。</value>
    ''' <returns>OneTouchBarが常に最背面にするかどうかを示すBoolean。</returns>
    Public Property Back As Boolean

    ''' <summary>
    ''' OneTouchBarのサイズを変更可能にするかどうかを取得または設定します。
    ''' </summary>
    ''' <value>OneTouchBarのサイズを変更可能にするかどうかを示すBoolean。</value>
    ''' <returns>OneTouchBarのサイズを変更可能にするかどうかを示すBoolean。</returns>
    Public Property CanSizeChange As Boolean

    ''' <summary>
    ''' OneTouchBarの幅を取得または設定します。
    ''' </summary>
    ''' <value>OneTouchBarの幅。</value>
    ''' <returns>OneTouchBarの幅。</returns>
    Public Property Width As Integer

    ''' <summary>
    ''' OneTouchBarの高さを取得または設定します。
    ''' </summary>
    ''' <value>OneTouchBarの高さ。</value>
    ''' <returns>OneTouchBarの高さ。</returns>
    Public Property Height As Integer

    ''' <summary>
    ''' OneTouchBarのデザインを取得または設定します。
    ''' </summary>
    ''' <value>OneTouchBarのデザイン</value>
    ''' <returns>OneTouchBarのデザイン</returns>
    Public Property Design As OneTouchBarDesign

#End Region


    ''' <summary>
    ''' The bitmap is serialized with the rest of the object, so it is saved in the settings and
    ''' duplicated by Copy; Nothing is allowed.
    ''' </summary>
    Public Property Thumbnail As Bitmap
#End Region

#Region "メソッド"


    ''' <summary>
    ''' Every member not marked NonSerialized, including Design, must be serializable, or Serialize
    ''' throws SerializationException.
    ''' </summary>
    Public Function Copy() As OneTouchBarSetting
        Dim otbSetting As OneTouchBarSetting = Nothing
        Using ms As MemoryStream = New MemoryStream
            Dim bf As BinaryFormatter = New BinaryFormatter
            bf.Serialize(ms, Me)

            ' Rewinds the stream to position 0 so Deserialize reads from the start of what was
            ' just written; without it, the read would begin at the end of the stream.
            ms.Seek(0, SeekOrigin.Begin)
            otbSetting = CType(bf.Deserialize(ms), OneTouchBarSetting)
        End Using
        Return otbSetting
    End Function

#End Region

End Class

#End Region
