' Turns a form into a shell application desktop toolbar docked to one edge of a chosen screen,
' driven through SHAppBarMessage. Setting ScreenDock registers the bar with ABM_NEW or removes it
' with ABM_REMOVE, and ScreenDockCore computes the rectangle, lets the shell adjust it and applies
' it to Bounds. WndProc passes activation and position changes on to the shell and turns the
' registered callback message into the AppBarNotify* events; position notifications and resize
' ends re-dock the form. OriginalSize holds the undocked size, whose width or height becomes the
' bar's thickness. The two EventArgs classes carry the boolean taken from the notification's
' lParam.
Option Strict On
Option Explicit On

Imports System.Runtime.InteropServices
Imports Ralletor.Runtime.InteropServices

''' <summary>
''' AppBar 機能を持つフォームを定義します。
''' </summary>
''' <remarks>
''' Win32 の AppBar 機能により、アプリケーションバーの下部を作成することができます。
''' </remarks>
Public Class AppBarForm

#Region "システム・バージョン・チェック"
    Private Shared ReadOnly osVersion As Version = Environment.OSVersion.Version

#Region "OS バージョン"
    Private Shared versionWindowsVista As New Version(6, 0, 0, 0)
#End Region

#Region "Vista 以上かどうか"
    ''' <summary>
    ''' Shared initializers run in declaration order, so osVersion and versionWindowsVista above are
    ''' set before this runs; the result is computed once per process.
    ''' </summary>
    Private Shared isOSWindowsVistaOver As Boolean = IsWindowsVistaOverCore()

    Private Shared Function IsWindowsVistaOverCore() As Boolean
        Return osVersion >= AppBarForm.versionWindowsVista
    End Function
#End Region

#End Region

#Region "CONSTANTS"
#End Region

    ''' <summary>
    ''' Set only after ABM_NEW succeeds and cleared by UnRegisterAppBar; every shell message sent
    ''' from WndProc, TopMost and the resize handler is gated on it.
    ''' </summary>
    Private isAppBarRegisted As Boolean
    ''' <summary>
    ''' Message id returned by RegisterWindowMessage and handed to the shell as the callback;
    ''' WndProc matches incoming messages against it, and 0 means none is registered.
    ''' </summary>
    Private appBarCallbackMessage As UInteger

#Region "イベント"

#Region "AppBarNotifyFullScreenApp イベント"
    Public Event AppBarNotifyFullScreenApp As EventHandler(Of AppBarNotifyFullScreenAppEventArgs)

    ''' <summary>
    ''' AppBarNotifyFullScreenApp イベントを発生されます。
    ''' </summary>
    ''' <param name="e">イベントの取消可能な引数。</param>
    Protected Overridable Sub OnAppBarNotifyFullScreenApp(ByVal e As AppBarNotifyFullScreenAppEventArgs)
        ' A form that is not TopMost is never reordered here; the event is still raised.
        If Me.TopMost Then
            ' When a full-screen application appears, the bar is sent to the bottom of the Z order
            ' so it does not cover it; the flags keep position and size and avoid activation.
            If e.FullScreening Then
                ' 最背面に配置される
                NativeMethod.SetWindowPos( _
                    Me.Handle, NativeMethod.HWND_BOTTOM, _
                    0, 0, 0, 0, _
                    NativeMethod.SWP.SWP_NOMOVE Or _
                    NativeMethod.SWP.SWP_NOSIZE Or _
                    NativeMethod.SWP.SWP_NOACTIVATE)
            Else
                ' When the full-screen application goes away, Vista and later put the bar back at
                ' topmost; older systems place it just below the window preceding it in the Z
                ' order.
                If AppBarForm.isOSWindowsVistaOver Then
                    ' 最前面に配置され続ける
                    NativeMethod.SetWindowPos( _
                        Me.Handle, NativeMethod.HWND_TOPMOST, _
                        0, 0, 0, 0, _
                        NativeMethod.SWP.SWP_NOMOVE Or _
                        NativeMethod.SWP.SWP_NOSIZE Or _
                        NativeMethod.SWP.SWP_NOACTIVATE)
                Else
                    ' フルスクリーンアプリケーションの直下に配置される
                    Dim hNextWin As IntPtr = NativeMethod.GetWindow(Me.Handle, NativeMethod.GW.GW_HWNDPREV)  ' 1つ前に配置されたウィンドウのハンドルを取得
                    ' Passing hNextWin as the insert-after window puts this form directly under
                    ' that window.
                    NativeMethod.SetWindowPos( _
                        Me.Handle, hNextWin, _
                        0, 0, 0, 0, _
                        NativeMethod.SWP.SWP_NOACTIVATE Or _
                        NativeMethod.SWP.SWP_NOMOVE Or _
                        NativeMethod.SWP.SWP_NOSIZE)
                End If
            End If
        End If

        ' Raised after the reordering, so handlers see the final Z order.
        RaiseEvent AppBarNotifyFullScreenApp(Me, e)
    End Sub
