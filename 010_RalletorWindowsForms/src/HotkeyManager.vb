' Keeps the registered HotKey objects in a dictionary keyed by their ID and registers or
' unregisters each one as it is added or removed. A hotkey can be found again either from the
' lParam of a WM_HOTKEY message or from a Keys value plus the Windows-key flag.
Imports System.Windows.Forms
Imports Ralletor.Runtime.InteropServices

Public Class HotkeyManager
    '----------------------------------------------------------------------' 
    '                               Constant
    ' ---------------------------------------------------------------------'	
#Region "Constant"
    Public Const WM_HOTKEY As Integer = &H312%
#End Region
    '----------------------------------------------------------------------' 
    '                               Field & Property
    ' ---------------------------------------------------------------------'		
#Region "Field & Property"
    ''' <summary>
    ''' Keyed by HotKey.ID, so two HotKey objects for the same combination cannot both be held.
    ''' </summary>
    Private registHotkeys As Generic.Dictionary(Of Integer, HotKey)

#End Region
    '----------------------------------------------------------------------' 
    '                               Public Method
    ' ---------------------------------------------------------------------'        
#Region "Public Method"
    Public Function Register(ByVal hotkey As HotKey) As Boolean
        ' A second hotkey with the same ID is refused before any native call, and False is
        ' returned.
        If IsRegistryKey(hotkey) Then Return False

        Dim rslt As Boolean = hotkey.Register()

        ' The hotkey is stored even if native registration failed. It then counts as registered
        ' here, and another Register with the same ID returns False until Unregister removes it.
        If Not registHotkeys.ContainsKey(hotkey.ID) Then
            registHotkeys.Add(hotkey.ID, hotkey)
        End If

        Return rslt
    End Function

    Public Function Unregister(ByVal hotkey As HotKey) As Boolean
        Dim rslt As Boolean = hotkey.Unregister()

        If registHotkeys.ContainsKey(hotkey.ID) Then
            ' Removed from the dictionary whatever the native result was.
            registHotkeys.Remove(hotkey.ID)
        End If

        Return rslt
    End Function

    ''' <summary>
    ''' Matches the lParam of a WM_HOTKEY message against each stored hotkey; returns Nothing when
    ''' none matches.
    ''' </summary>
    Public Function GetHotkey(ByVal lParam As IntPtr) As HotKey
        Return registHotkeys.Values.FirstOrDefault( _
            Function(p)
                Return p.lParam = lParam
            End Function)
    End Function

    Public Function GetHotKeyByKeys(ByVal hotKey As Keys, _
                                    ByVal winModifier As Boolean) As HotKey
        Return registHotkeys.Values.FirstOrDefault( _
            Function(p)
                ' GetKeys omits the Win modifier, so it is compared through WinModifier to tell
                ' Ctrl+A apart from Win+Ctrl+A.
                If Not p.GetKeys() = hotKey OrElse _
                    Not p.WinModifier = winModifier Then
                    Return False
                End If

                Return True
            End Function)
    End Function

    Public Sub Clear()
        For Each key In registHotkeys.Values
            ' Results are ignored; every hotkey is dropped from the dictionary even if its
            ' unregister failed.
            key.Unregister()
        Next

        registHotkeys.Clear()
    End Sub

    ''' <summary>
    ''' Compares IDs, so a different HotKey object with the same combination counts as already
    ''' present.
    ''' </summary>
    Public Function IsRegistryKey(ByVal key As HotKey) As Boolean
        For Each k In registHotkeys.Values
            If key.ID = k.ID Then
                Return True
            End If
        Next

        Return False
    End Function
#End Region
    '----------------------------------------------------------------------' 
    '                               Constructor
    ' ---------------------------------------------------------------------'
#Region "Constructor"
    Public Sub New()
        registHotkeys = New Generic.Dictionary(Of Integer, HotKey)()
    End Sub
#End Region
End Class
