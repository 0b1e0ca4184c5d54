''' <summary>
''' Settings page for the Explorer history gadget. The Load handler fills the controls from the
''' ShowPathRoot and ShowItemCount entries of Setting, and UpdateParameter writes them back under
''' the same keys. Path roots are stored either as the literal 全て, which ticks the all-roots
''' checkbox, or as a comma-joined list of the checked item texts. The checked list is disabled
''' whenever the all-roots checkbox is on.
''' </summary>
Public Class ExplorerHistoryGadgetSettingControl

    Public Overrides Sub UpdateParameter()
        If Me.chkPathRootAll.Checked Then
            Me.Setting(ExplorerHistoryGadgetSettingKey.ShowPathRoot) = "全て"
        Else
            Dim roots = New List(Of String)()
            For index = 0 To Me.chlShowPathRoot.Items.Count - 1
                If (Me.chlShowPathRoot.GetItemChecked(index)) Then
                    roots.Add(Me.chlShowPathRoot.Items(index).ToString())
                End If
            Next index
            ' With nothing checked, the stored value is an empty string.
            Me.Setting(ExplorerHistoryGadgetSettingKey.ShowPathRoot) = String.Join(",", roots.ToArray())
        End If
        ' Text is reset from Value so the saved string is the numeric value in its plain ToString
        ' form.
        Me.nudShowHistoryCount.Text = Me.nudShowHistoryCount.Value.ToString()
        Me.Setting(ExplorerHistoryGadgetSettingKey.ShowItemCount) = Me.nudShowHistoryCount.Text
    End Sub

    Public Overrides Function ValidateMessage() As String
        Return String.Empty
    End Function

    Private Sub UpdatePathRootControl()
        Me.chlShowPathRoot.Enabled = Not Me.chkPathRootAll.Checked
    End Sub

    Private Sub ExplorerHistoryGadgetSettingControl_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        If Me.Setting.ContainsKey(ExplorerHistoryGadgetSettingKey.ShowPathRoot) Then
            Dim showPathRoot = Me.Setting(ExplorerHistoryGadgetSettingKey.ShowPathRoot)
            If showPathRoot = "全て" Then
                Me.chkPathRootAll.Checked = True
            Else
                Me.chkPathRootAll.Checked = False
                ' Items are matched by exact text, and stored names not in the list are ignored.
                ' Load only ever checks items and never clears them.
                Dim showPathRoots = showPathRoot.Split(","c)
                For index = 0 To Me.chlShowPathRoot.Items.Count - 1
                    Dim pathRoot = Me.chlShowPathRoot.Items(index).ToString()
                    If showPathRoots.Contains(pathRoot) Then
                        Me.chlShowPathRoot.SetItemChecked(index, True)
                    End If
                Next index
            End If
        Else
            Me.chkPathRootAll.Checked = True
        End If

        If Me.Setting.ContainsKey(ExplorerHistoryGadgetSettingKey.ShowItemCount) Then
            ' Integer.Parse throws on a non-integer entry. Assigning Value also throws for a
            ' number outside the control's range.
            Me.nudShowHistoryCount.Value = Integer.Parse(Me.Setting(ExplorerHistoryGadgetSettingKey.ShowItemCount))
        Else
            ' A count of 10 is used when none has been saved.
            Me.nudShowHistoryCount.Value = 10
        End If

        Me.UpdatePathRootControl()
    End Sub

    Private Sub chkPathRootAll_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkPathRootAll.CheckedChanged
        Me.UpdatePathRootControl()
    End Sub
End Class

Public NotInheritable Class ExplorerHistoryGadgetSettingKey
    Private Sub New()
    End Sub
    Public Shared ReadOnly ShowPathRoot As String = "ShowPathRoot"
    Public Shared ReadOnly ShowItemCount As String = "ShowItemCount"
End Class
