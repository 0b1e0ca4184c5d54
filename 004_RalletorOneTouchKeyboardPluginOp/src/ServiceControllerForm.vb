Imports System.Runtime.Serialization
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.ServiceProcess
Imports System.Runtime.InteropServices
Imports System.IO
Imports System.Text

Public Class ServiceControllerForm

#Region "DeclareSection"
  '定数宣言
  Private Const FailureMessage As Integer = WM_APP + 12048
  Private Const SuccessMessage As Integer = WM_APP + 12049

  '色々と定数(数字は適当)

  Private Const WM_APP = &H8000 'INTEGER
  Private Const WM_COPYDATA = 74

  Private Const MSGFLT_ADD = 1
  Private Const MSGFLT_REMOVE = 2

  Private Const MSGFLT_ALLOW = 1
  Private Const MSGFLT_DISALLOW = 2
  Private Const MSGFLT_RESET = 0

  '構造体宣言
  <StructLayoutAttribute(LayoutKind.Sequential)> _
  Public Structure COPYDATASTRUCT
      Public dwData As IntPtr
      Public cbData As Integer
      Public lpData As IntPtr
  End Structure

  <StructLayoutAttribute(LayoutKind.Sequential)> _
  Public Structure CHANGEFILTERSTRUCT
      Public cbSize As UInt32
      Public ExtStatus As UInt32
  End Structure

  'DLL関連
  <DllImport("user32.dll", SetLastError:=True, CharSet:=CharSet.Auto)> _
  Public Shared Function SendMessage(ByVal hWnd As IntPtr, ByVal Msg As UInt32, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As IntPtr
  End Function

  <DllImport("user32.dll", SetLastError:=True, CharSet:=CharSet.Auto)> _
  Public Shared Function SendMessage(ByVal hWnd As IntPtr, ByVal Msg As Integer, ByVal wParam As IntPtr, ByRef lParam As COPYDATASTRUCT) As IntPtr
  End Function

  <DllImport("user32.dll", SetLastError:=True, CharSet:=CharSet.Auto)> _
  Public Shared Function ChangeWindowMessageFilter(ByVal message As Integer, ByVal dwFlag As Integer) As IntPtr
  End Function

  <DllImport("user32.dll", SetLastError:=True, CharSet:=CharSet.Auto)> _
  Public Shared Function ChangeWindowMessageFilterEx(ByVal hWnd As IntPtr, ByVal message As UInt32, ByVal action As UInt32, ByRef changeFilterStruct As CHANGEFILTERSTRUCT) As Boolean
  End Function

#End Region

  'プロパティ
  Dim commandHandle As IntPtr
  Dim operationServiceFormMessage As UInteger
  Dim serviceList As String
  Dim serviceItems As New List(Of ServiceItem)()

#Region "OverrideSection"
  Public Sub New()

    ' この呼び出しは、Windows フォーム デザイナで必要です。
    InitializeComponent()

    ' InitializeComponent() 呼び出しの後で初期化を追加します。
    AddHandler Me.Load, AddressOf ServiceControllerForm_Load

  End Sub

  ''' <summary>
  ''' The command starts this program with "&lt;handle of its window&gt; &lt;its message id&gt;".
  ''' </summary>
  Private Sub ServiceControllerForm_Load(ByVal sender As Object, ByVal e As EventArgs)
    Dim args As String() = Environment.GetCommandLineArgs()
    ' The program is started with "<window handle> <message id>". args(0) is the program path, so
    ' args(1) and args(2) are the two arguments. Long.Parse and UInteger.Parse throw if either one
    ' is missing or not numeric.
    commandHandle = New IntPtr(Long.Parse(args(1)))
    operationServiceFormMessage = UInteger.Parse(args(2))
  End Sub

#End Region

  ''' <summary>
  ''' These versions are compared in Shown. For example, 6.0.6002 counts as Vista, 6.1.7601 counts
  ''' as 7 or later, and anything below 6.0 matches neither, so no message filter is changed.
  ''' </summary>
  Private Shared ReadOnly osVersion As Version = Environment.OSVersion.Version
  Private Shared versionWindowsVista As Version = New Version(6, 0, 0, 0)
  Private Shared versionWindows7 As Version = New Version(6, 1, 0, 0)

  Private Function IsWindowsVista() As Boolean
    ' Only the major and minor parts are compared, so every Vista build and service pack gives
    ' True.
    If osVersion.Major <> versionWindowsVista.Major Then
      Return False
    End If
    If osVersion.Minor <> versionWindowsVista.Minor Then
      Return False
    End If
    Return True
  End Function

  Private Function IsWindows7Over() As Boolean
    Return osVersion >= versionWindows7
  End Function

  Private Sub ServiceControllerForm_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
    If IsWindowsVista() Then
      ' Lets WM_COPYDATA through the process-wide message filter, so the caller's later reply with
      ' the service list is not dropped when this process runs at a higher integrity level.
      ChangeWindowMessageFilter(WM_COPYDATA, MSGFLT_ADD)
    Else
      If IsWindows7Over() Then
        Dim cfs As New CHANGEFILTERSTRUCT()
        ' The API requires cbSize to hold the structure size, which is 8 bytes for two UInt32
        ' fields.
        cfs.cbSize = CType(Marshal.SizeOf(cfs), UInteger)
        cfs.ExtStatus = 0
        ' On Windows 7 and later the filter is opened only for this window's handle.
        ChangeWindowMessageFilterEx(Me.Handle, WM_COPYDATA, MSGFLT_ALLOW, cfs)
      End If
    End If

    ' The filter is opened before this announcement so the reply cannot arrive while it is still
    ' blocked. Sending this window's handle as wParam tells the caller where to send the
    ' WM_COPYDATA that carries the service list.
    SendMessage(commandHandle, operationServiceFormMessage, Me.Handle, Nothing)

  End Sub

#Region "Wnd受信"

  Protected Overrides Sub WndProc(ByRef m As Message)
    If m.Msg = WM_COPYDATA Then
      ' A wParam equal to WM_APP (&H8000) marks the copy-data message as the service list; any
      ' other WM_COPYDATA is passed through untouched.
      If m.WParam = CType(WM_APP, IntPtr) Then
        Dim cds As COPYDATASTRUCT = CType(Marshal.PtrToStructure(m.LParam, GetType(COPYDATASTRUCT)), COPYDATASTRUCT)
        ' The data behind lParam is only valid while this message is handled, so the UTF-16 text
        ' is copied up to its null terminator before returning.
        serviceList = Marshal.PtrToStringUni(cds.lpData)
        ' Posting the work lets WndProc return at once, so the sender's SendMessage unblocks
        ' before the slow service operations run.
        BeginInvoke(New Action(AddressOf OperationService))
      End If
    End If
    MyBase.WndProc(m)

  End Sub

  Private Sub OperationService()
    ' The text is Base64 of a serialized List(Of String()). Each entry is read as name, operation
    ' and start parameter, so an entry with fewer than three elements throws.
    Dim services As List(Of String()) = FromBase64(Of List(Of String()))(serviceList)

    For Each srvs In services
      Dim serviceItem As New ServiceItem(srvs(0), srvs(1), srvs(2))
      'プロパティをセット
      For Each ctrl As ServiceController In ServiceController.GetServices
        ' A requested name matches either a service's display name or its service name, and the
        ' first match wins.
        If ctrl.DisplayName = serviceItem.ServiceName OrElse ctrl.ServiceName = serviceItem.ServiceName Then
          serviceItem.Service = ctrl
          Exit For
        End If
      Next
      If serviceItem.Service Is Nothing Then
        serviceItem.ErrorMessage = "存在しません。"
      Else
        '同じサービスの操作が登録されているか
        Dim existsItem = serviceItems.FirstOrDefault(Function(item As ServiceItem) item.Service IsNot Nothing AndAlso item.Service.ServiceName = serviceItem.Service.ServiceName)
        If existsItem IsNot Nothing Then
          serviceItem.Service.Dispose()
          serviceItem.Service = Nothing
          serviceItem.ErrorMessage = "同じサービスの操作が設定されています。"
        End If
      End If
      ' Items are added even when they failed, so CreateErrorMessage can report them.
      serviceItems.Add(serviceItem)
    Next

    OperateServices()

  End Sub


#End Region

  'サービスを操作する処理
  Private Sub OperateServices()

    ' Each item gets at most one state change here. A restart only stops the service in this pass
    ' and is started later in RestartServicesAndReport, so every stop finishes before any restart
    ' begins.
    For Each serviceItem As ServiceItem In serviceItems
      If serviceItem.Service Is Nothing Then
        Continue For
      End If

      'エラーがあったら弾く
      If serviceItem.ErrorMessage <> String.Empty Then
        Continue For
      End If

      Select Case serviceItem.Operation
        Case "開始"

          'サービスが停止していたら開始
          If serviceItem.Service.Status = ServiceControllerStatus.Stopped OrElse serviceItem.Service.Status = ServiceControllerStatus.StopPending Then
            Try
              WaitServiceStatus(serviceItem.Service)
              StartService(serviceItem)
            Catch ex As Exception
              serviceItem.ErrorMessage = ex.Message
            End Try
          End If

        Case "停止"

          '停止していなければ停止
          If serviceItem.Service.Status <> ServiceControllerStatus.Stopped AndAlso serviceItem.Service.Status <> ServiceControllerStatus.StopPending Then
            Try
              ' A failure while waiting is recorded, but the stop is still tried; a later error
              ' replaces the recorded message.
              WaitServiceStatus(serviceItem.Service)
            Catch ex As Exception
              serviceItem.ErrorMessage = ex.Message
            End Try
            If serviceItem.Service.CanStop Then
              Try
                serviceItem.Service.Stop()
                serviceItem.Service.WaitForStatus(ServiceControllerStatus.Stopped)
              Catch ex As Exception
                serviceItem.ErrorMessage = ex.Message
              End Try
            Else
              serviceItem.ErrorMessage = "このサービスは開始した後に停止できません。"
            End If
          End If

        Case "一時停止"

          '一時停止していない
          If serviceItem.Service.Status <> ServiceControllerStatus.Paused AndAlso serviceItem.Service.Status <> ServiceControllerStatus.PausePending Then
            Try
              WaitServiceStatus(serviceItem.Service)
            Catch ex As Exception
              serviceItem.ErrorMessage = ex.Message
            End Try
            If serviceItem.Service.CanPauseAndContinue Then
              Try
                serviceItem.Service.Pause()
                serviceItem.Service.WaitForStatus(ServiceControllerStatus.Paused)
              Catch ex As Exception
                serviceItem.ErrorMessage = ex.Message
              End Try
            Else
              serviceItem.ErrorMessage = "このサービスは一時停止および再開できません。"
            End If
          End If

        Case "再開"

          '一時停止している
          If serviceItem.Service.Status = ServiceControllerStatus.Paused Then
            Try
              WaitServiceStatus(serviceItem.Service)
            Catch ex As Exception
              serviceItem.ErrorMessage = ex.Message
            End Try
            If serviceItem.Service.CanPauseAndContinue Then
              Try
                serviceItem.Service.Continue()
                serviceItem.Service.WaitForStatus(ServiceControllerStatus.Running)
              Catch ex As Exception
                serviceItem.ErrorMessage = ex.Message
              End Try
            Else
              serviceItem.ErrorMessage = "このサービスは一時停止および再開できません。"
            End If
          End If
        Case "再起動"

          ' For a restart, only running-like states are stopped here. A service already Stopped or
          ' StopPending is left for the start pass.
          If serviceItem.Service.Status <> ServiceControllerStatus.Stopped AndAlso serviceItem.Service.Status <> ServiceControllerStatus.StopPending Then
            Try
              WaitServiceStatus(serviceItem.Service)
            Catch ex As Exception
              serviceItem.ErrorMessage = ex.Message
            End Try
            If serviceItem.Service.CanStop Then
              Try
                serviceItem.Service.Stop()
                serviceItem.Service.WaitForStatus(ServiceControllerStatus.Stopped)
              Catch ex As Exception
                serviceItem.ErrorMessage = ex.Message
              End Try
            Else
              serviceItem.ErrorMessage = "このサービスは開始した後に停止できません。"
            End If
          End If

      End Select

    Next

    RestartServicesAndReport()

  End Sub

  '起動処理
  Private Sub RestartServicesAndReport()

    '起動処理
    For Each serviceItem As ServiceItem In serviceItems
      If serviceItem.Service Is Nothing Then
        Continue For
      End If

      'エラーがあったら弾く
      If serviceItem.ErrorMessage <> String.Empty Then
        Continue For
      End If

      ' The other operations were finished in OperateServices, so only a restart has work left in
      ' this pass.
      Select Case serviceItem.Operation
        Case "開始"

        Case "停止"

        Case "一時停止"

        Case "再開"

        Case "再起動"
          '再起動の場合、起動処理
          Try
            ' A service with an error from the stop step was skipped above, so only one that
            ' really reached Stopped is started again.
            If serviceItem.Service.Status = ServiceControllerStatus.Stopped OrElse serviceItem.Service.Status = ServiceControllerStatus.StopPending Then
              WaitServiceStatus(serviceItem.Service)
              StartService(serviceItem)
            End If
          Catch ex As Exception
            serviceItem.ErrorMessage = ex.Message
          End Try
      End Select
    Next

    For Each serviceItem As ServiceItem In serviceItems
      If serviceItem.Service Is Nothing Then
        Continue For
      End If
      ' Every controller still held is released once all operations are done, including those with
      ' errors.
      serviceItem.Service.Dispose()
    Next

    Dim errorMessage As String = CreateErrorMessage()

    If errorMessage = String.Empty Then
      ' Success is signalled with a message carrying no data. Failure instead sends the text
      ' through WM_COPYDATA, tagged with WM_APP in wParam.
      SendMessage(commandHandle, SuccessMessage, System.IntPtr.Zero, System.IntPtr.Zero)
    Else
      Dim cds As New COPYDATASTRUCT
      Dim pcd As IntPtr = Marshal.StringToHGlobalUni(errorMessage)
      Try
        cds.lpData = pcd
        ' Byte count includes the UTF-16 null terminator. For example, "ab" gives (2 + 1) * 2 = 6
        ' bytes.
        cds.cbData = (errorMessage.Length + 1) * 2
        SendMessage(commandHandle, WM_COPYDATA, CType(WM_APP, IntPtr), cds)
      Finally
        ' SendMessage returns only after the receiver has handled the message, so the buffer can
        ' be freed here.
        Marshal.FreeHGlobal(pcd)
      End Try
    End If
    ' Closing the form ends the one request this process was started for.
    Me.Close()
  End Sub

  ''' <summary>
  ''' Each failed item adds two lines: its name, then its error indented by two spaces. When nothing
  ''' failed, an empty string is returned so the caller sends the success message instead.
  ''' </summary>
  Private Function CreateErrorMessage() As String
    Dim sb As New System.Text.StringBuilder()

    For Each serviceItem As ServiceItem In serviceItems
      If serviceItem.ErrorMessage = String.Empty Then
        Continue For
      End If
      sb.AppendLine(serviceItem.ServiceName)
      sb.AppendLine("  " & serviceItem.ErrorMessage)
    Next

    Dim errorMessage As String = sb.ToString()
    If errorMessage = String.Empty Then
      Return String.Empty
    End If
    Return "次のサービスの操作に失敗しました。" & vbCrLf & errorMessage
  End Function

  '関数群

  Private Sub StartService(ByVal serviceItem As ServiceItem)
    If String.IsNullOrEmpty(serviceItem.StartParameter) Then
      serviceItem.Service.Start()
    Else
      ' The parameter string is split on spaces with empty entries dropped. For example, "-a  -b"
      ' becomes {"-a", "-b"}.
      serviceItem.Service.Start(serviceItem.StartParameter.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries))
    End If
    '開始に失敗したサービスは停止に戻るので、開始待ちが終わるまで待つ
    Do
      ' Status is cached by ServiceController, so Refresh is needed on each 250 ms poll to see the
      ' service leave StartPending.
      System.Threading.Thread.Sleep(250)
      serviceItem.Service.Refresh()
    Loop While serviceItem.Service.Status = ServiceControllerStatus.StartPending
    ' A service that fails to start falls back to Stopped, so any state other than Running after
    ' the wait counts as a failure.
    If serviceItem.Service.Status <> ServiceControllerStatus.Running Then
      serviceItem.ErrorMessage = "サービスを開始できませんでした。"
    End If
  End Sub

  Private Sub WaitServiceStatus(ByVal service As ServiceController)

    '一回正常になるまで流してみる
    If service.Status = ServiceControllerStatus.ContinuePending Then
      service.WaitForStatus(ServiceControllerStatus.Running)
    End If

    '動作時間を考慮して大きい方

    Select Case service.Status
      ' Each pending state is waited out until its matching final state, so the caller's next
      ' Start, Stop, Pause or Continue acts on a settled service.
      Case ServiceControllerStatus.ContinuePending
        service.WaitForStatus(ServiceControllerStatus.Running)
      Case ServiceControllerStatus.PausePending
        service.WaitForStatus(ServiceControllerStatus.Paused)
      Case ServiceControllerStatus.StartPending
        service.WaitForStatus(ServiceControllerStatus.Running)
      Case ServiceControllerStatus.StopPending
        service.WaitForStatus(ServiceControllerStatus.Stopped)
    End Select

  End Sub

#Region "共通系"

  Public Function ToBase64(Of T)(ByVal value As T) As String
    Dim str As String = String.Empty
    Using mstream As New MemoryStream()
      Dim formatter As New BinaryFormatter()
      ' The whole value graph is serialized, and the stream's bytes are returned as Base64 text.
      formatter.Serialize(mstream, value)
      mstream.Seek(0, SeekOrigin.Begin)
      str = Convert.ToBase64String(mstream.ToArray())
    End Using
    Return str
  End Function

  Private Function FromBase64(Of T)(ByVal base64 As String) As T
    Dim result As T = Nothing
    Using mstream = New MemoryStream(Convert.FromBase64String(base64))
      Dim formatter As New BinaryFormatter
      ' Deserialization is limited to T, String() and String. Any other type named in the data
      ' makes Deserialize throw instead of creating it.
      formatter.Binder = New AllowedTypeBinder(GetType(T), GetType(String()), GetType(String))
      result = CType(formatter.Deserialize(mstream), T)
    End Using

    Return result
  End Function

  '許可された型だけを復元する
  Private NotInheritable Class AllowedTypeBinder
    Inherits SerializationBinder

    Private ReadOnly allowedTypes As Type()

    Public Sub New(ByVal ParamArray types As Type())
      allowedTypes = types
    End Sub

    Public Overrides Function BindToType(ByVal assemblyName As String, ByVal typeName As String) As Type
      ' The type is resolved from the assembly-qualified name in the stream and returned only if
      ' it is one of the listed types. Unresolvable or unlisted names throw
      ' SerializationException.
      Dim resolved As Type = Type.GetType(typeName & ", " & assemblyName)
      If resolved IsNot Nothing AndAlso allowedTypes.Contains(resolved) Then
        Return resolved
      End If
      Throw New SerializationException("許可されていない型です: " & typeName)
    End Function
  End Class

#End Region

End Class

''' <summary>
''' Holds one requested operation and its outcome. Service stays Nothing when no match was found or
''' the request was a duplicate, and later steps skip such items.
''' </summary>
Public Class ServiceItem
  Public Sub New(ByVal serviceName As String, ByVal operation As String, ByVal startParameter As String)
    Me.ServiceName = serviceName
    Me.Operation = operation
    Me.StartParameter = startParameter
  End Sub

  Public Property ServiceName As String
  Public Property Service As ServiceController
  Public Property Operation As String
  Public Property StartParameter As String
  ''' <summary>
  ''' Starts as Nothing and is set to text on any failure; the later steps treat any non-empty value
  ''' as failed.
  ''' </summary>
  Public Property ErrorMessage As String
End Class
