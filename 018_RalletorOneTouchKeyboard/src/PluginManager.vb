' Finds command types, which are nine built-in commands plus any CommandBase types PluginReader
' finds in the folder named by PluginSetting, and keeps one shared instance of each. PluginSetting
' must be assigned before LoadPlugins is called, and LoadPlugins must run before the settings
' methods. Until then the collections are empty and every command setting comes out disabled.
' SetToOneTouchSettings walks each one-touch setting's command list, links each enabled entry to
' the shared command and recurses into nested lists. GetCommandText turns a command setting into
' display text.
Imports System.Collections.ObjectModel
Imports Ralletor.OneTouchKeyboard.Plugin
Imports Ralletor.IO

Public Class PluginManager

    ''' <summary>
    ''' Starts empty so that Exists and GetPluginCommand find nothing, rather than failing, before
    ''' LoadPlugins runs.
    ''' </summary>
    Private _PluginTypes As New ReadOnlyCollection(Of Type)(New Type() {})
    Private _PluginCommands As New ReadOnlyCollection(Of CommandBase)(New CommandBase() {})
    ''' <summary>
    ''' LoadPlugins reads the plugin folder and output file name from here, and PluginGadgetManager
    ''' reads the same values through App.PluginManager.
    ''' </summary>
    Private _PluginSetting As PluginSetting
    Private _PluginInfos As List(Of PluginInfo)

    Public ReadOnly Property PluginTypes() As ReadOnlyCollection(Of Type)
        Get
            Return _PluginTypes
        End Get
    End Property

    Public ReadOnly Property PluginCommands() As ReadOnlyCollection(Of CommandBase)
        Get
            Return _PluginCommands
        End Get
    End Property

    Public Property PluginSetting() As PluginSetting
        Get
            Return _PluginSetting
        End Get
        Set(ByVal value As PluginSetting)
            _PluginSetting = value
        End Set
    End Property

    Public ReadOnly Property PluginInfos() As List(Of PluginInfo)
        Get
            Return _PluginInfos
        End Get
    End Property

    Public Function Exists(ByVal classFullName As String) As Boolean

        Dim t As Type = PluginTypes.FirstOrDefault(Function(t1) t1.FullName = classFullName)

        Return t IsNot Nothing
    End Function

    Public Function CreatePluginCommand(ByVal t As Type) As CommandBase
        Return CType(Activator.CreateInstance(t), CommandBase)
    End Function

    ''' <summary>
    ''' Returns the instance created during LoadPlugins. Every setting that names the same class
    ''' therefore points to one command object. The result is Nothing when the name is unknown.
    ''' </summary>
    Public Function GetPluginCommand(ByVal classFullName As String) As CommandBase
        Return PluginCommands.FirstOrDefault(Function(c) c.GetType().FullName = classFullName)
    End Function

    Public Sub LoadPlugins()
        Dim types As New List(Of Type)
        Dim commands As New List(Of CommandBase)

        ' Built-in commands are added before the external ones, so on a duplicate full name the
        ' built-in type is found first.
        LoadInPlugins(types, commands)

        _PluginInfos = PluginReader.GetPlugins(
            GetType(CommandBase),
            Me.PluginSetting.PluginFolder,
            Me.PluginSetting.OutPluginFileName
        )

        For Each pi As PluginInfo In _PluginInfos
            For Each t As Type In pi.Types
                types.Add(t)
                commands.Add(CreatePluginCommand(t))
            Next
        Next

        ' Types and commands are added in pairs, so the two collections stay index-aligned.
        _PluginTypes = New ReadOnlyCollection(Of Type)(types)
        _PluginCommands = New ReadOnlyCollection(Of CommandBase)(commands)
    End Sub

    Private Sub LoadInPlugins(ByVal types As List(Of Type), ByVal commands As List(Of CommandBase))
        types.Add(GetType(CloseCommand))
        commands.Add(CreatePluginCommand(GetType(CloseCommand)))

        types.Add(GetType(CommandMenuCommand))
        commands.Add(CreatePluginCommand(GetType(CommandMenuCommand)))

        types.Add(GetType(BookmarkMenuCommand))
        commands.Add(CreatePluginCommand(GetType(BookmarkMenuCommand)))

        types.Add(GetType(WaitCommand))
        commands.Add(CreatePluginCommand(GetType(WaitCommand)))

        types.Add(GetType(MultiCommand))
        commands.Add(CreatePluginCommand(GetType(MultiCommand)))

        types.Add(GetType(SeparatorCommand))
        commands.Add(CreatePluginCommand(GetType(SeparatorCommand)))

        types.Add(GetType(BringToFrontOneTouchBarCommand))
        commands.Add(CreatePluginCommand(GetType(BringToFrontOneTouchBarCommand)))

        types.Add(GetType(TaskIconMenuCommand))
        commands.Add(CreatePluginCommand(GetType(TaskIconMenuCommand)))

        types.Add(GetType(JoystickHotkeyCommand))
        commands.Add(CreatePluginCommand(GetType(JoystickHotkeyCommand)))
    End Sub

    Public Sub SetToOneTouchSettings(ByVal oneTouchSettings As List(Of OneTouchSetting))
        If oneTouchSettings Is Nothing Then Return

        For Each ots As OneTouchSetting In oneTouchSettings
            SetToCommandSettings(ots.CommandSettings)
        Next
    End Sub

    Public Sub SetToCommandSettings(ByVal commandSettings As List(Of CommandSetting))
        For Each cs As CommandSetting In commandSettings
            ' A name with no loaded type disables the entry and leaves its Command and CommandName
            ' unchanged.
            cs.Enabled = Exists(cs.ClassFullName)
            If cs.Enabled Then
                cs.Command = GetPluginCommand(cs.ClassFullName)
                cs.CommandName = cs.Command.Name

                ' Bookmark and multi commands keep nested CommandSetting lists in
                ' BookmarkParameter. Each list is resolved recursively through App.PluginManager,
                ' the application's instance, rather than through Me.
                If cs.Command.GetType() Is GetType(BookmarkMenuCommand) Then
                    For Each bm As KeyValuePair(Of String, List(Of CommandSetting)) In cs.BookmarkParameter
                        App.PluginManager.SetToCommandSettings(bm.Value)
                    Next
                End If

                If cs.Command.GetType() Is GetType(MultiCommand) Then
                    For Each bm As KeyValuePair(Of String, List(Of CommandSetting)) In cs.BookmarkParameter
                        App.PluginManager.SetToCommandSettings(bm.Value)
                    Next
                End If
            End If
        Next
    End Sub

    Public Function GetCommandText(ByVal cs As CommandSetting) As String
        Return GetCommandText(cs, False)
    End Function

    Public Function GetCommandText(ByVal cs As CommandSetting, ByVal multiline As Boolean) As String
        Return GetCommandText(cs, multiline, False)
    End Function

    ''' <summary>
    ''' There are three outcomes. A disabled setting shows its saved name with a fixed note. A
    ''' non-empty parameter is shown alone or after the command name. Otherwise the command name is
    ''' used, or, in parameter-only mode, the text inside its brackets.
    ''' </summary>
    Public Function GetCommandText(ByVal cs As CommandSetting, ByVal multiline As Boolean, ByVal showParameterOnly As Boolean) As String
        ' This uses the saved CommandName because Command may never have been assigned for a
        ' disabled entry.
        If Not cs.Enabled Then Return cs.CommandName & " (プラグインが読み込まれていません)"

        ' The no-argument ToText only checks whether there is any parameter. The text actually
        ' shown comes from ToText(multiline).
        Dim parameterText As String = cs.Parameter.ToText
        If parameterText <> String.Empty Then
            If showParameterOnly Then
                Return cs.Parameter.ToText(multiline)
            Else
                Return String.Format("{0} ({1})", cs.Command.Name, cs.Parameter.ToText(multiline))
            End If
        Else
            If showParameterOnly Then
                ' Example: for the name "Abc (xyz)", start is 4 and last is 8, so Substring(5, 3)
                ' returns "xyz". The outermost bracket pair is used.
                Dim start As Integer = cs.Command.Name.IndexOf("(")
                Dim last As Integer = cs.Command.Name.LastIndexOf(")")
                ' If either bracket is missing, the full command name below is returned instead.
                If start >= 0 AndAlso last >= 1 Then
                    Return cs.Command.Name.Substring(start + 1, last - start - 1)
                End If
            End If
            Return cs.Command.Name
        End If
    End Function

End Class
