' A ComboBox that records one key press and shows its label instead of accepting typed text.
' ProcessCmdKey intercepts each command key. IsHoldKey swallows Alt, Control and Shift messages
' whose lParam is none of the listed constants. GetPressKey maps the listed lParam values to
' side-specific modifier keys, Enter or keypad Enter, and otherwise keeps keyData. The resulting
' key is looked up in KeyItems: a match sets Text, and anything else clears it. ModifiersKeyState
' holds eight independent flags for the left and right modifier keys, and KeyItem pairs a Keys
' value with its display text.
Option Strict On

Public Structure ModifiersKeyState
    Public LeftControl As Boolean
    Public LeftShift As Boolean
    Public LeftAlt As Boolean
    Public LeftWin As Boolean
    Public RightControl As Boolean
    Public RightShift As Boolean
    Public RightAlt As Boolean
    Public RightWin As Boolean

    Public Sub New(ByVal leftControl As Boolean, ByVal leftShift As Boolean, ByVal leftAlt As Boolean, _
        ByVal leftWin As Boolean, ByVal rightControl As Boolean, ByVal rightShift As Boolean, _
        ByVal rightAlt As Boolean, ByVal rightWin As Boolean)
        Me.LeftControl = leftControl
        Me.LeftShift = leftShift
        Me.LeftAlt = leftAlt
        Me.LeftWin = leftWin
        Me.RightControl = rightControl
        Me.RightShift = rightShift
        Me.RightAlt = rightAlt
        Me.RightWin = rightWin
    End Sub
End Structure

Public Class KeyComboBox
    Inherits ComboBox

#Region "Constants"
    ''' <summary>
    ''' Each value is compared whole against the message's lParam, so any other lParam value matches
    ''' none of them.
    ''' </summary>
    Private Const LeftAltKey = 540540929
    Private Const RightAltKey = 557318145
    Private Const LeftControlKey = 1900545
    Private Const RightControlKey = 18677761
    Private Const LeftShiftKey = 2752513
    Private Const RightShiftKey = 3538945
    Private Const EnterKey = 1835009
    Private Const PadEnterKey = 18612225
#End Region

#Region "Constructor"
    Public Sub New()
        ContextMenuStrip = New ContextMenuStrip
    End Sub
#End Region

#Region "Properties"
    Private _KeyItems As KeyItem()
    Public Property KeyItems() As KeyItem()
        Get
            Return _KeyItems
        End Get
        Set(ByVal value As KeyItem())
            _KeyItems = value
        End Set
    End Property
#End Region

#Region "Methods"
    ''' <summary>
    ''' Returns True only for Alt, Control or Shift whose lParam is not one of the six modifier
    ''' constants. For example, ShiftKey with lParam LeftShiftKey returns False and is mapped to
    ''' LShiftKey.
    ''' </summary>
    Private Function IsHoldKey(ByVal lParam As Integer, ByVal keyData As Keys) As Boolean
        ' Masking with KeyCode drops modifier flags, so ShiftKey sent together with the Shift flag
        ' still matches ShiftKey.
        Select Case keyData And Keys.KeyCode
            Case Keys.Menu, Keys.ControlKey, Keys.ShiftKey
                Select Case lParam
                    Case LeftAltKey, RightAltKey, LeftControlKey, RightControlKey, LeftShiftKey, RightShiftKey
                        Return False
                End Select
            Case Else
                Return False
        End Select
        Return True
    End Function

    Private Function GetPressKey(ByVal lParam As IntPtr, ByVal keyData As Keys) As Keys
        Dim key = GetLeftRightKey(lParam.ToInt32())
        If key <> Keys.None Then
            Return key
        Else
            ' With no lParam match, keyData is returned as it is, modifier flags included, so a
            ' KeyItem must carry those same flags to match it.
            Return keyData
        End If
    End Function

    Private Function GetLeftRightKey(ByVal lParam As Integer) As Keys
        Select Case lParam
            Case LeftAltKey
                Return Keys.LMenu
            Case RightAltKey
                Return Keys.RMenu
            Case LeftControlKey
                Return Keys.LControlKey
            Case RightControlKey
                Return Keys.RControlKey
            Case LeftShiftKey
                Return Keys.LShiftKey
            Case RightShiftKey
                Return Keys.RShiftKey
            ' Main Enter maps to Enter and keypad Enter to Separator, so KeyItems can label the
            ' two differently.
            Case EnterKey
                Return Keys.Enter
            Case PadEnterKey
                Return Keys.Separator
        End Select
        Return Keys.None
    End Function

    Protected Overrides Function ProcessCmdKey(ByRef msg As System.Windows.Forms.Message, ByVal keyData As System.Windows.Forms.Keys) As Boolean
        If IsHoldKey(msg.LParam.ToInt32(), keyData) Then
            ' Returning True marks the message handled, so the ComboBox does not act on it.
            Return True
        End If

        Dim key = GetPressKey(msg.LParam, keyData)
        If key <> Keys.None Then
            ' KeyItems must be set before a key arrives; if several items share a Key, the first
            ' one wins.
            Dim item = KeyItems.FirstOrDefault(Function(p) p.Key = key)
            If item IsNot Nothing Then
                Text = item.Text
                Return True
            End If
        End If
        ' An unmatched key clears the text, and every path returns True, so no key routed here
        ' reaches the default handling.
        Text = String.Empty
        Return True
    End Function
#End Region

End Class

Public Class KeyItem
    Private _Key As Keys
    Private _Text As String

    ''' <summary>
    ''' Leaves Key as Keys.None and Text as Nothing until the properties are set.
    ''' </summary>
    Public Sub New()
    End Sub

    Public Sub New(ByVal key As Keys, ByVal text As String)
        Me._Key = key
        Me._Text = text
    End Sub

    Public Property Key() As Keys
        Get
            Return _Key
        End Get
        Set(ByVal value As Keys)
            _Key = value
        End Set
    End Property

    Public Property Text() As String
        Get
            Return _Text
        End Get
        Set(ByVal value As String)
            _Text = value
        End Set
    End Property
End Class
