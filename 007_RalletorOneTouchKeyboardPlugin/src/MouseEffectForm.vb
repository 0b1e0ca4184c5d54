' Shows a ring around a screen point in a borderless, topmost window that never takes focus, then
' hides it after one timer interval. ShowEffect gets the single shared instance and stores the
' point. It then calls BeginEffect, which sizes, centres, shows and repaints the window and
' restarts the timer. GetInstance creates the instance when none exists or the old one was
' disposed. The Tick handler stops the timer and hides the window. A close by the user only hides
' the form, so the same instance serves later effects.
Imports Ralletor.Runtime.InteropServices

Partial Public Class MouseEffectForm

#Region "単一性を担保するためのプロパティ、コンストラクタ"
    Private Shared instance As MouseEffectForm

    ''' <summary>
    ''' MouseEffetFormオブジェクトを取得する
    ''' </summary>
    ''' <returns>MouseEffectFormのインスタンス</returns>
    ''' <remarks>MouseEffectFormがまだ生成されていないか、
    ''' すでに破棄されている場合は、新しく生成する</remarks>
    Public Shared Function GetInstance() As MouseEffectForm
        If MouseEffectForm.IsNothingOrDisposed() Then
            MouseEffectForm.instance = New MouseEffectForm()
        End If

        Return instance
    End Function

    ''' <summary>
    ''' Private, so instances come only from GetInstance. The Tick handler is attached here, once
    ''' per instance.
    ''' </summary>
    Private Sub New()
        ' この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Me.SetStyle(ControlStyles.ResizeRedraw, True)

        AddHandler timEffect.Tick, AddressOf timEffect_Tick
    End Sub

    ''' <summary>
    ''' MouseEffectFormがまだ生成されていないか、
    ''' すでに破棄されているか調べる
    ''' </summary>
    ''' <returns>生成されていないか破棄されている時はTrue</returns>
    Public Shared Function IsNothingOrDisposed() As Boolean
        If MouseEffectForm.instance Is Nothing Then
            Return True
        End If
        If MouseEffectForm.instance.IsDisposed Then
            Return True
        End If
        Return False
    End Function

#End Region

    Public ReadOnly Property IsVisible() As Boolean
        Get
            ' Reading Handle creates the window handle if it does not exist yet.
            Return NativeMethodManaged.IsVisible(Me.Handle)
        End Get
    End Property

    Protected Overrides ReadOnly Property ShowWithoutActivation() As Boolean
        Get
            Return True
        End Get
    End Property

    Protected Overrides ReadOnly Property CreateParams() As System.Windows.Forms.CreateParams
        Get
            Const WS_EX_TRANSPARENT As Integer = &H20
            Const WS_EX_TOOLWINDOW As Integer = &H80
            Const WS_BORDER As Integer = &H800000
            Const WS_THICKFRAME As Integer = &H40000

            Dim param As System.Windows.Forms.CreateParams = MyBase.CreateParams
            '透過、タスクバーに表示しない
            param.ExStyle = param.ExStyle Or WS_EX_TRANSPARENT
            ' WS_EX_TOOLWINDOW also keeps the window out of Alt+Tab. Clearing WS_BORDER and
            ' WS_THICKFRAME leaves no border or sizing frame around the ring.
            param.ExStyle = param.ExStyle Or WS_EX_TOOLWINDOW
            param.Style = param.Style And Not WS_BORDER
            param.Style = param.Style And Not WS_THICKFRAME
            Return param
        End Get
    End Property

    Private _MousePoint As Point
    Public Property MousePoint() As Point
        Get
            Return _MousePoint
        End Get
        Set(ByVal value As Point)
            _MousePoint = value
        End Set
    End Property

    ''' <summary>
    ''' Area the rings are inset from. BeginEffect sets it from ClientRectangle before each repaint.
    ''' </summary>
    Private drawRectangle As Rectangle

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaint(e)

        ' Each ring is an inset of drawRectangle. For 260 by 260 at the origin, the blue ring, 12
        ' pixels wide, is drawn at (12,12,236,236), and the white rings at (6,6,248,248) and
        ' (18,18,224,224). A pen is centred on its path, so the blue band covers 6 to 18 pixels in
        ' from the edge, and the two white rings trace its outer and inner edges.
        Using pen As New Pen(Color.FromArgb(118, 179, 239), 12)
            Dim rectangle As New Rectangle( _
                                    Me.drawRectangle.X + 12 _
                                    , Me.drawRectangle.Y + 12 _
                                    , Me.drawRectangle.Width - 24 _
                                    , Me.drawRectangle.Height - 24)
            e.Graphics.DrawEllipse(pen, rectangle)
        End Using
        Using pen As New Pen(Color.White, 2)
            Dim rectangle As New Rectangle( _
                                    Me.drawRectangle.X + 6 _
                                    , Me.drawRectangle.Y + 6 _
                                    , Me.drawRectangle.Width - 12 _
                                    , Me.drawRectangle.Height - 12)
            e.Graphics.DrawEllipse(pen, rectangle)
        End Using
        Using pen As New Pen(Color.White, 2)
            Dim rectangle As New Rectangle( _
                                    Me.drawRectangle.X + 18 _
                                    , Me.drawRectangle.Y + 18 _
                                    , Me.drawRectangle.Width - 36 _
                                    , Me.drawRectangle.Height - 36)
            e.Graphics.DrawEllipse(pen, rectangle)
        End Using

    End Sub


    Public Shared Sub ShowEffect(ByVal p As Point)

        Dim form As MouseEffectForm = MouseEffectForm.GetInstance()
        form.MousePoint = p
        form.BeginEffect()

    End Sub

    Public Sub BeginEffect()

        ' Stopping first means a repeated call restarts the full display interval instead of
        ' hiding early.
        Me.timEffect.Stop()

        Me.ClientSize = New Size(260, 260)
        Me.drawRectangle = Me.ClientRectangle
        ' Centres the window on MousePoint using integer halves. For example, a point at (500,400)
        ' gives a location of (370,270).
        Me.Location = New Point( _
                            MousePoint.X - Me.ClientSize.Width \ 2 _
                            , MousePoint.Y - Me.ClientSize.Height \ 2)

        ' Makes the window topmost and shows it without activating it. NOMOVE and NOSIZE keep the
        ' location and size set above, so the zero position and size arguments are ignored.
        NativeMethod.SetWindowPos( _
            Me.Handle _
            , NativeMethod.HWND_TOPMOST _
            , 0, 0, 0, 0 _
            , (NativeMethod.SWP.SWP_NOACTIVATE Or NativeMethod.SWP.SWP_SHOWWINDOW _
                Or NativeMethod.SWP.SWP_NOMOVE Or NativeMethod.SWP.SWP_NOSIZE))

        Me.Invalidate()

        Me.timEffect.Start()

    End Sub

    ''' <summary>
    ''' The ring shows for one interval of the timer, then hides until the next ShowEffect.
    ''' </summary>
    Private Sub timEffect_Tick(ByVal sender As Object, ByVal e As EventArgs)
        Me.timEffect.Stop()
        ' SetWindowPos showed the ring, which Mono's Hide ignores: it is hidden as Hide does it on Windows (SW_HIDE).
        NativeMethod.ShowWindow(Me.Handle, 0)
    End Sub

    Private Sub MouseEffectForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Only a close by the user becomes a hide. For other close reasons the form closes, and
        ' GetInstance replaces an instance once it is disposed.
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            Me.Hide()
        End If
    End Sub


End Class
