''' <summary>
'''マウス操作動作種別 （参考：Windows メッセージ）
''' </summary>
''' <remarks></remarks>
Public Enum MouseActionType
	''' <summary>
	'''なし
	''' </summary>
	''' <remarks></remarks>
	None
	''' <summary>
	'''押す
	''' </summary>
	''' <remarks></remarks>
	Down
	''' <summary>
	'''離す
	''' </summary>
	''' <remarks></remarks>
	Up
	''' <summary>
	'''ダブルクリック
	''' </summary>
	''' <remarks></remarks>
	DoubleClick
	''' <summary>
	'''ホイールスクロール （通常）
	''' </summary>
	''' <remarks></remarks>
	Wheel
	''' <summary>
	'''ホイールスクロール （チルトスクロール）
	''' </summary>
	''' <remarks></remarks>
	HWheel
	''' <summary>
	'''移動
	''' </summary>
	''' <remarks></remarks>
	Move
End Enum
