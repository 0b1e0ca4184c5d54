' Shows a borderless, click-through, topmost badge that draws a state bitmap on a translucent
' rounded plate and hides after a timeout. Callers take the single instance from GetInstance, then
' call ShowForm for a timed show or ShowFormForever for an untimed one. Both go through
' ShowNotifyState, which builds the plate with CreateNotifyBitmap, sizes and places the form, and
' pushes the bitmap as the layered window image. It then raises the window without activating it.
' The TimeoutTimer tick later calls HideForm, which hides the native window directly.
Imports System.Runtime.InteropServices
Imports Ralletor.Runtime.InteropServices
Imports Ralletor.Runtime.InteropServices.NativeMethodManaged
Imports System.Windows.Forms

Public Class NotifyStateForm

#Region "Singleton---------------------"

	Private Shared instance As NotifyStateForm
	Public Overloads Shared Function GetInstance() As NotifyStateForm
		If (IsNothingOrDisposed()) Then instance = New NotifyStateForm
		Return instance
	End Function

	Public Overloads Shared Function IsNothingOrDisposed() As Boolean
		If (instance Is Nothing) Then Return True
		If (instance.IsDisposed) Then Return True
		Return False
	End Function
	Private Sub New()
		InitializeComponent()
	End Sub
#End Region

#Region "Properties--------------------"
	Private _LayeredBitmap As Bitmap
	Public Property LayeredBitmap As Bitmap
		Get
			Return Me._LayeredBitmap
		End Get
		Set(ByVal val As Bitmap)
			' The previous bitmap is disposed on replace, so the form owns whatever is assigned;
			' assigning the instance it already holds disposes that same bitmap.
			If (Me._LayeredBitmap IsNot Nothing) Then
				Me._LayeredBitmap.Dispose()
			End If
			Me._LayeredBitmap = val
		End Set
	End Property

	Public ReadOnly Property IsVisible As Boolean
		Get
			Return Ralletor.Runtime.InteropServices.NativeMethodManaged.IsVisible(Me.Handle)
		End Get
	End Property

#End Region

