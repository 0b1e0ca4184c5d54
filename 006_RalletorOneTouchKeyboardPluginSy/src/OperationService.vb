' Runs a launcher command that operates Windows services. It writes an embedded executable to the
' local application data folder, checks the written bytes, and starts it, elevated on Vista or
' later. Its arguments are a hidden form's window handle and a message id. When that message
' arrives with the executable's window handle, the form sends back the configured service list
' through WM_COPYDATA. A success message or a WM_COPYDATA error string from the executable makes
' the form call EndOperationService, which closes the form and shows a balloon tip.
Imports System.Runtime.InteropServices
Imports Ralletor.Runtime.InteropServices

Public Class OperationService
    Inherits CommandBase

#Region "プロパティ"
    Private Shared ReadOnly commandImage As Bitmap = My.Resources.OperationService

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "サービスの操作"
        End Get
    End Property

    Public Overrides ReadOnly Property Description() As String
        Get
            Return "Windows サービスの操作（開始や停止など）をします。"
        End Get
    End Property

    Public Overrides ReadOnly Property Category() As String
        Get
            Return "システム"
        End Get
    End Property

    Default Public Overrides ReadOnly Property Image(ByVal param As Generic.Dictionary(Of String, String)) As System.Drawing.Image
        Get
            Return commandImage
        End Get
    End Property

    Public Overrides ReadOnly Property IconPackName(ByVal param As Generic.Dictionary(Of String, String)) As String
        Get
            Return SystemHelper.IconPackName
        End Get
    End Property

    Public Overrides ReadOnly Property IconIndex(ByVal param As Generic.Dictionary(Of String, String)) As Integer
        Get
            Return 1
        End Get
    End Property
#End Region

#Region "メソッド"
    ''' <summary>
    ''' Execute only starts the operation, so OnExecuted fires before the executable has reported
    ''' any result through the form's WndProc.
    ''' </summary>
    Public Overrides Sub Execute(ByVal param As Generic.Dictionary(Of String, String))
        ' サービス操作実行ファイルを書き込む
        Dim serviceData() As Byte = My.Resources.OperationServiceFile
        Dim exePath As String = System.IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "OperationService.exe")
        Using fs As New System.IO.FileStream(exePath, System.IO.FileMode.Create, System.IO.FileAccess.Write, System.IO.FileShare.None)
            fs.Write(serviceData, 0, serviceData.Length)
            fs.Flush()
            fs.Close()
        End Using
        ' 起動が終わるまで実行ファイルへの書き込みと削除を禁止し、内容を確認する
        Using lockStream As New System.IO.FileStream(exePath, System.IO.FileMode.Open, System.IO.FileAccess.Read, System.IO.FileShare.Read)
            If Not HasContent(lockStream, serviceData) Then
                Throw New System.IO.IOException("サービス操作実行ファイルの内容が一致しません。")
            End If
            ' サービス操作ハンドラ作成
            Dim f As New OperationServiceForm(Me, param(OperationServiceParameterKey.ServiceList))
            f.Show()
            ' サービス一覧を受け取り、管理者権限でのサービス操作を行うための実行ファイル起動
            Dim psi As New ProcessStartInfo
            psi.FileName = exePath
            ' The handle is written as a decimal Int64 so it fits on 64-bit Windows, and the
            ' second argument is the message id that WndProc waits for.
            psi.Arguments = String.Format("{0} {1}", f.Handle.ToInt64.ToString, SystemHelper.OperationServiceFormMessage.ToString())
            If CommandHelper.IsWindowsVistaOver() Then
                psi.Verb = "RunAs"
            End If
            Try
                Process.Start(psi)
            Catch
                f.Close()
                Throw
            End Try
        End Using

        OnExecuted(ExecutedEventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Read may return fewer bytes than requested, so the loop keeps reading after the length
    ''' check. For 10 expected bytes, reads of 6 and then 4 fill the buffer. A read of 0 before that
    ''' means the file ended early, and the function returns False.
    ''' </summary>
    Private Shared Function HasContent(ByVal stream As System.IO.Stream, ByVal expected() As Byte) As Boolean
        If stream.Length <> expected.Length Then
            Return False
        End If
        Dim actual(expected.Length - 1) As Byte
        Dim offset As Integer = 0
        While offset < actual.Length
            Dim count As Integer = stream.Read(actual, offset, actual.Length - offset)
            If count <= 0 Then
                Return False
            End If
            offset += count
        End While
        For i As Integer = 0 To expected.Length - 1
            If actual(i) <> expected(i) Then
                Return False
            End If
        Next
        Return True
    End Function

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
        Return New OperationServiceParameterControl()
    End Function

    Private Sub EndOperationService(ByVal f As OperationServiceForm, Optional ByVal errorMessage As String = Nothing)
        f.Close()
        ' In Visual Basic a Nothing string equals String.Empty, so the default Nothing from the
        ' success path shows the completion message.
        If errorMessage = String.Empty Then
            BalloonTip.Show(5000, Me.Name, "サービスの操作を完了しました。", ToolTipIcon.Info)
        Else
            BalloonTip.Show(5000, Me.Name, errorMessage, ToolTipIcon.Warning)
        End If
    End Sub
#End Region

    Private Class OperationServiceForm
        Inherits Form

        Private Const FailureMessage As Integer = &HAF10
        Private Const SuccessMessage As Integer = &HAF11
        Private command As OperationService
        Private serviceList As String
        Private exeHandle As IntPtr

        Public Sub New(ByVal command As OperationService, ByVal serviceList As String)
            Me.command = command
            Me.serviceList = serviceList
            ' The 1x1, fully transparent, off-screen window has no taskbar entry and exists only
            ' so that Show gives it a handle that can receive messages.
            Me.StartPosition = FormStartPosition.Manual
            Me.Size = New Size(1, 1)
            Me.Location = New Point(-2, -2)
            Me.Opacity = 0
            Me.ShowInTaskbar = False
            Me.FormBorderStyle = FormBorderStyle.FixedToolWindow
        End Sub

        Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
            ' A zero message id never matches. The service list is copied into unmanaged UTF-16
            ' memory and sent synchronously, so it can be freed as soon as SendMessage returns.
            If SystemHelper.OperationServiceFormMessage <> 0 AndAlso m.Msg = SystemHelper.OperationServiceFormMessage Then
                Me.exeHandle = m.WParam
                Dim cds As New NativeMethod.COPYDATASTRUCT
                Dim service As IntPtr = Marshal.StringToHGlobalUni(serviceList)
                cds.lpData = service
                ' The byte count includes the terminating null, so a 3-character list gives
                ' (3+1)*2 = 8.
                cds.cbData = (serviceList.Length + 1) * 2
                NativeMethod.SendMessage(exeHandle, NativeMethod.WM_COPYDATA, &H8000, cds)
                Marshal.FreeHGlobal(service)
            End If
            If m.Msg = SuccessMessage Then
                Me.command.EndOperationService(Me)
            End If
            ' A WM_COPYDATA message whose wParam is &H8000 is the error reply, and its data is
            ' read as a null-terminated UTF-16 string.
            If m.Msg = NativeMethod.WM_COPYDATA AndAlso m.WParam = &H8000 Then
                Dim cds As NativeMethod.COPYDATASTRUCT = CType(Marshal.PtrToStructure(m.LParam, GetType(NativeMethod.COPYDATASTRUCT)), NativeMethod.COPYDATASTRUCT)
                Dim errorMessage As String = Marshal.PtrToStringUni(cds.lpData)
                Me.command.EndOperationService(Me, errorMessage)
            End If
            MyBase.WndProc(m)
        End Sub
    End Class
End Class
