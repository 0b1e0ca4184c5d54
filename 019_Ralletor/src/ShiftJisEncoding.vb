Imports System.Text

''' <summary>
''' Lengths in Shift_JIS (code page 932) bytes: an ASCII or half-width kana character counts 1,
''' a full-width character 2. The cuts never split a character.
''' </summary>
Public NotInheritable Class ShiftJisEncoding

    Private Shared ReadOnly Encoding As Encoding = Encoding.GetEncoding(932)

    Private Sub New()
    End Sub

    Public Shared Function GetByteCount(ByVal s As String) As Integer
        If s Is Nothing Then Return 0
        Return Encoding.GetByteCount(s)
    End Function

    ''' <summary>The longest start of s that takes at most byteCount bytes.</summary>
    Public Shared Function LeftString(ByVal s As String, ByVal byteCount As Integer) As String
        If s Is Nothing Then Return Nothing
        Dim total As Integer = 0
        Dim length As Integer = 0
        While length < s.Length
            Dim size As Integer = CharLength(s, length)
            Dim bytes As Integer = Encoding.GetByteCount(s.ToCharArray(length, size))
            If total + bytes > byteCount Then Exit While
            total += bytes
            length += size
        End While
        Return s.Substring(0, length)
    End Function

    ''' <summary>The longest end of s that takes at most byteCount bytes.</summary>
    Public Shared Function RightString(ByVal s As String, ByVal byteCount As Integer) As String
        If s Is Nothing Then Return Nothing
        Dim total As Integer = 0
        Dim start As Integer = s.Length
        While start > 0
            Dim size As Integer = If(start >= 2 AndAlso Char.IsSurrogatePair(s(start - 2), s(start - 1)), 2, 1)
            Dim bytes As Integer = Encoding.GetByteCount(s.ToCharArray(start - size, size))
            If total + bytes > byteCount Then Exit While
            total += bytes
            start -= size
        End While
        Return s.Substring(start)
    End Function

    Private Shared Function CharLength(ByVal s As String, ByVal index As Integer) As Integer
        Return If(index + 1 < s.Length AndAlso Char.IsSurrogatePair(s(index), s(index + 1)), 2, 1)
    End Function

End Class
