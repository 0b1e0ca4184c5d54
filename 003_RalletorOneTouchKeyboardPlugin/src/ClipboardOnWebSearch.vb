' Opens a web search for the clipboard text. The search URL and encoding come from the stored
' parameters, or from the SearchValues entry named by the selected menu item's Tag when the
' command runs from its menu. ClipboardHelper.GetSearchText builds the final string, which
' Process.Start opens. UseMenu offers the menu only when no parameters are set, and CreateMenu and
' DeleteMenu share menuItems to attach and detach the click handlers.
Imports System.Drawing
Imports System.Web
Imports System.Collections.Generic
Imports System.Windows.Forms

Public Class ClipboardOnWebSearch
    Inherits CommandBase

    ''' <summary>
    ''' Last menu built by CreateMenu; DeleteMenu iterates it, so CreateMenu must have run first.
    ''' </summary>
    Private menuItems() As ToolStripItem
    Private Shared ReadOnly commandImage As Bitmap = My.Resources.Resources.ClipboardOnWebSearch

    Private Shared ReadOnly mnemonics() As String = {"A", "B", "C", "D", "E", "F", "G", "H", _
            "I", "J", "K", "L", "M", "N", "O", "P", "Q", "R", "S", "T", "U", "V", "W", _
            "X", "Y", "Z"}

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "Web 検索する"
        End Get
    End Property
    Public Overrides ReadOnly Property Description() As String
        Get
            Return "クリップボードの文字列を Web で検索します。"
        End Get
    End Property

    Public Overrides ReadOnly Property Category() As String
        Get
            Return "クリップボード,設定と編集"
        End Get
    End Property

    Public Overrides ReadOnly Property SortIndex() As Integer
        Get
            Return 0
        End Get
    End Property

    Default Public Overrides ReadOnly Property Image(ByVal param As System.Collections.Generic.Dictionary(Of String, String)) As Image
        Get
            Return ClipboardOnWebSearch.commandImage
        End Get
    End Property
    Public Overrides ReadOnly Property IconPackName(ByVal param As Dictionary(Of String, String)) As String
        Get
            Return ClipboardHelper.IconPackName
        End Get
    End Property

    Public Overrides ReadOnly Property IconIndex(ByVal param As Dictionary(Of String, String)) As Integer
        Get
            Return 24
        End Get
    End Property

    Public Overrides Sub Execute(ByVal param As System.Collections.Generic.Dictionary(Of String, String))
        'クリップボードにテキストがない場合は何もしない
        If Not Clipboard.ContainsText() Then
            ' With no text on the clipboard, the command completes as a success and opens nothing.
            OnExecuted(ExecutedEventArgs.Empty)
            Return
        End If

        '検索する URL を調べる
        If param.ContainsKey(ParameterKeys.MenuTag) Then
            ' The menu tag is a search name that GetSearchValue maps to a URL and an encoding.
            ' Both are written into param, overwriting any values already there. param is the
            ' caller's dictionary, so the change is also visible to the caller.
            Dim searchInfo As SearchValues = ClipboardHelper.GetSearchValue(param(ParameterKeys.MenuTag))
            param(ClipboardWebSearchParameterKey.SearchUrl) = searchInfo.Url
            param(ClipboardWebSearchParameterKey.Encode) = searchInfo.Encode
        End If
        Dim text As String = Clipboard.GetText()
        text = ClipboardHelper.GetSearchText(text, param)
        ' An empty result from GetSearchText ends the command as a success without opening
        ' anything.
        If text = String.Empty Then
            OnExecuted(ExecutedEventArgs.Empty)
            Return
        End If

        Try
            ' The built text is started through the shell, so a URL opens in the default browser.
            ' A failure is reported through Executed rather than thrown.
            Process.Start(text)

        Catch ex As Exception
            OnExecuted(New ExecutedEventArgs(ex))
            Return

        End Try
        OnExecuted(ExecutedEventArgs.Empty)
    End Sub

    Public Overrides ReadOnly Property UseParameterControl() As Boolean
        Get
            Return True
        End Get
    End Property


    Public Overrides Function CreateParameterControl() As CommandParameterControl
        ' Settings made in this control are what Execute reads under
        ' ClipboardWebSearchParameterKey when no menu tag is given.
        Return New ClipboardWebSearchParameterControl()
    End Function

    Public Overrides ReadOnly Property UseMenu(ByVal param As System.Collections.Generic.Dictionary(Of String, String)) As Boolean
        Get
            ' Returns True only for an empty dictionary; any key, whatever its value, turns the
            ' menu off.
            If param.Keys.Count = 0 Then
                Return True
            End If
            Return False
        End Get
    End Property
    Public Overrides Function CreateMenu(ByVal param As System.Collections.Generic.Dictionary(Of String, String)) As System.Windows.Forms.ToolStripItem()
        Dim items As New List(Of ToolStripMenuItem)
        Dim index As Integer = 0
        For Each searchValue As SearchValues In ClipboardHelper.SearchUrlValues
            Dim caption As String = searchValue.Name
            ' The first 26 names get (&A) to (&Z). The Tag holds the plain name without that
            ' suffix, so GetSearchValue receives the name exactly as SearchUrlValues lists it.
            If index < 26 Then
                caption += String.Format("(&{0})", mnemonics(index))
                index += 1
            End If
            items.Add(New ToolStripMenuItem(caption, Nothing, AddressOf MenuItem_Click) With {.Tag = searchValue.Name})
        Next
        Me.menuItems = items.ToArray()
        Return Me.menuItems
    End Function

    Private Sub MenuItem_Click(ByVal sender As Object, ByVal e As EventArgs)
        OnMenuSelected(New MenuSelectedEventArgs(DirectCast(sender, ToolStripMenuItem)))
    End Sub

    Public Overrides Sub DeleteMenu(ByVal param As System.Collections.Generic.Dictionary(Of String, String))
        ' Detaches Click from each item of the last built menu.
        For Each menuItem As ToolStripItem In Me.menuItems
            RemoveHandler menuItem.Click, AddressOf MenuItem_Click
        Next
    End Sub
End Class
