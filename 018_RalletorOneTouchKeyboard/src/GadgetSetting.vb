' Stores one gadget's saved state: its class full name, name and a string-to-string Setting
' dictionary. The live OneTouchGadget and the Enabled flag sit in NonSerialized fields, so they
' are left out of every save and copy.
#Region "参照"

Option Strict On
Option Explicit On
Imports Ralletor.OneTouchKeyboard.Plugin

Imports System.IO
Imports System.Runtime.Serialization.Formatters.Binary
#End Region

#Region "Ralletor.OneTouchKeyboard名前空間"

''' <summary>
''' Gadget設定Class[Gadget System.Serializable Version]
''' </summary>
<Serializable()> _
Public Class GadgetSetting


#Region "アクセサ"

    Public Property ClassFullName As String

    Public Property GadgetName As String

    ''' <summary>
    ''' Not serialized; it is Nothing after loading or Copy.
    ''' </summary>
    <NonSerialized()> _
    Private _Gadget As OneTouchGadget

    Public Property Gadget As OneTouchGadget
        Get
            Return Me._Gadget
        End Get
        Set(ByVal value As OneTouchGadget)
            Me._Gadget = value
        End Set
    End Property

    <NonSerialized()> _
    Private _Enabled As Boolean

    Public Property Enabled As Boolean
        Get
            Return Me._Enabled
        End Get
        Set(ByVal value As Boolean)
            Me._Enabled = value
        End Set
    End Property

    Public Property Setting As New Dictionary(Of String, String)

#End Region


    ''' <summary>
    ''' Deep copy by a binary round trip through memory. The copy has its own Setting dictionary,
    ''' while Gadget and Enabled come back as Nothing and False.
    ''' </summary>
    Public Function Copy() As GadgetSetting
        Dim gdgtSetting As GadgetSetting = Nothing
        Using ms As MemoryStream = New MemoryStream()
            Dim bf As BinaryFormatter = New BinaryFormatter()
            bf.Serialize(ms, Me)

            ' Rewinds to the start so Deserialize reads what Serialize just wrote.
            ms.Seek(0, SeekOrigin.Begin)
            gdgtSetting = CType(bf.Deserialize(ms), GadgetSetting)
        End Using
        Return gdgtSetting
    End Function


End Class

#End Region
