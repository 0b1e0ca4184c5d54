' A modal text-entry dialog. ShowDialog sets the title and shows the dialog, optionally with an
' owner. The OK button validates the text box and closes with OK only if validation passes.
' InputValue reads or presets the text.
Imports System.ComponentModel
Imports System.Windows.Forms

Public Class InputBox

#Region " ** Method ** "
#Region "ShowDialog"
    Public Shadows Function ShowDialog() As DialogResult
        Return ShowDialog(Nothing, Nothing)
    End Function

    Public Shadows Function ShowDialog(ByVal owner As IWin32Window) As DialogResult
        Return ShowDialog(owner, Nothing)
    End Function

    Public Shadows Function ShowDialog(ByVal title As String) As DialogResult
        Return ShowDialog(Nothing, title)
    End Function

    Public Shadows Function ShowDialog(ByVal owner As IWin32Window, ByVal title As String) As DialogResult
        ' In Visual Basic a Nothing string compares equal to String.Empty, so the overloads that
        ' pass Nothing also get the default title.
        If title = String.Empty Then
            Me.Text = "入力してください"
        Else
            Me.Text = title
        End If

        If owner Is Nothing Then
            Return MyBase.ShowDialog()
        End If

        Return MyBase.ShowDialog(owner)
    End Function

#End Region

#End Region

#Region "** Event Handler **"

    Private Sub InputBox_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The window size is measured at a client width of 218 and kept as the minimum, then the
        ' client area is widened to 284. The user can shrink it back to the narrower width but no
        ' further.
        Me.ClientSize = New Size(218, 137)
        Me.MinimumSize = Me.Size
        Me.ClientSize = New Size(284, 137)
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' ValidateChildren raises Validating on the text box; if the handler cancels, the dialog
        ' stays open.
        If Not ValidateChildren() Then Return

        Me.DialogResult = DialogResult.OK
    End Sub

    Private _InputValidate As Action(Of CancelEventArgs)
    ''' <summary>
    ''' When set, this replaces the default blank-text check entirely and must set e.Cancel itself
    ''' to reject input.
    ''' </summary>
    Public Property InputValidate() As Action(Of CancelEventArgs)
        Get
            Return _InputValidate
        End Get
        Set(ByVal value As Action(Of CancelEventArgs))
            _InputValidate = value
        End Set
    End Property

    Private Sub txtInput_Validating(ByVal sender As Object, ByVal e As CancelEventArgs) Handles txtInput.Validating
        If _InputValidate Is Nothing Then
            ' By default, text that is empty or only whitespace is rejected.
            If Me.txtInput.Text.Trim() = String.Empty Then
                e.Cancel = True
            End If
        Else
            _InputValidate.Invoke(e)
        End If
    End Sub
#End Region
    Public Property InputValue() As String
        Get
            Return txtInput.Text
        End Get
        Set(ByVal value As String)
            txtInput.Text = value
        End Set
    End Property
End Class
