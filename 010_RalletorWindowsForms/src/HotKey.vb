' Wraps one system-wide hotkey bound to a window handle. The constructor splits a Keys value into
' a key code and modifier flags, then derives the ID and the lParam used to find the hotkey again.
' Register and Unregister call the native functions and keep the outcome in IsRegist, and Dispose
' unregisters the hotkey. Execute only stores a callback for other code to run.
Imports System.ComponentModel
Imports System.Windows.Forms
Imports Ralletor.Runtime.InteropServices

Public Class HotKey : Implements IDisposable
    '----------------------------------------------------------------------' 
    '                               Field & Property                       '
    ' ---------------------------------------------------------------------'
#Region "Field & Property"
    Private _Handle As IntPtr
    Public ReadOnly Property Handle() As IntPtr
        Get
            Return _Handle
        End Get
    End Property

    Private _Key As Keys
    Public ReadOnly Property Key() As Keys
        Get
            Return _Key
        End Get
    End Property

    Private _Modifiers As HotkeyModifiers
    Public ReadOnly Property Modifiers() As HotkeyModifiers
        Get
            Return _Modifiers
        End Get
    End Property

    Private _WinModifier As Boolean
    Public ReadOnly Property WinModifier() As Boolean
        Get
            Return _WinModifier
        End Get
    End Property

    Private _ID As Integer
    Public ReadOnly Property ID() As Integer
        Get
            Return _ID
        End Get
    End Property

    Private _lParam As IntPtr
    Public ReadOnly Property lParam() As IntPtr
        Get
            Return _lParam
        End Get
    End Property

    Private _IsRegist As Boolean
    Public ReadOnly Property IsRegist() As Boolean
        Get
            Return _IsRegist
        End Get
    End Property

#End Region

    '----------------------------------------------------------------------' 
    '                               Constructor                            '
    ' ---------------------------------------------------------------------'
#Region "Constructor"
    ''' <summary>
    ''' keys holds the key code and the Alt, Control and Shift bits; win adds the Windows key.
    ''' The ID is unique per combination, and lParam is the one WM_HOTKEY carries for it: the
    ''' modifiers in the low word and the virtual key in the high word.
    ''' </summary>
    Public Sub New(ByVal hWnd As IntPtr, ByVal keys As Keys, ByVal win As Boolean)
        _Handle = hWnd
        ' KeyCode masks off the Alt, Control and Shift bits, leaving the bare key.
        _Key = keys And Keys.KeyCode
        If (keys And Keys.Alt) = Keys.Alt Then _Modifiers = _Modifiers Or HotkeyModifiers.Alt
        If (keys And Keys.Control) = Keys.Control Then _Modifiers = _Modifiers Or HotkeyModifiers.Control
        If (keys And Keys.Shift) = Keys.Shift Then _Modifiers = _Modifiers Or HotkeyModifiers.Shift
        If win Then _Modifiers = _Modifiers Or HotkeyModifiers.Win
        _WinModifier = win
        ' Example: for key value 65 and modifier flags m, the ID is m × 256 + 65. The modifiers
        ' move above the low eight bits where the key sits.
        _ID = (CInt(_Modifiers) << 8) Or CInt(_Key)
        _lParam = New IntPtr((CInt(_Key) << 16) Or CInt(_Modifiers))
    End Sub
#End Region

    '----------------------------------------------------------------------' 
    '                               Public Method                          '
    ' ---------------------------------------------------------------------'
#Region "Public Method"
    Public Function Register() As Boolean
        ' Registering twice is a no-op that reports success without calling the native function
        ' again.
        If _IsRegist Then Return True

        Dim rslt As Boolean =
            NativeMethod.RegisterHotKey( _
                Handle, ID, Modifiers, Key _
            )

        ' IsRegist mirrors the native result, so a failed registration leaves it False and
        ' Register can be retried.
        _IsRegist = rslt

        Return rslt
    End Function

    Public Function Unregister() As Boolean
        ' Unregistering a hotkey that is not registered reports success without a native call.
        If Not _IsRegist Then Return True

        Dim rslt As Boolean =
            NativeMethod.UnregisterHotKey(Handle, ID)
        ' If the native call fails, IsRegist stays True so Dispose and later calls will try again.
        _IsRegist = Not rslt

        Return rslt
    End Function

    Private _Execute As Action(Of Object)
    ''' <summary>
    ''' Only stored here; this class never invokes it.
    ''' </summary>
    Public Property Execute() As Action(Of Object)
        Get
            Return _Execute
        End Get
        Set(ByVal value As Action(Of Object))
            _Execute = value
        End Set
    End Property

#End Region
    '----------------------------------------------------------------------' 
    '                               Public Method                          '
    ' ---------------------------------------------------------------------'
#Region "Public Method"
    ''' <summary>
    ''' Rebuilds the Keys value from Key and the modifiers. The Win modifier has no Keys flag and is
    ''' left out, so WinModifier must be compared separately.
    ''' </summary>
    Public Function GetKeys() As Keys
        Dim rslt As Keys
        rslt = Key

        If (Modifiers And HotkeyModifiers.Alt) = HotkeyModifiers.Alt Then
            rslt = rslt Or Keys.Alt
        End If
        If (Modifiers And HotkeyModifiers.Control) = HotkeyModifiers.Control Then
            rslt = rslt Or Keys.Control
        End If
        If (Modifiers And HotkeyModifiers.Shift) = HotkeyModifiers.Shift Then
            rslt = rslt Or Keys.Shift
        End If

        Return rslt
    End Function

#End Region


    '----------------------------------------------------------------------' 
    '                               Implementation Of IDisposable
    ' ---------------------------------------------------------------------'
#Region " Implementation Of IDisposable "
    ''' <summary>
    ''' Makes repeated Dispose calls do nothing after the first.
    ''' </summary>
    Private disposedValue As Boolean

    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not disposedValue Then
            ' Any exception from unregistering is swallowed, so Dispose never throws.
            Try
                If _IsRegist Then
                    Unregister()
                End If
            Catch ex As Exception
            End Try
        End If


        disposedValue = True
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' このコードを変更しないでください。クリーンアップ コードを上の Dispose(ByVal disposing As Boolean) に記述します。
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class
