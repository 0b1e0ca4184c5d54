' Fetches a remote XML list of plugin names and versions in the background and compares it with
' the versions of the loaded plugin assemblies. LoadVersionAsync creates a hidden form on the
' calling thread; the download result is handled on another thread, which updates the shared flags
' and then raises VersionChecked on the form's thread through Invoke. All state is shared, so only
' one check is tracked at a time, and a new call replaces the form and the worker.
Imports System.Xml
Imports System.Windows.Forms
Imports System.Net
Imports System.ComponentModel
Imports Ralletor.IO

Public NotInheritable Class PluginVersionChecker

    Public Shared Event VersionChecked As EventHandler(Of EventArgs)

    Protected Shared Sub OnVersionChecked()
        RaiseEvent VersionChecked(Nothing, EventArgs.Empty)
    End Sub

    Private Shared WithEvents worker As BackgroundWorker = Nothing
    Private Shared WithEvents uiThreadForm As Form = Nothing
    Private Shared WithEvents client As WebClient = Nothing

    Private Shared openPluginVersion As Dictionary(Of String, Version)
    Private Shared _IsLastVersion As Boolean
    Private Shared _IsCheckError As Boolean = False

    Private Sub New()
    End Sub

    Public Shared ReadOnly Property IsLastVersion() As Boolean
        Get
            Return _IsLastVersion
        End Get
    End Property

    ''' <summary>
    ''' Becomes true once a version dictionary has been stored, which includes the empty one stored
    ''' after a failed download.
    ''' </summary>
    Public Shared ReadOnly Property IsVersionChecked() As Boolean
        Get
            Return openPluginVersion IsNot Nothing
        End Get
    End Property

    Public Shared ReadOnly Property IsCheckError() As Boolean
        Get
            Return _IsCheckError
        End Get
    End Property

    Public Shared Sub LoadVersionAsync(ByVal uri As Uri)
        If uiThreadForm IsNot Nothing Then
            uiThreadForm.Dispose()
        End If
        uiThreadForm = New Form
        ' Reading Handle forces the window handle to be created now, which Invoke needs later to
        ' get back to this thread.
        Dim temp As IntPtr = uiThreadForm.Handle

        worker = New BackgroundWorker
        worker.RunWorkerAsync(uri)
    End Sub

    Public Shared Function GetOpenVersion() As Dictionary(Of String, Version)
        Return openPluginVersion
    End Function

    Private Shared Sub SetVersionInfo(ByVal document As XmlDocument)
        Dim results As New Dictionary(Of String, Version)
        Dim nl As XmlNodeList = document.SelectNodes("/pluginVersion/plugin")
        For Each node As XmlNode In nl
            ' Each plugin element needs name and version attributes; a missing attribute, an
            ' unparsable version or a repeated name throws, and the completion handler reports
            ' that as a check error.
            results.Add(node.Attributes("name").Value, New Version(node.Attributes("version").Value))
        Next
        openPluginVersion = results
    End Sub

    ''' <summary>
    ''' Names are compared case-insensitively, and remote entries with no loaded assembly are
    ''' skipped. For example, remote "foo" 1.2.0 against a loaded "Foo" 1.1.0 returns False.
    ''' </summary>
    Private Shared Function IsLastVersionCore() As Boolean
        For Each p As KeyValuePair(Of String, Version) In openPluginVersion
            Dim key As KeyValuePair(Of String, Version) = p

            Dim i = App.PluginManager.PluginInfos.FirstOrDefault(Function(p2) p2.Assembly.GetName().Name.ToLower = key.Key.ToLower)
            If i Is Nothing Then
                Continue For
            End If

            If i.Assembly.GetName().Version < p.Value Then
                Return False
            End If
        Next

        Return True
    End Function

    Private Shared Sub Worker_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles worker.DoWork
        Dim uri As Uri = e.Argument

        client = New WebClient
        ' OpenReadAsync returns at once, so the worker finishes before the download does, and its
        ' completed handler disposes it early.
        client.OpenReadAsync(uri)
    End Sub

    Private Shared Sub Worker_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles worker.ProgressChanged

    End Sub

    Private Shared Sub Worker_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles worker.RunWorkerCompleted
        worker.Dispose()
    End Sub

    Private Shared Sub client_OpenReadCompleted(ByVal sender As Object, ByVal e As System.Net.OpenReadCompletedEventArgs) Handles client.OpenReadCompleted
        ' A failed or cancelled download counts as up to date with an error, and stores an empty
        ' dictionary so IsVersionChecked turns true.
        If e.Cancelled OrElse e.Error IsNot Nothing Then
            _IsLastVersion = True
            _IsCheckError = True
            openPluginVersion = New Dictionary(Of String, Version)

            client.Dispose()
            uiThreadForm.Invoke(New Action(AddressOf OnVersionChecked))

            Return
        End If
        Try

            Dim doc As New XmlDocument
            ' With no resolver, Load does not fetch external resources the document refers to.
            doc.XmlResolver = Nothing
            doc.Load(e.Result)
            SetVersionInfo(doc)
            _IsLastVersion = IsLastVersionCore()
            _IsCheckError = False
        Catch ex As Exception
            _IsLastVersion = True
            _IsCheckError = True
        Finally
            e.Result.Close()

            client.Dispose()
            ' The handler runs off the UI thread, so the event is marshalled to the form's thread
            ' and subscribers can touch controls.
            uiThreadForm.Invoke(New Action(AddressOf OnVersionChecked))
        End Try
    End Sub
End Class
