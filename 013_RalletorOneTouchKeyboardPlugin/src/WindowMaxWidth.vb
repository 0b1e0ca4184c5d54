' Stretches the foreground window across the working-area width of its monitor while keeping its
' top edge and height. A second run toggles it back. The WindowInfo record from WindowResident
' keeps the return point in Bounds and the stretched rectangle in ModifiedBounds.
Imports System.Drawing
Imports System.Windows.Forms

Public Class WindowMaxWidth
    Inherits CommandBase

    ''' <summary>
    ''' Loaded once for the class from resources and returned by Image for any parameter set.
    ''' </summary>
    Private Shared ReadOnly commandImage As Bitmap = My.Resources.WindowMaxWidth
    ''' <summary>
    ''' コマンドの名前を取得します。
    ''' </summary>
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "ウィンドウの幅を画面に合わせる"
        End Get
    End Property
    ''' <summary>
    ''' コマンドの説明を取得します。
    ''' </summary>
    Public Overrides ReadOnly Property Description() As String
        Get
            Return "アクティブ ウィンドウの幅を画面の幅に合わせます。"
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
            Return 7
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
            Return 6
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
        ' A zero handle from GetSizeChangeableForegroundWindow ends the run, reported with
        ' ExecutedEventArgs built from True.
        Dim hTargetWindow As IntPtr = WindowHelper.GetSizeChangeableForegroundWindow()
        If hTargetWindow = IntPtr.Zero Then
            OnExecuted(New ExecutedEventArgs(True))
            Return
        End If
        Dim srcBounds As Rectangle = WindowHelper.GetBoundsShowWindowRestore(hTargetWindow)
        Dim sourceScreen As Screen = Screen.FromHandle(hTargetWindow)
        ' Example: restored bounds (300, 150, 800, 600) on a working area of (0, 0, 1920, 1040)
        ' give (0, 150, 1920, 600), with top edge and height unchanged.
        Dim modifiedBounds As New Rectangle(sourceScreen.WorkingArea.X, srcBounds.Y, sourceScreen.WorkingArea.Width, srcBounds.Height)

        Dim wi As WindowInfo = WindowResident.Instance.GetWindowInfoInstance(hTargetWindow)
        ' Only widths are compared, so a window already as wide as the working area goes back to
        ' its saved bounds even if its left edge differs; without saved bounds it is stretched
        ' again.
        If wi.ContainsBounds() AndAlso srcBounds.Width = modifiedBounds.Width Then
            Ralletor.Runtime.InteropServices.NativeMethodManaged.ShowWindowRestoreBounds(hTargetWindow, wi.Bounds)
        Else
            Ralletor.Runtime.InteropServices.NativeMethodManaged.ShowWindowRestoreBounds(hTargetWindow, modifiedBounds)
            ' The previous bounds are saved only when IsModifiedBounds rejects them, so the first
            ' saved placement survives repeated stretches.
            If Not wi.IsModifiedBounds(srcBounds) Then
                wi.Bounds = srcBounds
            End If
            wi.ModifiedBounds = modifiedBounds
        End If
        OnExecuted(ExecutedEventArgs.Empty)
    End Sub
End Class
