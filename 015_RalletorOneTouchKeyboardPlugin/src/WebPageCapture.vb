' Captures a whole web page in two stages. Execute keeps the parameter dictionary and shows a
' WebPageForm. When the user closes that form with OK, CaptureWebPage is posted through
' CaptureHelper.uiThreadControl, and it writes the captured bitmap to a file, the clipboard or
' both. Completion is reported through OnExecuted on every path.
Imports Ralletor.Runtime.InteropServices

Public Class WebPageCapture
    Inherits CommandBase

    Private Shared ReadOnly commandImage As Bitmap = My.Resources.WebPageCapture

#Region "CommandBase のメンバー"
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "Web ページ キャプチャ"
        End Get
    End Property

    Public Overrides ReadOnly Property Description() As String
        Get
            Return _
                "Web ページ全体のスクリーンショットを取得します。"
        End Get
    End Property

    Public Overrides ReadOnly Property Category() As String
        Get
            Return "キャプチャ"
        End Get
    End Property

    Public Overrides ReadOnly Property SortIndex() As Integer
        Get
            Return 0
        End Get
    End Property

    Default Public Overrides ReadOnly Property Image( _
            ByVal param As System.Collections.Generic.Dictionary(Of String, String)) As Image
        Get
            Return commandImage
        End Get
    End Property

    Public Overrides ReadOnly Property IconPackName(ByVal param As Dictionary(Of String, String)) As String
        Get
            Return CaptureHelper.IconPackName
        End Get
    End Property

    Public Overrides ReadOnly Property IconIndex(ByVal param As Dictionary(Of String, String)) As Integer
        Get
            Return 1
        End Get
    End Property

    ''' <summary>
    ''' Lets CaptureWebPage, which runs after Execute has returned, read MinWidth, Timeout, Path and
    ''' OutputType. Each Execute call replaces it.
    ''' </summary>
    Private parameter As Dictionary(Of String, String)

    Public Overrides Sub Execute( _
            ByVal param As System.Collections.Generic.Dictionary(Of String, String))
        Me.parameter = param '→エラーを補足出来なくなるので、パラメーターは参照渡しとする。

        Dim form As WebPageForm = Nothing
        Try
            form = New WebPageForm()
            form.Text = Me.Name
            ' Execute does not raise Executed itself; that is left to this handler or to
            ' CaptureWebPage.
            AddHandler form.FormClosing, AddressOf Me.WebPageForm_FormClosing
            form.Show()
            NativeMethodManaged.SetForegroundWindow(form.Handle)
        Catch
            Throw
        End Try
    End Sub

    Private Sub WebPageForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs)
        Dim form As WebPageForm = DirectCast(sender, WebPageForm)
        ' The handler detaches itself so that a later FormClosing on this form does not run it
        ' again.
        RemoveHandler form.FormClosing, AddressOf Me.WebPageForm_FormClosing
        ' A user close with OK starts the capture. Any other user close reports
        ' ExecutedEventArgs(True). Every other close reason reports an empty result.
        Select Case e.CloseReason
            Case CloseReason.UserClosing
                If form.DialogResult = DialogResult.OK Then
                    ' BeginInvoke queues the capture to run after this handler returns. form.Url
                    ' is read now, while the form is still available.
                    CaptureHelper.uiThreadControl.BeginInvoke( _
                        New Action(Of String)(AddressOf Me.CaptureWebPage), New Object() {form.Url})
                Else
                    MyBase.OnExecuted(New ExecutedEventArgs(True))
                End If

            Case Else
                MyBase.OnExecuted(ExecutedEventArgs.Empty)
        End Select
    End Sub

    Private Sub CaptureWebPage(ByVal url As String)
        Try
            ' MinWidth and Timeout must be present and hold integers; a missing key or bad number
            ' throws and is reported by the Catch. Timeout is in seconds, so "30" becomes a
            ' 30-second TimeSpan.
            Using bmp As Bitmap = _
                NativeMethodManaged.CaptureWebPage(url, _
                    Integer.Parse(Me.parameter(WebPageCaptureParameterKey.MinWidth)), _
                    New TimeSpan(0, 0, Integer.Parse(Me.parameter(WebPageCaptureParameterKey.Timeout))))
                Dim path As String
                ' Path is optional and becomes an empty string when absent.
                If Me.parameter.ContainsKey(WebPageCaptureParameterKey.Path) Then
                    path = Me.parameter(WebPageCaptureParameterKey.Path)
                Else
                    path = String.Empty
                End If
                ' Only these three literal values produce output. Any other value skips output,
                ' yet success is still reported below.
                Select Case Me.parameter(WebPageCaptureParameterKey.OutputType)
                    Case "ファイル"
                        CaptureHelper.OutputFile(bmp, 0, 0, path)
                    Case "クリップボード"
                        CaptureHelper.OutputClipboard(bmp)
                    Case "ファイルとクリップボード"
                        CaptureHelper.OutputFile(bmp, 0, 0, path)
                        CaptureHelper.OutputClipboard(bmp)
                End Select
            End Using
        Catch ex As Exception
            ' Return stops the success report below, so Executed is raised exactly once per
            ' capture.
            MyBase.OnExecuted(New ExecutedEventArgs(ex))
            Return
        End Try

        MyBase.OnExecuted(ExecutedEventArgs.Empty)
    End Sub

    ''' <summary>
    ''' The command cannot run without parameters, so the host must collect them first through the
    ''' control created below.
    ''' </summary>
    Public Overrides ReadOnly Property CanWithoutParameterExecute() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property UseParameterControl() As Boolean
        Get
            Return True
        End Get
    End Property

    Public Overrides Function CreateParameterControl() As CommandParameterControl
        Return New WebPageCaptureParameterControl()
    End Function
#End Region
End Class
