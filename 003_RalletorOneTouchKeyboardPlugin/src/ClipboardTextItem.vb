''' <summary>
''' Wraps one clipboard text entry as an IClipboardItem. The constructor keeps the plain text in
''' _Value and packs every format into a ClipboardTextData. CreateText builds a one-line label from
''' the plain text plus the format list from GetFormatString. CreateToolTipText returns text only
''' when that label would hide line breaks or cut the text. All instances share one bitmap for
''' Image.
''' </summary>
<Serializable()> _
Public Class ClipboardTextItem
    Implements IClipboardItem

    '--------------------------------------------------------------------------------
    ' 変数
    '--------------------------------------------------------------------------------
    Private _Value As String
    ''' <summary>
    ''' Holds every format, while _Value keeps only the plain text that drives display and Value.
    ''' </summary>
    Private _OriginalValue As ClipboardTextData

    Private Shared ReadOnly ClipboardTextItemImage As System.Drawing.Bitmap = My.Resources.ClipboardTextItem

    '--------------------------------------------------------------------------------
    ' メソッド
    '--------------------------------------------------------------------------------
    Public Sub New(ByVal text As String, ByVal csv As String, ByVal html As String, ByVal htmlStream As System.IO.MemoryStream, ByVal rtf As String)
        ' text must not be Nothing, since CreateText calls Replace on it.
        _Value = text
        _OriginalValue = New ClipboardTextData(text, csv, html, htmlStream, rtf)
    End Sub

    '--------------------------------------------------------------------------------
    ' テキスト生成
    '--------------------------------------------------------------------------------
    Public Function CreateText() As String Implements IClipboardItem.CreateText
        Dim Value As String = _Value.Replace(vbCr, "").Replace(vbLf, "")
        'バイト数が40バイトを超えていたら末尾を省略
        If Ralletor.ShiftJisEncoding.GetByteCount(Value) > 40 Then
            ' Byte counts come from Ralletor.ShiftJisEncoding.GetByteCount, with line breaks
            ' already removed. For example, a 50-byte text is cut by LeftString(Value, 40) and "
            ' ..." is appended.
            Value = Ralletor.ShiftJisEncoding.LeftString(Value, 40) & " ..."
        End If
        'テキストに修飾を含んでいたら追加
        Value = String.Format("{0} {1}", Value, Me.GetFormatString)
        ' The format label is always appended after a space. "abc" with CSV and RTF gives "abc
        ' (Csv, Rtf)"; with no extra format it gives "abc " with a trailing space.
        Return Value
    End Function

    Public Function CreateToolTipText() As String Implements IClipboardItem.CreateToolTipText
        Dim Value As String = _Value
        If Ralletor.ShiftJisEncoding.GetByteCount(Value) <= 40 Then
            ' 40バイト以内なら改行の含有を確認する
            If Value.Contains(vbCr) OrElse Value.Contains(vbLf) Then
                Return Value
            Else
                ' Short single-line text gets no tooltip. The slot commands compare this Nothing
                ' with String.Empty, which is True, and show their default description.
                Return Nothing
            End If
        End If

        ' For example, a 150-byte text is shortened around the middle, while a 70-byte text is
        ' returned whole with its line breaks.
        If Ralletor.ShiftJisEncoding.GetByteCount(Value) > 100 Then
            ' 101バイト以上なら先頭48バイト＋"..."＋末尾48バイトとする
            Return String.Format("{0}...{1}", Ralletor.ShiftJisEncoding.LeftString(Value, 48), Ralletor.ShiftJisEncoding.RightString(Value, 48))
        Else
            ' 41～100バイトならそのまま返す
            Return Value
        End If
    End Function

    '--------------------------------------------------------------------------------
    ' 書式の文字列を返す
    '--------------------------------------------------------------------------------
    Private Function GetFormatString() As String
        If OriginalValue.ContainsCsv = False AndAlso OriginalValue.ContainsHtml = False AndAlso OriginalValue.ContainsRtf = False Then
            ' The empty result here is what leaves the trailing space in CreateText.
            Return String.Empty
        End If

        '順番に格納
        Dim FormatStrings As New List(Of String)
        If OriginalValue.ContainsCsv Then
            FormatStrings.Add("Csv")
        End If
        If OriginalValue.ContainsHtml Then
            FormatStrings.Add("Html")
        End If
        If OriginalValue.ContainsRtf Then
            FormatStrings.Add("Rtf")
        End If
        ' Names always appear in the order Csv, Html, Rtf. An entry with only HTML gives "(Html)".
        Return String.Format("({0})", String.Join(", ", FormatStrings.ToArray))
    End Function

    '--------------------------------------------------------------------------------
    ' プロパティ
    '--------------------------------------------------------------------------------
    Public ReadOnly Property Value() As Object Implements IClipboardItem.Value
        Get
            Return _Value
        End Get
    End Property

    Public ReadOnly Property OriginalValue() As ClipboardTextData
        Get
            Return _OriginalValue
        End Get
    End Property

    Public ReadOnly Property ItemType() As Integer Implements IClipboardItem.ItemType
        Get
            ' Fixed type tag. The slot commands compare it with NoneItemType before storing an
            ' item.
            Return ClipboardHelper.TextItemType
        End Get
    End Property

    Public ReadOnly Property Image() As System.Drawing.Image Implements IClipboardItem.Image
        Get
            Return ClipboardTextItemImage
        End Get
    End Property

End Class
