' Edits a window-placement setting kept as strings in the inherited Parameter dictionary: a
' position mode, left/top, width/height, window state, screen and a restore flag. On Load the
' controls are filled from stored keys or from defaults, and then UpdatePositionState enables only
' the inputs that the chosen mode uses. It runs again on every mode change. UpdateParameter writes
' the controls back, keeping only the keys the selected mode needs and removing the rest. A timer
' samples the foreground window, and the button copies that window's bounds into the four numeric
' inputs.
Imports Ralletor.Runtime.InteropServices

Public Class WindowOptionPositionParameterControl
    Inherits CommandParameterControl

    Public Overrides Sub UpdateParameter()
        ' Position is stored first for every mode, and Case 0 then removes it again. So index 0
        ' leaves no Position key, which Load turns back into SelectedIndex 0.
        Parameter.Item(WindowOptionPositionParameterKey.Position) = Me.cmbPosition.Text
        ' Per index: 1 keeps Left/Top, 2 and 9 keep Width/Height, and 3 keeps all four. Index 0,
        ' index 8 and any index not listed, such as 4 through 7, remove all four.
        ' UpdatePositionState enables the same inputs for the same indexes, so the stored keys
        ' match what the user could edit.
        Select Case Me.cmbPosition.SelectedIndex
            Case 0
                Parameter.Remove(WindowOptionPositionParameterKey.Position)
                Parameter.Remove(WindowOptionPositionParameterKey.Left)
                Parameter.Remove(WindowOptionPositionParameterKey.Top)
                Parameter.Remove(WindowOptionPositionParameterKey.Width)
                Parameter.Remove(WindowOptionPositionParameterKey.Height)

            Case 1
                ' Text is reset from Value before Text is stored, so the saved string is the
                ' numeric value. For example, a Value of 120 is saved as "120", which
                ' Decimal.Parse in Load reads back.
                Me.nudLeft.Text = Me.nudLeft.Value.ToString
                Me.nudTop.Text = Me.nudTop.Value.ToString

                Parameter.Item(WindowOptionPositionParameterKey.Left) = Me.nudLeft.Text
                Parameter.Item(WindowOptionPositionParameterKey.Top) = Me.nudTop.Text
                Parameter.Remove(WindowOptionPositionParameterKey.Width)
                Parameter.Remove(WindowOptionPositionParameterKey.Height)

            Case 2
                Parameter.Remove(WindowOptionPositionParameterKey.Left)
                Parameter.Remove(WindowOptionPositionParameterKey.Top)

                Me.nudWidth.Text = Me.nudWidth.Value.ToString
                Me.nudHeight.Text = Me.nudHeight.Value.ToString
                Parameter.Item(WindowOptionPositionParameterKey.Width) = Me.nudWidth.Text
                Parameter.Item(WindowOptionPositionParameterKey.Height) = Me.nudHeight.Text

            Case 3
                Me.nudLeft.Text = Me.nudLeft.Value.ToString
                Me.nudTop.Text = Me.nudTop.Value.ToString
                Parameter.Item(WindowOptionPositionParameterKey.Left) = Me.nudLeft.Text
                Parameter.Item(WindowOptionPositionParameterKey.Top) = Me.nudTop.Text

                Me.nudWidth.Text = Me.nudWidth.Value.ToString
                Me.nudHeight.Text = Me.nudHeight.Value.ToString
                Parameter.Item(WindowOptionPositionParameterKey.Width) = Me.nudWidth.Text
                Parameter.Item(WindowOptionPositionParameterKey.Height) = Me.nudHeight.Text

            Case 8
                Parameter.Remove(WindowOptionPositionParameterKey.Left)
                Parameter.Remove(WindowOptionPositionParameterKey.Top)
                Parameter.Remove(WindowOptionPositionParameterKey.Width)
                Parameter.Remove(WindowOptionPositionParameterKey.Height)

            Case 9
                Parameter.Remove(WindowOptionPositionParameterKey.Left)
                Parameter.Remove(WindowOptionPositionParameterKey.Top)

                Me.nudWidth.Text = Me.nudWidth.Value.ToString
                Me.nudHeight.Text = Me.nudHeight.Value.ToString
                Parameter.Item(WindowOptionPositionParameterKey.Width) = Me.nudWidth.Text
                Parameter.Item(WindowOptionPositionParameterKey.Height) = Me.nudHeight.Text

            Case Else
                Parameter.Remove(WindowOptionPositionParameterKey.Left)
                Parameter.Remove(WindowOptionPositionParameterKey.Top)
                Parameter.Remove(WindowOptionPositionParameterKey.Width)
                Parameter.Remove(WindowOptionPositionParameterKey.Height)
        End Select

        ' Index 0 of the window-state and screen combos means unset: the key is removed instead of
        ' storing the item text, and Load selects index 0 again when the key is absent.
        If Me.cmbWindowState.SelectedIndex = 0 Then
            Parameter.Remove(WindowOptionPositionParameterKey.WindowState)
        Else
            Parameter.Item(WindowOptionPositionParameterKey.WindowState) = Me.cmbWindowState.Text
        End If

        If Me.cmbScreen.SelectedIndex = 0 Then
            Parameter.Remove(WindowOptionPositionParameterKey.Screen)
        Else
            Parameter.Item(WindowOptionPositionParameterKey.Screen) = Me.cmbScreen.Text
        End If

        ' Restore is written for every mode, as "True" or "False", even while chkRestore is
        ' disabled. Boolean.Parse in Load accepts exactly these strings.
        Parameter.Item(WindowOptionPositionParameterKey.Restore) = Me.chkRestore.Checked.ToString

    End Sub

    ''' <summary>
    ''' Returns an empty message for every input, so this control never reports a validation error.
    ''' </summary>
    Public Overrides Function ValidateMessage() As String
        Return String.Empty
    End Function

    ''' <summary>
    ''' Runs from Load and on each mode change. Location inputs are enabled for modes 1 and 3 and
    ''' size inputs for 2, 3 and 9. cmbScreen is disabled exactly when left/top are given, and
    ''' chkRestore is enabled only when a size is given. btnWindowRect is enabled whenever either
    ''' group is.
    ''' </summary>
    Private Sub UpdatePositionState()
        Select Case Me.cmbPosition.SelectedIndex
            Case 0
                Me.DisabledLocationControl()
                Me.DisabledSizeControl()
                Me.btnWindowRect.Enabled = False
                Me.cmbScreen.Enabled = True
                Me.chkRestore.Enabled = False

            Case 1
                Me.EnabledLocationControl()
                Me.DisabledSizeControl()
                Me.btnWindowRect.Enabled = True
                Me.cmbScreen.Enabled = False
                Me.chkRestore.Enabled = False

            Case 2
                Me.DisabledLocationControl()
                Me.EnabledSizeControl()
                Me.btnWindowRect.Enabled = True
                Me.cmbScreen.Enabled = True
                Me.chkRestore.Enabled = True

            Case 3
                Me.EnabledLocationControl()
                Me.EnabledSizeControl()
                Me.btnWindowRect.Enabled = True
                Me.cmbScreen.Enabled = False
                Me.chkRestore.Enabled = True

            Case 8
                Me.DisabledLocationControl()
                Me.DisabledSizeControl()
                Me.btnWindowRect.Enabled = False
                Me.cmbScreen.Enabled = True
                Me.chkRestore.Enabled = False

            Case 9
                Me.DisabledLocationControl()
                Me.EnabledSizeControl()
                Me.btnWindowRect.Enabled = True
                Me.cmbScreen.Enabled = True
                Me.chkRestore.Enabled = True

            Case Else
                Me.DisabledLocationControl()
                Me.DisabledSizeControl()
                Me.btnWindowRect.Enabled = False
                Me.cmbScreen.Enabled = True
                Me.chkRestore.Enabled = False

        End Select
    End Sub

    Private Sub EnabledSizeControl()
        Me.nudWidth.Enabled = True
        Me.nudHeight.Enabled = True
    End Sub

    Private Sub DisabledSizeControl()
        Me.nudWidth.Enabled = False
        Me.nudHeight.Enabled = False
    End Sub

    Private Sub EnabledLocationControl()
        Me.nudLeft.Enabled = True
        Me.nudTop.Enabled = True
    End Sub

    Private Sub DisabledLocationControl()
        Me.nudLeft.Enabled = False
        Me.nudTop.Enabled = False
    End Sub

    Private Sub OptionPositionParameterControl_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' cmbPosition is set before the numeric values so that UpdatePositionState can enable the
        ' right inputs. Setting Text selects the matching list item, and setting SelectedIndex
        ' also raises SelectedIndexChanged, which calls UpdatePositionState.
        If MyBase.Parameter.ContainsKey(WindowOptionPositionParameterKey.Position) Then
            Me.cmbPosition.Text = MyBase.Parameter.Item(WindowOptionPositionParameterKey.Position)
        Else
            Me.cmbPosition.SelectedIndex = 0
        End If
        Me.UpdatePositionState()

        If MyBase.Parameter.ContainsKey(WindowOptionPositionParameterKey.Left) Then
            ' Stored strings are parsed with Decimal.Parse, so they must be in the numeric form
            ' that UpdateParameter writes.
            Me.nudLeft.Value = Decimal.Parse(MyBase.Parameter.Item(WindowOptionPositionParameterKey.Left))
        Else
            Me.nudLeft.Value = 0
        End If

        If MyBase.Parameter.ContainsKey(WindowOptionPositionParameterKey.Top) Then
            Me.nudTop.Value = Decimal.Parse(MyBase.Parameter.Item(WindowOptionPositionParameterKey.Top))
        Else
            Me.nudTop.Value = 0
        End If

        If MyBase.Parameter.ContainsKey(WindowOptionPositionParameterKey.Width) Then
            Me.nudWidth.Value = Decimal.Parse(MyBase.Parameter.Item(WindowOptionPositionParameterKey.Width))
        Else
            ' Missing keys fall back to a 0,0 location, a 640 by 480 size, index 0 for state and
            ' screen, and Restore checked.
            Me.nudWidth.Value = 640
        End If

        If MyBase.Parameter.ContainsKey(WindowOptionPositionParameterKey.Height) Then
            Me.nudHeight.Value = Decimal.Parse(MyBase.Parameter.Item(WindowOptionPositionParameterKey.Height))
        Else
            Me.nudHeight.Value = 480
        End If

        If MyBase.Parameter.ContainsKey(WindowOptionPositionParameterKey.WindowState) Then
            Me.cmbWindowState.Text = MyBase.Parameter.Item(WindowOptionPositionParameterKey.WindowState)
        Else
            Me.cmbWindowState.SelectedIndex = 0
        End If

        If MyBase.Parameter.ContainsKey(WindowOptionPositionParameterKey.Screen) Then
            Me.cmbScreen.Text = MyBase.Parameter.Item(WindowOptionPositionParameterKey.Screen)
        Else
            Me.cmbScreen.SelectedIndex = 0
        End If

        If MyBase.Parameter.ContainsKey(WindowOptionPositionParameterKey.Restore) Then
            Me.chkRestore.Checked = Boolean.Parse(MyBase.Parameter.Item(WindowOptionPositionParameterKey.Restore))
        Else
            Me.chkRestore.Checked = True
        End If

        ' Both labels stay blank until the timer first samples another window.
        Me.lblLastWindowText.Text = String.Empty
        Me.lblLastWindowSize.Text = String.Empty
    End Sub

    Private Sub cmbPosition_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbPosition.SelectedIndexChanged
        Me.UpdatePositionState()
    End Sub

    ''' <summary>
    ''' Holds the bounds from the last successful timer tick. Until then it is an all-zero
    ''' Rectangle.
    ''' </summary>
    Dim lastWindowRect As Rectangle
    ''' <summary>
    ''' Copies all four values whatever the mode, including into disabled inputs. UpdateParameter
    ''' later stores only the ones the mode uses.
    ''' </summary>
    Private Sub btnWindowSize_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnWindowRect.Click
        Me.nudLeft.Value = Me.lastWindowRect.X
        Me.nudTop.Value = Me.lastWindowRect.Y
        Me.nudWidth.Value = Me.lastWindowRect.Width
        Me.nudHeight.Value = Me.lastWindowRect.Height
    End Sub

    Private Sub timWindow_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles timWindow.Tick
        ' Each tick is skipped when there is no foreground window, when this control has no
        ' top-level window, or when the foreground window is that top-level window. Switching back
        ' to this dialog therefore keeps the data of the last other window.
        Dim hWnd As IntPtr = NativeMethodManaged.GetForegroundWindow()
        If hWnd = IntPtr.Zero Then
            Return
        End If
        If MyBase.TopLevelControl Is Nothing Then
            Return
        End If
        If hWnd = MyBase.TopLevelControl.Handle Then
            Return
        End If

        Dim rect As Rectangle
        Try
            ' If reading the bounds throws, the tick ends and the previous rect and labels stay as
            ' they were.
            rect = NativeMethodManaged.GetWindowRestoreBounds(hWnd)
        Catch ex As Exception
            Return
        End Try

        Me.lblLastWindowText.Text = NativeMethodManaged.GetWindowText(hWnd)
        Me.lastWindowRect = rect
        ' The label shows X, Y and then Width, Height. For example, a window at 100,50 sized 800
        ' by 600 shows those four numbers in that order.
        Me.lblLastWindowSize.Text = String.Format("左,上:{0}, {1},  幅,高さ:{2}, {3}", rect.X, rect.Y, rect.Width, rect.Height)

        ' The button is made visible after the first successful sample, so it appears only once
        ' there are bounds to copy.
        If Me.btnWindowRect.Visible = False Then
            Me.btnWindowRect.Show()
        End If
    End Sub

End Class
