''' <summary>
'''フラグ
''' </summary>
''' <remarks>MSLLHOOKSTRUCT</remarks>
<Flags()> _
Public Enum MouseLowLevelHookStructureFlags
	''' <summary>
	'''シミュレートする
	''' </summary>
	LLMHF_INJECTED = &H1
End Enum
