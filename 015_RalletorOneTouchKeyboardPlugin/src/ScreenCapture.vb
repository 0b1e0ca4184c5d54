' A parameterised command that captures either a chosen monitor or the main screen into a bitmap
' and can draw the cursor onto it. Execute reads the remaining settings from the dictionary using
' the CaptureParameterKey names. It then passes the bitmap to CaptureHelper to be written to a
' file, to the clipboard, or to both. The bitmap is disposed after output, and the executed event
' is raised last. The settings come from ScreenCaptureParameterControl, and the command always
' requires them.
Imports Ralletor.Runtime.InteropServices
Imports System.Drawing
Imports System.Windows.Forms

Public Class ScreenCapture
    Inherits CommandBase

    Private Shared ReadOnly commandImage As Bitmap = My.Resources.ScreenCapture


    Public Overrides ReadOnly Property Name() As String
        Get
            Return "スクリーン キャプチャ"
        End Get
    End Property

    Public Overrides ReadOnly Property Description() As String
        Get
            Return "デスクトップのスクリーンショットを取得します。"
        End Get
    End Property

    Public Overrides ReadOnly Property Category() As String
        Get
            Return "キャプチャ"
        End Get
    End Property

    Public Overrides ReadOnly Property SortIndex() As Integer
        Get
            Return 2
        End Get
    End Property

    Public Overrides ReadOnly Property Image(ByVal param As System.Collections.Generic.Dictionary(Of String, String)) As Image
        Get
            Return commandImage
        End Get
    End Property

    ''' <summary>
    ''' アイコンパックを定義するファイルのパスを返します。
    ''' </summary>
    Public Overrides ReadOnly Property IconPackName(ByVal param As System.Collections.Generic.Dictionary(Of String, String)) As String
        Get
            Return CaptureHelper.IconPackName
        End Get
    End Property

    ''' <summary>
    ''' アイコンパックの中でのインデックスを返します。
    ''' </summary>
    Public Overrides ReadOnly Property IconIndex(ByVal param As System.Collections.Generic.Dictionary(Of String, String)) As Integer
        Get
            Return 0
        End Get
    End Property


    Public Overrides Sub Execute(ByVal param As System.Collections.Generic.Dictionary(Of String, String))
        Dim capturedImage As Bitmap = Nothing

        ' The first 8 characters of the stored value are skipped, and the rest is parsed as a
        ' 1-based screen number. For example, a remainder of "2" gives index 1. If the value is
        ' shorter than 8 characters or the rest is not numeric, an exception is thrown.
        If param.ContainsKey(CaptureParameterKey.ScreenNo) Then
            'マルチキャプチャ対応のためパラメータを取得している

            Dim strScreenNo As String = param.Item(CaptureParameterKey.ScreenNo)

            Dim screenNoValueSub As Int32 = Int32.Parse(strScreenNo.Substring(8)) - 1
            ' A number above the monitor count falls back to index 0. For example, with two
            ' screens a remainder of "3" gives index 2, which is above 1, so the first screen is
            ' captured.
            If screenNoValueSub > Screen.AllScreens.Count - 1 Then
                screenNoValueSub = 0
            End If

            '対象画面のスクリーンをキャプチャ
            capturedImage = NativeMethodManaged.CaptureScreen(Screen.AllScreens(screenNoValueSub))
        Else
            'メイン画面のスクリーンをキャプチャ
            capturedImage = NativeMethodManaged.CaptureScreen()
        End If

        '各パラメータの設定確認　対象が存在すれば取得し、なければEmptyを設定
        Dim path As String = If(param.ContainsKey(CaptureParameterKey.Path), param.Item(CaptureParameterKey.Path), String.Empty)
        Dim thumbnail As String = If(param.ContainsKey(CaptureParameterKey.Thumbnail), param.Item(CaptureParameterKey.Thumbnail), String.Empty)
        Dim width As String = If(param.ContainsKey(CaptureParameterKey.Width), param.Item(CaptureParameterKey.Width), String.Empty)
        Dim height As String = If(param.ContainsKey(CaptureParameterKey.Height), param.Item(CaptureParameterKey.Height), String.Empty)
        Dim layout As String = If(param.ContainsKey(CaptureParameterKey.Layout), param.Item(CaptureParameterKey.Layout), String.Empty)
        Dim cursor As String = If(param.ContainsKey(CaptureParameterKey.Cursor), param.Item(CaptureParameterKey.Cursor), String.Empty)

        ' Any non-empty value turns on cursor drawing, because the value's content is never
        ' inspected. The cursor is drawn onto the bitmap before output, so the file and the
        ' clipboard receive the same image.
        If cursor <> String.Empty Then
            NativeMethodManaged.CaptureCursor(capturedImage, 0, 0)
        End If

        'OutputTypeに基づいて適切な保存・表示処理を行う
        Dim outputType As String = param.Item(CaptureParameterKey.OutputType)
        ' The OutputType lookup just above has no fallback and throws if the key is missing. The
        ' Finally block disposes the bitmap even if output fails. An OutputType that matches none
        ' of the three cases saves nothing but still disposes the bitmap.
        Try
            Select Case outputType
                Case "ファイル"
                    CaptureHelper.OutputFile(capturedImage, CaptureHelper.CaptureType.Screen, 0, path, thumbnail, width, height, layout)
                Case "クリップボード"
                    CaptureHelper.OutputClipboard(capturedImage)
                Case "ファイルとクリップボード"
                    ' Both outputs use the same bitmap, with the file written first and the
                    ' clipboard second, before the bitmap is disposed.
                    CaptureHelper.OutputFile(capturedImage, CaptureHelper.CaptureType.Screen, 0, path, thumbnail, width, height, layout)
                    CaptureHelper.OutputClipboard(capturedImage)
            End Select
        Finally
            'リソース解放
            capturedImage.Dispose()
        End Try

        ' Reached only when output finishes without an exception, because an exception propagates
        ' past this call.
        MyBase.OnExecuted(ExecutedEventArgs.Empty)
    End Sub



    Public Overrides Function CreateParameterControl() As CommandParameterControl
        ' Supplies the editor that fills in the keys Execute reads.
        Return New ScreenCaptureParameterControl()
    End Function


    Public Overrides ReadOnly Property CanWithoutParameterExecute() As Boolean
        Get
            ' Together with UseParameterControl returning True, this means the command is only run
            ' with a parameter dictionary built by that control.
            Return False
        End Get
    End Property


    Public Overrides ReadOnly Property UseParameterControl() As Boolean
        Get
            Return True
        End Get
    End Property
End Class
