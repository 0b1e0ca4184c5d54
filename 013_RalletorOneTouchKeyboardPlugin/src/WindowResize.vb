' Puts the foreground window into a sizing mode by sending it a single window message. Missing,
' maximized and minimized windows are rejected first. No bounds are computed or recorded; the
' target window handles the message itself.
Imports System.Drawing

Public Class WindowResize
    Inherits CommandBase

    ''' <summary>
    ''' Loaded once for the class from resources and returned by Image for any parameter set.
    ''' </summary>
    Private Shared ReadOnly commandImage As Bitmap = My.Resources.WindowResize
    ''' <summary>
    ''' コマンドの名前を取得します。
    ''' </summary>
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "ウィンドウのサイズ変更"
        End Get
    End Property
    ''' <summary>
    ''' コマンドの説明を取得します。
    ''' </summary>
    Public Overrides ReadOnly Property Description() As String
        Get
            Return "アクティブ ウィンドウをカーソルキーでサイズ変更できる状態にします。"
        End Get
    End Property
    ''' <summary>
    ''' コマンドのカテゴリを取得します。
    ''' </summary>
    Public Overrides ReadOnly Property Category() As String
        Get
            Return "ウィンドウ,サイズ変更"
        End Get
    End Property
    ''' <summary>
    ''' この項目のソート順のインデックスを取得します。
    ''' </summary>
    Public Overrides ReadOnly Property SortIndex() As Integer
        Get
            ' Sort position 3 puts this after the three fixed-size commands in the same category,
            ' whose indexes are 0 to 2.
            Return 3
        End Get
    End Property
    ''' <summary>
    ''' コマンドを表すアイコンを取得します。
    ''' </summary>
    Default Public Overrides ReadOnly Property Image(ByVal param As System.Collections.Generic.Dictionary(Of String, String)) As System.Drawing.Image
        Get
            Return commandImage
        End Get
    End Property
    ''' <summary>
    ''' アイコンファイル名を取得します。
    ''' </summary>
    Public Overrides ReadOnly Property IconPackName(ByVal param As Dictionary(Of String, String)) As String
        Get
            Return WindowHelper.IconPackName
        End Get
    End Property
    ''' <summary>
    ''' アイコンのインデックスを取得します。
    ''' </summary>
    Public Overrides ReadOnly Property IconIndex(ByVal param As Dictionary(Of String, String)) As Integer
        Get
            Return 1
        End Get
    End Property
    ''' <summary>
    ''' コマンドがウィンドウに対する操作かどうかを表す値を取得します。
    ''' </summary>
    Public Overrides ReadOnly Property IsWindowExecuted(ByVal param As Dictionary(Of String, String)) As Boolean
        Get
            Return True
        End Get
    End Property
    ''' <summary>
    ''' コマンドを実行します。
    ''' </summary>
    Public Overrides Sub Execute(ByVal param As System.Collections.Generic.Dictionary(Of String, String))
        ' A zero handle from GetSizeChangeableForegroundWindow ends the run with ExecutedEventArgs
        ' built from True.
        Dim hTargetWindow As IntPtr = WindowHelper.GetSizeChangeableForegroundWindow()
        If hTargetWindow = IntPtr.Zero Then
            OnExecuted(New ExecutedEventArgs(True))
            Return
        End If
        ' Maximized and minimized windows are excluded before the message is sent, and the run is
        ' reported with ExecutedEventArgs built from True, as for a missing window.
        If Ralletor.Runtime.InteropServices.NativeMethodManaged.IsMaximized(hTargetWindow) OrElse Ralletor.Runtime.InteropServices.NativeMethodManaged.IsMinimized(hTargetWindow) Then
            OnExecuted(New ExecutedEventArgs(True))
            Return
        End If

        ' SendMessage waits until the target window has processed the message, so OnExecuted is
        ' raised only after the window's handling of these fixed message and parameter values
        ' returns.
        Ralletor.Runtime.InteropServices.NativeMethod.SendMessage(hTargetWindow, 274, 61440, 0)
        OnExecuted(ExecutedEventArgs.Empty)
    End Sub
End Class
