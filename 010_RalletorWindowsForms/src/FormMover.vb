' Drags a form with the mouse. On each MouseMove it shifts the form by the cursor's screen-space
' movement since the previous move. Tracking starts at construction, measured from the cursor
' position at that moment. It removes its handlers for good on left release or when the form loses
' mouse capture, after which the instance does nothing.
Imports System.Windows.Forms

Public Class FormMover
	Private target As Form
	''' <summary>
	''' Taken when the instance is created, so the first move is measured from where the cursor was
	''' at construction.
	''' </summary>
	Private lastMousePosition As Point = Control.MousePosition
	Private capture As Boolean = True

	Public Sub New(target As Form)
		Me.target = target

		AddEventHandler()
	End Sub

	Private Sub AddEventHandler()
		AddHandler target.MouseCaptureChanged, AddressOf target_MouseCaptureChanged
		AddHandler target.MouseMove, AddressOf target_MouseMove
		AddHandler target.MouseUp, AddressOf target_MouseUp
	End Sub

	Private Sub RemoveEventHandler()
		RemoveHandler target.MouseCaptureChanged, AddressOf target_MouseCaptureChanged
		RemoveHandler target.MouseMove, AddressOf target_MouseMove
		RemoveHandler target.MouseUp, AddressOf target_MouseUp
	End Sub

	Private Sub target_MouseCaptureChanged(sender As Object, e As EventArgs)
		' Losing capture ends the drag just as release does; the capture flag keeps the handlers
		' from being removed twice.
		If capture AndAlso Not target.Capture Then
			RemoveEventHandler()
			capture = False
		End If
	End Sub

	Private Sub target_MouseMove(sender As Object, e As MouseEventArgs)
		If capture Then
			' Screen coordinates are used because the form's client coordinates move along with
			' the form.
			Dim mp = Control.MousePosition
			target.Location = New Point( _
			  target.Left + (mp.X - lastMousePosition.X), _
			  target.Top + (mp.Y - lastMousePosition.Y))
			lastMousePosition = mp
		End If
	End Sub

	Private Sub target_MouseUp(sender As Object, e As MouseEventArgs)
		If e.Button = MouseButtons.Left Then
			If capture Then
				RemoveEventHandler()
				capture = False
			End If
		End If
	End Sub
End Class
