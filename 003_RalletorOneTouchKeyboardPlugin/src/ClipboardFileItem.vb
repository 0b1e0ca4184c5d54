''' <summary>
''' Wraps a clipboard file list as a displayable item. It builds a short label from the first path
''' and a tooltip that lists the parent folder and up to 15 file names. It also provides an icon for
''' the first path, which is loaded once and then cached. Names that are too long in Shift-JIS bytes
''' are shortened by keeping both ends. Value and OriginalValue hold the same StringCollection that
''' was passed in.
''' </summary>
<Serializable()> _
Public Class ClipboardFileItem
    Implements IClipboardItem

    Private Shared ReadOnly ClipboardFileItemImage As Bitmap = My.Resources.ClipboardFileItem

    Public Sub New(ByVal files As Specialized.StringCollection)
        _Value = files
        _OriginalValue = files
    End Sub

    Public Function CreateText() As String Implements IClipboardItem.CreateText
        Dim path As String = _OriginalValue(0)
        Dim fileName As String = System.IO.Path.GetFileName(path)
        ' A name over 40 Shift-JIS bytes is cut to the first and last 18 units returned by
        ' ShiftJisEncoding, joined by " ... ". For example, three files whose first name is 50
        ' bytes give "head ... tail (3 ファイル)".
        If ShiftJisEncoding.GetByteCount(fileName) > 40 Then
            fileName = String.Format("{0} ... {1}", _
                ShiftJisEncoding.LeftString(fileName, 18), _
                ShiftJisEncoding.RightString(fileName, 18))
        End If
        Return String.Format("{0} ({1} ファイル)", fileName, _OriginalValue.Count.ToString)
    End Function

    Public Function CreateToolTipText() As String Implements IClipboardItem.CreateToolTipText
        Dim strb As New System.Text.StringBuilder
        If _OriginalValue.Count >= 1 Then
            Dim path As String
            path = _OriginalValue(0)
            Dim directory As String = System.IO.Path.GetDirectoryName(path)
            ' Directory and file names over 100 bytes keep 48 units from each end around "...".
            If ShiftJisEncoding.GetByteCount(directory) > 100 Then
                directory = String.Format("{0}...{1}", _
                    ShiftJisEncoding.LeftString(directory, 48), _
                    ShiftJisEncoding.RightString(directory, 48))
            End If
            strb.AppendLine(directory)
        End If
        For i As Integer = 0 To _OriginalValue.Count - 1
            ' After 15 names the loop appends "..." and stops, so 20 files give the folder line,
            ' 15 indented names and "...".
            If i >= 15 Then
                strb.Append("...")
                Exit For
            End If

            Dim path As String
            path = _OriginalValue(i)
            Dim fileName As String = System.IO.Path.GetFileName(path)
            If ShiftJisEncoding.GetByteCount(fileName) > 100 Then
                fileName = String.Format("{0}...{1}", _
                    ShiftJisEncoding.LeftString(fileName, 48), _
                    ShiftJisEncoding.RightString(fileName, 48))
            End If
            strb.AppendLine("  " & fileName)
        Next
        Return strb.ToString
    End Function

    Private _Image As Image = Nothing
    Public ReadOnly Property Image() As Image Implements IClipboardItem.Image
        Get
            ' The icon is looked up on first access only and reused afterwards.
            If (_Image Is Nothing) Then
                _Image = GetFileImage()
            End If
            Return _Image
        End Get
    End Property

    Private Function GetFileImage() As Image
        Dim path As String = _OriginalValue(0)
        Dim fileImage As Image = Nothing
        Try
            ' Falls back to the shared resource bitmap when the path is neither an existing file
            ' nor a folder, when the icon lookup throws, or when it returns Nothing.
            If System.IO.File.Exists(path) OrElse _
               System.IO.Directory.Exists(path) Then
                fileImage = Runtime.InteropServices.NativeMethodManaged.GetSmallIconBitmap(path)
            End If
        Catch ex As Exception
            Return ClipboardFileItemImage
        End Try
        If fileImage Is Nothing Then
            Return ClipboardFileItemImage
        Else
            Return fileImage
        End If
    End Function

    Public ReadOnly Property ItemType() As Integer Implements IClipboardItem.ItemType
        Get
            Return ClipboardHelper.FileItemType
        End Get
    End Property

    Dim _Value As Object
    Public ReadOnly Property Value() As Object Implements IClipboardItem.Value
        Get
            Return _Value
        End Get
    End Property

    Public ReadOnly Property OriginalValue() As Specialized.StringCollection
        Get
            Return _OriginalValue
        End Get
    End Property
    Private _OriginalValue As Specialized.StringCollection
End Class
