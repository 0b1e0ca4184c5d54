' Defines the names of keyboard resident settings as shared read-only strings, each equal to its
' field name, so callers store or look up a setting through a field instead of a typed literal.
' The keys come in groups: general display keys, a screen position, then one block for each input
' mode.
Imports Ralletor.OneTouchKeyboard.Core
Imports Ralletor.Windows.Forms

''' <summary>
''' NotInheritable with a private constructor leaves the class usable only through its shared
''' fields.
''' </summary>
Public NotInheritable Class KeyboardResidentSettingKey

    Private Sub New()
    End Sub

    ''' <summary>
    ''' Shared ReadOnly rather than Const, so other assemblies read these strings at run time
    ''' instead of copying them in when they compile.
    ''' </summary>
    Public Shared ReadOnly ShowImeState As String = "ShowImeState"
    Public Shared ReadOnly ImeShowTime As String = "ImeShowTime"
    Public Shared ReadOnly ImeFontSize As String = "ImeFontSize"

    ''' <summary>
    ''' The position is kept as two keys, one for X and one for Y.
    ''' </summary>
    Public Shared ReadOnly ImeLocationX As String = "ImeLocationX"
    Public Shared ReadOnly ImeLocationY As String = "ImeLocationY"

    ''' <summary>
    ''' Each mode block repeats the same five suffixes after the mode name: Visible, Text,
    ''' ForeColor, BackColor and BorderColor.
    ''' </summary>
    Public Shared ReadOnly ImeOffVisible As String = "ImeOffVisible"
    Public Shared ReadOnly ImeOffText As String = "ImeOffText"
    Public Shared ReadOnly ImeOffForeColor As String = "ImeOffForeColor"
    Public Shared ReadOnly ImeOffBackColor As String = "ImeOffBackColor"
    Public Shared ReadOnly ImeOffBorderColor As String = "ImeOffBorderColor"

    Public Shared ReadOnly ImeHiraganaVisible As String = "ImeHiraganaVisible"
    Public Shared ReadOnly ImeHiraganaText As String = "ImeHiraganaText"
    Public Shared ReadOnly ImeHiraganaForeColor As String = "ImeHiraganaForeColor"
    Public Shared ReadOnly ImeHiraganaBackColor As String = "ImeHiraganaBackColor"
    Public Shared ReadOnly ImeHiraganaBorderColor As String = "ImeHiraganaBorderColor"

    Public Shared ReadOnly ImeKatakanaVisible As String = "ImeKatakanaVisible"
    Public Shared ReadOnly ImeKatakanaText As String = "ImeKatakanaText"
    Public Shared ReadOnly ImeKatakanaForeColor As String = "ImeKatakanaForeColor"
    Public Shared ReadOnly ImeKatakanaBackColor As String = "ImeKatakanaBackColor"
    Public Shared ReadOnly ImeKatakanaBorderColor As String = "ImeKatakanaBorderColor"
    ''' <summary>
    ''' The Katakana, KatakanaHalf and AlphaFull blocks each end with an extra Same key, which the
    ''' Off and Hiragana blocks do not have.
    ''' </summary>
    Public Shared ReadOnly ImeKatakanaSame As String = "ImeKatakanaSame"

    Public Shared ReadOnly ImeKatakanaHalfVisible As String = "ImeKatakanaHalfVisible"
    Public Shared ReadOnly ImeKatakanaHalfText As String = "ImeKatakanaHalfText"
    Public Shared ReadOnly ImeKatakanaHalfForeColor As String = "ImeKatakanaHalfForeColor"
    Public Shared ReadOnly ImeKatakanaHalfBackColor As String = "ImeKatakanaHalfBackColor"
    Public Shared ReadOnly ImeKatakanaHalfBorderColor As String = "ImeKatakanaHalfBorderColor"
    Public Shared ReadOnly ImeKatakanaHalfSame As String = "ImeKatakanaHalfSame"

    Public Shared ReadOnly ImeAlphaFullVisible As String = "ImeAlphaFullVisible"
    Public Shared ReadOnly ImeAlphaFullText As String = "ImeAlphaFullText"
    Public Shared ReadOnly ImeAlphaFullForeColor As String = "ImeAlphaFullForeColor"
    Public Shared ReadOnly ImeAlphaFullBackColor As String = "ImeAlphaFullBackColor"
    Public Shared ReadOnly ImeAlphaFullBorderColor As String = "ImeAlphaFullBorderColor"
    Public Shared ReadOnly ImeAlphaFullSame As String = "ImeAlphaFullSame"
End Class
