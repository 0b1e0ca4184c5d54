' A settings panel for a screen-capture command, moving values between its form controls and the
' inherited Parameter key/value store. The Load handler reads Parameter into the controls and then
' sets which controls are enabled; UpdateParameter writes the controls back, adding or removing
' keys. ValidateMessage checks that an output path is given, and the event handlers keep the path
' and thumbnail controls enabled or disabled to match the output type and thumbnail checkbox.
Imports System.Text
Public Class ScreenCaptureParameterControl
    Inherits CommandParameterControl


    ''' <summary>
    ''' Present keys mark options that are on, so each turned-off option has its key removed rather
    ''' than blanked; Load later tests only for the key's presence.
    ''' </summary>
    Public Overrides Sub UpdateParameter()
        Parameter(CaptureParameterKey.OutputType) = cmbOutputType.Text

        ' An output type outside the three listed choices leaves any existing Path entry
        ' unchanged.
        Select Case cmbOutputType.Text
            Case "ファイル", _
                 "ファイルとクリップボード"
                Parameter(CaptureParameterKey.Path) = txtPath.Text
            Case "クリップボード"
                Parameter.Remove(CaptureParameterKey.Path)
        End Select

        ' The path is always saved under PathHidden, even for clipboard output, so Load can bring
        ' the typed path back after the user switches the output type.
        Parameter(CaptureParameterKey.PathHidden) = txtPath.Text

        If chkThumbnail.Checked Then
            Parameter(CaptureParameterKey.Thumbnail) = "サムネイル"
            ' Text is rewritten from Value so that the saved strings are the numeric values held
            ' by the controls.
            nudWidth.Text = nudWidth.Value.ToString
            nudHeight.Text = nudHeight.Value.ToString
            Parameter(CaptureParameterKey.Width) = nudWidth.Text
            Parameter(CaptureParameterKey.Height) = nudHeight.Text
            Parameter(CaptureParameterKey.Layout) = cmbLayout.Text
        Else
            Parameter.Remove(CaptureParameterKey.Thumbnail)
            Parameter.Remove(CaptureParameterKey.Width)
            Parameter.Remove(CaptureParameterKey.Height)
            Parameter.Remove(CaptureParameterKey.Layout)
        End If

        ' Index 0 is the default screen choice and is stored by leaving out the ScreenNo key,
        ' which is how Load picks index 0 again.
        If cmbCaptureScreen.SelectedIndex = 0 Then
            Parameter.Remove(CaptureParameterKey.ScreenNo)
        Else
            Parameter(CaptureParameterKey.ScreenNo) = cmbCaptureScreen.Text
        End If

        If chkCursor.Checked Then
            Parameter(CaptureParameterKey.Cursor) = "マウス カーソル"
        Else
            Parameter.Remove(CaptureParameterKey.Cursor)
        End If
    End Sub

    ''' <summary>
    ''' An empty return means the input is valid; each problem adds one line to the message.
    ''' </summary>
    Public Overrides Function ValidateMessage() As String
        Dim message As New StringBuilder

        ' 出力が[クリップボード]以外の時出力パスは必須です。
        If cmbOutputType.Text <> "クリップボード" Then
            If txtPath.Text = String.Empty Then
                message.AppendLine("出力パスを入力します。")
            End If
        End If

        Return message.ToString()
    End Function

    ''' <summary>
    ''' The choices are matched by their displayed Japanese text; any other text leaves the enabled
    ''' states as they were.
    ''' </summary>
    Private Sub UpdatePathControlState()
        Select Case cmbOutputType.Text
            Case "ファイル"
                ' 出力パスを使用可能にします。
                OnFileControl()
            Case "クリップボード"
                ' 出力パスを使用不可にします。
                OffFileControl()
            Case "ファイルとクリップボード"
                ' 出力パスを使用可能にします。
                OnFileControl()
        End Select
    End Sub

    Private Sub OnFileControl()
        lblPath.Enabled = True
        txtPath.Enabled = True
        lblPathSub.Enabled = True
        btnReference.Enabled = True
        chkThumbnail.Enabled = True
        UpdateThumbnailControlState()
    End Sub

    ''' <summary>
    ''' The thumbnail checkbox is disabled first, so the following call also disables the width,
    ''' height and layout controls whatever the checkbox's checked state.
    ''' </summary>
    Private Sub OffFileControl()
        lblPath.Enabled = False
        txtPath.Enabled = False
        lblPathSub.Enabled = False
        btnReference.Enabled = False
        chkThumbnail.Enabled = False
        UpdateThumbnailControlState()
    End Sub

    Private Sub UpdateThumbnailControlState()
        ' Thumbnail settings are editable only when the checkbox is both enabled (file output) and
        ' checked.
        If chkThumbnail.Enabled AndAlso chkThumbnail.Checked Then
            OnThumbnailControl()
        Else
            OffThumbnailControl()
        End If
    End Sub

    Private Sub OnThumbnailControl()
        lblWidth.Enabled = True
        nudWidth.Enabled = True
        lblHeight.Enabled = True
        nudHeight.Enabled = True
        lblLayout.Enabled = True
        cmbLayout.Enabled = True
    End Sub

    Private Sub OffThumbnailControl()
        lblWidth.Enabled = False
        nudWidth.Enabled = False
        lblHeight.Enabled = False
        nudHeight.Enabled = False
        lblLayout.Enabled = False
        cmbLayout.Enabled = False
    End Sub

    ''' <summary>
    ''' Values are restored before the enable-state updates run, so the states reflect the loaded
    ''' output type and thumbnail setting.
    ''' </summary>
    Private Sub ScreenCaptureParameterControl_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' 出力先のパラメーター
        If Parameter.ContainsKey(CaptureParameterKey.OutputType) Then
            cmbOutputType.Text = Parameter(CaptureParameterKey.OutputType)
        Else
            cmbOutputType.SelectedIndex = 0
        End If
        If Parameter.ContainsKey(CaptureParameterKey.PathHidden) Then
            txtPath.Text = Parameter(CaptureParameterKey.PathHidden)
        End If

        ' サムネイル作成のパラメーター
        If Parameter.ContainsKey(CaptureParameterKey.Thumbnail) Then
            chkThumbnail.Checked = True
        End If
        If Parameter.ContainsKey(CaptureParameterKey.Width) Then
            ' Stored sizes are parsed back as integers; if the key is absent, the size defaults to
            ' 320 by 240.
            nudWidth.Value = Integer.Parse(Parameter(CaptureParameterKey.Width))
        Else
            nudWidth.Value = 320
        End If
        If Parameter.ContainsKey(CaptureParameterKey.Height) Then
            nudHeight.Value = Integer.Parse(Parameter(CaptureParameterKey.Height))
        Else
            nudHeight.Value = 240
        End If
        If Parameter.ContainsKey(CaptureParameterKey.Layout) Then
            cmbLayout.Text = Parameter(CaptureParameterKey.Layout)
        Else
            cmbLayout.SelectedIndex = 0
        End If
        If Parameter.ContainsKey(CaptureParameterKey.ScreenNo) Then
            Dim screenNo As String = Parameter(CaptureParameterKey.ScreenNo)
            ' The number after the first eight characters of the stored screen text becomes the
            ' list index, so that text must hold the item's own index at that position for the
            ' setting to load correctly.
            Dim index As Integer = Integer.Parse(screenNo.Substring(8))
            cmbCaptureScreen.SelectedIndex = index
        Else
            cmbCaptureScreen.SelectedIndex = 0
        End If

        If Parameter.ContainsKey(CaptureParameterKey.Cursor) Then
            chkCursor.Checked = True
        End If

        UpdatePathControlState()
        UpdateThumbnailControlState()
    End Sub

    Private Sub cmbOutputType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbOutputType.SelectedIndexChanged
        UpdatePathControlState()
    End Sub

    Private Sub btnReference_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReference.Click
        Using dialog As New SaveFileDialog
            dialog.Filter = "BMP (*.bmp)|*.bmp" + _
                            "|GIF (*.gif)|*.gif" + _
                            "|JPEG (*.jpg;*.jpeg;*.jpe;*.jfif)|*.jpg;*.jpeg;*.jpe;*.jfif" + _
                            "|PNG (*.png)|*.png" + _
                            "|TIFF (*.tif;*.tiff)|*.tif;*.tiff" + _
                            "|全てのファイル (*.*)|*.*"
            dialog.FileName = "capture{0}"
            dialog.AutoUpgradeEnabled = True
            ' RestoreDirectory puts the current directory back after the dialog closes, so picking
            ' a folder here does not change how relative paths resolve elsewhere.
            dialog.RestoreDirectory = True

            ' Only an OK result replaces the path; a cancelled dialog keeps the previous text.
            If (dialog.ShowDialog = Windows.Forms.DialogResult.OK) Then
                txtPath.Text = dialog.FileName
            End If
        End Using
    End Sub

    Private Sub chkThumbnail_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkThumbnail.CheckedChanged
        UpdateThumbnailControlState()
    End Sub

End Class
