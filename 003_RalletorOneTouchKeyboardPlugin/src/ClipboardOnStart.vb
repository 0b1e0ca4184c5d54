' Runs whatever the first non-empty line of the clipboard text names, passing it to Process.Start.
' Each path ends in one Executed call. The call reports success when the clipboard has no text,
' has no usable line, or the start succeeds, and it carries the exception when Process.Start
' throws.
Imports System.Drawing
Imports System.Windows.Forms

''' <summary>
''' クリップボード内の文字列を実行します。
''' </summary>
Public Class ClipboardOnStart
    Inherits CommandBase

    Private Shared ReadOnly commandImage As Bitmap = My.Resources.Resources.ClipboardOnStart

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "クリップボードを実行"
        End Get
    End Property
    Public Overrides ReadOnly Property Description() As String
        Get
            Return String.Format("クリップボードの文字列を実行します。{0}パスの場合はファイルを実行し{0}URL の場合はブラウザで表示します。", vbNewLine)
        End Get
    End Property

    Public Overrides ReadOnly Property Category() As String
        Get
            Return "クリップボード,設定と編集"
        End Get
    End Property

    Public Overrides ReadOnly Property SortIndex() As Integer
        Get
            Return 2
        End Get
    End Property

    Default Public Overrides ReadOnly Property Image(ByVal param As System.Collections.Generic.Dictionary(Of String, String)) As Image
        Get
            Return ClipboardOnStart.commandImage
        End Get
    End Property
    Public Overrides ReadOnly Property IconPackName(ByVal param As Dictionary(Of String, String)) As String
        Get
            Return ClipboardHelper.IconPackName
        End Get
    End Property
    Public Overrides ReadOnly Property IconIndex(ByVal param As Dictionary(Of String, String)) As Integer
        Get
            Return 25
        End Get
    End Property

    Public Overrides Sub Execute(ByVal param As System.Collections.Generic.Dictionary(Of String, String))
        'クリップボードにテキストがない場合は何もしない
        If Not Clipboard.ContainsText() Then
            ' With no text on the clipboard, the command completes as a success.
            OnExecuted(ExecutedEventArgs.Empty)
            Return
        End If
        Dim text As String = Clipboard.GetText()

        'クリップボード内の値の１行目を取得
        Dim lines() As String = text.Split(New String() {vbNewLine}, StringSplitOptions.RemoveEmptyEntries)
        ' Splitting on CRLF with RemoveEmptyEntries drops blank lines; for example, CRLF CRLF
        ' "notepad.exe" CRLF "x" gives "notepad.exe" as the first entry. Text made only of CRLF
        ' pairs gives zero entries.
        If lines.Length = 0 Then
            OnExecuted(ExecutedEventArgs.Empty)
            Return
        End If

        ' A lone CR or LF survives the CRLF split, so both are removed here before trimming. A
        ' line of only spaces becomes empty and is ignored.
        Dim command As String = lines(0).Replace(vbCr, "").Replace(vbLf, "").Trim()
        If command = String.Empty Then
            OnExecuted(ExecutedEventArgs.Empty)
            Return
        End If
        Try
            ' With a single string, Process.Start on the .NET Framework goes through the shell, so
            ' documents and URLs open in their associated application. A failure is reported
            ' through Executed rather than thrown.
            Process.Start(command)

        Catch ex As Exception
            OnExecuted(New ExecutedEventArgs(ex))
            Return

        End Try
        OnExecuted(ExecutedEventArgs.Empty)
    End Sub

End Class
