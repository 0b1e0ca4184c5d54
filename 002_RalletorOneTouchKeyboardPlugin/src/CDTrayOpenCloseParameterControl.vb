' Lets the user choose between the default drive and one CD-ROM drive from a list. It restores
' that choice from the parameter dictionary on load and writes it back in UpdateParameter. The
' mode strings and keys must match what CDTrayOpenClose.Execute compares.
Imports System.IO

Public Class CDTrayOpenCloseParameterControl

    Public Overrides Sub UpdateParameter()

        If rdbDefault.Checked = True Then
            ' デフォルトを使用
            Me.Parameter(CDTrayOpenCloseParameterKey.SelectDriveType) = "既定のドライブ"

            ' Drops a stale letter so that a dictionary in default mode holds only the mode key.
            If Me.Parameter.ContainsKey(CDTrayOpenCloseParameterKey.DriveLetter) = True Then
                Me.Parameter.Remove(CDTrayOpenCloseParameterKey.DriveLetter)
            End If

        Else
            ' デフォルトを使用しない
            Me.Parameter(CDTrayOpenCloseParameterKey.SelectDriveType) = "指定したドライブ"
            ' The combo text is stored as it stands, for example D:\ when picked from the drive
            ' list.
            Me.Parameter(CDTrayOpenCloseParameterKey.DriveLetter) = cboSelect.Text
        End If
    End Sub

    Public Overrides Function ValidateMessage() As String

        If rdbDefault.Checked = True Then
            Return Nothing
        Else

            ' Only the named-drive mode needs input. An empty combo text returns the prompt, while
            ' Nothing means the input is valid.
            If cboSelect.Text = String.Empty Then
                Return "開閉するドライブを指定します。"
            Else
                Return Nothing
            End If
        End If
    End Function

    Private Sub UpdateControlState()
        lblDefaultSub.Enabled = rdbDefault.Checked
        cboSelect.Enabled = rdbSelect.Checked
    End Sub

    Private Sub CDTrayOpenCloseParameterControl_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' ドライブの列挙
        For Each drive As DriveInfo In DriveInfo.GetDrives

            ' Items use DriveInfo.Name, the root form such as D:\, which the restore lookup below
            ' must match exactly.
            If drive.DriveType = DriveType.CDRom Then
                cboSelect.Items.Add(drive.Name)
            End If
        Next

        ' 復元
        Dim useDefault As Boolean = True

        If Me.Parameter.ContainsKey(CDTrayOpenCloseParameterKey.SelectDriveType) = True Then
            useDefault = (Me.Parameter(CDTrayOpenCloseParameterKey.SelectDriveType) = "既定のドライブ")
        End If

        If useDefault = True Then
            rdbDefault.Checked = True
        Else
            rdbSelect.Checked = True
        End If

        If useDefault = False Then
            Dim driveLetter As String = Me.Parameter(CDTrayOpenCloseParameterKey.DriveLetter)
            ' A saved letter missing from the current list, such as a drive no longer present,
            ' gives -1 and leaves the combo unselected.
            Dim index As Integer = cboSelect.Items.IndexOf(driveLetter)

            If index <> -1 Then
                cboSelect.SelectedIndex = index
            End If
        End If

        ' Called explicitly because setting a radio button to the state it already has raises no
        ' CheckedChanged.
        UpdateControlState()
    End Sub

    Private Sub rdbDefault_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdbDefault.CheckedChanged

        ' Each switch raises CheckedChanged on both radio buttons, so reacting only to the newly
        ' checked one runs the update once.
        If rdbDefault.Checked = False Then
            Exit Sub
        End If

        UpdateControlState()
    End Sub

    Private Sub rdbSelect_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdbSelect.CheckedChanged

        If rdbSelect.Checked = False Then
            Exit Sub
        End If

        UpdateControlState()
    End Sub

End Class
