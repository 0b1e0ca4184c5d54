''' <summary>
''' Carries a display name, a path, a shell item ID list pointer and a flag for whether the item has
''' child items. The two-argument constructor leaves Pidl at IntPtr.Zero and HasItems at False. The
''' class only stores the pointer and never allocates or frees the memory behind it, so any release
''' is up to the code that supplied it.
''' </summary>
Public Class NamePathPidl

    Public Sub New(name As String, path As String)
        _Name = name
        _Path = path
    End Sub

    Public Sub New(name As String, path As String, pidl As IntPtr, hasItems As Boolean)
        _Name = name
        _Path = path
        _Pidl = pidl
        _HasItems = hasItems
    End Sub

    Private _Name As String
    Public Property Name() As String
        Get
            Return _Name
        End Get
        Set(value As String)
            _Name = value
        End Set
    End Property

    Private _Path As String
    Public Property Path() As String
        Get
            Return _Path
        End Get
        Set(value As String)
            _Path = value
        End Set
    End Property

    Private _Pidl As IntPtr
    Public Property Pidl() As IntPtr
        Get
            Return _Pidl
        End Get
        Set(value As IntPtr)
            _Pidl = value
        End Set
    End Property

    Private _HasItems As Boolean
    Public Property HasItems() As Boolean
        Get
            Return _HasItems
        End Get
        Set(value As Boolean)
            _HasItems = value
        End Set
    End Property

End Class
