' Shows one shared, borderless, non-activating tool window over a given screen rectangle and hides
' it again on request. ShowGuide and HideGuide are the only entry points: ShowGuide sizes the
' window and raises it topmost through SetWindowPos, while HideGuide hides it with ShowWindow.
' Because of this, IsVisible asks the native window rather than WinForms. A closed instance is
' replaced on next use.
Imports System.Runtime.InteropServices
Imports Ralletor.Runtime.InteropServices
Imports Ralletor.OneTouchKeyboard

Public Partial Class GuideForm

    ''' <summary>
    ''' Shared by every caller; GetInstance replaces it whenever it is Nothing or disposed.
    ''' </summary>
    Private Shared instance As GuideForm
    Private guideImage As Bitmap

    ''' <summary>
    ''' Creates the form only when needed, so callers never receive a disposed instance.
    ''' </summary>
    Public Shared Function GetInstance() As GuideForm
        If IsNothingOrDisposed() Then
            instance = New GuideForm
        End If

        Return instance
    End Function

    Public Shared Function IsNothingOrDisposed() As Boolean
        If instance Is Nothing Then
            Return True
        End If
        If instance.IsDisposed Then
            Return True
        End If

        Return False
    End Function

    Private Sub New()
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()
    End Sub

#Region " イベント "
#End Region

#Region " 実装メソッド "

    Public ReadOnly Property IsVisible() As Boolean
        Get
            ' Asks the native window directly, since ShowGuide shows the form without WinForms
            ' recording it as shown.
            Return NativeMethodManaged.IsVisible(Me.Handle)
        End Get
    End Property

    Protected Overrides ReadOnly Property ShowWithoutActivation() As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' The tool-window style keeps the guide off the taskbar, and removing the border and sizing
    ''' frame makes the window's bounds match the rectangle passed to ShowGuide.
    ''' </summary>
    Protected Overrides ReadOnly Property CreateParams() As CreateParams
        Get
            Dim cp As CreateParams = MyBase.CreateParams
            cp.ExStyle = cp.ExStyle Or &H20 ' WS_EX_TRANSPARENT
            cp.ExStyle = cp.ExStyle Or NativeMethod.WS_EX_TOOLWINDOW
            cp.Style = cp.Style And Not &H800000 ' WS_BORDER
            cp.Style = cp.Style And Not &H40000 ' WS_THICKFRAME
            Return cp
        End Get
    End Property

    Public Shared Sub ShowGuide(ByVal bounds As Rectangle)
        Dim guide As GuideForm = GuideForm.GetInstance

        ' Position and size are set here, so SetWindowPos below passes NOSIZE and NOMOVE and only
        ' raises, shows and leaves the window inactive.
        guide.Bounds = bounds

        NativeMethod.SetWindowPos(guide.Handle, NativeMethod.HWND_TOPMOST, 0, 0, 0, 0, _
                                          NativeMethod.SWP.SWP_NOSIZE Or NativeMethod.SWP.SWP_NOMOVE Or _
                                          NativeMethod.SWP.SWP_NOACTIVATE Or NativeMethod.SWP.SWP_SHOWWINDOW)
    End Sub

    Public Shared Sub HideGuide()
        ' Returns early so hiding never creates a form just to hide it.
        If GuideForm.IsNothingOrDisposed Then
            Return
        End If

        Dim guide As GuideForm = GuideForm.GetInstance

        If guide.IsVisible Then
            ' ShowGuide shows the guide with SetWindowPos, which WinForms does not count as shown: .NET's
            ' Hide still hides such a window, Mono's does nothing, so it is hidden as Hide does it (SW_HIDE).
            NativeMethod.ShowWindow(guide.Handle, 0)
        End If
    End Sub

#End Region

    ''' <summary>
    ''' A user close is turned into a hide so the shared instance survives; other close reasons
    ''' dispose it, and GetInstance then builds a new one.
    ''' </summary>
    Private Sub GuideForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            Me.Hide()
        End If
    End Sub
End Class
