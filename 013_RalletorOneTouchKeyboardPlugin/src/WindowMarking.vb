' Marks up to nine visible, non-topmost top-level windows, in the order EnumWindows reports them,
' by storing their handles in WindowResident.Instance.MarkWindowList for the numbered activate
' commands to read. Execute rebuilds the instance field windowList through EnumWindowsCallback. It
' keeps either all of those windows or only the ones on the foreground window's screen, then
' clears and refills the shared list. ShowNotifyState reads only that shared list and draws a
' numbered summary of it.
Imports Ralletor.Runtime.InteropServices
Imports System.Runtime.InteropServices

Public Class WindowMarking
	Inherits CommandBase

	''' <summary>
	''' Pairs each candidate handle with its screen so the filter in Execute needs no second lookup;
	''' it is replaced at the start of each Execute.
	''' </summary>
	Private windowList As List(Of KeyValuePair(Of System.Windows.Forms.Screen, IntPtr))
	Private Shared ReadOnly commandImage As Drawing.Bitmap = My.Resources.WindowMarking

	Public Overrides ReadOnly Property Name() As String
		Get
			Return "ウィンドウをマーク"
		End Get
	End Property

	Public Overrides ReadOnly Property Description() As String
		Get
			Return String.Format("ウィンドウを手前から順にマークします。{0}マーク をアクティブ コマンドで{0}マークしたウィンドウをアクティブにします。", Environment.NewLine)
		End Get
	End Property

	Public Overrides ReadOnly Property Category() As String
		Get
			Return "ウィンドウ,切り替え"
		End Get
	End Property

	Public Overrides ReadOnly Property SortIndex() As Integer
		Get
			Return 5
		End Get
	End Property

	Public Overrides ReadOnly Property Image(ByVal param As System.Collections.Generic.Dictionary(Of String, String)) As Drawing.Image
		Get
			Return commandImage
		End Get
	End Property

	Public Overrides ReadOnly Property IconPackName(ByVal param As System.Collections.Generic.Dictionary(Of String, String)) As String
		Get
			Return WindowHelper.IconPackName
		End Get
	End Property

	Public Overrides ReadOnly Property IconIndex(ByVal param As System.Collections.Generic.Dictionary(Of String, String)) As Integer
		Get
			Return 33
		End Get
	End Property

	Public Overrides ReadOnly Property UseParameterControl() As Boolean
		Get
			Return True
		End Get
	End Property

	Public Overrides Function CreateParameterControl() As CommandParameterControl
		Return New WindowMarkingParameterControl()
	End Function

	Public Overrides ReadOnly Property IsWindowExecuted(ByVal param As System.Collections.Generic.Dictionary(Of String, String)) As Boolean
		Get
			Return True
		End Get
	End Property

	Public Overrides Sub Execute(ByVal param As System.Collections.Generic.Dictionary(Of String, String))
		' The screen of the window in front at execution time becomes the current screen for the
		' filter.
		Dim thisHwnd As IntPtr = NativeMethod.GetForegroundWindow()
		Dim thisScreen As System.Windows.Forms.Screen = System.Windows.Forms.Screen.FromHandle(thisHwnd)

		Dim screenOption As String = String.Empty
		' An absent key means every monitor, since the parameter control removes the key for its
		' first choice. Any other stored text keeps only windows whose screen Bounds equal the
		' current screen's.
		If (param.ContainsKey(WindowMarkingParameterKey.Screen)) Then
			screenOption = param.Item(WindowMarkingParameterKey.Screen)
		Else
			screenOption = "全てのモニター"
		End If

		' EnumWindows runs the callback for every top-level window before it returns, so
		' windowList is complete below.
		Me.windowList = New List(Of KeyValuePair(Of System.Windows.Forms.Screen, IntPtr))()
		NativeMethod.EnumWindows(AddressOf Me.EnumWindowsCallback, 0)

		Dim resident As WindowResident = WindowResident.Instance
		resident.MarkWindowList.Clear()
		For Each item As KeyValuePair(Of System.Windows.Forms.Screen, IntPtr) In Me.windowList
			If screenOption = "全てのモニター" Then
				resident.MarkWindowList.Add(item.Value)
			Else
				If item.Key.Bounds = thisScreen.Bounds Then
					resident.MarkWindowList.Add(item.Value)
				End If
			End If
			' The loop stops once nine windows are marked.
			If resident.MarkWindowList.Count = 9 Then Exit For
		Next item

		Dim showNotifyState As Boolean = False
		' With the key present, the summary appears only if the value parses as True and at least
		' one window was marked. With the key absent it always appears, even for an empty list.
		' Boolean.Parse throws on text other than True or False.
		If param.ContainsKey(WindowMarkingParameterKey.ShowNotifyState) Then
			If Boolean.Parse(param.Item(WindowMarkingParameterKey.ShowNotifyState)) = True Then
				If resident.MarkWindowList.Count >= 1 Then
					showNotifyState = True
				End If
			End If
		Else
			showNotifyState = True
		End If
		If showNotifyState = True Then
			WindowMarking.ShowNotifyState()
		End If

		resident.WindowMarkingExecute()

		OnExecuted(ExecutedEventArgs.Empty)
	End Sub

	''' <summary>
	''' Hidden windows, windows that are not top-level, and topmost windows are left out. Returning
	''' 1 on every path lets the enumeration continue to the end.
	''' </summary>
	Private Function EnumWindowsCallback(ByVal handle As IntPtr, ByVal lParam As Integer) As Integer
		If NativeMethodManaged.IsTopLevelWindow(handle) = False Then
			Return 1
		End If

		If NativeMethodManaged.IsVisible(handle) = False Then
			Return 1
		End If

		If NativeMethodManaged.IsTopMost(handle) = False Then
			Me.windowList.Add(New KeyValuePair(Of System.Windows.Forms.Screen, IntPtr)(System.Windows.Forms.Screen.FromHandle(handle), handle))
		End If
		
		Return 1
	End Function

	Public Shared Sub ShowNotifyState()
		Dim list As List(Of IntPtr) = WindowResident.Instance.MarkWindowList
		Dim height As Integer = 0
		Dim log As New Text.StringBuilder()
		For i As Integer = 1 To list.Count
			log.AppendLine(String.Format("{0}. {1}", i.ToString(), NativeMethodManaged.GetWindowText(list(i - 1))))
		Next i

		Dim strMeasureSize As Drawing.Size
		Using bitmapForMeasureSize As New Drawing.Bitmap(10, 10, Drawing.Imaging.PixelFormat.Format32bppArgb)
			Using bitmapForMeasureGrp As Drawing.Graphics = Drawing.Graphics.FromImage(bitmapForMeasureSize)
				Using font As New Drawing.Font("Arial", 12, Drawing.FontStyle.Regular, Drawing.GraphicsUnit.Point)
					strMeasureSize = bitmapForMeasureGrp.MeasureString(log.ToString(), font).ToSize()
					' Row height is the measured text height divided by the row count, and
					' Math.Max avoids dividing by zero for an empty list. Rows are raised to at
					' least 18 pixels for the 16-pixel icons; for example, 3 rows measuring 45
					' give 15, raised to 18, for a height of 54.
					height = strMeasureSize.Height \ Math.Max(list.Count, 1)
					If height < 18 Then
						height = 18
						strMeasureSize = New Drawing.Size(strMeasureSize.Width, height * Math.Max(list.Count, 1))
					End If
				End Using
			End Using
		End Using

		' The extra 20 pixels of width hold the icon column that the measured text lacked.
		Dim bitmap As New Drawing.Bitmap(strMeasureSize.Width + 20, strMeasureSize.Height, Drawing.Imaging.PixelFormat.Format32bppArgb)
		Using g As Drawing.Graphics = Drawing.Graphics.FromImage(bitmap)

			g.SmoothingMode = Drawing.Drawing2D.SmoothingMode.AntiAlias
			g.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias

			Using font As New Drawing.Font("Arial", 12, Drawing.FontStyle.Regular, Drawing.GraphicsUnit.Point)
				Dim numStr As String
				Dim numWidth As Integer
				Dim icon As Drawing.Bitmap
				For index As Integer = 1 To list.Count
					numStr = String.Format("{0}. ", index.ToString())
					g.DrawString(numStr, font, Drawing.Brushes.White, 0, height * (index - 1))
					Dim fontSize As Drawing.Size = g.MeasureString(numStr, font).ToSize()
					numWidth = fontSize.Width

					icon = NativeMethodManaged.GetSmallIconBitmapFromHandle(list(index - 1))
					If Not icon Is Nothing Then
						' The icon sits 2 pixels right of the number and 1 below the row top. The
						' title starts at numWidth + 20, past the 16-pixel icon, so rows without
						' an icon leave a gap.
						g.DrawImage(icon, numWidth + 2, height * (index - 1) + 1, 16, 16)
					End If
					g.DrawString(NativeMethodManaged.GetWindowText(list(index - 1)), font, Drawing.Brushes.White, numWidth + 20, height * (index - 1))
				Next index
			End Using
		End Using
		CommandHelper.ShowNotifyState(bitmap)
	End Sub
End Class
