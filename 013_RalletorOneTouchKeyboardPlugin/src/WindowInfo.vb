' Holds per-window state for one window handle: its recorded original bounds, the bounds last
' applied by a command, the bounds at the end of a move, flags for moving, sizing and entering a
' move, and an alpha value. IsModifiedBounds compares a rectangle against the stored bounds and
' against screen dimensions to judge whether it already looks like a changed size, so a caller can
' avoid recording such a size as the original Bounds.
Imports Ralletor.Runtime.InteropServices
Imports System.Linq
Imports System.Drawing
Imports System.Windows.Forms

Public Class WindowInfo
    ''' <summary>
    ''' The parameterless constructor leaves Handle as IntPtr.Zero and Bounds as Rectangle.Empty, so
    ''' ContainsBounds returns False until Bounds is set.
    ''' </summary>
    Public Sub New()

    End Sub

    Public Sub New(ByVal handle As IntPtr, ByVal bounds As Rectangle)
        _Handle = handle
        _Bounds = bounds
    End Sub

    Private _Handle As IntPtr = IntPtr.Zero
    Public Property Handle() As IntPtr
        Get
            Return _Handle
        End Get
        Set(ByVal value As IntPtr)
            _Handle = value
        End Set
    End Property

    Private _Moving As Boolean
    Public Property Moving() As Boolean
        Get
            Return _Moving
        End Get
        Set(ByVal value As Boolean)
            _Moving = value
        End Set
    End Property

    Private _Sizing As Boolean
    Public Property Sizing() As Boolean
        Get
            Return _Sizing
        End Get
        Set(ByVal value As Boolean)
            _Sizing = value
        End Set
    End Property

    Private _Bounds As Rectangle = Rectangle.Empty
    Public Property Bounds() As Rectangle
        Get
            Return _Bounds
        End Get
        Set(ByVal value As Rectangle)
            _Bounds = value
        End Set
    End Property

    Private _ModifiedBounds As Rectangle
    Public Property ModifiedBounds() As Rectangle
        Get
            Return _ModifiedBounds
        End Get
        Set(ByVal value As Rectangle)
            _ModifiedBounds = value
        End Set
    End Property

    Private _MoveEndBounds As Rectangle
    Public Property MoveEndBounds() As Rectangle
        Get
            Return _MoveEndBounds
        End Get
        Set(ByVal value As Rectangle)
            _MoveEndBounds = value
        End Set
    End Property

    Private _EnterMove As Boolean
    Public Property EnterMove() As Boolean
        Get
            Return _EnterMove
        End Get
        Set(ByVal value As Boolean)
            _EnterMove = value
        End Set
    End Property

    ''' <summary>
    ''' Starts at &amp;HFF, the largest Byte value.
    ''' </summary>
    Private _Alpha As Byte = &HFF
    Public Property Alpha() As Byte
        Get
            Return _Alpha
        End Get
        Set(ByVal value As Byte)
            _Alpha = value
        End Set
    End Property

    ''' <summary>
    ''' True once Bounds has been set to anything other than Rectangle.Empty.
    ''' </summary>
    Public Function ContainsBounds() As Boolean
        Return Bounds <> Rectangle.Empty
    End Function

    ''' <summary>
    ''' Returns True when rect matches a non-empty ModifiedBounds or MoveEndBounds, or when its
    ''' width or height equals that of any screen's working area or, with two or more screens, of
    ''' the virtual screen. For example, with a single 1920×1040 working area, a 1920×600 rect
    ''' returns True on its width alone.
    ''' </summary>
    Public Function IsModifiedBounds(ByVal rect As Rectangle) As Boolean
        If ModifiedBounds <> Rectangle.Empty _
            AndAlso ModifiedBounds = rect Then
            Return True
        End If

        If MoveEndBounds <> Rectangle.Empty _
            AndAlso MoveEndBounds = rect Then
            Return True
        End If

        ' Width and height are checked separately, so a match on either one is enough.
        For Each sc In Screen.AllScreens
            If sc.WorkingArea.Width = rect.Width Then
                Return True
            End If

            If sc.WorkingArea.Height = rect.Height Then
                Return True
            End If
        Next

        If Screen.AllScreens.Count >= 2 Then
            Dim virtual = SystemInformation.VirtualScreen

            If virtual.Width = rect.Width Then
                Return True
            End If

            If virtual.Height = rect.Height Then
                Return True
            End If
        End If

        Return False
    End Function

End Class
