' Stand-in for the Windows service manager as System.ServiceProcess's ServiceController reaches it (Mono has
' none). Windows is the host this machine lacks: its services are the lines of the table services.txt in
' %SystemRoot% (the stand-in Windows tree), tab-separated: name, display name, state, can stop, can pause and
' continue. Start, Stop, Pause and Continue write the new state there and every read takes it from there, so
' the program and the helper it starts see the same services. Built as System.ServiceProcess (see Framework.props).
Imports System.ComponentModel
Imports System.Threading

Public Enum ServiceControllerStatus
    Stopped = 1
    StartPending = 2
    StopPending = 3
    Running = 4
    ContinuePending = 5
    PausePending = 6
    Paused = 7
End Enum

Public Class ServiceController
    Inherits Component

    Private Shared ReadOnly TablePath As String = Path.Combine(Environment.GetEnvironmentVariable("SystemRoot"), "services.txt")

    Public ReadOnly Property ServiceName As String
    Public ReadOnly Property DisplayName As String

    Private Sub New(ByVal row As String())
        ServiceName = row(0)
        DisplayName = row(1)
    End Sub

    Public Shared Function GetServices() As ServiceController()
        Return Table().Select(Function(row) New ServiceController(row)).ToArray()
    End Function

    ''' <summary>The table's rows as it is now, comment lines left out.</summary>
    Private Shared Function Table() As IEnumerable(Of String())
        Return File.ReadAllLines(TablePath).Where(Function(l) l <> "" AndAlso Not l.StartsWith("#")).Select(Function(l) l.Split(ControlChars.Tab))
    End Function

    Private Function Row() As String()
        Return Table().Single(Function(r) r(0) = ServiceName)
    End Function

    Public ReadOnly Property Status As ServiceControllerStatus
        Get
            Return CType([Enum].Parse(GetType(ServiceControllerStatus), Row()(2)), ServiceControllerStatus)
        End Get
    End Property

    Public ReadOnly Property CanStop As Boolean
        Get
            Return Boolean.Parse(Row()(3))
        End Get
    End Property

    Public ReadOnly Property CanPauseAndContinue As Boolean
        Get
            Return Boolean.Parse(Row()(4))
        End Get
    End Property

    Public Sub Start()
        Control("start", Status = ServiceControllerStatus.Stopped, ServiceControllerStatus.Running)
    End Sub

    ''' <summary>Starts as Start does; the arguments go to the stand-in programs' log (WINPROGRAMS_LOG).</summary>
    Public Sub Start(ByVal args As String())
        Start()
        File.AppendAllText(Environment.GetEnvironmentVariable("WINPROGRAMS_LOG"), "service " & ServiceName & " " & String.Join(" ", args) & Environment.NewLine)
    End Sub

    ''' <summary>Every read takes the state from the table: nothing is cached to discard.</summary>
    Public Sub Refresh()
    End Sub

    Public Sub [Stop]()
        Control("stop", CanStop AndAlso Status <> ServiceControllerStatus.Stopped, ServiceControllerStatus.Stopped)
    End Sub

    Public Sub Pause()
        Control("pause", CanPauseAndContinue AndAlso Status <> ServiceControllerStatus.Stopped, ServiceControllerStatus.Paused)
    End Sub

    Public Sub [Continue]()
        Control("continue", CanPauseAndContinue AndAlso Status <> ServiceControllerStatus.Stopped, ServiceControllerStatus.Running)
    End Sub

    ''' <summary>
    ''' Saves the service's new state; a control the service does not take in its state fails as the service
    ''' manager's does.
    ''' </summary>
    Private Sub Control(ByVal verb As String, ByVal accepted As Boolean, ByVal state As ServiceControllerStatus)
        If Not accepted Then Throw New InvalidOperationException(String.Format("Cannot {0} service {1} on computer '.'.", verb, ServiceName))
        Dim lines As String() = File.ReadAllLines(TablePath)
        Dim index As Integer = Array.FindIndex(lines, Function(l) l.StartsWith(ServiceName & ControlChars.Tab))
        Dim fields As String() = lines(index).Split(ControlChars.Tab)
        fields(2) = state.ToString()
        lines(index) = String.Join(ControlChars.Tab, fields)
        File.WriteAllLines(TablePath, lines)
    End Sub

    ''' <summary>Waits, without end as the service manager's does, until the table holds the state.</summary>
    Public Sub WaitForStatus(ByVal desiredStatus As ServiceControllerStatus)
        Do Until Status = desiredStatus
            Thread.Sleep(250)
        Loop
    End Sub

End Class
