' Command that stretches the foreground window over the combined working area of every monitor, or
' puts it back when run again. Execute gets a resizable foreground window, reads its restore-state
' bounds, computes the bounding box of all working areas, and compares the two. The per-window
' WindowInfo from WindowResident carries the pre-stretch bounds between runs, and each path ends
' by raising OnExecuted.
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Drawing
Imports Ralletor.OneTouchKeyboard
Imports Ralletor.Runtime.InteropServices

Public Class WindowAllScreenMaxSize
	Inherits CommandBase
	''' <summary>
	''' Loaded once and shared by every instance; Image returns it whatever param holds.
	''' </summary>
	Private Shared ReadOnly commandImage As Bitmap = My.Resources.Resources.WindowAllScreenMaxSize

	Public Overrides ReadOnly Property Name() As String
		Get
			Return "ウィンドウのサイズを全画面に合わせる"
		End Get
	End Property

	Public Overrides ReadOnly Property Description() As String
		Get
			Return "アクティブ ウィンドウのサイズを全画面のサイズに合わせます。"
		End Get
	End Property

	Public Overrides ReadOnly Property Category() As String
		Get
			Return "ウィンドウ,サイズ変更"
		End Get
	End Property

	Public Overrides ReadOnly Property SortIndex() As Integer
		Get
			Return 5
		End Get
	End Property

	Default Public Overrides ReadOnly Property Image(ByVal param As Dictionary(Of String, String)) As Image
		Get
			Return commandImage
		End Get
	End Property

	Public Overrides ReadOnly Property IconPackName(ByVal param As Dictionary(Of String, String)) As String
		Get
			Return WindowHelper.IconPackName
		End Get
	End Property

	Public Overrides ReadOnly Property IconIndex(ByVal param As Dictionary(Of String, String)) As Integer
		Get
			Return 29
		End Get
	End Property

	Public Overrides ReadOnly Property IsWindowExecuted(ByVal param As Dictionary(Of String, String)) As Boolean
		Get
			Return True
		End Get
	End Property

	Public Overrides Sub Execute(ByVal param As Dictionary(Of String, String))
		' When no usable window is returned, the command still reports completion, but with
		' ExecutedEventArgs(True) instead of Empty.
		Dim hWnd As IntPtr = WindowHelper.GetSizeChangeableForegroundWindow()
		If hWnd = IntPtr.Zero Then
			OnExecuted(New ExecutedEventArgs(True))
			Return
		End If

		Dim bounds As Rectangle = WindowHelper.GetBoundsShowWindowRestore(hWnd)

		' The extents start empty, so the box spans only the working areas. For example, working areas
		' (0,0)-(1920,1040) and (1920,0)-(3200,1024) give (0, 0, 3200, 1040).
		Dim large_left As Integer = Integer.MaxValue
		Dim large_right As Integer = Integer.MinValue
		Dim large_top As Integer = Integer.MaxValue
		Dim large_bottom As Integer = Integer.MinValue
		For Each targetScreen As Screen In Screen.AllScreens
			large_left = Math.Min(targetScreen.WorkingArea.Left, large_left)
			large_right = Math.Max(targetScreen.WorkingArea.Right, large_right)
			large_top = Math.Min(targetScreen.WorkingArea.Top, large_top)
			large_bottom = Math.Max(targetScreen.WorkingArea.Bottom, large_bottom)
		Next
		Dim screenBounds As Rectangle = New Rectangle(large_left, large_top, large_right - large_left, large_bottom - large_top)

		'現在の強調表示のサイズが枠のサイズと一致すれば、復元する。
		Dim wi As WindowInfo = WindowResident.Instance.GetWindowInfoInstance(hWnd)
		' If the window already matches the spanning box and a saved rectangle exists, the saved
		' one is applied instead of the box, so a second run undoes the first.
		If wi.ContainsBounds() AndAlso bounds = screenBounds Then
			NativeMethodManaged.ShowWindowRestoreBounds(hWnd, wi.Bounds)
		Else
			NativeMethodManaged.ShowWindowRestoreBounds(hWnd, screenBounds)
			' The current bounds become the restore target only when IsModifiedBounds returns
			' False for them, and ModifiedBounds then records the box just applied.
			If (Not wi.IsModifiedBounds(bounds)) Then
				wi.Bounds = bounds
			End If
			wi.ModifiedBounds = screenBounds
		End If
		OnExecuted(ExecutedEventArgs.Empty)
	End Sub
End Class
