''' <summary>
'''キーボード操作動作種別
''' </summary>
''' <remarks></remarks>
Public Enum KeyboardActionType
	''' <summary>
	'''なし
	''' </summary>
	''' <remarks></remarks>
	None
	''' <summary>
	'''押す
	''' </summary>
	''' <remarks></remarks>
	KeyDown
	''' <summary>
	'''離す
	''' </summary>
	''' <remarks></remarks>
	KeyUp
	''' <summary>
	'''押す （システムキー）
	''' </summary>
	''' <remarks></remarks>
	SysKeyDown
	''' <summary>
	'''離す （システムキー）
	''' </summary>
	''' <remarks></remarks>
	SysKeyUp
End Enum
