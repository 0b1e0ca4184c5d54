' Types up to five stored text items into whatever window has focus, moving between items with Tab
' and optionally finishing with Enter. Execute checks IsWindowsXP and picks one of two paths. The
' XP path builds SendKeys strings with special characters escaped. The other path builds
' SendKeyData lists for NativeMethodManaged.SendKey. Both paths read each item through GetKeyData
' and use MaxItemNumber to decide where to stop, where Tab goes and where the final Enter goes.
Imports Ralletor.Runtime.InteropServices
Imports System.Text
Imports System.Text.RegularExpressions

Public Class KeyboardAutoInput
    Inherits CommandBase

    ''' <summary>
    ''' Loaded once for the class and returned by Image whatever parameters are passed.
    ''' </summary>
    Private Shared ReadOnly commandImage As Bitmap = My.Resources.KeyboardAutoInput

    ''' <summary>コマンド名を取得します。</summary>
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "自動入力"
        End Get
    End Property

    ''' <summary>コマンド名に関する説明を取得します。</summary>
    Public Overrides ReadOnly Property Description() As String
        Get
            Return "各項目に自動入力します。"
        End Get
    End Property

    ''' <summary>コマンドを分類する名前を取得します。</summary>
    Public Overrides ReadOnly Property Category() As String
        Get
            Return "キーボード"
        End Get
    End Property

    ''' <summary>コマンドの画像を取得します。</summary>
    ''' <param name="param">パラメータのリストを指定します。</param>
    ''' <remarks>背景を透過色にして取得する必要がある場合は必ず透過色を設定してください。</remarks>
    Public Overrides ReadOnly Property Image(ByVal param As Dictionary(Of String, String)) As Image
        Get
            Return commandImage
        End Get
    End Property

    Public Overrides ReadOnly Property IconPackName(ByVal param As Dictionary(Of String, String)) As String
        Get
            Return KeyboardHelper.IconPackName
        End Get
    End Property

    Public Overrides ReadOnly Property IconIndex(ByVal param As Dictionary(Of String, String)) As Integer
        Get
            Return 0
        End Get
    End Property

    ''' <summary>コマンドを実行します。</summary>
    ''' <param name="param">パラメータのリストを指定します。</param>
    Public Overrides Sub Execute(ByVal param As Dictionary(Of String, String))
        ' OnExecuted is raised after either path returns.
        If IsWindowsXP() Then
            ' WindowsXPはSendKeys.
            AutoInputXP(param)
        Else
            AutoInputVistaOver(param)
        End If
        '実行イベントを発生.
        OnExecuted(ExecutedEventArgs.Empty)
    End Sub

    ''' <summary>指定された番号のキーデータを取得します。</summary>
    Private Function GetKeyData(ByVal param As Dictionary(Of String, String), ByVal index As Integer) As String
        ' An item is typed only if its Item key is present. When the matching Password key is also
        ' present, the stored value goes through DecryptText first. A missing item gives an empty
        ' string, so the caller types no text but still sends that item's Tab or Enter.
        If (param.ContainsKey(KeyboardAutoInputParameterKey.Item(index))) Then
            If (param.ContainsKey(KeyboardAutoInputParameterKey.Password(index))) Then
                '暗号化されていればデコード.
                Return DecryptText(param(KeyboardAutoInputParameterKey.Item(index)))
            Else
                Return param(KeyboardAutoInputParameterKey.Item(index))
            End If
        End If
        Return String.Empty
    End Function

    ''' <summary>WindowsXPで文字列を自動入力</summary>
    Private Sub AutoInputXP(ByVal param As Dictionary(Of String, String))
        ' The start key data from AddSendKeyDataStart is sent once through SendKey, before any
        ' SendKeys output. It is skipped when the list comes back empty.
        Dim sendKeyDataList As New List(Of NativeMethodManaged.SendKeyData)
        Dim modState As ModifiersKeyState = GetModifiersKeyState()
        AddSendKeyDataStart(sendKeyDataList, modState)
        If sendKeyDataList.Count > 0 Then
            NativeMethodManaged.SendKey(sendKeyDataList.ToArray())
        End If
        Dim maxNum As Integer = MaxItemNumber(param)
        ' At most five items are handled, and fewer when MaxItemNumber is smaller. With maxNum =
        ' 3, items 1 and 2 end with a Tab, and item 3 ends with Enter only if the LastEnter key
        ' exists; its value is never read.
        For cnt As Integer = 1 To 5
            If cnt > maxNum Then
                Exit For
            End If
            ' The IME is turned off before each item, so the text is not sent through an input
            ' method.
            NativeMethodManaged.OffIme()
            Dim kdata As String
            Dim buf As New StringBuilder()
            kdata = GetKeyData(param, cnt)
            If kdata <> String.Empty Then
                ' Escaping is needed here because SendKeys reads these characters as commands
                ' rather than literal text.
                buf.Append(EscapeKeyData(kdata))
            End If
            If cnt < maxNum Then
                buf.Append("{TAB}")
            End If
            If cnt = maxNum AndAlso param.ContainsKey(KeyboardAutoInputParameterKey.LastEnter) Then
                buf.Append("{ENTER}")
            End If
            ' A 100 ms pause comes before each SendWait call.
            Threading.Thread.Sleep(100)
            SendKeys.SendWait(buf.ToString())
        Next
    End Sub

    ''' <summary>SendKeyに指定するキーデータの特殊文字をエスケープします。</summary>
    Private Function EscapeKeyData(ByVal keyData As String) As String
        ' Each of + ^ % ~ ( ) { } [ ] is wrapped in braces by ReplaceMatch. For example, "a+b(1)"
        ' becomes "a{+}b{(}1{)}", which SendKeys then types literally.
        Return Regex.Replace(keyData, "\+|\^|\%|\~|\(|\)|\{|\}|\[|\]", AddressOf ReplaceMatch, RegexOptions.CultureInvariant)
    End Function

    Private Function ReplaceMatch(ByVal match As Match) As String
        Return "{" & match.Value & "}"
    End Function

    ''' <summary>フォームに文字を入力します。(Vista、８環境)</summary>
    Private Sub AutoInputVistaOver(ByVal param As Dictionary(Of String, String))
        ' The modifier state is read once, before any keys are sent, and is used only when
        ' building the first item's list.
        Dim modState As ModifiersKeyState = GetModifiersKeyState()
        Dim maxNum As Integer = MaxItemNumber(param)
        For cnt As Integer = 1 To 5
            If cnt > maxNum Then
                Exit For
            End If
            NativeMethodManaged.OffIme()
            Dim sendKeyDataList As New List(Of NativeMethodManaged.SendKeyData)
            If cnt = 1 Then
                'Control/Alt/Shiftをリセット.
                AddSendKeyDataStart(sendKeyDataList, modState)
            End If
            Dim kdata As String = GetKeyData(param, cnt)
            If kdata <> String.Empty Then
                ' The text goes into SendKeyData unescaped, unlike the XP path, which needs
                ' SendKeys syntax.
                sendKeyDataList.Add(New NativeMethodManaged.SendKeyData(kdata))
            End If
            If cnt < maxNum Then
                ' Each Tab is sent as a key-down entry followed by a key-up entry.
                sendKeyDataList.Add(New NativeMethodManaged.SendKeyData(NativeMethod.VirtualKeyStates.VK_TAB, True))
                sendKeyDataList.Add(New NativeMethodManaged.SendKeyData(NativeMethod.VirtualKeyStates.VK_TAB, False))
            End If
            If cnt = maxNum AndAlso param.ContainsKey(KeyboardAutoInputParameterKey.LastEnter) Then
                sendKeyDataList.Add(New NativeMethodManaged.SendKeyData(NativeMethod.VirtualKeyStates.VK_ENTER, True))
                sendKeyDataList.Add(New NativeMethodManaged.SendKeyData(NativeMethod.VirtualKeyStates.VK_ENTER, False))
            End If
            ' Every item is padded by 70 ms before and after its send. DoEvents pumps this
            ' application's messages in between.
            Threading.Thread.Sleep(70)
            NativeMethodManaged.SendKey(sendKeyDataList.ToArray())
            Application.DoEvents()
            Threading.Thread.Sleep(70)
        Next
    End Sub

    ''' <summary>
    ''' Returning False declares that this command is not run without parameters.
    ''' </summary>
    Public Overrides ReadOnly Property CanWithoutParameterExecute() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property IsWindowExecuted(ByVal param As Dictionary(Of String, String)) As Boolean
        Get
            Return True
        End Get
    End Property

    Public Overrides ReadOnly Property UseParameterControl() As Boolean
        Get
            Return True
        End Get
    End Property

    Public Overrides Function CreateParameterControl() As CommandParameterControl
        ' Builds the control used to edit the item, Password and LastEnter parameters that Execute
        ' reads.
        Return New KeyboardAutoInputParameterControl()
    End Function

End Class
