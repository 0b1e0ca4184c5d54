''' <summary>
''' Holds the progress pair passed as the worker's UserState: items processed so far and the overall
''' total.
''' </summary>
Public Structure FileListState
    Public ItemCount As Integer
    Public AllCount As Integer

    Public Sub New(ByVal itemCountValue As Integer, ByVal allCountValue As Integer)
        Me.ItemCount = itemCountValue
        Me.AllCount = allCountValue
    End Sub

End Structure
