Imports System.Collections.Generic
Imports System.Text


''' <summary>
''' Extension helpers for string dictionaries: one makes a shallow pair-by-pair copy, and the others
''' turn the values, sorted by key, into one comma-separated line of text, leaving out keys ending
''' in "hidden".
''' </summary>
Friend Module DictionaryExtention
    <System.Runtime.CompilerServices.Extension()> _
    Public Function Copy(ByVal [me] As Dictionary(Of String, String)) As Dictionary(Of String, String)
        Dim copied As New Dictionary(Of String, String)
        For Each kvp As KeyValuePair(Of String, String) In [me]
            copied.Add(kvp.Key, kvp.Value)
        Next
        Return copied
    End Function

    <System.Runtime.CompilerServices.Extension()> _
    Public Function ToText(ByVal [me] As Dictionary(Of String, String)) As String
        ' Defaults to the single-line form, so line breaks inside values are removed.
        Return [me].ToText(False)
    End Function
    <System.Runtime.CompilerServices.Extension()> _
    Public Function ToText(ByVal [me] As Dictionary(Of String, String), ByVal multiline As Boolean) As String
        Dim buf As New StringBuilder()

        Dim ordered = From t In [me] _
                      Order By t.Key
        For Each kvp As KeyValuePair(Of String, String) In ordered
            ' Case-insensitive suffix test, so "UserHIDDEN" is skipped too; skipped entries add no
            ' separator.
            If kvp.Key.ToLowerInvariant.EndsWith("hidden") Then
                ' not append
            Else
                ' A separator only goes before the second and later values, so there is no leading
                ' comma, and an empty dictionary gives "".
                If buf.Length > 0 Then buf.Append(", ")
                If multiline Then
                    buf.Append(kvp.Value)
                Else
                    ' CR and LF are removed separately, so "a\r\nb" becomes "ab" with no space.
                    buf.Append(kvp.Value.Replace(ChrW(&HD), "").Replace(ChrW(&HA), ""))
                End If
            End If
        Next
        Return buf.ToString()
    End Function
End Module
