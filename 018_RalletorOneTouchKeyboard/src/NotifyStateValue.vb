''' <summary>
''' A plain value holder for a notification's timeout, location text, anchoring corner and left and
''' top coordinates; Empty is the default value, with zero numbers and a Nothing location.
''' </summary>
Public Structure NotifyStateValue
    Public Timeout As Integer
    Public Location As String
    Public Corner As System.Drawing.ContentAlignment
    Public Left As Integer
    Public Top As Integer

    Public Shared ReadOnly Empty As NotifyStateValue = Nothing

    Public Sub New(ByVal timeout As Integer, ByVal location As String, ByVal corner As System.Drawing.ContentAlignment, ByVal left As Integer, ByVal top As Integer)
        Me.Timeout = timeout
        Me.Location = location
        Me.Corner = corner
        Me.Left = left
        Me.Top = top
    End Sub
End Structure
