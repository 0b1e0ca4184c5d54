' Writes a shortcut file that starts this application with a key name as its argument, and lists
' the key's one-touch commands in the description. The shorter CreateShortcut overloads fill in
' defaults and pass everything to the full overload, which builds the text and saves it through
' ShortcutFile. ConvertInvalidToFileName turns text into a usable file name.
Imports System.IO
Imports System.Text
Imports System.Windows.Forms
Imports Ralletor.IO
Imports Ralletor.OneTouchKeyboard.Plugin
Imports Ralletor.Windows.Forms

Public Class ShortcutCreater
    Public Property KeyboardType() As KeyboardType
        Get
            Return _KeyboardType
        End Get
        Set(ByVal value As KeyboardType)
            _KeyboardType = value
        End Set
    End Property
    ''' <summary>
    ''' Keyboard layout given to KeyHelper.GetKeyName for both the description and the arguments.
    ''' </summary>
    Private _KeyboardType As KeyboardType = KeyboardType.Romaji

    Public Sub CreateShortcut(ByVal shortcutPath As String, ByVal keySet As KeySet)
        CreateShortcut(shortcutPath, keySet, False)
    End Sub
    Public Sub CreateShortcut(ByVal shortcutPath As String, ByVal keySet As KeySet, ByVal showEdit As Boolean)
        Dim icon As New IconLocation()
        ' Only the first command chooses the icon, so CommandSettings needs at least one entry. If
        ' that command is disabled, the default IconLocation stays.
        Dim cmdSetting As CommandSetting = keySet.OneTouchSetting.CommandSettings(0)
        If cmdSetting.Enabled Then
            icon = AutoShortcutIcon.GetIconLocation(cmdSetting.Command.IconPackName(cmdSetting.Parameter), cmdSetting.Command.IconIndex(cmdSetting.Parameter))
        End If
        CreateShortcut(shortcutPath, keySet, showEdit, icon)
    End Sub
    Public Sub CreateShortcut(ByVal shortcutPath As String, ByVal keySet As KeySet, ByVal showEdit As Boolean, ByVal location As IconLocation)
        Using file As New ShortcutFile()
            Dim buf As New StringBuilder()
            For Each cmdSetting As CommandSetting In keySet.OneTouchSetting.CommandSettings
                buf.AppendLine(App.PluginManager.GetCommandText(cmdSetting, True))
            Next

            ' Each command text was added with a line break, and the breaks become ", " so the
            ' description is a single line.
            Dim description As String = String.Format("{0} キーのワンタッチキーを実行します。{1}", KeyHelper.GetKeyName(keySet.KeyItem, Me.KeyboardType), buf.ToString().Replace(vbCrLf, ", "))
            If description.Length > 250 Then
                ' 256を超えるとショートカットを作成できない
                description = description.Substring(0, 250)
            End If
            file.Description = description
            file.Arguments = CreateArguments(keySet, showEdit)
            file.TargetPath = Application.ExecutablePath
            file.ShowCommand = Ralletor.IO.SW.Show_Normal
            file.WorkingDirectory = Application.StartupPath
            file.IconLocation = location
            file.Save(shortcutPath)
        End Using
    End Sub

    Private Function CreateArguments(ByVal keySet As Ralletor.OneTouchKeyboard.KeySet, ByVal showEdit As Boolean) As String
        Dim argument As New StringBuilder()
        If showEdit Then
            argument.Append("edit")
        End If
        ' Spaces are removed so the key name is one argument. A key named Ctrl A yields "edit
        ' CtrlA", or "CtrlA" once Trim drops the leading space.
        argument.Append(" " & KeyHelper.GetKeyName(keySet.KeyItem, Me.KeyboardType).Replace(" ", ""))
        Return argument.ToString().Trim
    End Function

    Public Function ConvertInvalidToFileName(ByVal fileName As String) As String
        Dim buf As New StringBuilder()
        For Each c As Char In fileName
            Dim ch As Char = c
            Dim b As String = Nothing
            ' Invalid file name characters become their full-width forms under the Japanese locale
            ' 1041, so a:b becomes a：b. Any backslash that is still half-width afterwards becomes
            ' ￥.
            If Array.Exists(Path.GetInvalidFileNameChars(), Function(invalid) invalid = ch) Then
                b = StrConv(CStr(ch), VbStrConv.Wide, 1041)
                b = b.Replace("\", "￥")
            Else
                b = c.ToString()
            End If
            buf.Append(b)
        Next
        Return buf.ToString()
    End Function
End Class