#End Region

#Region "AppBarNotifyPosChanged イベント"
    Public Event AppBarNotifyPosChanged As EventHandler(Of EventArgs)

    ''' <summary>
    ''' AppBarNotifyPosChanged イベントを発生されます。
    ''' </summary>
    ''' <param name="e">イベントの取消可能な引数。</param>
    Protected Overridable Sub OnAppBarNotifyPosChanged(ByVal e As EventArgs)
        ' The form is re-docked before the event, so handlers already see the new bounds.
        Me.ScreenDockCore()

        RaiseEvent AppBarNotifyPosChanged(Me, e)
    End Sub
#End Region

#Region "AppBarNotifyStateChange イベント"
    Public Event AppBarNotifyStateChange As EventHandler(Of EventArgs)

    ''' <summary>
    ''' AppBarNotifyStateChange イベントを発生されます。
    ''' </summary>
    ''' <param name="e">イベントの取消可能な引数。</param>
    Protected Overridable Sub OnAppBarNotifyStateChange(ByVal e As EventArgs)
        RaiseEvent AppBarNotifyStateChange(Me, e)
    End Sub
#End Region

#Region "AppBarNotifyWindowArrange イベント"
    Public Event AppBarNotifyWindowArrange As EventHandler(Of AppBarNotifyWindowArrangeEventArgs)

    ''' <summary>
    ''' AppBarNotifyWindowArrange イベントを発生されます。
    ''' </summary>
    ''' <param name="e">イベントの取消可能な引数。</param>
    Protected Overridable Sub OnAppBarNotifyWindowArrange(ByVal e As AppBarNotifyWindowArrangeEventArgs)
        ' True while the shell starts arranging windows and false when it finishes; the bar is
        ' hidden for the duration and shown again afterwards.
        If e.Arranging Then
            ' 配置変更開始
            Me.Hide()
        Else
            ' 配置変更終了
            Me.Show()
        End If
        RaiseEvent AppBarNotifyWindowArrange(Me, e)
    End Sub
#End Region

#Region "ScreenDocking イベント"
    Public Event ScreenDocking As EventHandler(Of ScreenDockingEventArgs)

    ''' <summary>
    ''' ScreenDocking イベントを発生されます。
    ''' </summary>
    ''' <param name="e">イベントの取消可能な引数。</param>
    Protected Overridable Sub OnScreenDocking(ByVal e As ScreenDockingEventArgs)
        ' ScreenDockCore reads e.Bounds back after this call when the form is not TopMost and
        ' applies that value to the form.
        RaiseEvent ScreenDocking(Me, e)
    End Sub
#End Region

#Region "ScreenDocked イベント"
    Public Event ScreenDocked As EventHandler(Of EventArgs)

    ''' <summary>
    ''' ScreenDocked イベントを発生されます。
    ''' </summary>
    ''' <param name="e">イベントの取消可能な引数。</param>
    Protected Overridable Sub OnScreenDocked(ByVal e As EventArgs)
        ' Raised at the end of every ScreenDockCore run, whether or not the form is TopMost.
        RaiseEvent ScreenDocked(Me, e)
    End Sub
#End Region

#End Region

#Region "プロパティ"

