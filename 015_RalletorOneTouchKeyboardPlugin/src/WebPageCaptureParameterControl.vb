' Edits web page capture settings held in the inherited Parameter map. Load fills the controls
' from stored keys or from defaults, UpdateParameter writes them back as strings, and
' ValidateMessage reports a missing path. The output type choice decides which path key is stored
' and whether the path controls are enabled. The typed path is always kept under PathHidden, so it
' survives a switch to clipboard-only output.
Imports System.Text
Imports System.Collections.Generic

Public Class WebPageCaptureParameterControl
    Public Overrides Sub UpdateParameter()
        MyBase.Parameter(WebPageCaptureParameterKey.OutputType) = cmbOutputType.Text

        ' The clipboard-only choice removes the Path key, so only file outputs carry it. Any other
        ' text leaves Path as it was.
        Select Case cmbOutputType.Text
            Case "ファイル", "ファイルとクリップボード"
                MyBase.Parameter(WebPageCaptureParameterKey.Path) = txtPath.Text

            Case "クリップボード"
                MyBase.Parameter.Remove(WebPageCaptureParameterKey.Path)
        End Select

        ' This is stored for every output type so that Load can restore the path even after
        ' clipboard-only was saved.
        MyBase.Parameter(WebPageCaptureParameterKey.PathHidden) = txtPath.Text
        ' Text is reset from Value first, so the stored string matches the control's numeric
        ' value.
        nudMinWidth.Text = nudMinWidth.Value.ToString
        MyBase.Parameter(WebPageCaptureParameterKey.MinWidth) = nudMinWidth.Text
        nudTimeout.Text = nudTimeout.Value.ToString
        MyBase.Parameter(WebPageCaptureParameterKey.Timeout) = nudTimeout.Text

    End Sub

    Public Overrides Function ValidateMessage() As String
        Dim message As New StringBuilder

        ' Any output type other than clipboard-only needs a path. An empty result means the input
        ' is valid.
        If cmbOutputType.Text <> "クリップボード" AndAlso _
        txtPath.Text = String.Empty Then message.AppendLine("出力パスを入力します。")

        Return message.ToString
    End Function

    Private Sub UpdatePathControlState()
        ' Unrecognized text leaves the enabled state unchanged.
        Select Case cmbOutputType.Text
            Case "ファイル"
                OnFileControl()
            Case "クリップボード"
                OffFileControl()
            Case "ファイルとクリップボード"
                OnFileControl()
        End Select
    End Sub

    Private Sub OnFileControl()
        lblPath.Enabled = True
        txtPath.Enabled = True
        lblPathSub.Enabled = True
        btnReference.Enabled = True
    End Sub

    Private Sub OffFileControl()
        lblPath.Enabled = False
        txtPath.Enabled = False
        lblPathSub.Enabled = False
        btnReference.Enabled = False
    End Sub

    Private Sub WebPageCaptureParameterControl_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        If Parameter.ContainsKey(WebPageCaptureParameterKey.OutputType) Then
            cmbOutputType.Text = Parameter(WebPageCaptureParameterKey.OutputType)
        Else
            ' This falls back to the first list entry when no output type was stored.
            cmbOutputType.SelectedIndex = 0
        End If

        If Parameter.ContainsKey(WebPageCaptureParameterKey.PathHidden) Then _
txtPath.Text = Parameter(WebPageCaptureParameterKey.PathHidden)

        ' Stored strings must parse as integers within each control's range. Missing keys default
        ' to 800 and 15.
        If Parameter.ContainsKey(WebPageCaptureParameterKey.MinWidth) Then _
nudMinWidth.Value = Integer.Parse(Parameter(WebPageCaptureParameterKey.MinWidth)) _
Else nudMinWidth.Value = 800
        If Parameter.ContainsKey(WebPageCaptureParameterKey.Timeout) Then _
    nudTimeout.Value = Integer.Parse(Parameter(WebPageCaptureParameterKey.Timeout)) _
Else nudTimeout.Value = 15
        ' Called explicitly so the path controls match the loaded output type, even when no
        ' selection-change event fired.
        UpdatePathControlState()
    End Sub

    Private Sub cmbOutputType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbOutputType.SelectedIndexChanged
        UpdatePathControlState()
    End Sub

    Private Sub btnReference_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReference.Click
        Using sfd As New SaveFileDialog
            sfd.Filter = "BMP (*.bmp)|*.bmp|GIF (*.gif)|*.gif|JPEG (*.jpg;*.jpeg;*.jpe;*.jfif)|*.jpg;*.jpeg;*.jpe;*.jfif|PNG (*.png)|*.png|TIFF (*.tif;*.tiff)|*.tif;*.tiff|全てのファイル (*.*)|*.*"
            sfd.FileName = "capture{0}"
            sfd.AutoUpgradeEnabled = True
            sfd.RestoreDirectory = True

            ' Only an OK result replaces the path.
            If sfd.ShowDialog() = DialogResult.OK Then txtPath.Text = sfd.FileName
        End Using
    End Sub
End Class
