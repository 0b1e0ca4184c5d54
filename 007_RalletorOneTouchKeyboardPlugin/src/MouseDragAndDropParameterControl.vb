''' <summary>
''' Edits the string parameter dictionary of a drag-and-drop mouse command. Load fills a combo box
''' and four numeric inputs from stored values, defaulting to the first combo entry and zero.
''' UpdateParameter writes them back as strings. When the combo text is "現在の位置", the Left and Top
''' keys are dropped and their inputs disabled; X and Y are always kept. The button copies the
''' cursor's screen position into Left and Top, and the timer shows the live cursor position.
''' </summary>
Public Class MouseDragAndDropParameterControl

    Public Overrides Sub UpdateParameter()
        ' The combo text itself is stored, so Load restores the selection by text rather than by
        ' index.
        Me.Parameter(MouseDragAndDropParameterKey.DragPosition) = Me.cmbDrag.Text

        ' In this mode the Left and Top keys are deleted, not blanked, so a later Load finds no
        ' key and falls back to zero.
        If Me.cmbDrag.Text = "現在の位置" Then
            Me.Parameter.Remove(MouseDragAndDropParameterKey.Left)
            Me.Parameter.Remove(MouseDragAndDropParameterKey.Top)
        Else
            ' Value is copied back into Text so the saved string is the formatted numeric Value;
            ' for example, a Value of 120 is saved as "120".
            Me.nudLeft.Text = Me.nudLeft.Value.ToString()
            Me.nudTop.Text = Me.nudTop.Value.ToString()

            Me.Parameter(MouseDragAndDropParameterKey.Left) = Me.nudLeft.Text
            Me.Parameter(MouseDragAndDropParameterKey.Top) = Me.nudTop.Text
        End If

        ' Unlike Left and Top, X and Y are written in both modes.
        Me.nudX.Text = Me.nudX.Value.ToString()
        Me.nudY.Text = Me.nudY.Value.ToString()

        Me.Parameter(MouseDragAndDropParameterKey.X) = Me.nudX.Text
        Me.Parameter(MouseDragAndDropParameterKey.Y) = Me.nudY.Text
    End Sub

    Public Overrides Function ValidateMessage() As String
        Return String.Empty
    End Function

    Private Sub UpdateControlState()
        If Me.cmbDrag.Text = "現在の位置" Then
            Me.DisabledPositionControl()
        Else
            Me.EnabledPositionControl()
        End If
    End Sub

    Private Sub EnabledPositionControl()
        Me.lblLeft.Enabled = True
        Me.nudLeft.Enabled = True
        Me.lblTop.Enabled = True
        Me.nudTop.Enabled = True
        Me.lblMousePosition.Enabled = True
        Me.lblLocation.Enabled = True
        Me.btnLocation.Enabled = True
    End Sub
    Private Sub DisabledPositionControl()
        Me.lblLeft.Enabled = False
        Me.nudLeft.Enabled = False
        Me.lblTop.Enabled = False
        Me.nudTop.Enabled = False
        Me.lblMousePosition.Enabled = False
        Me.lblLocation.Enabled = False
        Me.btnLocation.Enabled = False
    End Sub


    ''' <summary>
    ''' A missing key falls back to the first combo entry or zero. A stored string that is not an
    ''' integer makes Int32.Parse throw, and a number outside the NumericUpDown range makes setting
    ''' Value throw.
    ''' </summary>
    Private Sub InputMouseDragAndDropParameterControl_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Me.Parameter.ContainsKey(MouseDragAndDropParameterKey.DragPosition) = True Then
            Me.cmbDrag.Text = Me.Parameter(MouseDragAndDropParameterKey.DragPosition)
        Else
            Me.cmbDrag.SelectedIndex = 0
        End If

        If Me.Parameter.ContainsKey(MouseDragAndDropParameterKey.Left) = True Then
            Me.nudLeft.Value = Int32.Parse(Me.Parameter(MouseDragAndDropParameterKey.Left))
        Else
            Me.nudLeft.Value = 0
        End If

        If Me.Parameter.ContainsKey(MouseDragAndDropParameterKey.Top) = True Then
            Me.nudTop.Value = Int32.Parse(Me.Parameter(MouseDragAndDropParameterKey.Top))
        Else
            Me.nudTop.Value = 0
        End If

        If Me.Parameter.ContainsKey(MouseDragAndDropParameterKey.X) = True Then
            Me.nudX.Value = Int32.Parse(Me.Parameter(MouseDragAndDropParameterKey.X))
        Else
            Me.nudX.Value = 0
        End If

        If Me.Parameter.ContainsKey(MouseDragAndDropParameterKey.Y) = True Then
            Me.nudY.Value = Int32.Parse(Me.Parameter(MouseDragAndDropParameterKey.Y))
        Else
            Me.nudY.Value = 0
        End If

        ' This runs last so the enabled state matches the combo text restored above.
        Me.UpdateControlState()
    End Sub

    Private Sub cmbDrag_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbDrag.SelectedIndexChanged
        Me.UpdateControlState()
    End Sub

    Private Sub btnLocation_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnLocation.Click
        ' MousePosition is in screen coordinates, so Left and Top receive the cursor's screen
        ' position at the moment of the click.
        Dim SetPoint As Point = System.Windows.Forms.Control.MousePosition
        Me.nudLeft.Value = SetPoint.X
        Me.nudTop.Value = SetPoint.Y
    End Sub

    Private Sub timMouse_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles timMouse.Tick
        Dim pos As Point = System.Windows.Forms.Control.MousePosition
        Me.lblLocation.Text = String.Format("{0}, {1}", pos.X, pos.Y)
    End Sub
End Class

''' <summary>
''' Load and UpdateParameter share these key strings; the private constructor prevents instances.
''' </summary>
Public NotInheritable Class MouseDragAndDropParameterKey
#Region "キー定数"
    Public Shared ReadOnly DragPosition As String = "0_DragPosition"
    Public Shared ReadOnly Left As String = "1_Left"
    Public Shared ReadOnly Top As String = "2_Top"
    Public Shared ReadOnly X As String = "3_X"
    Public Shared ReadOnly Y As String = "4_Y"
#End Region

#Region "コンストラクタ"
    Private Sub New()
    End Sub
#End Region
End Class