#Region "DockingScreenIndex プロパティ"
    ''' <summary>
    ''' `ScreenDock プロパティ`によってドッキングするスクリーンのインデックスを取得または設定する
    ''' </summary>
    ''' <value>
    ''' ドッキングするスクリーンのインデックス
    ''' </value>
    <System.ComponentModel.Category("配置")> _
    <System.ComponentModel.Description("ドッキングするディスプレイのインデックスです。")> _
    <System.ComponentModel.DefaultValue("0")> _
    Public Property DockingScreenIndex() As Integer
        Get
            Return _DockingScreenIndex
        End Get
        Set(ByVal value As Integer)
            ' Valid indexes run from 0 to the screen count minus 1; with two screens, setting 5 or
            ' -1 stores the primary screen's index.
            If ContainsDockingScreen(value) Then
                _DockingScreenIndex = value
            Else
                _DockingScreenIndex = GetPrimaryScreenIndex()
            End If
        End Set
    End Property
    Private _DockingScreenIndex As Integer

#End Region

#Region "ScreenDock プロパティ"
    ''' <summary>
    ''' デスクトップに固定される境界線を取得または設定する
    ''' </summary>
    ''' <value>
    ''' デスクトップに固定される境界線
    ''' </value>
    ''' <remarks>
    ''' Win32 の AppBar 機能により、アプリケーションバーの下部を作成するか破棄します。
    ''' </remarks>
    <System.ComponentModel.DefaultValue("None")> _
    <System.ComponentModel.Category("配置")> _
    <System.ComponentModel.Description("デスクトップに固定されるウィンドウの境界線を定義します。")> _
    Public Overridable Property ScreenDock() As ScreenDockStyle
        Get
            Return _ScreenDock
        End Get
        Set(ByVal value As ScreenDockStyle)
            ' The live size is captured only while leaving the undocked state; once docked, Size
            ' is stretched along the edge and would overwrite the undocked size.
            If _ScreenDock = ScreenDockStyle.None Then
                Me.OriginalSize = Me.Size
            End If

            ' Read before _ScreenDock changes: while still docked the getter returns the stored
            ' size, but after switching to None it would return the stretched Size.
            Dim memSize As Size = Me.OriginalSize
            _ScreenDock = value

            ' In the designer only the value is stored; no shell registration or resizing happens.
            If Me.DesignMode Then
                ' デザインモード中は無効にする
                Exit Property
            End If

            If value = ScreenDockStyle.None Then
                ' 固定化を解除
                ' AppBar を使用するアプリケーションの登録を解除する
                If Me.isAppBarRegisted Then
                    UnRegisterAppBar()
                End If

                ' デスクトップ固定化解除後のフォームを正常化
                Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
                ' Restores the undocked size captured in memSize, not the docked bounds.
                Me.Size = memSize

            Else
                ' 固定化する
                ' AppBar を使用するアプリケーションを登録する
                If Me.isAppBarRegisted = False Then
                    ' Registration happens once; switching between edges keeps the existing
                    ' registration and only re-docks.
                    RegisterAppBar()
                End If

                ' デスクトップ固定化に適したフォームに設定する
                Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
                ' Runs after the border is removed, so the rectangle from the shell covers the
                ' whole window.
                Me.ScreenDockCore()

            End If
        End Set
    End Property
    Private _ScreenDock As ScreenDockStyle = ScreenDockStyle.None
#End Region

#Region "OriginalSize プロパティ"
    <System.ComponentModel.Browsable(False)> _
    Public Property OriginalSize() As Size
        Get
            ' While undocked, OriginalSize mirrors the live Size; while docked, it returns the
            ' stored value that ScreenDockCore uses as thickness.
            If Me.ScreenDock = ScreenDockStyle.None Then
                Return Me.Size
            Else
                Return _OriginalSize
            End If
        End Get
        Set(ByVal value As Size)
            _OriginalSize = value

            ' While docked, setting only stores the value; it takes effect at the next
            ' ScreenDockCore.
            If ScreenDock = ScreenDockStyle.None Then
                Me.Size = value
            End If
        End Set
    End Property
    Private _OriginalSize As Size

#End Region

    ''' <summary>
    ''' 常に手前に表示したかを示す値を取得または設定します。
    ''' </summary>
    Public Shadows Property TopMost() As Boolean
        Get
            Return MyBase.TopMost
        End Get
        Set(ByVal value As Boolean)
            MyBase.TopMost = value
            ' With a registered bar, turning TopMost on re-runs docking, which reserves space with
            ' ABM_SETPOS. Turning it off sends ABM_SETPOS with only cbSize and hWnd filled, so the
            ' rectangle and edge go out as zero.
            If Me.isAppBarRegisted Then
                If value Then
                    ScreenDockCore()
                Else
                    Dim abd As NativeMethod.APPBARDATA = Me.CreateAppBarData()
                    NativeMethod.SHAppBarMessage(NativeMethod.ABMsg.ABM_SETPOS, abd)
                End If
            End If
        End Set
    End Property

