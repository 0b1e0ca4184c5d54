' Captures the foreground window as a bitmap and sends it to a file, the clipboard or both, as set
' in the parameter dictionary. Execute gets the window handle, captures it, reads its screen
' rectangle and optionally draws the mouse cursor onto the image. It then dispatches to
' CaptureHelper and raises Executed. If no window or no image is obtained, it reports a cancelled
' run and writes nothing. The command cannot run without parameters, and those parameters are
' edited through WindowCaptureParameterControl.
Imports System.Drawing
Imports Ralletor.Runtime.InteropServices

Public Class WindowCapture
    Inherits CommandBase

    #Region "フィールド"
    ''' <summary>
    ''' This field is shared, so the resource bitmap is loaded once per type and returned by Image
    ''' for every parameter set.
    ''' </summary>
    Private Shared ReadOnly commandImage As Bitmap = My.Resources.Resources.WindowCapture
    #End Region

    #Region "プロパティー"
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "ウィンドウ キャプチャ"
        End Get
    End Property

    Public Overrides ReadOnly Property Description() As String
        Get
            Return "アクティブ ウィンドウのスクリーンショットを取得します。"
        End Get
    End Property

    Public Overrides ReadOnly Property Category() As String
        Get
            Return "キャプチャ"
        End Get
    End Property

    Public Overrides ReadOnly Property SortIndex() As Integer
        Get
            Return 1
        End Get
    End Property

    Public Overrides ReadOnly Property Image(param As Dictionary(Of String, String)) As Image
        Get
            Return commandImage
        End Get
    End Property

    Public Overrides ReadOnly Property IconPackName(param As Dictionary(Of String, String)) As String
        Get
            Return CaptureHelper.IconPackName
        End Get
    End Property

    Public Overrides ReadOnly Property IconIndex(param As Dictionary(Of String, String)) As Integer
        Get
            Return 2
        End Get
    End Property
    #End Region

    #Region "メソッド"
    Public Overrides Sub Execute(param As System.Collections.Generic.Dictionary(Of String, String))

        ' アクティブ ウィンドウのハンドルを取得する
        Dim hWnd As IntPtr = NativeMethodManaged.GetForegroundWindow()

        ' With no foreground window there is nothing to capture, so a cancelled run is reported
        ' and the method exits before any output.
        If hWnd = IntPtr.Zero Then

            ' キャンセル
            MyBase.OnExecuted(New ExecutedEventArgs(True))
            Return

        End If

        ' アクティブ ウィンドウのキャプチャを取得する
        Dim img As Bitmap = NativeMethodManaged.CaptureWindow(hWnd)

        ' A failed capture is reported the same way as a missing window, as a cancel.
        If img Is Nothing Then

            ' キャンセル
            MyBase.OnExecuted(New ExecutedEventArgs(True))
            Return

        End If

        ' アクティブ ウィンドウの座標を取得する
        Dim r As New NativeMethod.RECT
        ' The window's left and top screen coordinates are later passed to CaptureCursor and
        ' OutputFile along with the image.
        NativeMethod.GetWindowRect(hWnd, r)

        ' 設定情報を取得
        Dim path As String = If(param.ContainsKey(CaptureParameterKey.Path), param(CaptureParameterKey.Path), String.Empty)
        Dim thumbnail As String = If(param.ContainsKey(CaptureParameterKey.Thumbnail), param(CaptureParameterKey.Thumbnail), String.Empty)
        Dim w As String = If(param.ContainsKey(CaptureParameterKey.Width), param(CaptureParameterKey.Width), String.Empty)
        Dim h As String = If(param.ContainsKey(CaptureParameterKey.Height), param(CaptureParameterKey.Height), String.Empty)
        Dim layout As String = If(param.ContainsKey(CaptureParameterKey.Layout), param(CaptureParameterKey.Layout), String.Empty)
        Dim cursor As String = If(param.ContainsKey(CaptureParameterKey.Cursor), param(CaptureParameterKey.Cursor), String.Empty)

        ' マウス カーソルが設定されていればキャプチャ イメージに描画する
        If cursor <> String.Empty Then
            ' マウス カーソル取得
            NativeMethodManaged.CaptureCursor(img, r.left, r.top)
        End If

        ' 書式に応じてキャプチャ イメージを出力する
        Dim outputType As String = param(CaptureParameterKey.OutputType)

        ' The output type is read without a ContainsKey check, so that key must be present or the
        ' lookup throws before any output.
        Try
            ' The type is matched against three exact strings, and any other value writes nothing
            ' yet still raises a normal Executed.
            If outputType = "ファイル" Then
                ' ファイル
                CaptureHelper.OutputFile(img, r.left, r.top, path, thumbnail, w, h, layout)
            ElseIf outputType = "クリップボード" Then
                ' クリップボード
                CaptureHelper.OutputClipboard(img)
            ElseIf outputType = "ファイルとクリップボード" Then
                ' ファイルとクリップボード
                CaptureHelper.OutputFile(img, r.left, r.top, path, thumbnail, w, h, layout)
                ' In combined mode the file is written first, and both outputs use the same
                ' bitmap, so it must stay alive until both have finished.
                CaptureHelper.OutputClipboard(img)
            End If
        Finally
            ' The image is disposed even if an output step throws. In that case the exception
            ' propagates and OnExecuted is not raised.
            img.Dispose()
        End Try

        ' アクティブ ウィンドウのキャプチャを行った
        MyBase.OnExecuted(ExecutedEventArgs.Empty)
    End Sub
    #End Region

    #Region "コントロール"
    ''' <summary>
    ''' A False value here makes a parameter set mandatory, and the two members below provide the
    ''' control used to edit it.
    ''' </summary>
    Public Overrides ReadOnly Property CanWithoutParameterExecute() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property IsWindowExecuted(param As System.Collections.Generic.Dictionary(Of String, String)) As Boolean
        Get
            Return True
        End Get
    End Property

    Public Overrides ReadOnly Property UseParameterControl() As Boolean
        Get
            Return True
        End Get
    End Property

    Public Overrides Function CreateParameterControl() As CommandParameterControl
        Return New WindowCaptureParameterControl
    End Function
    #End Region
End Class
