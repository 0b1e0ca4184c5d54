Imports System.Net
Imports System.Xml

''' <summary>
''' Reads the published version of the program from a version XML:
''' &lt;version version="2.1.0.0" uri="(the installer to download)"&gt;&lt;modify&gt;(a change)&lt;/modify&gt;...&lt;/version&gt;
''' and compares it with the running program. All state is shared; VersionChecked is raised on the
''' thread that called LoadVersionAsync.
''' </summary>
Public NotInheritable Class VersionChecker

    Public Shared Event VersionChecked As EventHandler(Of EventArgs)

    Private Shared WithEvents client As WebClient = Nothing
    Private Shared versionInfo As OpenVersionInfo
    Private Shared _IsVersionChecked As Boolean
    Private Shared _IsCheckError As Boolean
    Private Shared _IsLastVersion As Boolean = True

    Private Sub New()
    End Sub

    ''' <summary>
    ''' True once a check has finished, whether it failed or not.
    ''' </summary>
    Public Shared ReadOnly Property IsVersionChecked() As Boolean
        Get
            Return _IsVersionChecked
        End Get
    End Property

    Public Shared ReadOnly Property IsCheckError() As Boolean
        Get
            Return _IsCheckError
        End Get
    End Property

    ''' <summary>
    ''' True unless the published version is newer than the running program.
    ''' </summary>
    Public Shared ReadOnly Property IsLastVersion() As Boolean
        Get
            Return _IsLastVersion
        End Get
    End Property

    ''' <summary>
    ''' The published version, or Nothing before the first successful check.
    ''' </summary>
    Public Shared Function GetVersionInfo() As OpenVersionInfo
        Return versionInfo
    End Function

    Public Shared Sub LoadVersionAsync(ByVal uri As Uri)
        If client IsNot Nothing Then client.Dispose()
        client = New WebClient
        client.OpenReadAsync(uri)
    End Sub

    Private Shared Sub client_OpenReadCompleted(ByVal sender As Object, ByVal e As OpenReadCompletedEventArgs) Handles client.OpenReadCompleted
        Try
            If e.Cancelled OrElse e.Error IsNot Nothing Then Throw New WebException("version check failed", e.Error)
            Dim doc As New XmlDocument
            Using stream = e.Result
                doc.Load(stream)
            End Using
            Dim node As XmlNode = doc.SelectSingleNode("/version")
            Dim info As New OpenVersionInfo
            info.Version = New Version(node.Attributes("version").Value)
            info.Uri = New Uri(node.Attributes("uri").Value)
            For Each modify As XmlNode In node.SelectNodes("modify")
                info.Modifies.Add(modify.InnerText)
            Next
            versionInfo = info
            Dim running As System.Reflection.Assembly = If(System.Reflection.Assembly.GetEntryAssembly(), System.Reflection.Assembly.GetExecutingAssembly())
            _IsLastVersion = running.GetName().Version >= info.Version
            _IsCheckError = False
        Catch ex As Exception
            _IsLastVersion = True
            _IsCheckError = True
        End Try
        _IsVersionChecked = True
        RaiseEvent VersionChecked(Nothing, EventArgs.Empty)
    End Sub

End Class
