' Settings panel for the web search command: it loads the engine name, search URL and encoding
' from the shared Parameter dictionary into the text box and combo boxes, checks them in
' ValidateMessage, and writes them back in UpdateParameter. URL combo text that matches a defined
' engine name is stored as that engine's URL and encoding, while any other text is stored as a raw
' URL with the chosen encoding. ClipboardWebSearchParameterKey names the dictionary keys,
' including an older URL key that is read on load and removed on save.
Imports Ralletor
Imports System.Collections.Generic
Imports System.Text
Imports System.Web

Public Class ClipboardWebSearchParameterControl

    Public Overrides Sub UpdateParameter()
        Parameter(ClipboardWebSearchParameterKey.Name) = txtEngine.Text

        'URL を取得します。
        '定義されている場合、入力されている検索結果 URL は変更せず、エンコード名を登録します。
        If ClipboardHelper.IsDefaultSearchName(cmbUrl.Text) Then
            Dim search As SearchValues = ClipboardHelper.GetSearchValue(cmbUrl.Text)
            Parameter(ClipboardWebSearchParameterKey.SearchUrl) = search.Url
            Parameter(ClipboardWebSearchParameterKey.Encode) = search.Encode
        Else
            Parameter(ClipboardWebSearchParameterKey.SearchUrl) = cmbUrl.Text
            Parameter(ClipboardWebSearchParameterKey.Encode) = cmbEncode.Text
        End If

        '旧検索キーワードの情報を削除します。
        Parameter.Remove(ClipboardWebSearchParameterKey.SearchUrlOld)
    End Sub

    ''' <summary>
    ''' Collects each problem as its own line; an empty string is returned when every check passes.
    ''' </summary>
    Public Overrides Function ValidateMessage() As String
        Dim message As New StringBuilder

        If txtEngine.Text = String.Empty Then
            message.AppendLine("検索エンジン名を入力します。")
        End If

        Dim selectedEncoding As Encoding = Nothing
        Try
            ' GetEncoding throws for a name it does not know, which is how an unusable encoding
            ' entry is detected.
            selectedEncoding = Encoding.GetEncoding(cmbEncode.Text)
        Catch ex As Exception
            message.AppendLine("指定したエンコード名を使用できません。")
        End Try
        If selectedEncoding IsNot Nothing Then
            ' A custom URL must contain the sample keyword encoded with the selected encoding, the
            ' same text btnCopy puts on the clipboard for searching on the target site; case is
            ' ignored because percent-encoding may use either hex case.
            Dim keywordEncode As String = HttpUtility.UrlEncode("ワンタッチキーボード", selectedEncoding)
            If cmbUrl.Text = String.Empty Then
                message.AppendLine("検索結果 URL を入力します。")
            ElseIf Not ClipboardHelper.IsDefaultSearchName(cmbUrl.Text) _
                         AndAlso cmbUrl.Text.IndexOf(keywordEncode, StringComparison.InvariantCultureIgnoreCase) = -1 Then
                message.AppendLine("検索結果 URL に対応していません。")
                message.AppendLine("エンコードを変更すると対応できる場合があります。")
            End If
        End If

        Return message.ToString
    End Function

    Private Sub ClipboardWebSearchParameterControl_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '検索エンジンを取得します
        If Parameter.ContainsKey(ClipboardWebSearchParameterKey.Name) Then
            txtEngine.Text = Parameter(ClipboardWebSearchParameterKey.Name)
        End If

        '定義されているキーワードをコンボボックスに取得します。
        Using New UpdateBlock(cmbUrl)
            cmbUrl.Items.Clear()
            For Each search As SearchValues In ClipboardHelper.SearchUrlValues
                cmbUrl.Items.Add(search.Name)
            Next
        End Using

        'URL を取得します。
        '定義されている場合、定義されているキーワードをコンボボックスに表示し、未定義の場合そのまま表示します。
        '旧キーワードの場合も、表示を移行します。
        If Parameter.ContainsKey(ClipboardWebSearchParameterKey.SearchUrl) Then
            cmbUrl.Text = ClipboardHelper.GetSearchUrlName(Parameter(ClipboardWebSearchParameterKey.SearchUrl))
        ElseIf Parameter.ContainsKey(ClipboardWebSearchParameterKey.SearchUrlOld) Then
            cmbUrl.Text = ClipboardHelper.GetSearchUrlName(Parameter(ClipboardWebSearchParameterKey.SearchUrlOld))
        End If

        'エンコードを取得します。
        If Parameter.ContainsKey(ClipboardWebSearchParameterKey.Encode) Then
            cmbEncode.Text = Parameter(ClipboardWebSearchParameterKey.Encode)
        Else
            ' Without a stored encoding, the first entry of cmbEncode is selected.
            cmbEncode.SelectedIndex = 0
        End If
    End Sub

    Private Sub btnCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCopy.Click
        Clipboard.SetText("ワンタッチキーボード")
    End Sub

    Private Sub cmbUrl_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbUrl.TextChanged
        ' Typed text leaves SelectedIndex at -1 and lets the user pick an encoding; choosing a
        ' defined engine locks the encoding to that engine's, relying on cmbUrl items being in
        ' SearchUrlValues order as filled on load.
        If cmbUrl.SelectedIndex = -1 Then
            cmbEncode.Enabled = True
        Else
            cmbEncode.Enabled = False
            cmbEncode.Text = ClipboardHelper.SearchUrlValues.Item(cmbUrl.SelectedIndex).Encode
        End If
    End Sub
End Class

''' <summary>
''' Key strings for the command parameter dictionary; the private constructor keeps the class from
''' being instantiated. SearchUrlOld is the older URL key that the settings panel moves to
''' SearchUrl.
''' </summary>
Public NotInheritable Class ClipboardWebSearchParameterKey
    Private Sub New()
    End Sub

    Public Shared ReadOnly Name As String = "0_Name"
    Public Shared ReadOnly SearchUrl As String = "1_SearchUrlHidden"
    Public Shared ReadOnly SearchUrlOld As String = "1_SearchUrl"
    Public Shared ReadOnly Encode As String = "2_EncodeHidden"
End Class
