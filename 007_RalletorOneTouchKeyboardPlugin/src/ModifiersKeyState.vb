''' <summary>
''' Value type that records, for each side, whether Control, Shift, Alt and the Windows key are
''' held. The wheel commands get one from MouseHelper.GetModifiersKeyState and pass that same value
''' to both key-data builders. Assigning it copies all eight flags.
''' </summary>
Public Structure ModifiersKeyState
    Public LeftControl As Boolean
    Public LeftShift As Boolean
    Public LeftAlt As Boolean
    Public LeftWin As Boolean
    Public RightControl As Boolean
    Public RightShift As Boolean
    Public RightAlt As Boolean
    Public RightWin As Boolean
    Public Sub New(ByVal leftControl As Boolean, _
        ByVal leftShift As Boolean, _
        ByVal leftAlt As Boolean, _
        ByVal leftWin As Boolean, _
        ByVal rightControl As Boolean, _
        ByVal rightShift As Boolean, _
        ByVal rightAlt As Boolean, _
        ByVal rightWin As Boolean)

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
