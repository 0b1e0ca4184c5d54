' Serializable snapshot of a window's left and top position, client width and height, and window
' state. It stores plain values with no range checks.
Imports System.Windows.Forms

<Serializable()> _
Public Class ResidentSettingFormSetting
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

    ''' <summary>
    ''' Stored apart from Left, Top and the client sizes; this class does not tie them together.
    ''' </summary>
    Public Property WindowState() As FormWindowState
        Get
            Return _WindowState
        End Get
        Set(ByVal value As FormWindowState)
            _WindowState = value
        End Set
    End Property
    Private _WindowState As FormWindowState
End Class
