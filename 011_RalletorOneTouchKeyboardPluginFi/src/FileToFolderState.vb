''' <summary>
''' Holds a moved count and a total count, passed together as one object.
''' </summary>
Public Class FileToFolderState
	Public MoveCount As Integer
	Public AllCount As Integer

	Public Sub New(moveCount As Integer, allCount As Integer)

		Me.MoveCount = moveCount
		Me.AllCount = allCount
	End Sub
End Class
