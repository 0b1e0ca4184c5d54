' Edits the string parameters of a mouse-move action. There are three modes: an absolute position,
' a relative move, or a choice of monitor. The Load handler reads the stored values into the radio
' buttons, checkbox, numeric boxes and combo box. UpdateParameter writes back only the keys of the
' checked mode and removes the keys of the other modes. UpdateControlState enables the inputs of
' the current mode and runs after loading and whenever a radio button becomes checked. A timer and
' a capture button read the cursor position, either as screen coordinates or relative to the
' foreground window.
Imports Ralletor.Runtime.InteropServices

Public Class MouseMoveParameterControl

    Public Overrides Sub UpdateParameter()
        ' Select Case True runs the first branch whose condition is True, so monitor mode is the
        ' fallback whenever neither of the other buttons is checked, as in UpdateControlState.
        Select Case True
            Case Me.rdbPosition.Checked

                ' The Load handler compares against these exact mode strings, so any change here
                ' must be matched in its Case labels.
                Parameter(MouseMoveParameterKey.SelectMoveType) = "位置"

                ' ForegroundBase works as a presence flag: Load only checks ContainsKey and never
                ' reads the stored text, so removing the key is what clears the option.
                If chkForegroundBase.Checked = True Then
                    Parameter(MouseMoveParameterKey.ForegroundBase) = "アクティブウィンドウを基準に"
                Else
                    Parameter.Remove(MouseMoveParameterKey.ForegroundBase)
                End If

                ' Writing Value back into Text makes the saved string the control's numeric Value.
                ' Load later reads that string back with Int32.Parse.
                Me.nudLeft.Text = Me.nudLeft.Value.ToString()
                Me.nudTop.Text = Me.nudTop.Value.ToString()

                Parameter(MouseMoveParameterKey.Left) = Me.nudLeft.Text
                Parameter(MouseMoveParameterKey.Top) = Me.nudTop.Text

                ' The keys of the other modes are removed, so after this call the dictionary holds
                ' only the current mode's values.
                Parameter.Remove(MouseMoveParameterKey.X)
                Parameter.Remove(MouseMoveParameterKey.Y)
                Parameter.Remove(MouseMoveParameterKey.Screen)

            Case Me.rdbMove.Checked

                Parameter(MouseMoveParameterKey.SelectMoveType) = "移動"

                Parameter.Remove(MouseMoveParameterKey.ForegroundBase)

                Me.nudX.Text = Me.nudX.Value.ToString()
                Me.nudY.Text = Me.nudY.Value.ToString()

                Parameter(MouseMoveParameterKey.X) = Me.nudX.Text
                Parameter(MouseMoveParameterKey.Y) = Me.nudY.Text

                Parameter.Remove(MouseMoveParameterKey.Left)
                Parameter.Remove(MouseMoveParameterKey.Top)
                Parameter.Remove(MouseMoveParameterKey.Screen)

            Case Else

                Parameter(MouseMoveParameterKey.SelectMoveType) = "モニター"

                Parameter.Remove(MouseMoveParameterKey.ForegroundBase)

                ' The monitor is stored as the combo box's visible text, and Load restores it by
                ' setting Text rather than an index.
                Parameter(MouseMoveParameterKey.Screen) = Me.cmbScreen.Text

                Parameter.Remove(MouseMoveParameterKey.X)
                Parameter.Remove(MouseMoveParameterKey.Y)
                Parameter.Remove(MouseMoveParameterKey.Left)
                Parameter.Remove(MouseMoveParameterKey.Top)

        End Select
    End Sub

    ''' <summary>
    ''' Always returns an empty string; this control checks none of its inputs.
    ''' </summary>
    Public Overrides Function ValidateMessage() As String
        Return String.Empty
    End Function

    ''' <summary>
    ''' Uses the same branch order as UpdateParameter, so the enabled group is always the one that
    ''' will be saved.
    ''' </summary>
    Private Sub UpdateControlState()
        Select Case True
            Case Me.rdbPosition.Checked

                Me.EnabledPositionControl()
                Me.DisabledMoveControl()
                Me.DisabledScreenControl()

            Case Me.rdbMove.Checked

                Me.DisabledPositionControl()
                Me.EnabledMoveControl()
                Me.DisabledScreenControl()

            Case Else

                Me.DisabledPositionControl()
                Me.DisabledMoveControl()
                Me.EnabledScreenControl()

        End Select
    End Sub

    Private Sub EnabledPositionControl()
        Me.EnabledPositionControlCore(True)
    End Sub
    Private Sub DisabledPositionControl()
        Me.EnabledPositionControlCore(False)
    End Sub
    ''' <summary>
    ''' Toggles the numeric boxes, their labels, the live cursor readout and the capture button
    ''' together as one group.
    ''' </summary>
    Private Sub EnabledPositionControlCore(ByVal value As Boolean)
        Me.lblLeft.Enabled = value
        Me.nudLeft.Enabled = value
        Me.lblTop.Enabled = value
        Me.nudTop.Enabled = value
        Me.lblMousePosition.Enabled = value
        Me.lblLocation.Enabled = value
        Me.btnLocation.Enabled = value
    End Sub

    Private Sub EnabledMoveControl()
        Me.EnabledMoveControlCore(True)
    End Sub
    Private Sub DisabledMoveControl()
        Me.EnabledMoveControlCore(False)
    End Sub
    Private Sub EnabledMoveControlCore(ByVal value As Boolean)
        Me.nudX.Enabled = value
        Me.nudY.Enabled = value
    End Sub

    Private Sub EnabledScreenControl()
        Me.EnabledScreenControlCore(True)
    End Sub
    Private Sub DisabledScreenControl()
        Me.EnabledScreenControlCore(False)
    End Sub
    Private Sub EnabledScreenControlCore(ByVal value As Boolean)
        Me.cmbScreen.Enabled = value
    End Sub


    Private Sub InputMouseMoveParameterControl_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' A missing mode key defaults to position mode, and an unrecognised mode string falls
        ' through to monitor mode.
        If Parameter.ContainsKey(MouseMoveParameterKey.SelectMoveType) = True Then
            Select Case Parameter(MouseMoveParameterKey.SelectMoveType)
                Case "位置"
                    Me.rdbPosition.Checked = True
                Case "移動"
                    Me.rdbMove.Checked = True
                Case Else
                    Me.rdbScreen.Checked = True
            End Select
        Else
            Me.rdbPosition.Checked = True
        End If

        ' Only the presence of the key matters here, in line with how UpdateParameter stores it.
        If Parameter.ContainsKey(MouseMoveParameterKey.ForegroundBase) = True Then
            Me.chkForegroundBase.Checked = True
        Else
            Me.chkForegroundBase.Checked = False
        End If

        If Parameter.ContainsKey(MouseMoveParameterKey.Left) = True Then
            ' A stored value that is not an integer makes Int32.Parse throw, and the parsed number
            ' must fit the control's Minimum and Maximum. A missing key resets the box to 0.
            Me.nudLeft.Value = Int32.Parse(Parameter(MouseMoveParameterKey.Left))
        Else
            Me.nudLeft.Value = 0
        End If
        If Parameter.ContainsKey(MouseMoveParameterKey.Top) = True Then
            Me.nudTop.Value = Int32.Parse(Parameter(MouseMoveParameterKey.Top))
        Else
            Me.nudTop.Value = 0
        End If
        If Parameter.ContainsKey(MouseMoveParameterKey.X) = True Then
            Me.nudX.Value = Int32.Parse(Parameter(MouseMoveParameterKey.X))
        Else
            Me.nudX.Value = 0
        End If
        If Parameter.ContainsKey(MouseMoveParameterKey.Y) = True Then
            Me.nudY.Value = Int32.Parse(Parameter(MouseMoveParameterKey.Y))
        Else
            Me.nudY.Value = 0
        End If

        If Parameter.ContainsKey(MouseMoveParameterKey.Screen) = True Then
            Me.cmbScreen.Text = Parameter(MouseMoveParameterKey.Screen)
        Else
            ' With no stored monitor the first entry is selected, so the combo box must already
            ' contain at least one item.
            Me.cmbScreen.SelectedIndex = 0
        End If

        ' Applies the enable/disable state once, after all stored values have been restored.
        Me.UpdateControlState()
    End Sub

    Private Sub rdbPosition_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdbPosition.CheckedChanged
        ' CheckedChanged fires for the button being unchecked as well as the one being checked.
        ' Returning early keeps the state update to one run per switch.
        If Me.rdbPosition.Checked = False Then
            Return
        End If

        Me.UpdateControlState()
    End Sub

    Private Sub rdbMove_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdbMove.CheckedChanged
        If Me.rdbMove.Checked = False Then
            Return
        End If

        Me.UpdateControlState()
    End Sub

    Private Sub rdbScreen_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles rdbScreen.CheckedChanged
        If Me.rdbScreen.Checked = False Then
            Return
        End If

        Me.UpdateControlState()
    End Sub

    Private Sub btnLocation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLocation.Click
        ' MousePosition gives the cursor in screen coordinates.
        Dim position As Point = MousePosition

        If Me.chkForegroundBase.Checked = True Then
            Dim foreHwnd As IntPtr = NativeMethodManaged.GetForegroundWindow()

            ' With no foreground window there is no origin to subtract, so both boxes are set to
            ' zero.
            If foreHwnd = IntPtr.Zero Then
                Me.nudLeft.Value = 0
                Me.nudTop.Value = 0
            Else
                Dim rect As Rectangle = NativeMethodManaged.GetWindowBounds(foreHwnd)
                ' Example: cursor at (500, 300) and window bounds starting at (100, 50) give Left
                ' 400 and Top 250. A cursor left of or above the window gives negative values.
                Dim left As Integer = position.X - rect.X
                Dim top As Integer = position.Y - rect.Y

                Me.nudLeft.Value = left
                Me.nudTop.Value = top
            End If
        Else
            Me.nudLeft.Value = position.X
            Me.nudTop.Value = position.Y
        End If
    End Sub

    ''' <summary>
    ''' Repeats the capture button's calculation on each tick, but only updates the readout label
    ''' and leaves the numeric boxes unchanged.
    ''' </summary>
    Private Sub timMouse_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles timMouse.Tick
        Dim position As Point = MousePosition

        If Me.chkForegroundBase.Checked = True Then
            Dim foreHwnd As IntPtr = NativeMethodManaged.GetForegroundWindow()

            If foreHwnd = IntPtr.Zero Then
                ' Shows 0, 0 when there is no foreground window, matching what the capture button
                ' would store.
                Me.lblLocation.Text = String.Format("{0}, {1}", 0, 0)
            Else
                Dim left As Integer
                Dim top As Integer

                Dim rect As Rectangle = NativeMethodManaged.GetWindowBounds(foreHwnd)
                left = position.X - rect.X
                top = position.Y - rect.Y

                Me.lblLocation.Text = String.Format("{0}, {1}", left, top)
            End If
        Else
            Me.lblLocation.Text = String.Format("{0}, {1}", position.X, position.Y)
        End If
    End Sub
End Class
