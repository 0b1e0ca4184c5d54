' Moves the foreground window to the bottom of its monitor, or further along a cycle when the
' window is already placed. It takes the window's restored bounds and computes top and bottom
' placements on the monitor that holds the window. It then picks one target from the current
' placement and from the WindowInfo record that WindowResident keeps for each handle. Bounds holds
' the placement to return to, and ModifiedBounds holds the last placement set here. As a result,
' bottom goes to the top of the previous monitor, top goes back to the saved bounds, and any other
' placement goes to the bottom.
Imports System.Drawing
Imports System.Windows.Forms

Public Class WindowBottomPosition
    Inherits CommandBase

    ''' <summary>
    ''' Loaded once for the class from resources; Image returns this same Bitmap whatever parameters
    ''' it is given.
    ''' </summary>
    Private Shared ReadOnly commandImage As Bitmap = My.Resources.WindowBottomPosition
    ''' <summary>
    ''' コマンドの名前を取得します。
    ''' </summary>
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "ウィンドウを下側に表示"
        End Get
    End Property
    ''' <summary>
    ''' コマンドの説明を取得します。
    ''' </summary>
    Public Overrides ReadOnly Property Description() As String
        Get
            Return "アクティブ ウィンドウを画面の下側に表示します。"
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
            Return 5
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
            Return 9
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
        ' With no foreground window there is nothing to place, so completion is reported with
        ' ExecutedEventArgs built from True instead of the Empty args used at the normal end.
        Dim handle As IntPtr = Ralletor.Runtime.InteropServices.NativeMethodManaged.GetForegroundWindow()      'マルチモニター用
        If handle = IntPtr.Zero Then                                                                    'マルチモニター用
            OnExecuted(New ExecutedEventArgs(True))
            Return
        End If
        Dim toScreen As Screen = Screen.FromHandle(handle)

        Dim shwBounds As Rectangle = WindowHelper.GetBoundsShowWindowRestore(handle)
        Dim topPos As Rectangle = WindowHelper.GetTopPosition(toScreen, handle)
        Dim bottomPos As Rectangle = WindowHelper.GetBottomPosition(toScreen, handle)
        Dim targetPosition As Rectangle = Rectangle.Empty

        ' The record is fetched before branching because the top-position branch and the
        ' bookkeeping after the move both read it.
        Dim wi As WindowInfo = WindowResident.Instance.GetWindowInfoInstance(handle)
        ' Already at the bottom: when PrevScreen returns the same Screen object (a reference
        ' comparison), the window goes to the top of its own monitor; otherwise it goes to the top
        ' of the previous monitor.
        If WindowHelper.IsBottomPosition(handle, shwBounds, bottomPos) Then
            Dim fromScreen As Screen = WindowHelper.PrevScreen(toScreen)
            If toScreen Is fromScreen Then
                targetPosition = topPos
            Else
                targetPosition = WindowHelper.GetTopPosition(fromScreen, handle)
            End If
        ElseIf WindowHelper.IsTopPosition(handle, shwBounds, topPos) Then
            ' Already at the top: saved bounds are passed to GetMoveBounds with the monitor that
            ' contains them and the current monitor; without saved bounds the window goes to the
            ' bottom again.
            If wi.ContainsBounds() Then
                Dim fromScreen As Screen = Screen.FromRectangle(wi.Bounds)
                targetPosition = WindowHelper.GetMoveBounds(wi.Bounds, fromScreen, toScreen)
            Else
                targetPosition = bottomPos
            End If
        Else
            targetPosition = bottomPos
        End If

        ' The pre-move bounds become the return point only when IsModifiedBounds rejects them, so
        ' a chain of moves keeps the first saved placement; ModifiedBounds records the new target
        ' on every path that gets here.
        Ralletor.Runtime.InteropServices.NativeMethodManaged.ShowWindowRestoreBounds(handle, targetPosition)
        If Not wi.IsModifiedBounds(shwBounds) Then
            wi.Bounds = shwBounds
        End If
        wi.ModifiedBounds = targetPosition
        OnExecuted(ExecutedEventArgs.Empty)
    End Sub

End Class
