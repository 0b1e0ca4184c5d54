' Saved form of one command: its class full name, command name, string parameters and nested
' bookmark command lists, all written by binary serialization.
#Region "参照"

Option Strict On
Option Explicit On
Imports Ralletor.OneTouchKeyboard.Plugin
#End Region

#Region "Ralletor.OneTouchKeyboard名前空間"

''' <summary>
''' Command設定Class[Command System.Serializable Version]
''' </summary>
<Serializable()> _
Public Class CommandSetting


#Region "アクセサ"

    Public Property ClassFullName As String

    Public Property CommandName As String

    ''' <summary>
    ''' Not serialized, so after deserialization the CommandBase instance is Nothing and must be set
    ''' again.
    ''' </summary>
    <NonSerialized()> _
    Private _Command As CommandBase

    Public Property Command As CommandBase
        Get
            Return Me._Command
        End Get
        Set(ByVal value As CommandBase)
            Me._Command = value
        End Set
    End Property

    ''' <summary>
    ''' Also not serialized; it comes back False after loading.
    ''' </summary>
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

    Public Property Parameter As New Dictionary(Of String, String)

    ''' <summary>
    ''' Nothing until assigned. Each entry pairs a string with its own list of CommandSetting.
    ''' </summary>
    Public Property BookmarkParameter As List(Of KeyValuePair(Of String, List(Of CommandSetting)))

#End Region


End Class

#End Region