#End Region

#Region "メソッド"

#Region "ScreenDockStyle"
    ''' <summary>
    ''' ドッキングされるスクリーンのインデックスを取得します。
    ''' </summary>
    ''' <returns>ドッキングされるスクリーンのインデックス。</returns>
    Public Function GetPrimaryScreenIndex() As Integer
        ' Matches each screen by reference against Screen.PrimaryScreen; returns 0 when no element
        ' matches.
        For i As Integer = 0 To Screen.AllScreens.Count - 1
            Dim currentScreen As Screen = Screen.AllScreens(i)
            If currentScreen Is Screen.PrimaryScreen Then
                Return i
            End If
        Next

        Return 0
    End Function

    ''' <summary>
    ''' AppBar 機能を手動で登録します。
    ''' </summary>
    Private Sub RegisterAppBar()
        If Me.DesignMode Then
            Exit Sub
        End If

        Dim abd As NativeMethod.APPBARDATA = Me.CreateAppBarData()
        ' The same string always yields the same id for the session; the shell sends its
        ' notifications to this form using it.
        Me.appBarCallbackMessage = NativeMethod.RegisterWindowMessage("AppBarMessage")
        abd.uCallbackMessage = Me.appBarCallbackMessage

        Dim ret As Integer = NativeMethod.SHAppBarMessage( _
            NativeMethod.ABMsg.ABM_NEW, abd)
        ' On failure isAppBarRegisted stays false, so WndProc and the other callers send nothing
        ' further to the shell for this form.
        If ret = 0 Then
            ' AppBarの新規登録に失敗
            Exit Sub
        End If
        Me.isAppBarRegisted = True
    End Sub

    ''' <summary>
    ''' AppBar 機能を手動で登録解除します。
    ''' </summary>
    Private Sub UnRegisterAppBar()
        If Me.DesignMode Then
            Exit Sub
        End If

        Dim abd As NativeMethod.APPBARDATA = Me.CreateAppBarData()
        ' ABM_REMOVE releases the screen area reserved for the bar.
        NativeMethod.SHAppBarMessage( _
            NativeMethod.ABMsg.ABM_REMOVE, abd)
        Me.isAppBarRegisted = False
        ' Zeroing the id makes WndProc's callback check fail until the next registration.
        Me.appBarCallbackMessage = 0
    End Sub

    ''' <summary>
    ''' デスクトップに固定します。
    ''' </summary>
    Protected Sub ScreenDockCore()
        ' Proposes a rectangle along the chosen edge with OriginalSize as thickness, asks the
        ' shell with ABM_QUERYPOS to adjust it, then re-applies the thickness from the adjusted
        ' outer edge.
        Dim abd As NativeMethod.APPBARDATA = Me.CreateAppBarData()
        Dim edge As NativeMethod.ABEdge = Me.ScreenDockToABEdge(Me.ScreenDock)
        abd.uEdge = edge

        Dim rcFrm As Rectangle
        Dim rcPrimary As Rectangle = Rectangle.Empty
        ' An out-of-range index falls back to the primary screen instead of throwing.
        If Me.ContainsDockingScreen(Me.DockingScreenIndex) Then
            rcPrimary = Screen.AllScreens(Me.DockingScreenIndex).Bounds
        Else
            rcPrimary = Screen.PrimaryScreen.Bounds
        End If

        ' Vertical bars span the full screen height, and horizontal bars span the full width.
        If abd.uEdge = NativeMethod.ABEdge.ABE_LEFT OrElse _
           abd.uEdge = NativeMethod.ABEdge.ABE_RIGHT Then

            abd.rc.top = rcPrimary.Top
            abd.rc.bottom = rcPrimary.Bottom
            If abd.uEdge = NativeMethod.ABEdge.ABE_LEFT Then
                abd.rc.left = rcPrimary.Left
                abd.rc.right = rcPrimary.Left + Me.OriginalSize.Width
            Else
                abd.rc.right = rcPrimary.Right
                abd.rc.left = rcPrimary.Right - Me.OriginalSize.Width
            End If

        Else
            abd.rc.left = rcPrimary.Left
            abd.rc.right = rcPrimary.Right
            If abd.uEdge = NativeMethod.ABEdge.ABE_TOP Then
                abd.rc.top = rcPrimary.Top
                abd.rc.bottom = rcPrimary.Top + Me.OriginalSize.Height
            Else
                abd.rc.bottom = rcPrimary.Bottom
                abd.rc.top = rcPrimary.Bottom - Me.OriginalSize.Height
            End If
        End If
        NativeMethod.SHAppBarMessage( _
            NativeMethod.ABMsg.ABM_QUERYPOS, abd)

        ' ABM_QUERYPOS may move the outer edge; for example, on a 1920x1080 screen docked at
        ' Bottom with height 40, a proposed top of 1040 becomes 1000 if the shell moves the bottom
        ' up to 1040.
        Select Case abd.uEdge
            Case NativeMethod.ABEdge.ABE_LEFT
                abd.rc.right = abd.rc.left + Me.OriginalSize.Width
            Case NativeMethod.ABEdge.ABE_RIGHT
                abd.rc.left = abd.rc.right - Me.OriginalSize.Width
            Case NativeMethod.ABEdge.ABE_TOP
                abd.rc.bottom = abd.rc.top + Me.OriginalSize.Height
            Case NativeMethod.ABEdge.ABE_BOTTOM
                abd.rc.top = abd.rc.bottom - Me.OriginalSize.Height
            Case Else
                ' NO PROCESS
        End Select

        rcFrm = New Rectangle(abd.rc.left, abd.rc.top, _
                              abd.rc.right - abd.rc.left, abd.rc.bottom - abd.rc.top)

        ' Only a TopMost bar reserves screen space with ABM_SETPOS and takes the rectangle as it
        ' is; otherwise ScreenDocking handlers see the rectangle and the form uses e.Bounds.
        If TopMost Then
            NativeMethod.SHAppBarMessage( _
                NativeMethod.ABMsg.ABM_SETPOS, abd)

            Bounds = rcFrm
        Else
            Dim e As New ScreenDockingEventArgs(rcFrm)
            OnScreenDocking(e)
            Bounds = e.Bounds
        End If
        OnScreenDocked(EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' `ScreenDockStyle` を `AppBar Edge` に変換します。
    ''' </summary>
    ''' <param name="dock">`ScreenDockStyle`。</param>
    ''' <returns> `dock` に応じた `AppBarEdge`。</returns>
    Private Function ScreenDockToABEdge(ByVal dock As ScreenDockStyle) As NativeMethod.ABEdge
        Select Case dock
            Case ScreenDockStyle.Top
                Return NativeMethod.ABEdge.ABE_TOP

            Case ScreenDockStyle.Bottom
                Return NativeMethod.ABEdge.ABE_BOTTOM

            Case ScreenDockStyle.Left
                Return NativeMethod.ABEdge.ABE_LEFT

            Case ScreenDockStyle.Right
                Return NativeMethod.ABEdge.ABE_RIGHT

            ' Any other value, including None, maps to ABE_LEFT.
            Case Else
                Return NativeMethod.ABEdge.ABE_LEFT

        End Select
    End Function

    ''' <summary>
    ''' 目的のスクリーンが存在するかを取得する
    ''' </summary>
    ''' <param name="index">目的のスクリーンインデックス</param>
    ''' <returns>
    ''' 存在するなら true, それ以外なら false
    ''' </returns>
    Private Function ContainsDockingScreen(ByVal index As Integer) As Boolean
        ' With two screens, 0 and 1 return true, while -1 and 2 return false.
        If index < 0 Then
            Return False
        ElseIf index < Screen.AllScreens.Count Then
            Return True
        Else
            Return False
        End If
    End Function
#End Region

    ''' <summary>
    ''' スクリーンのドッキングに使用するウィンドウ情報を構成します。
    ''' </summary>
    ''' <returns>構成されたスクリーンのドッキングに使用するウィンドウ情報。</returns>
    Private Function CreateAppBarData() As NativeMethod.APPBARDATA
        Dim abd As New NativeMethod.APPBARDATA()
        ' The shell reads cbSize to know the structure size, so it must be the marshalled size of
        ' this structure.
        abd.cbSize = Marshal.SizeOf(abd) ' DWORD
        ' Reading Handle creates the window handle if it does not exist yet.
        abd.hWnd = Me.Handle ' HWND 

        Return abd
    End Function

#End Region

#Region "OVERRIDE"

#Region "メッセージの処理"
    ''' <summary>
    ''' ウィンドウメッセージを処理します。
    ''' </summary>
    ''' <param name="m">Windows System.Windows.Forms.Message。</param>
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        ' The shell is told when the bar is activated and when its window position changes, so it
        ' can keep other bars in order.
        If m.Msg = NativeMethod.WM_ACTIVATE AndAlso Me.isAppBarRegisted Then
            Dim abd As NativeMethod.APPBARDATA = Me.CreateAppBarData()
            NativeMethod.SHAppBarMessage( _
                NativeMethod.ABMsg.ABM_ACTIVATE, abd)
        End If

        If m.Msg = NativeMethod.WM_WINDOWPOSCHANGED _
        AndAlso Me.isAppBarRegisted Then
            Dim abd As NativeMethod.APPBARDATA = Me.CreateAppBarData()
            NativeMethod.SHAppBarMessage( _
                NativeMethod.ABMsg.ABM_WINDOWPOSCHANGED, abd)
        End If

        ' The non-zero check keeps a cleared id from matching any message.
        If Me.isAppBarRegisted _
        AndAlso Me.appBarCallbackMessage <> 0 _
        AndAlso m.Msg = Me.appBarCallbackMessage Then
            ' The notification code arrives in wParam; the flag for full-screen and arrange
            ' notifications arrives in lParam, where any non-zero value converts to True.
            Select Case m.WParam.ToInt32()
                Case NativeMethod.ABNotify.ABN_FULLSCREENAPP
                    OnAppBarNotifyFullScreenApp( _
                        New AppBarNotifyFullScreenAppEventArgs(Convert.ToBoolean(m.LParam.ToInt32())))
                Case NativeMethod.ABNotify.ABN_POSCHANGED
                    ' Assigning the index to itself runs the setter's range check, so a screen
                    ' that has gone away falls back to the primary screen before re-docking.
                    Me.DockingScreenIndex = Me.DockingScreenIndex
                    OnAppBarNotifyPosChanged( _
                        EventArgs.Empty)
                Case NativeMethod.ABNotify.ABN_STATECHANGE
                    OnAppBarNotifyStateChange( _
                        EventArgs.Empty)
                Case NativeMethod.ABNotify.ABN_WINDOWARRANGE
                    OnAppBarNotifyWindowArrange( _
                        New AppBarNotifyWindowArrangeEventArgs(Convert.ToBoolean(m.LParam.ToInt32())))
                Case Else
                    ' NO PROCESS
            End Select
        End If

        ' Every message, including the callback, still reaches the base form's handling.
        MyBase.WndProc(m)
    End Sub

    Protected Overrides ReadOnly Property CreateParams() As System.Windows.Forms.CreateParams
        Get
            Dim cp As CreateParams = MyBase.CreateParams
            ' WS_EX_TOOLWINDOW keeps the bar off the taskbar and out of Alt+Tab.
            cp.ExStyle = cp.ExStyle Or NativeMethod.WS_EX_TOOLWINDOW

            Return cp
        End Get
    End Property
#End Region

#End Region

#Region "EVENT HANDLERS"

#Region "フォームが閉じられた"
    Private Sub AppBarForm_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Closing a registered bar removes it, so the shell releases the space the bar reserved.
        If Me.isAppBarRegisted = False Then
            ' AppBar機能を使用していない場合
            Exit Sub
        End If

        ' AppBarへの登録を解除する
        Me.UnRegisterAppBar()
    End Sub
#End Region

#Region "フォーム・リサイズ・エンド"
    Private Sub AppBarForm_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeEnd
        If Me.isAppBarRegisted = False Then
            ' AppBar機能を使用していない場合
            Return
        End If

        ' Only the thickness axis is kept from the user's resize; for example, dragging a
        ' right-docked bar from 200 to 260 pixels wide stores 260 as OriginalSize.Width, and the
        ' other axis is stretched back by ScreenDockCore.
        Select Case Me.ScreenDock
            Case ScreenDockStyle.Left, ScreenDockStyle.Right
                Me.OriginalSize = New Size(Me.Width, Me.OriginalSize.Height)
            Case ScreenDockStyle.Top, ScreenDockStyle.Bottom
                Me.OriginalSize = New Size(Me.OriginalSize.Width, Me.Height)
        End Select

        Me.ScreenDockCore()
    End Sub
#End Region

#End Region

End Class

#Region "ARGS"


''' <summary>
''' AppBarNotifyFullScreenApp イベントに関するデータを提供します。
''' </summary>
Public Class AppBarNotifyFullScreenAppEventArgs
    Inherits EventArgs

