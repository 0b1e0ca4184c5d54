' Shows a short-lived, topmost IME status tip near the caret, drawn as a layered window from a
' bitmap and shown without taking focus. A single shared form is created on demand and created
' again after it has been disposed, so callers reach it through GetInstance and then call
' ShowImeTip. ShowImeTip takes down any current tip and reads the text, font size and colours from
' KeyboardResident. It renders a rounded box through CreateLayeredBitmap, fits the form to that
' bitmap, shows it topmost and restarts TimeoutTimer. When the timer fires, HideForm hides the
' window; a user close is also turned into a hide, so the instance stays alive.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports Ralletor.Runtime.InteropServices

Public Class ImeTipForm
#Region "インスタンス"
    ''' <summary>
    ''' GetInstance replaces this whenever IsNothingOrDisposed reports it missing or disposed, so a
    ''' form obtained before disposal must not be reused afterwards.
    ''' </summary>
    Private Shared instance As ImeTipForm
    Public Shared Function GetInstance() As ImeTipForm
        If IsNothingOrDisposed() Then
            instance = New ImeTipForm()
        End If
        Return instance
    End Function
    ''' <summary>
    ''' Private, so forms come only from GetInstance.
    ''' </summary>
    Private Sub New()
        InitializeComponent()
    End Sub
#End Region

#Region "プロパティ"
    Private _LayeredBitmap As Bitmap
    ''' <summary>
    ''' The setter disposes the previous bitmap before storing the new one, so the form owns
    ''' whatever bitmap is assigned and callers must not use it after replacing it.
    ''' </summary>
    Public Property LayeredBitmap() As Bitmap
        Get
            Return _LayeredBitmap
        End Get
        Set(ByVal value As Bitmap)
            If _LayeredBitmap IsNot Nothing Then
                _LayeredBitmap.Dispose()
            End If
            _LayeredBitmap = value
        End Set
    End Property

    ''' <summary>
    ''' ウィンドウが表示されているかを取得します。
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property IsVisible() As Boolean
        Get
            ' Asks the native window through its handle, since the tip is shown by SetWindowPos
            ' rather than Show; reading Handle creates the handle if it does not exist yet.
            Return NativeMethodManaged.IsVisible(Me.Handle)
        End Get
    End Property

    ''' <summary>
    ''' walkaround.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Overrides ReadOnly Property ShowWithoutActivation() As Boolean
        Get
            ' True lets the form appear without taking activation from the currently active
            ' window.
            Return True
        End Get
    End Property

    ''' <summary>
    ''' フォーカスや最前面のための設定をします。
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Overrides ReadOnly Property CreateParams() As System.Windows.Forms.CreateParams
        Get
            Dim param = MyBase.CreateParams
            param.ExStyle = param.ExStyle Or &H80000 ' WS_EX_LAYERED
            param.ExStyle = param.ExStyle Or &H20 ' WS_EX_TRANSPARENT: turn off Generate WM_MOUSEACTIVATE problem.
            ' The tool-window style keeps the tip off the taskbar.
            param.ExStyle = param.ExStyle Or NativeMethod.WS_EX_TOOLWINDOW
            ' Removing the border and frame styles leaves no non-client area, so the window covers
            ' exactly the bitmap pushed into it.
            param.Style = param.Style And Not &H800000 ' WS_BORDER
            param.Style = param.Style And Not &H400000 ' WS_DLGFRAME
            param.Style = param.Style And Not &H40000 ' WS_SIZEBOX
            Return param
        End Get
    End Property
#End Region

    ''' <summary>
    ''' インスタンスが存在していないか、破棄された状態化を調べます。
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function IsNothingOrDisposed() As Boolean
        If instance Is Nothing Then
            Return True
        End If
        If instance.IsDisposed = True Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' ガイドフォームのレイヤードウィンドウを設定し表示します。
    ''' </summary>
    ''' <param name="cp">キャレットの座標情報。</param>
    ''' <remarks></remarks>
    Public Sub ShowImeTip(ByVal cp As NativeMethodManaged.CaretPoint, ByVal state As NativeMethodManaged.ImeState, ByVal mode As ImeMode)
        ' Taking down a tip already on screen first keeps the old image from lingering while the
        ' new bitmap and position are applied.
        HideForm()

        Dim setting = KeyboardResident.Instance
        Dim msg = setting.GetImeText(state, mode)
        ' Assigning through the property disposes the previous tip's bitmap.
        LayeredBitmap = CreateLayeredBitmap(msg, setting.ImeFontSize, setting.GetImeForeColor(state, mode), setting.GetImeBackColor(state, mode), setting.GetImeBorderColor(state, mode))
        ' Example: caret at screen (200, 300) with ImeLocationX 0 and ImeLocationY 20 places the
        ' tip's top-left at (200, 320).
        Me.Location = New Drawing.Point(cp.ScreenPoint.X + setting.ImeLocationX, cp.ScreenPoint.Y + setting.ImeLocationY)
        ' The form must match the bitmap's size before SetLayeredWindow uses that bitmap for the
        ' window contents.
        Me.Size = LayeredBitmap.Size
        NativeMethodManaged.SetLayeredWindow(LayeredBitmap, Me)

        ' ウィンドウを表示する
        NativeMethod.SetWindowPos(Me.Handle, NativeMethod.HWND_TOPMOST, _
            0, 0, 0, 0, _
            NativeMethod.SWP.SWP_NOMOVE Or _
            NativeMethod.SWP.SWP_NOSIZE Or _
            NativeMethod.SWP.SWP_NOACTIVATE Or _
            NativeMethod.SWP.SWP_SHOWWINDOW)

        ' 表示タイマーの設定をする
        TimeoutTimer.Stop()
        ' Stopping before setting Interval makes every call restart a full ImeShowTime countdown
        ' in milliseconds, instead of continuing an earlier one.
        TimeoutTimer.Interval = setting.ImeShowTime
        TimeoutTimer.Start()
    End Sub

    ''' <summary>
    ''' レイヤードウィンドウのためのイメージを作成します。
    ''' </summary>
    ''' <param name="msg">表示テキスト。</param>
    ''' <param name="fontSize">フォントサイズ。</param>
    ''' <param name="fore">描画色。</param>
    ''' <param name="back">背景色。</param>
    ''' <param name="border">枠色。</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CreateLayeredBitmap(ByVal msg As String, ByVal fontSize As Single, _
        ByVal fore As Color, ByVal back As Color, ByVal border As Color) As Bitmap
        ' スクリーンとサイズを得る
        Dim bufferBitmap = New Bitmap(16, 16, PixelFormat.Format32bppArgb)
        ' Measuring needs only a Graphics, so a throwaway 16x16 bitmap supplies one. The width
        ' comes from MeasureString, while the height is replaced by the font's line height, so
        ' every tip at one font size is equally tall. ToSize drops the fractions.
        Dim size As Size
        Using gfx = Graphics.FromImage(bufferBitmap)
            Using font = New Font("MS ゴシック", fontSize, FontStyle.Regular, GraphicsUnit.Point)
                Using stringFormat = New StringFormat()
                    Dim s = gfx.MeasureString(msg, font, PointF.Empty, stringFormat)
                    s = New SizeF(s.Width, font.GetHeight())
                    size = s.ToSize()
                End Using
            End Using
        End Using
        bufferBitmap.Dispose()

        ' レイヤードウィンドウを作成する
        Dim bitmap = New Bitmap(size.Width + 3, size.Height + 3, PixelFormat.Format32bppArgb)
        ' One pixel less keeps the outline's right and bottom edges inside the last pixel column
        ' and row.
        Dim contentSize = bitmap.Size - New Size(1, 1)
        Using memory = Graphics.FromImage(bitmap)
            memory.SmoothingMode = SmoothingMode.AntiAlias
            memory.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAlias
            Using path = New GraphicsPath
                Dim arcW As Integer = 10
                Dim arcH As Integer = 10
                ' Four 10x10 quarter arcs run clockwise from the top-right corner; AddArc joins
                ' each arc to the previous one with a straight edge, and CloseFigure adds the
                ' final left edge.
                path.StartFigure()
                path.AddArc(contentSize.Width - arcW, 0, arcW, arcH, 270, 90)
                path.AddArc(contentSize.Width - arcW, contentSize.Height - arcH, arcW, arcH, 0, 90)
                path.AddArc(0, contentSize.Height - arcH, arcW, arcH, 90, 90)
                path.AddArc(0, 0, arcW, arcH, 180, 90)
                path.CloseFigure()
                ' Filling before drawing the outline keeps the border on top of the background.
                Using br = New SolidBrush(back)
                    memory.FillPath(br, path)
                End Using
                Using p = New Pen(border)
                    memory.DrawPath(p, path)
                End Using
            End Using
            Using font = New Font("MS ゴシック", fontSize, FontStyle.Regular, GraphicsUnit.Point)
                Using br = New SolidBrush(fore)
                    ' The offset (1, 2) keeps the text clear of the outline on the top and left.
                    memory.DrawString(msg, font, br, 1, 2)
                End Using
            End Using
        End Using
        ' The caller owns the bitmap; ShowImeTip hands it to LayeredBitmap, which disposes it
        ' later.
        Return bitmap
    End Function

    ''' <summary>
    ''' ガイドフォームを消します。
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub HideForm()
        ' Checks the shared instance, not Me, and does nothing once it is gone or disposed.
        If IsNothingOrDisposed() Then
            Return
        End If
        If IsVisible Then
            ' SetWindowPos showed the tip, which Mono's Hide ignores: it is hidden as Hide does it on Windows (SW_HIDE).
            NativeMethod.ShowWindow(Me.Handle, 0)
        End If
    End Sub

    Private Sub ImeTipForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Only user closes are cancelled and turned into a hide; other close reasons go ahead and
        ' dispose the form, after which GetInstance builds a new one.
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            Me.Hide()
        End If
    End Sub

    Private Sub TimeoutTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles TimeoutTimer.Tick
        ' Stopping first makes the timer one-shot per ShowImeTip call.
        TimeoutTimer.Stop()
        HideForm()
    End Sub

End Class
