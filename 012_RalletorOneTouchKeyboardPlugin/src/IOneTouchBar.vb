' Declares what a bar that hosts gadgets offers them: its design, running command sets at a screen
' position with a Base64 file-drop string, per-gadget resize, redraw, setting and mouse enter or
' leave calls, and its window handle and activation state.
Imports System.Drawing

''' <summary>
'''ガジェットを配置するバー
''' </summary>
''' <remarks></remarks>
Public Interface IOneTouchBar

	ReadOnly Property Design As OneTouchBarDesign

	Sub ExecuteCommandGadget(ByVal commandSets As List(Of CommandSet), ByVal position As Point, ByVal fileDropBase64 As String)

	Sub SizeChangeGadget(ByVal gadget As OneTouchGadget)

	Sub RenderGadget(ByVal gadget As OneTouchGadget)

	Sub UpdateSettingGadget(ByVal gadget As OneTouchGadget, ByVal setting As Dictionary(Of String, String))

	Sub ShowSettingGadget(ByVal gadget As OneTouchGadget, ByVal settingKey As Object)

	Sub CloseSettingGadget(ByVal gadget As OneTouchGadget)

	Sub MouseEnterGadget(ByVal gadget As OneTouchGadget)

	Sub MouseLeaveGadget(ByVal gadget As OneTouchGadget)

	Function GetHandle() As IntPtr

	Function IsActivated() As Boolean

End Interface