#Region "Methods-----------------------"
	Protected Overrides ReadOnly Property ShowWithoutActivation() As Boolean
		Get
			Return True
		End Get
	End Property

	''' <summary>
	''' Layered plus transparent lets clicks pass through to windows beneath, the tool-window style
	''' keeps the form off the taskbar, and clearing the frame styles leaves only the bitmap
	''' visible.
	''' </summary>
	Protected Overrides ReadOnly Property CreateParams() As CreateParams
		Get
			Dim param As CreateParams = MyBase.CreateParams
			param.ExStyle = param.ExStyle Or &H80000 'WS_EX_LAYERED
			param.ExStyle = param.ExStyle Or &H20 'WS_EX_TRANSPARENT
			param.ExStyle = param.ExStyle Or NativeMethod.WS_EX_TOOLWINDOW
			param.Style = param.Style And Not &H800000 'WS_BORDER
			param.Style = param.Style And Not &H400000 'WS_DLGFRAME
			param.Style = param.Style And Not &H40000 'WS_THICKFRAME
			Return param
		End Get
	End Property

	Public Overloads Sub ShowForm( _
		 ByVal stateBmp As Bitmap, ByVal value As NotifyStateValue)
		ShowNotifyState(stateBmp, False, value)
	End Sub

	Public Overloads Sub ShowFormForever(ByVal stateBmp As Bitmap)
		ShowNotifyState(stateBmp, True, NotifyStateValue.Empty)
	End Sub

	Private Sub ShowNotifyState( _
		 ByVal stateBmp As Bitmap, ByVal forever As Boolean, ByVal value As NotifyStateValue)
		' The size comes from the new padded bitmap before placement, because the corner positions
		' subtract Width and Height.
		Me.LayeredBitmap = CreateNotifyBitmap(stateBmp)
		Me.Size = Me.LayeredBitmap.Size
		' A forever show skips placement and keeps whatever location the form last had.
		If (Not forever) Then Me.SetNotifyLocation(value)
		'BackColorでも、透けるのはマウス干渉の無いエリア二重の透過。又クリック透過の設定は不可
		'Opacityでは線の色がバックカラーの色で置きかわってしまう。台座部分のみ描画し　透過フォームでSendMessageした方が良いのか？
		SetLayeredWindow(Me.LayeredBitmap, Me)
		' NOMOVE and NOSIZE keep the bounds just set, so this call only shows the form topmost
		' without taking focus.
		NativeMethod.SetWindowPos( _
			 Me.Handle, NativeMethod.HWND_TOPMOST, 0, 0, 0, 0, _
			 NativeMethod.SWP.SWP_SHOWWINDOW Or NativeMethod.SWP.SWP_NOMOVE _
			 Or NativeMethod.SWP.SWP_NOSIZE Or NativeMethod.SWP.SWP_NOACTIVATE)
		If (Not forever) Then
			' Restarting resets the countdown on every new show. Interval is in milliseconds and
			' throws for values below 1. A forever show stops any running countdown.
			Me.TimeoutTimer.Stop()
			Me.TimeoutTimer.Interval = value.Timeout
			Me.TimeoutTimer.Start()
		Else
			Me.TimeoutTimer.Stop()
		End If
	End Sub

	Private Sub SetNotifyLocation( _
		 ByVal value As NotifyStateValue)
		' Locations are matched by exact string, and a value matching none of the three leaves the
		' location unchanged. Corners sit 80 px in horizontally and 40 px vertically from the
		' primary working area. For a 1920x1040 area at (0,0) and a 96x64 form, BottomRight gives
		' (1920-96-80, 1040-64-40) = (1744, 936).
		If (value.Location = "画面の隅") Then
			Select Case value.Corner
				Case ContentAlignment.TopLeft
					Dim area As Rectangle = Screen.PrimaryScreen.WorkingArea
					Me.Location = New Point(area.Left + 80, area.Top + 40)
				Case ContentAlignment.TopRight
					Dim area As Rectangle = Screen.PrimaryScreen.WorkingArea
					Me.Location = _
					New Point(area.Right - Me.Width - 80, _
							  area.Top + 40)
				Case ContentAlignment.BottomLeft
					Dim area As Rectangle = Screen.PrimaryScreen.WorkingArea
					Me.Location = _
					New Point(area.Left + 80, _
							  area.Bottom - Me.Height - 40)
				Case ContentAlignment.BottomRight
					Dim area As Rectangle = Screen.PrimaryScreen.WorkingArea
					Me.Location = _
					New Point(area.Right - Me.Width - 80, _
							  area.Bottom - Me.Height - 40)
			End Select
		End If

		If (value.Location = "座標指定") Then
			Me.Location = New Point(value.Left, value.Top)
		End If

		If (value.Location = "マウスの近く") Then
			Dim area As Rectangle = Screen.PrimaryScreen.WorkingArea
			Dim pos As Point = Control.MousePosition
			' Puts the top-left corner 16 px right of and below the cursor, then passes the form
			' size as padding to OutOfScreenToScreen.
			Me.Location = New Point(pos.X + 16, pos.Y + 16)
			Me.OutOfScreenToScreen(New Padding(Me.Width, Me.Height, Me.Width, Me.Height))
		End If
	End Sub

	Public Sub HideForm()
		If (IsNothingOrDisposed()) Then Return
		' SetWindowPos showed the badge, which Mono's Hide ignores: it is hidden as Hide does it on Windows (SW_HIDE).
		If (Me.IsVisible) Then NativeMethod.ShowWindow(Me.Handle, 0)
	End Sub

	Public Shared Function CreateNotifyBitmap(
	ByVal stateBmp As Bitmap) As Bitmap
		Dim stateBmpSize As Size = stateBmp.Size
		' Adds a 16 px margin on every side, so a 64x32 state bitmap yields a 96x64 plate with the
		' image drawn at (16,16).
		Dim bmpSize As Size = New Size(stateBmpSize.Width + 16 * 2, stateBmpSize.Height + 16 * 2)
		Dim bmp As New Bitmap(bmpSize.Width, bmpSize.Height, Imaging.PixelFormat.Format32bppArgb)
		Using g As Graphics = Graphics.FromImage(bmp)
			'台座の背景描画(縁と塗りが別れているため)
			Using path As New Drawing2D.GraphicsPath()
				Const roundWidth As Integer = 45
				Const roundHeight As Integer = 45
				path.StartFigure()
				' Four 45 px quarter arcs, running clockwise from the top-right corner, are joined
				' by CloseFigure into a rounded rectangle.
				path.AddArc(New Rectangle(bmpSize.Width - roundWidth, 0, roundWidth, roundHeight), 270, 90)
				path.AddArc(New Rectangle(bmpSize.Width - roundWidth, bmpSize.Height - roundHeight, roundWidth, roundHeight), 0, 90)
				path.AddArc(New Rectangle(0, bmpSize.Height - roundHeight, roundWidth, roundHeight), 90, 90)
				path.AddArc(New Rectangle(0, 0, roundWidth, roundHeight), 180, 90)
				path.CloseFigure()
				g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
				' Black at alpha 96 of 255 gives a translucent plate, and the 32bpp ARGB format
				' keeps that alpha for the layered window.
				Using brush As New SolidBrush(Color.FromArgb(96, 0, 0, 0))
					g.FillPath(brush, path)
				End Using
			End Using
			g.DrawImage(stateBmp, _
				 New Rectangle(16, 16, stateBmpSize.Width, stateBmpSize.Height), _
				 0, 0, stateBmpSize.Width, stateBmpSize.Height, GraphicsUnit.Pixel)
		End Using
		Return bmp
	End Function

	Private Sub NotifyStateForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
		' A user close is cancelled and the form hidden so the shared instance survives for reuse;
		' other close reasons proceed.
		If (e.CloseReason = CloseReason.UserClosing) Then
			e.Cancel = True
			Me.Hide()
		End If
	End Sub

	Private Sub TimeoutTimer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimeoutTimer.Tick
		' Stopping first makes the timer fire once per show.
		Me.TimeoutTimer.Stop()
		Me.HideForm()
	End Sub
#End Region
End Class
