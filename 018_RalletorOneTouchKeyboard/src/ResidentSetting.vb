' Serializable record for one resident. Its class full name, ResidentName and string-to-string
' Setting dictionary are saved, while the ResidentBase instance and the Enabled flag live only in
' memory.
Imports System.Collections.Generic
Imports System.Windows.Forms
Imports Ralletor.OneTouchKeyboard.Plugin

<Serializable()> _
Public Class ResidentSetting
    Public Property ClassFullName() As String
        Get
            Return _ClassFullName
        End Get
        Set(ByVal value As String)
            _ClassFullName = value
        End Set
    End Property
    Private _ClassFullName As String

    Public Property ResidentName() As String
        Get
            Return _ResidentName
        End Get
        Set(ByVal value As String)
            _ResidentName = value
        End Set
    End Property
    Private _ResidentName As String

    Public Property Resident() As ResidentBase
        Get
            Return _Resident
        End Get
        Set(ByVal value As ResidentBase)
            _Resident = value
        End Set
    End Property
    ''' <summary>
    ''' Not serialized, so after loading, Resident is Nothing until it is assigned again.
    ''' </summary>
    <NonSerialized()> _
    Private _Resident As ResidentBase

    Public Property Enabled() As Boolean
        Get
            Return _Enabled
        End Get
        Set(ByVal value As Boolean)
            _Enabled = value
        End Set
    End Property
    ''' <summary>
    ''' Also not serialized, so a loaded setting starts with Enabled set to False.
    ''' </summary>
    <NonSerialized()> _
    Private _Enabled As Boolean

    Public Property Setting() As Dictionary(Of String, String)
        Get
            Return _Setting
        End Get
        Set(ByVal value As Dictionary(Of String, String))
            _Setting = value
        End Set
    End Property
    ''' <summary>
    ''' Starts empty for new instances, but the setter accepts Nothing.
    ''' </summary>
    Private _Setting As New Dictionary(Of String, String)()
End Class
