' Swaps every visible top-level window between two monitors chosen by the command parameters. The
' Screen1 and Screen2 keys each name the current, next or previous monitor relative to the
' foreground window, or a monitor by number. A missing key defaults to the current monitor for
' Screen1 and the next monitor for Screen2. Before anything moves, EnumWindows gathers all
' qualifying windows with their screens into the windows field. Both per-monitor lists come from
' that snapshot, so windows moved by the first loop are not moved back by the second.
Imports System.Drawing
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports Ralletor.OneTouchKeyboard
Imports Ralletor.Runtime.InteropServices.NativeMethod

''' <summary>
''' ウィンドウを入れ替えるコマンドを表します。
''' </summary>
Public Class WindowDisplaySwap
    Inherits CommandBase

    ''' <summary>
    ''' Loaded once for the class from resources and returned by Image for any parameter set.
    ''' </summary>
    Private Shared ReadOnly commandImage As Bitmap = My.Resources.WindowDisplaySwap
    ''' <summary>
    ''' コマンドの名前を取得します。
    ''' </summary>
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "ウィンドウを入れ替え"
        End Get
    End Property
    ''' <summary>
    ''' コマンドの説明を取得します。
    ''' </summary>
    Public Overrides ReadOnly Property Description() As String
        Get
            Return "モニター間のウィンドウを入れ替えます。"
        End Get
    End Property
    ''' <summary>
    ''' コマンドのカテゴリを取得します。
    ''' </summary>
    Public Overrides ReadOnly Property Category() As String
        Get
            Return "ウィンドウ,位置"
        End Get
    End Property
    ''' <summary>
    ''' この項目のソート順のインデックスを取得します。
    ''' </summary>
    Public Overrides ReadOnly Property SortIndex() As Integer
        Get
            Return 1
        End Get
    End Property
    ''' <summary>
    ''' コマンドを表すアイコンを取得します。
    ''' </summary>
    Default Public Overrides ReadOnly Property Image(ByVal param As Dictionary(Of String, String)) As System.Drawing.Image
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
            Return 30
        End Get
    End Property
    ''' <summary>
    ''' コマンドがパラメータの設定を使用するのかを表す値を取得します。
    ''' </summary>
    Public Overrides ReadOnly Property UseParameterControl() As Boolean
        Get
            Return True
        End Get
    End Property
    ''' <summary>
    ''' コマンドのパラメータ設定UIを取得します。
    ''' </summary>
    Public Overrides Function CreateParameterControl() As CommandParameterControl
        ' Supplies the control that edits the Screen1 and Screen2 values read by Execute.
        Return New WindowDisplaySwapSettingControl()
    End Function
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
        Dim display1 As String = String.Empty
        ' A missing key falls back to a fixed choice: Screen1 to the current monitor, Screen2 to
        ' the next one, so an empty dictionary swaps the foreground window's monitor with the
        ' next.
        If param.ContainsKey(WindowDisplaySwapSettingKey.Screen1) Then
            display1 = param(WindowDisplaySwapSettingKey.Screen1)
        Else
            display1 = "現在のモニター"
        End If
        Dim display2 As String = String.Empty
        If param.ContainsKey(WindowDisplaySwapSettingKey.Screen2) Then
            display2 = param(WindowDisplaySwapSettingKey.Screen2)
        Else
            display2 = "次のモニター"
        End If

        Dim handle As IntPtr = GetForegroundWindow()
        Dim screen1 As Screen = Nothing
        ' With no foreground window, screen1 stays Nothing, the relative choices leave it Nothing,
        ' and the run stops below; only a numbered choice can still resolve.
        If Not handle = IntPtr.Zero Then screen1 = Screen.FromHandle(handle)
        Select Case display1
            Case "現在のモニター"
            Case "次のモニター"
                If screen1 IsNot Nothing Then screen1 = WindowHelper.NextScreen(screen1)
            Case "前のモニター"
                If screen1 IsNot Nothing Then screen1 = WindowHelper.PrevScreen(screen1)
            Case Else
                ' Text from position 8 onward is read as a one-based monitor number and made
                ' zero-based, so a trailing 2 gives index 1; that text must parse with
                ' Integer.Parse.
                Dim screenIndex As Integer = Integer.Parse(display1.Substring(8)) - 1
                screen1 = WindowHelper.ScreenFromIndex(screenIndex)
        End Select

        Dim screen2 As Screen = Nothing
        If Not handle = IntPtr.Zero Then screen2 = Screen.FromHandle(handle)
        Select Case display2
            Case "現在のモニター"
            Case "次のモニター"
                If screen2 IsNot Nothing Then screen2 = WindowHelper.NextScreen(screen2)
            Case "前のモニター"
                If screen2 IsNot Nothing Then screen2 = WindowHelper.PrevScreen(screen2)
            Case Else
                Dim screenIndex As Integer = Integer.Parse(display2.Substring(8)) - 1
                screen2 = WindowHelper.ScreenFromIndex(screenIndex)
        End Select

        ' The run ends without moving anything if either side is unresolved, or if both choices
        ' land on a monitor with the same bounds.
        If screen1 Is Nothing OrElse screen2 Is Nothing Then
            OnExecuted(New ExecutedEventArgs(True))
            Return
        End If
        If screen1.Bounds = screen2.Bounds Then
            OnExecuted(New ExecutedEventArgs(True))
            Return
        End If

        ' The list is rebuilt on each run before EnumWindows so the callback appends to a fresh
        ' collection.
        Me.windows = New List(Of KeyValuePair(Of Screen, IntPtr))()
        EnumWindows(AddressOf EnumWindowCallback, 0)

        ' Monitors are matched by Bounds rather than object identity, because Screen.FromHandle
        ' creates a separate Screen object on each call.
        Dim screen1WinHandles = From pair In Me.windows Where pair.Key.Bounds = screen1.Bounds Select pair.Value
        Dim screen2WinHandles = From pair In Me.windows Where pair.Key.Bounds = screen2.Bounds Select pair.Value
        For Each handleOne In screen1WinHandles
            WindowHelper.MoveWindowToScreen(handleOne, screen1, screen2)
        Next
        For Each handleOne In screen2WinHandles
            WindowHelper.MoveWindowToScreen(handleOne, screen2, screen1)
        Next

        OnExecuted(ExecutedEventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Filled only while EnumWindows runs in Execute; it pairs each accepted handle with the screen
    ''' it was on at that moment.
    ''' </summary>
    Private windows As List(Of KeyValuePair(Of Screen, IntPtr))
    Private Function EnumWindowCallback(ByVal handle As IntPtr, ByVal lParam As Integer) As Integer
        ' Returning 1 keeps EnumWindows going, so hidden or non-top-level windows are skipped
        ' without ending the enumeration; lParam is not used.
        If Not Ralletor.Runtime.InteropServices.NativeMethodManaged.IsTopLevelWindow(handle) Then Return 1
        If Not Ralletor.Runtime.InteropServices.NativeMethodManaged.IsVisible(handle) Then Return 1

        Me.windows.Add(New KeyValuePair(Of Screen, IntPtr)(Screen.FromHandle(handle), handle))
        Return 1
    End Function
End Class
