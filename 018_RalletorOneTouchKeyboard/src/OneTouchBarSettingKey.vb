''' <summary>
''' Defines fixed string names grouped by target: the bar, the gadget, keys in normal, hover and
''' unset states, and the background image, plus a key drag border. A private constructor blocks
''' instances and NotInheritable blocks subclasses, so members are reached only through the class
''' name. Shared ReadOnly fields are read at run time and can't be reassigned, unlike Const values,
''' which are copied into callers at compile time. Member names often differ from their text:
''' BackColor1 holds "KeyboardBackColor", and each second gradient name adds "2" to the first.
''' </summary>
Public NotInheritable Class OneTouchBarSettingKey

	Private Sub New()

	End Sub

	Public Shared ReadOnly BackColor1 As String = "KeyboardBackColor"
	Public Shared ReadOnly BackColor2 As String = "KeyboardBackColor2"
	Public Shared ReadOnly ForeColor As String = "BarForeColor"
	Public Shared ReadOnly BorderColor As String = "BarBorderColor"

	Public Shared ReadOnly GadgetBackColor1 As String = "GadgetBackColor"
	Public Shared ReadOnly GadgetBackColor2 As String = "GadgetBackColor2"
	Public Shared ReadOnly GadgetForeColor As String = "GadgetForeColor"
	Public Shared ReadOnly GadgetBorderColor As String = "GadgetBorderColor"

	Public Shared ReadOnly KeyBackColor1 As String = "KeyNomalBackColor"
	Public Shared ReadOnly KeyBackColor2 As String = "KeyNomalBackColor2"
	Public Shared ReadOnly KeyForeColor As String = "KeyNomalForeColor"
	Public Shared ReadOnly KeyBorderColor As String = "KeyNomalBorderColor"
	Public Shared ReadOnly KeyDragBorderColor As String = "DragBorderColor"

	Public Shared ReadOnly KeyHoverBackColor1 As String = "KeyHoverBackColor"
	Public Shared ReadOnly KeyHoverBackColor2 As String = "KeyHoverBackColor2"
	Public Shared ReadOnly KeyHoverForeColor As String = "KeyHoverForeColor"
	Public Shared ReadOnly KeyHoverBorderColor As String = "KeyHoverBorderColor"

	Public Shared ReadOnly KeyUnsettingBackColor1 As String = "KeyNoBackColor"
	Public Shared ReadOnly KeyUnsettingBackColor2 As String = "KeyNoBackColor2"
	Public Shared ReadOnly KeyUnsettingForeColor As String = "KeyNoForeColor"
	Public Shared ReadOnly KeyUnsettingBorderColor As String = "KeyNoBorderColor"


    Public Shared ReadOnly BackImagePath As String = "KeyboardBackImagePath"
    Public Shared ReadOnly BackImageLayout As String = "KeyboardBackImageLayout"
    Public Shared ReadOnly BackImageStretch As String = "KeyboardBackImageStretch"
    Public Shared ReadOnly BackImageAlpha As String = "KeyboardBackImageAlpha"

End Class
