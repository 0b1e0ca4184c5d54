' A settings panel for a window-capture action that moves values between its controls and the
' shared Parameter dictionary. On Load, stored entries fill the controls, and defaults are used
' where keys are missing. The output-type combo and the thumbnail check box drive a chain of
' enable/disable helpers: the path state is set first, then the thumbnail state. UpdateParameter
' writes the controls back, and removes keys for options that are off. ValidateMessage checks that
' a path is present.
Imports System.Text
Imports System.Windows.Forms

Partial Public Class WindowCaptureParameterControl

    ''' <summary>
    ''' コントロール情報を更新します。
    ''' </summary>
    Public Overrides Sub UpdateParameter()
        ' The output type is stored as the combo's displayed text, and Load assigns it straight
        ' back, so the item wording is the stored value.
        Parameter(CaptureParameterKey.OutputType) = cmbOutputType.Text

        ' Path is kept only for the two file outputs and removed for clipboard; any other text
        ' leaves an existing Path entry untouched.
        Select Case cmbOutputType.Text
            Case "ファイル", "ファイルとクリップボード"
                Parameter(CaptureParameterKey.Path) = txtPath.Text
            Case "クリップボード"
                Parameter.Remove(CaptureParameterKey.Path)
        End Select

        ' PathHidden always holds the text box, even for clipboard output, so Load can restore a
        ' typed path after switching back to a file output.
        Parameter(CaptureParameterKey.PathHidden) = txtPath.Text


        If chkThumbnail.Checked = True Then
            Parameter(CaptureParameterKey.Thumbnail) = "サムネイル"
            ' Text is reset from Value before it is read, so the stored strings match the numeric
            ' values, e.g. 320 is saved as "320".
            nudWidth.Text = nudWidth.Value.ToString()
            nudHeight.Text = nudHeight.Value.ToString()
            Parameter(CaptureParameterKey.Width) = nudWidth.Text
            Parameter(CaptureParameterKey.Height) = nudHeight.Text
            Parameter(CaptureParameterKey.Layout) = cmbLayout.Text
        Else
            ' Removing all four thumbnail keys makes the next Load fall back to 320 by 240 and the
            ' first layout item.
            Parameter.Remove(CaptureParameterKey.Thumbnail)
            Parameter.Remove(CaptureParameterKey.Width)
            Parameter.Remove(CaptureParameterKey.Height)
            Parameter.Remove(CaptureParameterKey.Layout)
        End If

        If chkCursor.Checked = True Then
            Parameter(CaptureParameterKey.Cursor) = "マウス カーソル"
        Else
            Parameter.Remove(CaptureParameterKey.Cursor)
        End If

    End Sub

    Public Overrides Function ValidateMessage() As String
        Dim message As New StringBuilder()

        ' Any output type other than clipboard, including unrecognised text, needs a path; an
        ' empty result means valid, and each problem adds one line.
        If cmbOutputType.Text <> "クリップボード" Then
            If txtPath.Text = String.Empty Then
                message.AppendLine("出力パスを入力します。")
            End If
        End If

        Return message.ToString()
    End Function

    Private Sub UpdatePathControlState()
        ' Text matching none of the cases leaves the path controls as they were.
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
        chkThumbnail.Enabled = True

        ' This must follow the chkThumbnail.Enabled change, because the thumbnail state reads that
        ' flag.
        UpdateThumbnailControlState()


    End Sub

    Private Sub OffFileControl()
        lblPath.Enabled = False
        txtPath.Enabled = False
        lblPathSub.Enabled = False
        btnReference.Enabled = False
        chkThumbnail.Enabled = False

        UpdateThumbnailControlState()


    End Sub

    Private Sub UpdateThumbnailControlState()
        ' Checked alone is not enough: with clipboard output the box is disabled, so size and
        ' layout stay disabled even if it remains checked.
        If chkThumbnail.Enabled = True AndAlso chkThumbnail.Checked = True Then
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


    Private Sub ScreenCaptureParameterControl_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' A missing output type selects the first item instead.
        If Parameter.ContainsKey(CaptureParameterKey.OutputType) = True Then
            cmbOutputType.Text = Parameter(CaptureParameterKey.OutputType)
        Else
            cmbOutputType.SelectedIndex = 0
        End If

        If Parameter.ContainsKey(CaptureParameterKey.PathHidden) = True Then
            txtPath.Text = Parameter(CaptureParameterKey.PathHidden)
        End If

        If Parameter.ContainsKey(CaptureParameterKey.Thumbnail) = True Then
            chkThumbnail.Checked = True
        End If

        If Parameter.ContainsKey(CaptureParameterKey.Width) Then
            ' The stored width must parse as an integer within the control's range, or Parse or
            ' the Value setter throws.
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


        If Parameter.ContainsKey(CaptureParameterKey.Cursor) = True Then
            chkCursor.Checked = True
        End If

        ' These run last so the enable state reflects every loaded value; the second call also
        ' covers output text that the first one ignores.
        UpdatePathControlState()
        UpdateThumbnailControlState()

    End Sub

    Private Sub cmbOutputType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbOutputType.SelectedIndexChanged
        UpdatePathControlState()
    End Sub

    Private Sub btnReference_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReference.Click
        ' The path changes only when the dialog returns OK; cancelling keeps the current text.
        Using sfdExport As New SaveFileDialog()
            sfdExport.Filter = "BMP (*.bmp)|*.bmp|" & _
                               "GIF (*.gif)|*.gif|" & _
                               "JPEG (*.jpg;*.jpeg;*.jpe;*.jfif)|*.jpg;*.jpeg;*.jpe;*.jfif|" & _
                               "PNG (*.png)|*.png|" & _
                               "TIFF (*.tif;*.tiff)|*.tif;*.tiff|" & _
                               "全てのファイル (*.*)|*.*"
            sfdExport.FileName = "capture{0}"
            sfdExport.AutoUpgradeEnabled = True
            sfdExport.RestoreDirectory = True
            If sfdExport.ShowDialog = DialogResult.OK Then
                txtPath.Text = sfdExport.FileName
            End If
        End Using

    End Sub

    ''' <summary>
    ''' Re-evaluates against chkThumbnail.Enabled too, so checking it while disabled changes nothing
    ''' visible.
    ''' </summary>
    Private Sub chkThumbnail_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkThumbnail.CheckedChanged
        UpdateThumbnailControlState()
    End Sub




End Class
