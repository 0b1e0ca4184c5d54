#Region "設定キー"
''' <summary>
''' WindowResidentクラスの設定キーを集約したクラスです。
''' </summary>
Public NotInheritable Class WindowResidentSettingKey
	Public Shared ReadOnly GClick As String = "GClick"
	Public Shared ReadOnly GShiftClick As String = "GShiftClick"

	Public Shared ReadOnly SSnap As String = "SSnap"
	Public Shared ReadOnly STopLeft As String = "STopLeft"
	Public Shared ReadOnly [STop] As String = "STop"
	Public Shared ReadOnly STopRight As String = "STopRight"
	Public Shared ReadOnly SLeft As String = "SLeft"
	Public Shared ReadOnly SRight As String = "SRight"
	Public Shared ReadOnly SBottomLeft As String = "SBottomLeft"
	Public Shared ReadOnly SBottom As String = "SBottom"
	Public Shared ReadOnly SBottomRight As String = "SBottomRight"
	Public Shared ReadOnly SShiftTopLeft As String = "SShiftTopLeft"
	Public Shared ReadOnly SShiftTop As String = "SShiftTop"
	Public Shared ReadOnly SShiftTopRight As String = "SShiftTopRight"
	Public Shared ReadOnly SShiftLeft As String = "SShiftLeft"
	Public Shared ReadOnly SShiftRight As String = "SShiftRight"
	Public Shared ReadOnly SShiftBottomLeft As String = "SShiftBottomLeft"
	Public Shared ReadOnly SShiftBottom As String = "SShiftBottom"
	Public Shared ReadOnly SShiftBottomRight As String = "SShiftBottomRight"
	Public Shared ReadOnly BEnable As String = "BEnable"
	Public Shared ReadOnly BHeight As String = "BHeight"
	Public Shared ReadOnly BWidth As String = "BWidth"
	Public Shared ReadOnly BShiftHeight As String = "BShiftHeight"
	Public Shared ReadOnly BShiftWidth As String = "BShiftWidth"

	Public Shared ReadOnly MEnable As String = "MEnable"
	Public Shared ReadOnly MAlpha As String = "MAlpha"
	Public Shared ReadOnly MShiftEnable As String = "MShiftEnable"
	Public Shared ReadOnly MShiftAlpha As String = "MShiftAlpha"
	Public Shared ReadOnly DEnable As String = "DEnable"
	Public Shared ReadOnly DCaption As String = "DCaption"
	Public Shared ReadOnly DTopLeft As String = "DTopLeft"
	Public Shared ReadOnly DTop As String = "DTop"
	Public Shared ReadOnly DTopRight As String = "DTopRight"
	Public Shared ReadOnly DLeft As String = "DLeft"
	Public Shared ReadOnly DRight As String = "DRight"
	Public Shared ReadOnly DBottomLeft As String = "DBottomLeft"
	Public Shared ReadOnly DBottom As String = "DBottom"
	Public Shared ReadOnly DBottomRight As String = "DBottomRight"
	Public Shared ReadOnly DShiftCaption As String = "DShiftTitle"
	Public Shared ReadOnly DShiftTopLeft As String = "DShiftTopLeft"
	Public Shared ReadOnly DShiftTop As String = "DShiftTop"
	Public Shared ReadOnly DShiftTopRight As String = "DShiftTopRight"
	Public Shared ReadOnly DShiftLeft As String = "DShiftLeft"
	Public Shared ReadOnly DShiftRight As String = "DShiftRight"
	Public Shared ReadOnly DShiftBottomLeft As String = "DShiftBottomLeft"
	Public Shared ReadOnly DShiftBottom As String = "DShiftBottom"
	Public Shared ReadOnly DShiftBottomRight As String = "DShiftBottomRight"

	Public Shared ReadOnly TEnable As String = "TEnable"
	Public Shared ReadOnly TUp As String = "TUp"
	Public Shared ReadOnly TDown As String = "TDown"
	Public Shared ReadOnly TLeft As String = "TLeft"
	Public Shared ReadOnly TRight As String = "TRight"
	Public Shared ReadOnly TShiftUp As String = "TShiftUp"
	Public Shared ReadOnly TShiftDown As String = "TShiftDown"
	Public Shared ReadOnly TShiftLeft As String = "TShiftLeft"
	Public Shared ReadOnly TShiftRight As String = "TShiftRight"


	Public Shared ReadOnly CPosition() As String = New String(5) {"C1Position", "C2Position", "C3Position", "C4Position", "C5Position", "C6Position"}
	Public Shared ReadOnly CTop() As String = New String(5) {"C1Top", "C2Top", "C3Top", "C4Top", "C5Top", "C6Top"}
	Public Shared ReadOnly CLeft() As String = New String(5) {"C1Left", "C2Left", "C3Left", "C4Left", "C5Left", "C6Left"}
	Public Shared ReadOnly CWidth() As String = New String(5) {"C1Width", "C2Width", "C3Width", "C4Width", "C5Width", "C6Width"}
	Public Shared ReadOnly CHeight() As String = New String(5) {"C1Height", "C2Height", "C3Height", "C4Height", "C5Height", "C6Height"}
	Public Shared ReadOnly CWindowState() As String = New String(5) {"C1WindowState", "C2WindowState", "C3WindowState", "C4WindowState", "C5WindowState", "C6WindowState"}
	Public Shared ReadOnly CScreen() As String = New String(5) {"C1Screen", "C2Screen", "C3Screen", "C4Screen", "C5Screen", "C6Screen"}
	Public Shared ReadOnly CRestore() As String = New String(5) {"C1Restore", "C2Restore", "C3Restore", "C4Restore", "C5Restore", "C6Restore"}
	Private Sub New()
	End Sub
End Class
#End Region
