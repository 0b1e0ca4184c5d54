' Serializable set of values: window position, client size and window state, plus LastPath,
' IconPath and IconIndex. Every property is a plain get and set over its private field, with no
' checks and no defaults beyond the type defaults.
Imports System.Windows.Forms

<Serializable()> _
Public Class ShortcutCreateFormSetting
    ''' <summary>
    ''' Left and Top are independent integers; nothing here keeps them inside any screen.
    ''' </summary>
    Public Property Left() As Integer
        Get
            Return _Left
        End Get
        Set(ByVal value As Integer)
            _Left = value
        End Set
    End Property
    Private _Left As Integer

    Public Property Top() As Integer
        Get
            Return _Top
        End Get
        Set(ByVal value As Integer)
            _Top = value
        End Set
    End Property
    Private _Top As Integer

    Public Property ClientWidth() As Integer
        Get
            Return _ClientWidth
        End Get
        Set(ByVal value As Integer)
            _ClientWidth = value
        End Set
    End Property
    Private _ClientWidth As Integer

    Public Property ClientHeight() As Integer
        Get
            Return _ClientHeight
        End Get
        Set(ByVal value As Integer)
            _ClientHeight = value
        End Set
    End Property
    Private _ClientHeight As Integer

    Public Property WindowState() As FormWindowState
        Get
            Return _WindowState
        End Get
        Set(ByVal value As FormWindowState)
            _WindowState = value
        End Set
    End Property
    Private _WindowState As FormWindowState

    ''' <summary>
    ''' Declared as Integer, not String, so it holds a number rather than path text.
    ''' </summary>
    Public Property LastPath() As Integer
        Get
            Return _LastPath
        End Get
        Set(ByVal value As Integer)
            _LastPath = value
        End Set
    End Property
    Private _LastPath As Integer

    ''' <summary>
    ''' IconPath and IconIndex are separate fields; nothing here ties the index to the file or
    ''' checks that it is in range.
    ''' </summary>
    Public Property IconPath() As String
        Get
            Return _IconPath
        End Get
        Set(ByVal value As String)
            _IconPath = value
        End Set
    End Property
    Private _IconPath As String

    Public Property IconIndex() As Integer
        Get
            Return _IconIndex
        End Get
        Set(ByVal value As Integer)
            _IconIndex = value
        End Set
    End Property
    Private _IconIndex As Integer
End Class
