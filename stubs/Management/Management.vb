' Stand-in for WMI as System.Management's classes reach it (Mono has none). Windows is the host this machine
' lacks: the local namespace root\cimv2 answers "SELECT * FROM Win32_Process" with the processes in /proc, and a
' process's GetOwner gives the name of the user who owns it (/etc/passwd) with the machine name as its domain.
' Built as System.Management (see Framework.props).

''' <summary>A WMI namespace: here the local root\cimv2, which needs no connection.</summary>
Public Class ManagementScope

    Public Sub New(ByVal path As String)
    End Sub

    Public Sub Connect()
    End Sub

End Class

Public Class ObjectQuery

    Friend ReadOnly QueryString As String

    Public Sub New(ByVal queryString As String)
        Me.QueryString = queryString
    End Sub

End Class

Public Class ManagementObjectSearcher

    Private ReadOnly query As ObjectQuery

    Public Sub New(ByVal scope As ManagementScope, ByVal query As ObjectQuery)
        Me.query = query
    End Sub

    ''' <summary>The running processes, one instance each.</summary>
    Public Function [Get]() As ManagementObjectCollection
        If Not query.QueryString.Equals("SELECT * FROM Win32_Process", StringComparison.OrdinalIgnoreCase) Then Throw New NotSupportedException(query.QueryString)
        Dim ids = Directory.GetDirectories("/proc").Select(Function(d) Path.GetFileName(d)).Where(Function(n) n.All(AddressOf Char.IsDigit))
        Return New ManagementObjectCollection(ids.Select(Function(n) New ManagementObject(UInteger.Parse(n))).ToList())
    End Function

End Class

Public Class ManagementObjectCollection

    Private ReadOnly items As List(Of ManagementObject)

    Friend Sub New(ByVal items As List(Of ManagementObject))
        Me.items = items
    End Sub

    Public Function GetEnumerator() As ManagementObjectEnumerator
        Return New ManagementObjectEnumerator(items.GetEnumerator())
    End Function

    Public Class ManagementObjectEnumerator
        Implements IDisposable

        Private ReadOnly items As IEnumerator(Of ManagementObject)

        Friend Sub New(ByVal items As IEnumerator(Of ManagementObject))
            Me.items = items
        End Sub

        Public ReadOnly Property Current As ManagementBaseObject
            Get
                Return items.Current
            End Get
        End Property

        Public Function MoveNext() As Boolean
            Return items.MoveNext()
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            items.Dispose()
        End Sub

    End Class

End Class

''' <summary>A Win32_Process instance: its property ProcessId.</summary>
Public Class ManagementBaseObject

    Protected ReadOnly ProcessId As UInteger

    Friend Sub New(ByVal processId As UInteger)
        Me.ProcessId = processId
    End Sub

    Default Public ReadOnly Property Item(ByVal propertyName As String) As Object
        Get
            If propertyName <> "ProcessId" Then Throw New NotSupportedException(propertyName)
            Return ProcessId
        End Get
    End Property

End Class

''' <summary>A Win32_Process instance: its method GetOwner.</summary>
Public Class ManagementObject
    Inherits ManagementBaseObject

    Friend Sub New(ByVal processId As UInteger)
        MyBase.New(processId)
    End Sub

    ''' <summary>
    ''' GetOwner: the owner's user name and domain into args(0) and args(1), returning 0; for a process that has
    ''' ended both are Nothing and it returns 8 (unknown failure).
    ''' </summary>
    Public Function InvokeMethod(ByVal methodName As String, ByVal args As Object()) As Object
        If methodName <> "GetOwner" Then Throw New NotSupportedException(methodName)
        Dim uid As String
        Try
            uid = File.ReadAllLines("/proc/" & processId.ToString() & "/status").First(Function(l) l.StartsWith("Uid:")).Split(ControlChars.Tab)(1)
        Catch ex As IOException
            args(0) = Nothing
            args(1) = Nothing
            Return 8UI
        End Try
        args(0) = File.ReadAllLines("/etc/passwd").Select(Function(l) l.Split(":"c)).First(Function(f) f(2) = uid)(0)
        args(1) = Environment.MachineName
        Return 0UI
    End Function

End Class
