''' <summary>
''' Value type pairing ConvertCount with AllCount; both are zero by default, and assignment copies
''' the pair.
''' </summary>
Public Structure ImageSizeFormatChangeState

    Public ConvertCount As Integer

    Public AllCount As Integer

    Public Sub New(ByVal convertCount As Integer, ByVal allCount As Integer)
        Me.ConvertCount = convertCount
        Me.AllCount = allCount
    End Sub

End Structure
