''' <summary>
''' KeyBoardEnhanceの自動改行機能の改行位置
''' </summary>
Public Enum ScreenLine
	''' <summary>改行しない</summary>
	None
	''' <summary>上端</summary>
	Top
	''' <summary>下端</summary>
	Bottom
	''' <summary>左端</summary>
	Left
	''' <summary>右端</summary>
	Right
End Enum

''' <summary>
''' None is the first member, so it is the value an unset field holds.
''' </summary>
Public Enum MouseCorner
	None
	TopLeft
	TopRight
	BottomLeft
	BottomRight
End Enum

Public Enum MouseWheelDirection
	None
	Top
	Bottom
	Left
	Right
End Enum

''' <summary>
''' Passed with a KeyItem to KeyHelper.GetKeyName when SingleHotComboBox shows a key's name; Romaji,
''' being first, is the default.
''' </summary>
Public Enum KeyboardType
	Romaji
	Kana
End Enum

Public Enum ImportKeyMode
	OneKey
	Override
	AllChange
End Enum

Public Enum KeySizeType
	Nomal
	Control
	LeftShift
	RightShift
	Space
	Enter
	NumPadPlus
	NumPadZero
End Enum

Public Enum DropImageMode
	None
	Ctrl
	CtrlBookmark
	Shift
	Alt
End Enum

Public Enum DragImageMode
	Nomal
	Move
	Link
	LinkWithShowEdit
End Enum
