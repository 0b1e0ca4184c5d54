' Edits and loads the settings of a clipboard numbering command, kept as a string dictionary in
' the inherited Parameter. The Load handler fills the controls from Parameter or from defaults,
' and UpdateParameter writes the controls back, setting keys for chosen options and removing
' optional keys that are empty or unchecked. Keys come from ClipboardNumberingParameterKey, and
' the marker strings written in UpdateParameter must match those compared and stripped in Load.
Option Strict On
Imports Ralletor.Windows.Forms

Public Class ClipboardNumberingParameterControl

    Public Overrides Sub UpdateParameter()
        If Me.cmbLeftOrRight.SelectedIndex = 0 Then
            Me.Parameter.Item(ClipboardNumberingParameterKey.LeftOrRight) = "前"
        Else
            Me.Parameter.Item(ClipboardNumberingParameterKey.LeftOrRight) = "後ろ"
        End If
        ' Text is reset from Value so that the stored string is the control's numeric value, not
        ' raw typed text; Load parses it back with Decimal.Parse.
        Me.nudStartNum.Text = Me.nudStartNum.Value.ToString()
        Me.Parameter.Item(ClipboardNumberingParameterKey.StartNum) = Me.nudStartNum.Text
        Me.numIncrement.Text = Me.numIncrement.Value.ToString()

        Me.Parameter.Item(ClipboardNumberingParameterKey.Increment) = Me.numIncrement.Text
        ' An empty prefix removes the key, so Load leaves the text box untouched.
        If Me.txtLeft.Text = String.Empty Then
            Me.Parameter.Remove(ClipboardNumberingParameterKey.Left)
        Else
            ' The stored value gets a four-character prefix ("前" plus " = "), which Load strips
            ' with Substring(4); changing this prefix means changing that offset too.
            Me.Parameter.Item(ClipboardNumberingParameterKey.Left) = "前" + " = " + Me.txtLeft.Text
        End If
        If Me.txtRight.Text = String.Empty Then
            Me.Parameter.Remove(ClipboardNumberingParameterKey.Right)
        Else
            ' The prefix here is also four characters ("後" plus " = "), matching Substring(4) in
            ' Load.
            Me.Parameter.Item(ClipboardNumberingParameterKey.Right) = "後" + " = " + Me.txtRight.Text
        End If
        If Me.rdbHankaku.Checked Then
            Me.Parameter.Item(ClipboardNumberingParameterKey.ZenkakuOrHankaku) = "半角"
        Else
            Me.Parameter.Item(ClipboardNumberingParameterKey.ZenkakuOrHankaku) = "全角"
        End If
        ' Only the presence of the Indent key matters; Load checks ContainsKey and ignores the
        ' value.
        If Me.chkIndent.Checked Then
            Me.Parameter.Item(ClipboardNumberingParameterKey.Indent) = "桁数をそろえる"
        Else
            Me.Parameter.Remove(ClipboardNumberingParameterKey.Indent)
        End If
    End Sub

    Public Overrides Function ValidateMessage() As String
        ' Always returns an empty string, so this control reports no validation message.
        Return String.Empty
    End Function

    Private Sub ClipboardNumberingParameterControl_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' A missing key falls back to index 0, and any stored value other than "前" selects index
        ' 1.
        If Me.Parameter.ContainsKey(ClipboardNumberingParameterKey.LeftOrRight) Then
            If Me.Parameter.Item(ClipboardNumberingParameterKey.LeftOrRight) = "前" Then
                Me.cmbLeftOrRight.SelectedIndex = 0
            Else
                Me.cmbLeftOrRight.SelectedIndex = 1
            End If
        Else
            Me.cmbLeftOrRight.SelectedIndex = 0
        End If
        If Me.Parameter.ContainsKey(ClipboardNumberingParameterKey.StartNum) Then
            ' Decimal.Parse throws on a non-numeric stored value, and assigning Value throws if
            ' the number is outside the control's Minimum and Maximum.
            Me.nudStartNum.Value = Decimal.Parse(Me.Parameter.Item(ClipboardNumberingParameterKey.StartNum))
        Else
            Me.nudStartNum.Value = 1D
        End If
        If Me.Parameter.ContainsKey(ClipboardNumberingParameterKey.Increment) Then
            Me.numIncrement.Value = Decimal.Parse(Me.Parameter.Item(ClipboardNumberingParameterKey.Increment))
        Else
            Me.numIncrement.Value = 1D
        End If
        If Me.Parameter.ContainsKey(ClipboardNumberingParameterKey.Left) Then
            ' Assumes the four-character prefix written by UpdateParameter; a shorter stored
            ' string would make Substring(4) throw.
            Me.txtLeft.Text = Me.Parameter.Item(ClipboardNumberingParameterKey.Left).Substring(4)
        End If
        If Me.Parameter.ContainsKey(ClipboardNumberingParameterKey.Right) Then
            Me.txtRight.Text = Me.Parameter.Item(ClipboardNumberingParameterKey.Right).Substring(4)
        End If
        ' A missing key defaults to the Hankaku button, and any value other than "半角" checks the
        ' Zenkaku button.
        If Me.Parameter.ContainsKey(ClipboardNumberingParameterKey.ZenkakuOrHankaku) Then
            If Me.Parameter.Item(ClipboardNumberingParameterKey.ZenkakuOrHankaku) = "半角" Then
                Me.rdbHankaku.Checked = True
            Else
                Me.rdbZenkaku.Checked = True
            End If
        Else
            Me.rdbHankaku.Checked = True
        End If
        If Me.Parameter.ContainsKey(ClipboardNumberingParameterKey.Indent) Then
            Me.chkIndent.Checked = True
        Else
            Me.chkIndent.Checked = False
        End If
    End Sub

End Class

''' <summary>
''' Holds the dictionary keys shared by the control and its command; the private constructor
''' prevents instances.
''' </summary>
Public NotInheritable Class ClipboardNumberingParameterKey
    Private Sub New()
    End Sub
    Public Shared ReadOnly LeftOrRight As String = "0_LeftOrRight"
    Public Shared ReadOnly StartNum As String = "1_StartNum"
    Public Shared ReadOnly Increment As String = "2_Increment"
    Public Shared ReadOnly Left As String = "3_Left"
    Public Shared ReadOnly Right As String = "4_Right"
    Public Shared ReadOnly ZenkakuOrHankaku As String = "5_ZenkakuOrHankaku"
    Public Shared ReadOnly Indent As String = "6_Indent"

End Class
