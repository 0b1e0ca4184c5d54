' Edits a multi command's settings: a name, an icon-colour index and a nested list of command
' settings kept in the first entry of BookmarkParameter. On load it creates a one-entry default
' when no BookmarkParameter was assigned, then fills the name box and owner-drawn colour combo
' from Parameter. UpdateParameter writes these back, and it needs entry 0 to exist, which the load
' handler or the setter's caller must supply. ValidateMessage joins the name message and
' CommandControl's own message into one string.
Imports System.Drawing.Text
Imports System.Text

Namespace Plugin
Partial Public Class MultiCommandParameterControl
    Inherits CommandParameterControl

#Region "プロパティ"

    ''' <summary>
    ''' リストビュー用のフォント
    ''' </summary>
    ''' <remarks></remarks>
    Private listViewFont As Font

    ''' <summary>
    ''' Only entry 0 is ever read or written; the pair's key plays no part in the logic here.
    ''' </summary>
    Private _BookmarkParameter As List(Of KeyValuePair(Of String, List(Of CommandSetting)))
    ''' <summary>
    ''' ブックマークのパラメータ設定ファイル
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property BookmarkParameter() As List(Of KeyValuePair(Of String, List(Of CommandSetting)))
        Get
            Return Me._BookmarkParameter
        End Get
        Set(ByVal Value As List(Of KeyValuePair(Of String, List(Of CommandSetting))))
            ' The setter reads Count, so assigning Nothing throws; an empty list is stored but
            ' copies nothing into CommandControl.
            Me._BookmarkParameter = Value

            ' コマンドの設定情報を反映する。
            If Me.BookmarkParameter.Count > 0 Then
                App.PluginManager.SetToCommandSettings(Me.BookmarkParameter(0).Value)
                ' AddRange appends without clearing, so assigning the property twice puts the same
                ' settings into CommandSettings twice.
                Me.CommandControl.CommandSettings.AddRange(Me.BookmarkParameter(0).Value.ToArray)
            End If

        End Set
    End Property

#End Region

#Region "パラメータ更新"

    ''' <summary>
    ''' パラメータ更新
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub UpdateParameter()
        ' The key is removed rather than saved empty; on the next load, ContainsKey fails and the
        ' box is set to empty text, so the result is the same.
        If Me.txtName.Text = String.Empty Then
            Me.Parameter.Remove(MultiCommandParameterKey.Name)
        Else
            Me.Parameter(MultiCommandParameterKey.Name) = Me.txtName.Text
        End If
        ' The index is stored as text, for example "2"; nothing selected is stored as "-1", and
        ' the load handler parses it back with Integer.Parse.
        Me.Parameter(MultiCommandParameterKey.IconColor) = Me.cmbIconColor.SelectedIndex.ToString
        ' A KeyValuePair's Value cannot be replaced, so the list inside entry 0 is emptied and
        ' refilled in place. Anyone holding that list sees the new contents. UpdateCommand runs
        ' before the copy so that CommandSettings is refreshed first.
        Me.BookmarkParameter(0).Value.Clear()
        Me.CommandControl.UpdateCommand()
        Me.BookmarkParameter(0).Value.AddRange(Me.CommandControl.CommandSettings.ToArray)
    End Sub

    ''' <summary>
    ''' 検証
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function ValidateMessage() As String
        Return Me.ValidateAll()
    End Function

    ''' <summary>
    ''' 検証
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function ValidateAll() As String
        ' The name message comes first and the command message second; each part is an empty
        ' string when its check finds nothing.
        Dim result As New StringBuilder

        ' 名称
        result.Append(Me.ValidateName)
        ' コマンド
        result.Append(Me.ValidateCommand)

        Return result.ToString
    End Function

    ''' <summary>
    ''' 検証
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function ValidateName() As String
        Dim result As New StringBuilder

        If Me.txtName.Text = String.Empty Then
            ' AppendLine ends the message with a line break, so the command message starts on its
            ' own line.
            result.AppendLine("・名称を入力します。")
        End If

        Return result.ToString
    End Function

    ''' <summary>
    ''' 検証
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function ValidateCommand() As String
        ' Whatever CommandControl returns, including Nothing, is appended unchanged by
        ' ValidateAll.
        Return Me.CommandControl.ValidateMessage()
    End Function

#End Region

#Region "イベント"

    ''' <summary>
    ''' ロード時処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub MultiCommandParameterControl_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' The owner-drawn colour list paints its text with this 9 pt font.
        Me.listViewFont = New Font(Me.cmbIconColor.Font.Name, 9, FontStyle.Regular, GraphicsUnit.Point)

        ' ブックマークパラメータ設定
        If Me.BookmarkParameter Is Nothing Then
            ' The default is one entry keyed "マルチ" with an empty list, so UpdateParameter's index
            ' 0 is valid; going through the setter adds nothing to CommandSettings.
            Me.BookmarkParameter = New List(Of KeyValuePair(Of String, List(Of CommandSetting)))
            Me.BookmarkParameter.Add(New KeyValuePair(Of String, List(Of CommandSetting))("マルチ", New List(Of CommandSetting)))
        End If

        ' パラメータ設定
        If Me.Parameter.ContainsKey(MultiCommandParameterKey.Name) Then
            Me.txtName.Text = Me.Parameter(MultiCommandParameterKey.Name)
        Else
            Me.txtName.Text = String.Empty
        End If
        If Me.Parameter.ContainsKey(MultiCommandParameterKey.IconColor) Then
            ' A stored value that is not a whole number makes Integer.Parse throw here; values
            ' written by UpdateParameter round-trip.
            Me.cmbIconColor.SelectedIndex = Integer.Parse(Me.Parameter(MultiCommandParameterKey.IconColor))
        Else
            ' With no stored colour, the first item is selected, matching index "0".
            Me.cmbIconColor.SelectedIndex = 0
        End If

        ' 各コマンドのメニューを設定
        Me.CommandControl.DisableMenu("お気に入り")
        Me.CommandControl.DisableMenu("マルチ コマンド")
        Me.CommandControl.DisableMenu("セパレーター")

    End Sub

#End Region

#Region "アイコンの色"

    ''' <summary>
    ''' アイコンの色描画
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cmbIconColor_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles cmbIconColor.DrawItem

        ' This tests the combo's SelectedIndex, not e.Index, so while nothing is selected every
        ' item gets only its background.
        If Me.cmbIconColor.SelectedIndex = -1 Then
            e.DrawBackground()
            Return
        End If

        ' The background and focus rectangle are painted first so the icon and text land on top.
        ' The icon sits at X+4 and is 16×16, and the text starts at X+24: for Bounds.X = 0, the
        ' text area begins at 24.
        Me.DrawIconColorBackground(e)
        Me.DrawIconColorItem(e)

    End Sub

    ''' <summary>
    ''' アイコンの色の背景を描画する。
    ''' </summary>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub DrawIconColorBackground(ByVal e As DrawItemEventArgs)

        ' アイテムエリアの内側を塗りつぶす。
        e.DrawBackground()

        ' フォーカスを設定する場合
        If (e.State And DrawItemState.Selected) = DrawItemState.Selected Then
            '  フォーカス矩形を描画する。
            e.DrawFocusRectangle()
        End If

    End Sub

    ''' <summary>
    ''' アイコンの色の項目を描画する。
    ''' </summary>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub DrawIconColorItem(ByVal e As DrawItemEventArgs)

        ' アイコンの色に対応するカラーアイコンの取得
        Dim img As Bitmap = MultiCommand.GetIconColorImage(e.Index)

        ' 表示するカラーアイコンの描画
        e.Graphics.DrawImage(img, e.Bounds.X + 4, e.Bounds.Y + 2, 16, 16)

        'カラーアイコン右の文字列が描画されるエリアを決定する。
        Dim rc As New Rectangle(e.Bounds.X + 24, e.Bounds.Y + 2, e.Bounds.Width - 24, e.Bounds.Height - 4)

        ' フォーカスを設定する場合
        If (e.State And DrawItemState.Selected) = DrawItemState.Selected Then

            ' 文字列を描画する。
            System.Windows.Forms.TextRenderer.DrawText(e.Graphics, CStr(Me.cmbIconColor.Items.Item(e.Index)), _
                                                       Me.listViewFont, rc, _
                                                       SystemColors.HighlightText, _
                                                       TextFormatFlags.VerticalCenter)

        Else
            ' 文字列を描画する。
            System.Windows.Forms.TextRenderer.DrawText(e.Graphics, CStr(Me.cmbIconColor.Items.Item(e.Index)), _
                                                       Me.listViewFont, rc, _
                                                       SystemColors.ControlText, _
                                                       TextFormatFlags.VerticalCenter)
        End If

    End Sub

#End Region

End Class

''' <summary>
''' マルチ コマンドのパラメータ キー定数
''' </summary>
''' <remarks></remarks>
Public NotInheritable Class MultiCommandParameterKey
    ''' <summary>
    ''' 名称
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared ReadOnly Name As String = "0_Name"
    ''' <summary>
    ''' アイコンの色
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared ReadOnly IconColor As String = "1_IconColorHidden"

    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub New()

    End Sub

End Class
End Namespace