#Region "EMPTY"
    ''' <summary>
    ''' Shared instance whose FullScreening is False.
    ''' </summary>
    Public Shared ReadOnly Empty As New AppBarNotifyFullScreenAppEventArgs()
#End Region

#Region "コンストラクタ"
    ''' <summary>
    ''' デフォルト値を使用して、AppBarNotifyFullScreenAppEventArgs クラスの新しいインスタンスを初期化します。
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' 指定されたパラメータを使用して、AppBarNotifyFullScreenAppEventArgs クラスの新しいインスタンスを初期化します。
    ''' </summary>
    ''' <param name="fullScreening"></param>
    Public Sub New(ByVal fullScreening As Boolean)
        Me._FullScreening = fullScreening
    End Sub
#End Region

#Region "FullScreening プロパティ"
    ''' <summary>
    ''' フルスクリーンかを表すbool値を取得します。
    ''' </summary>
    ''' <value>フルスクリーンの場合は true, それ以外は false</value>
    Public ReadOnly Property FullScreening() As Boolean
        Get
            Return Me._FullScreening
        End Get
    End Property
    Private _FullScreening As Boolean = False
#End Region

End Class

''' <summary>
''' AppBarNotifyWindowArrange イベントに関するデータを提供します。
''' </summary>
Public Class AppBarNotifyWindowArrangeEventArgs
    Inherits EventArgs

#Region "EMPTY"
    ''' <summary>
    ''' Shared instance whose Arranging is False.
    ''' </summary>
    Public Shared ReadOnly Empty As New AppBarNotifyWindowArrangeEventArgs()
#End Region

#Region "コンストラクタ"
    ''' <summary>
    ''' デフォルト値を使用して、AppBarNotifyWindowArrangeEventArgs クラスの新しいインスタンスを初期化します。
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' 指定されたパラメータを使用して、AppBarNotifyWindowArrangeEventArgs クラスの新しいインスタンスを初期化します。
    ''' </summary>
    ''' <param name="arranging"></param>
    Public Sub New(ByVal arranging As Boolean)
        Me._Arranging = arranging
    End Sub
#End Region

#Region "Arranging プロパティ"
    ''' <summary>
    ''' ウィンドウの配置が変更されたかを表すbool値を取得します。
    ''' </summary>
    ''' <value>ウィンドウの配置が変更された場合は true, それ以外は false</value>
    Public ReadOnly Property Arranging() As Boolean
        Get
            Return Me._Arranging
        End Get
    End Property
    Private _Arranging As Boolean = False
#End Region

End Class
#End Region
