' Builds a list of a folder's contents on a background worker and saves it as tab-separated,
' space-aligned or comma-separated text. SaveOutputItem reads the parameter dictionary into
' fields, checks that the root folder exists, shows the form and starts the worker. The worker
' then counts entries to get a progress total, gathers header and row cells, formats them and
' writes the file. The shared cancelled flag is set on the UI thread and polled by the worker
' between directories and rows. Failure, cancellation and success are each reported through the
' Writed event, after which the form closes itself.
Imports System
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.IO
Imports System.Text
Imports System.Windows.Forms
Imports Ralletor.Utility
Imports Ralletor.OneTouchKeyboard
Imports Ralletor.Windows.Forms

Public Class FileListWriterForm

    ''' <summary>
    ''' 書き込みが終了したときに発生します。
    ''' </summary>
    Public Event Writed As EventHandler(Of WritedEventArgs)

    ''' <summary>
    ''' <see cref="Writed"/>イベントを発生させます。
    ''' </summary>
    ''' <param name="e">イベントデータを格納している<see cref="WritedEventArgs"/>オブジェクト。</param>
    Protected Sub OnWrited(ByVal e As WritedEventArgs)
        ' Runs on the caller's thread: the UI thread from SaveOutputItem, and from
        ' RunWorkerCompleted when the worker was started on the UI thread.
        RaiseEvent Writed(Me, e)
    End Sub

    ''' <summary>
    ''' Written on the UI thread (cancel button, close attempt) and read by the worker at directory
    ''' and row boundaries. Friend makes it visible to other code in the assembly that receives this
    ''' form.
    ''' </summary>
    Friend cancelled As Boolean
    ''' <summary>
    ''' Kept as a delegate so the worker thread can marshal status text onto the UI thread through
    ''' BeginInvoke.
    ''' </summary>
    Private actionMessage As Action(Of String) = AddressOf DisplayProgressMessage
    ''' <summary>
    ''' Total entry count from the first pass, used as the denominator for progress.
    ''' </summary>
    Private allFileCount As Integer
    ''' <summary>
    ''' Reset before the second pass and handed to Shell.GetOutputItem together with the total.
    ''' </summary>
    Private createdFileCount As Integer
    Private param As Dictionary(Of String, String)
    Private root As String
    ''' <summary>
    ''' Each entry's string value becomes a header cell, in list order.
    ''' </summary>
    Private outputItems As List(Of KeyValuePair(Of Integer, String))
    Private outputQuote As Boolean
    Private subDirectory As Boolean
    Private removeFolder As Boolean
    Private removeHiddenFile As Boolean
    Private removeSystemFile As Boolean
    ''' <summary>
    ''' The two ends of the vertical gradient painted on pnlBack.
    ''' </summary>
    Private color1 As Color = Color.White
    Private color2 As Color = Color.FromArgb(228, 229, 240)

    ''' <summary>
    ''' A dropped-file parameter takes precedence over the RootFolder entry. A single dropped
    ''' directory is used as the root itself, while a single dropped file, or several dropped items,
    ''' give the parent folder of the first item. The boolean options are set by whether a key is
    ''' present, not by its value.
    ''' </summary>
    Private Sub SetParameter(ByVal param As Dictionary(Of String, String))
        Me.param = param
        If param.ContainsKey(ParameterKeys.FileDrop) Then
            Dim files As List(Of String) = CommandHelper.FromFileDrop(param(ParameterKeys.FileDrop))
            If files.Count = 1 Then
                root = files(0)
                If Not Directory.Exists(root) Then
                    root = Path.GetDirectoryName(root)
                End If
            Else
                root = Path.GetDirectoryName(files(0))
            End If
        Else
            root = param(FileListParameterKey.RootFolder)
            If Not Directory.Exists(root) Then
                root = Path.GetDirectoryName(root)
            End If
        End If
        outputItems = FileHelper.FromOutputItem(param(FileListParameterKey.OutputItem))
        outputQuote = Me.param.ContainsKey(FileListParameterKey.OutputQuote)
        subDirectory = Me.param.ContainsKey(FileListParameterKey.SubDirectory)
        removeFolder = Me.param.ContainsKey(FileListParameterKey.RemoveFolder)
        removeHiddenFile = Me.param.ContainsKey(FileListParameterKey.RemoveHiddenFile)
        removeSystemFile = Me.param.ContainsKey(FileListParameterKey.RemoveSystem)
    End Sub

    ''' <summary>
    ''' Public entry point. It must be called on the UI thread because it shows the form and starts
    ''' the worker.
    ''' </summary>
    Public Sub SaveOutputItem(ByVal param As Dictionary(Of String, String))
        SetParameter(param)

        ' In VB, comparing a string with String.Empty using = is also true when the string is
        ' Nothing, so a path with no parent folder is caught here too.
        If root = String.Empty Then
            OnWrited(New WritedEventArgs(New Exception("リスト作成元が見つかりませんでした。")))
            Return
        End If

        If Not Directory.Exists(root) Then
            OnWrited(New WritedEventArgs(New Exception("リスト作成元が見つかりませんでした。")))
            Return
        End If

        ' The form is shown only after validation passes, so a bad root raises Writed without a
        ' window ever appearing.
        Me.Show()
        Me.Activate()

        worker.RunWorkerAsync()
    End Sub

    ''' <summary>
    ''' The first pass exists only to supply the denominator for progress reporting.
    ''' </summary>
    Private Sub AnalysFileCount()
        BeginInvoke(actionMessage, "総ファイル数を計算中...")
        allFileCount = 0
        AnalysFileCountDirectory(root, allFileCount)
    End Sub

    ''' <summary>
    ''' Counts every file and folder entry, recursing when subdirectories are included. A hidden or
    ''' system folder that is excluded adds nothing, and neither does its subtree. The root itself
    ''' is checked as well. Example: a root holding 3 files and 1 folder, with that folder holding 2
    ''' files, gives 4 + 2 = 6.
    ''' </summary>
    Private Sub AnalysFileCountDirectory(ByVal parentDirectory As String, ByRef count As Integer)
        Dim info As New DirectoryInfo(parentDirectory)
        If removeHiddenFile Then
            If (info.Attributes And FileAttributes.Hidden) > 0 Then
                Return
            End If
        End If
        If removeSystemFile Then
            If (info.Attributes And FileAttributes.System) > 0 Then
                Return
            End If
        End If
        count += Directory.GetFileSystemEntries(parentDirectory).Length

        If subDirectory Then
            Dim child As String
            For Each child In Directory.GetDirectories(parentDirectory)
                ' Cancellation is checked only between child folders, so a single very large
                ' folder is still enumerated in full.
                If cancelled Then
                    Return
                End If
                AnalysFileCountDirectory(child, count)
            Next
        End If
    End Sub

    Private Function CreateHeader() As List(Of String)
        Dim result As New List(Of String)
        Dim kvp As KeyValuePair(Of Integer, String)
        For Each kvp In outputItems
            result.Add(kvp.Value)
        Next
        Return result
    End Function

    ''' <summary>
    ''' The second pass; the rows it returns are in the same order the file will be written.
    ''' </summary>
    Private Function CreateValues() As List(Of List(Of String))
        Dim lines As New List(Of List(Of String))
        createdFileCount = 0
        CreateValueLine(root, lines)
        Return lines
    End Function

    ''' <summary>
    ''' Rows for a folder are appended before its subfolders are visited. The result is pre-order:
    ''' each folder's own entries, then each child subtree in turn. The hidden and system exclusions
    ''' match AnalysFileCountDirectory, so both passes cover the same folders.
    ''' </summary>
    Private Sub CreateValueLine(ByVal parentDirectory As String, ByVal lines As List(Of List(Of String)))
        Dim info As New DirectoryInfo(parentDirectory)
        If removeHiddenFile Then
            If (info.Attributes And FileAttributes.Hidden) > 0 Then
                Return
            End If
        End If
        If removeSystemFile Then
            If (info.Attributes And FileAttributes.System) > 0 Then
                Return
            End If
        End If
        ' Receives this form, the worker and both counters, so progress reporting during row
        ' creation is tied to the totals computed earlier.
        Dim line As List(Of List(Of String)) = Shell.GetOutputItem(parentDirectory, outputItems, removeFolder, removeHiddenFile, removeSystemFile, Me, worker, createdFileCount, allFileCount)
        lines.AddRange(line)
        If cancelled Then
            Return
        End If

        If subDirectory Then
            Dim child As String
            For Each child In Directory.GetDirectories(parentDirectory)
                If cancelled Then
                    Return
                End If
                CreateValueLine(child, lines)
            Next
        End If
    End Sub

    Private Function FormatSeparate(ByVal header As List(Of String), ByVal values As List(Of List(Of String)), ByVal separate As String) As List(Of String)
        Dim result As New List(Of String)
        Dim value As String
        value = JoinFormatSeparate(header, separate)
        result.Add(value)
        For Each line As List(Of String) In values
            If cancelled Then
                Return Nothing
            End If
            ' Each row carries two leading cells that have no header. Removing them lines the
            ' remaining cells up with the header columns. The rows are changed in place, so only
            ' one formatter may run on the same rows.
            line.RemoveRange(0, 2)
            value = JoinFormatSeparate(line, separate)
            result.Add(value)
        Next
        Return result
    End Function

    ''' <summary>
    ''' With quoting, the separator becomes quote+sep+quote and the whole line is wrapped in quotes.
    ''' For example, cells a and b with "," give "a","b". Embedded quotes are left as they are.
    ''' </summary>
    Private Function JoinFormatSeparate(ByVal value As List(Of String), ByVal separate As String) As String
        Dim result As String = String.Empty
        If outputQuote Then
            Dim joined As String = String.Format("{0}{1}{0}", """", separate)
            result = String.Format("{0}{1}{0}", """", String.Join(joined, value.ToArray()))
        Else
            result = String.Join(separate, value.ToArray())
        End If
        Return result
    End Function

    ''' <summary>
    ''' Pads every cell to the widest value in its column and joins the cells with one space. Width
    ''' is the byte count in code page 932, where full-width characters take two bytes. For example,
    ''' header 名前 (4 bytes) over values a.txt (5) and b (1) gives width 5: the header gets 1 space
    ''' and b gets 4.
    ''' </summary>
    Private Function FormatIndent(ByVal header As List(Of String), ByVal values As List(Of List(Of String))) As List(Of String)
        Dim line As List(Of String)
        For Each line In values
            line.RemoveRange(0, 2)
        Next

        Dim maxCount As New List(Of Integer)
        Dim enc As Encoding = Encoding.GetEncoding(932)
        Dim info As String
        For Each info In header
            maxCount.Add(enc.GetByteCount(info))
        Next

        For row As Integer = 0 To values.Count - 1
            If cancelled Then
                Return Nothing
            End If
            ' Indexing by header.Count assumes each row, after trimming, has at least as many
            ' cells as the header.
            For col As Integer = 0 To header.Count - 1
                Dim value As String = values(row)(col)
                maxCount(col) = Math.Max(enc.GetByteCount(value), maxCount(col))
            Next
        Next

        For col As Integer = 0 To header.Count - 1
            Dim value As String = header(col)

            Dim space As Integer = maxCount(col) - enc.GetByteCount(value)
            header(col) = value & New String(" "c, space)
        Next

        For row As Integer = 0 To values.Count - 1
            If cancelled Then
                Return Nothing
            End If
            For col As Integer = 0 To header.Count - 1
                Dim value As String = values(row)(col)

                Dim space As Integer = maxCount(col) - enc.GetByteCount(value)
                values(row)(col) = value & New String(" "c, space)
            Next
        Next

        Dim result As New List(Of String)
        result.Add(JoinFormatSeparate(header, " "))
        For Each line In values
            If cancelled Then
                Return Nothing
            End If
            result.Add(JoinFormatSeparate(line, " "))
        Next
        Return result
    End Function

    Private Sub FileListWriterForm_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        lblProgress.Text = String.Empty
    End Sub

    ''' <summary>
    ''' A close that does not come from RunWorkerCompleted is refused and turned into a cancel
    ''' request. The window therefore stays open until the worker has actually stopped.
    ''' </summary>
    Private Sub FileListWriterForm_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        If DialogResult = System.Windows.Forms.DialogResult.OK Then
            Return
        End If
        e.Cancel = True
        cancelled = True
        btnCancel.Enabled = False
    End Sub

    ''' <summary>
    ''' Runs on a worker thread, so UI updates go through BeginInvoke. Setting e.Cancel here is what
    ''' makes RunWorkerCompleted report Cancelled.
    ''' </summary>
    Private Sub worker_DoWork(ByVal sender As Object, ByVal e As DoWorkEventArgs) Handles worker.DoWork
        AnalysFileCount()

        Dim headerList As List(Of String) = CreateHeader()
        Dim values As List(Of List(Of String)) = CreateValues()
        If cancelled Then
            e.Cancel = True
            Return
        End If

        Dim saveList As List(Of String) = Nothing
        ' The format is chosen by the stored label text: タブ gives tab-separated output, インデント
        ' gives aligned output, and any other value gives comma-separated output.
        Select Case True
            Case param(FileListParameterKey.OutputFormat) = "タブ"
                saveList = FormatSeparate(headerList, values, vbTab)
            Case param(FileListParameterKey.OutputFormat) = "インデント"
                saveList = FormatIndent(headerList, values)
            Case Else
                saveList = FormatSeparate(headerList, values, ",")
        End Select
        If cancelled Then
            e.Cancel = True
            Return
        End If

        ' The cancel button is disabled once writing begins, and nothing after this point checks
        ' the cancelled flag.
        BeginInvoke(New MethodInvoker(AddressOf DisableCancelButton))
        BeginInvoke(actionMessage, "ファイル リスト出力中")
        ' Opened only now, so a cancelled or failed scan leaves an existing list as it was.
        Using fs As New FileStream(param(FileListParameterKey.Save), FileMode.Create)
            ' UTF-16 is used when the Unicode option key is present; otherwise code page 932 is
            ' used, the same encoding FormatIndent uses to measure widths.
            Dim ecd As Encoding = If(param.ContainsKey(FileListParameterKey.OutputUnicode), Encoding.Unicode, Encoding.GetEncoding(932))
            Using sw As New StreamWriter(fs, ecd)
                For Each line As String In saveList
                    sw.WriteLine(line)
                Next
            End Using
        End Using
    End Sub

    Private Sub DisplayProgressMessage(ByVal message As String)
        lblProgress.Text = message
    End Sub

    Private Sub DisableCancelButton()
        btnCancel.Enabled = False
    End Sub

    Private Sub worker_ProgressChanged(ByVal sender As Object, ByVal e As ProgressChangedEventArgs) Handles worker.ProgressChanged
        ' UserState must be a FileListState or the cast throws. The percentage must fall within
        ' the bar's Minimum to Maximum range, or setting Value throws.
        Dim state As FileListState = CType(e.UserState, FileListState)
        lblProgress.Text = String.Format("ファイル情報を取得中 {0} / {1}", state.ItemCount.ToString("#,##0"), state.AllCount.ToString("#,##0"))
        ProgressBarSave.Value = e.ProgressPercentage
    End Sub

    ''' <summary>
    ''' Exceptions thrown in DoWork, including file write failures, arrive here as e.Error and are
    ''' checked before cancellation. Each branch sets DialogResult to OK first so that FormClosing
    ''' lets the form close.
    ''' </summary>
    Private Sub worker_RunWorkerCompleted(ByVal sender As Object, ByVal e As RunWorkerCompletedEventArgs) Handles worker.RunWorkerCompleted
        If e.Error IsNot Nothing Then
            OnWrited(New WritedEventArgs(e.Error))
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
            Return
        End If
        If e.Cancelled Then
            OnWrited(New WritedEventArgs(True))
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
            Return
        End If

        OnWrited(WritedEventArgs.Empty)
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    ''' <summary>
    ''' Only raises the flag; the worker stops at its next check, and the form closes when
    ''' RunWorkerCompleted runs.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        cancelled = True
        btnCancel.Enabled = False
    End Sub

    Private Sub pnlBack_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pnlBack.Paint
        ' The gradient is rebuilt on every paint to match the panel's current client size.
        Using brush As New LinearGradientBrush(pnlBack.ClientRectangle, color1, color2, LinearGradientMode.Vertical)
            e.Graphics.FillRectangle(brush, pnlBack.ClientRectangle)
        End Using
    End Sub

End Class
