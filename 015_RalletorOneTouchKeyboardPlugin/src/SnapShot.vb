' Captures one monitor as a bitmap and shows it as a snapshot window on another monitor, both
' chosen from the parameter dictionary. Execute resolves each monitor relative to the screen of
' the current foreground window, or by explicit number. It then hands the bitmap to
' CaptureResident, shows it through SnapShotForm, and raises OnExecuted in either outcome.
Imports Ralletor.Runtime.InteropServices


Public Class SnapShot
    Inherits CommandBase
    ''' <summary>
    ''' Loaded once per process and shared, so every parameter set gets the same image instance.
    ''' </summary>
    Private Shared ReadOnly commandImage As Bitmap = My.Resources.SnapShot

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "スナップショット"
        End Get
    End Property

    Public Overrides ReadOnly Property Description() As String
        Get
            Return "デスクトップのスナップショットを取得し表示します。" & vbCrLf & _
                "表示したスナップショットを右クリックして操作できます。"
        End Get
    End Property

    Public Overrides ReadOnly Property Category() As String
        Get
            Return "キャプチャ"
        End Get
    End Property

    Public Overrides ReadOnly Property SortIndex() As Integer
        Get
            Return 3
        End Get
    End Property

    Public Overrides ReadOnly Property Image(ByVal param As Dictionary(Of String, String)) As Image
        Get
            Return SnapShot.commandImage
        End Get
    End Property

    Public Overrides ReadOnly Property IconPackName(ByVal param As Dictionary(Of String, String)) As String
        Get
            Return CaptureHelper.IconPackName
        End Get
    End Property

    Public Overrides ReadOnly Property IconIndex(ByVal param As Dictionary(Of String, String)) As Integer
        Get
            Return 3
        End Get
    End Property

    Public Overrides ReadOnly Property UseParameterControl() As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Paired with UseParameterControl returning True, so this command is configured through a
    ''' SnapShotParameterControl.
    ''' </summary>
    Public Overrides Function CreateParameterControl() As CommandParameterControl
        Return New SnapShotParameterControl()
    End Function

    ''' <summary>
    ''' Returns True for any parameter set, since Execute always opens a window when a capture
    ''' succeeds.
    ''' </summary>
    Public Overrides ReadOnly Property IsWindowExecuted(ByVal param As Dictionary(Of String, String)) As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' パラメータに応じたスナップショット処理をします。
    ''' </summary>
    ''' <param name="param"></param>
    ''' <remarks></remarks>
    Public Overrides Sub Execute(ByVal param As Dictionary(Of String, String))
        ' キャプチャ対象の画面
        Dim captureScreenName As String = String.Empty
        ' A missing key falls back to the foreground window's monitor.
        If param.ContainsKey(SnapShotParameterKey.CaptureScreen) Then
            captureScreenName = param(SnapShotParameterKey.CaptureScreen)
        Else
            captureScreenName = "現在のモニター"
        End If

        ' OneTouchキーボードが実行された時点で前面だったウィンドウ/画面
        Dim foregroundHandle As IntPtr = NativeMethod.GetForegroundWindow
        Dim contextScreen As Screen = Nothing
        ' When there is no foreground window the handle is zero, so contextScreen stays Nothing
        ' and the next and previous options cannot resolve a screen.
        If foregroundHandle <> IntPtr.Zero Then
            contextScreen = Screen.FromHandle(foregroundHandle)
        End If

        ' キャプチャ対象となる画面を選択する
        Dim captureScreen As Screen = contextScreen
        Select Case captureScreenName
            ' An empty case keeps the foreground window's screen unchanged.
            Case "現在のモニター"
            Case "次のモニター"
                If captureScreen IsNot Nothing Then captureScreen = CaptureHelper.NextScreen(captureScreen)
            Case "前のモニター"
                If captureScreen IsNot Nothing Then captureScreen = CaptureHelper.PrevScreen(captureScreen)
            Case Else
                ' The digits from character 8 onward are parsed and made zero-based. If that tail
                ' is "2", the index is 1. A shorter name or a non-numeric tail throws instead of
                ' falling back.
                Dim number As Integer = Integer.Parse(captureScreenName.Substring(8)) - 1
                captureScreen = CaptureHelper.ScreenFromIndex(number)
        End Select

        ' スナップショットを表示する画面
        Dim showScreenName As String = String.Empty
        If param.ContainsKey(SnapShotParameterKey.ShowScreen) Then
            showScreenName = param(SnapShotParameterKey.ShowScreen)
        Else
            ' The default differs from the capture default, so by default the snapshot appears on
            ' the monitor after the captured one.
            showScreenName = "次のモニター"
        End If

        ' The same handle is resolved again so that the display choice moves independently of the
        ' capture choice.
        Dim showScreen As Screen = Nothing
        If foregroundHandle <> IntPtr.Zero Then
            showScreen = Screen.FromHandle(foregroundHandle)
        End If

        Select Case showScreenName
            Case "現在のモニター"
            Case "次のモニター"
                If showScreen IsNot Nothing Then showScreen = CaptureHelper.NextScreen(showScreen)
            Case "前のモニター"
                If showScreen IsNot Nothing Then showScreen = CaptureHelper.PrevScreen(showScreen)
            Case Else
                Dim number As Integer = Integer.Parse(showScreenName.Substring(8)) - 1
                showScreen = CaptureHelper.ScreenFromIndex(number)
        End Select

        ' 画像をキャプチャしスナップショットを表示
        If captureScreen Is Nothing OrElse showScreen Is Nothing Then
            ' No capture is made, and completion is reported with a True argument rather than
            ' Empty.
            MyBase.OnExecuted(New ExecutedEventArgs(True))
        Else
            ' 前面にウィンドウを配置させるため、リソースの開放は CaptureResident クラスで行います
            Dim image As Bitmap = NativeMethodManaged.CaptureScreen(captureScreen)
            ' プラグインの動作とは関係ないので、リソースの開放を一手に任せる
            CaptureResident.Instance.AddSnapShot(image)
            ' Shown only after registration, because this form does not own the bitmap.
            SnapShotForm.ShowSnapShot(image, showScreen)

            MyBase.OnExecuted(ExecutedEventArgs.Empty)
        End If
    End Sub
End Class
