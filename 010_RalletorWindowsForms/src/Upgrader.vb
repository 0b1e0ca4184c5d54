Imports System.ComponentModel
Imports System.Net

''' <summary>
''' Upgrades the program to a published version: asks the user, downloads the installer that the
''' version names into the temporary folder and starts it. Upgrading is raised before the
''' download, Upgraded once the installer runs (the program then closes), UpgradeCancel when the
''' download is cancelled or fails.
''' </summary>
Public NotInheritable Class Upgrader

    Public Shared Event Upgrading As EventHandler(Of EventArgs)
    Public Shared Event Upgraded As EventHandler(Of EventArgs)
    Public Shared Event UpgradeCancel As EventHandler(Of EventArgs)

    Private Sub New()
    End Sub

    Public Shared Sub Upgrade(ByVal info As OpenVersionInfo, ByVal icon As Icon, ByVal title As String)
        If info Is Nothing OrElse info.Uri Is Nothing Then Return

        Dim message As String = String.Format("バージョン {0}.{1} にアップグレードします。", info.Version.Major, info.Version.Minor)
        If info.Modifies.Count > 0 Then
            message &= ControlChars.CrLf & ControlChars.CrLf & String.Join(ControlChars.CrLf, info.Modifies.Select(Function(m) "・" & m))
        End If
        If MessageBox.Show(message, title, MessageBoxButtons.OKCancel, MessageBoxIcon.Information) <> DialogResult.OK Then Return

        RaiseEvent Upgrading(Nothing, EventArgs.Empty)

        Dim pf As New ProgressForm
        pf.Text = title
        pf.Icon = icon
        pf.DoWork = AddressOf DoWork
        pf.ProgressChanged = Sub(sender, e) pf.SetProgressValue(e.ProgressPercentage)
        pf.RunWorkerCompleted = AddressOf RunWorkerCompleted
        pf.RunWorkerAsync(info.Uri)
    End Sub

    ''' <summary>
    ''' Copies the installer into the temporary folder, reporting the percentage when the length
    ''' is known; e.Result is its path.
    ''' </summary>
    Private Shared Sub DoWork(ByVal sender As Object, ByVal e As DoWorkEventArgs)
        Dim pf As ProgressForm = DirectCast(sender, ProgressForm)
        Dim uri As Uri = DirectCast(e.Argument, Uri)
        Dim name As String = System.IO.Path.GetFileName(uri.LocalPath)
        If name = String.Empty Then name = "setup.exe"
        Dim path As String = System.IO.Path.Combine(System.IO.Path.GetTempPath(), name)

        Dim request As WebRequest = WebRequest.Create(uri)
        Using response As WebResponse = request.GetResponse(), _
              source As System.IO.Stream = response.GetResponseStream(), _
              target As New System.IO.FileStream(path, System.IO.FileMode.Create)
            Dim buffer(8191) As Byte
            Dim total As Long = 0
            Do
                If pf.Cancelled Then
                    e.Cancel = True
                    Exit Do
                End If
                Dim count As Integer = source.Read(buffer, 0, buffer.Length)
                If count = 0 Then Exit Do
                target.Write(buffer, 0, count)
                total += count
                If response.ContentLength > 0 Then
                    pf.Worker.ReportProgress(CInt(Math.Min(100, total * 100 \ response.ContentLength)))
                End If
            Loop
        End Using
        e.Result = path
    End Sub

    Private Shared Sub RunWorkerCompleted(ByVal sender As Object, ByVal e As RunWorkerCompletedEventArgs)
        Dim pf As ProgressForm = DirectCast(sender, ProgressForm)
        pf.CloseWorker()

        If e.Cancelled OrElse e.Error IsNot Nothing Then
            If e.Error IsNot Nothing Then
                MessageBox.Show(e.Error.Message, pf.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
            RaiseEvent UpgradeCancel(Nothing, EventArgs.Empty)
            Return
        End If

        Process.Start(CStr(e.Result))
        RaiseEvent Upgraded(Nothing, EventArgs.Empty)
    End Sub

End Class
