' Supplies the menu offered when text, carried as a String array, is dropped, plus the shared
' logic that turns the chosen item into a command setting. The non-generic TextDropSelector caches
' which clipboard plugins are registered and maps a chosen Tag to a CommandSetting through
' CommandSettingFactory. The generic class builds menu items whose Tags are those same keys. Each
' Show method appends its items, adds the separator and cancel entry, then opens the menu through
' the base class.
Imports System.Windows.Forms
Imports Ralletor.OneTouchKeyboard.Plugin

''' <summary>
''' MustInherit together with a private constructor means no instance is ever created, so the class
''' only holds shared members.
''' </summary>
Public MustInherit Class TextDropSelector
	''' <summary>
	''' Filled by the first call to IsTextDrop or GetTextDropCommands and reused afterwards. An
	''' empty list also counts as cached, so plugins registered later are not picked up.
	''' </summary>
	Private Shared textDropCommands As List(Of CommandBase)
	Public Shared ReadOnly KeyClipboardSetText As String = "KeyClipboardSetText"
	Public Shared ReadOnly KeyClipboardPaste As String = "KeyClipboardPaste"
	Public Shared ReadOnly KeyParameterExecute As String = "KeyParameterExecute"
	Public Shared ReadOnly KeyShowEdit As String = "KeyShowEdit"
	Public Shared ReadOnly KeyAddButtonClipboardSetTextMenu As String = "KeyAddButtonClipboardSetTextMenu"
	Public Shared ReadOnly KeyAddButtonClipboardPasteMenu As String = "KeyAddButtonClipboardPasteMenu"
	Private Sub New()
	End Sub

	''' <summary>
	''' True when at least one clipboard plugin was found; the cache is built on first use.
	''' </summary>
	Public Shared Function IsTextDrop() As Boolean
		If textDropCommands IsNot Nothing Then
			Return textDropCommands.Count > 0
		End If

		textDropCommands = GetTextDropCommandsCore()
		Return textDropCommands.Count > 0
	End Function

	''' <summary>
	''' Returns the cached list itself, so any change a caller makes shows up in later calls.
	''' </summary>
	Public Shared Function GetTextDropCommands() As List(Of CommandBase)
		If textDropCommands IsNot Nothing Then
			Return textDropCommands
		End If

		textDropCommands = GetTextDropCommandsCore()
		Return textDropCommands
	End Function

	''' <summary>
	''' Looks up the set-text plugin and then the paste plugin, skipping any that is not registered,
	''' so the list holds zero, one or two commands in that order.
	''' </summary>
	Private Shared Function GetTextDropCommandsCore() As List(Of CommandBase)
		Dim resources As New List(Of CommandBase)

		Dim command As CommandBase = Nothing
		command = App.PluginManager.GetPluginCommand("Ralletor.OneTouchKeyboard.Plugin.ClipboardSetText")
		If command IsNot Nothing Then	resources.Add(command)
		command = Nothing

		Dim pasteCommand As CommandBase = Nothing
		pasteCommand = App.PluginManager.GetPluginCommand("Ralletor.OneTouchKeyboard.Plugin.ClipboardPaste")
		If pasteCommand IsNot Nothing Then	resources.Add(pasteCommand)
		pasteCommand = Nothing

		Return resources
	End Function

	Public Shared Function CreateTextDropCommandSetting(key As String, param As String) As CommandSetting
		' The plain key and the insert-button key build the same setting. KeyParameterExecute,
		' KeyShowEdit and any other key return Nothing, which callers must handle.
		Select Case key
			Case KeyClipboardSetText, KeyAddButtonClipboardSetTextMenu
				Return CommandSettingFactory.CreateClipboardSetTextCommand(param)
			Case KeyClipboardPaste, KeyAddButtonClipboardPasteMenu 
				Return CommandSettingFactory.CreateClipboardPasteCommand(param)
		End Select

		Return Nothing
	End Function
End Class

Public Class TextDropSelector(Of TDropData)
	Inherits DropMenuSelector(Of String(), TDropData)
	Public Sub New()
		MyBase.New()
	End Sub
	Public Sub New(ByVal dragData() As String, ByVal owner As Control, ByVal location As Point)
		MyBase.New(dragData, owner, location)
	End Sub

#Region " メニューの作成 "
	Public Overrides Sub Show()
		Me.selectMenu.Items.Add(Me.CreateClipboardSetText())
		Me.selectMenu.Items.Add(Me.CreateClipboardPaste())

		Me.AddSeparatorWithCancelMenu()
		MyBase.Show()
	End Sub

	''' <summary>
	''' Empty parameter set for the plugin Image calls; one instance exists per constructed
	''' TDropData type.
	''' </summary>
	Private Shared tempParam As System.Collections.Generic.Dictionary(Of String, String) = New System.Collections.Generic.Dictionary(Of String, String)()

	''' <summary>
	''' Shows the same two items as Show.
	''' </summary>
	Public Sub ShowOnUnsetting()
		Me.selectMenu.Items.Add(Me.CreateClipboardSetText())
		Me.selectMenu.Items.Add(Me.CreateClipboardPaste())

		Me.AddSeparatorWithCancelMenu()
		MyBase.Show()
	End Sub

	Public Sub ShowOnOtherCommand()
		Me.selectMenu.Items.Add(Me.CreateOverrideClipboardSetText())
		Me.selectMenu.Items.Add(Me.CreateOverrideClipboardPaste())
		Me.selectMenu.Items.Add(Me.CreateShowEditMenu())
		Me.selectMenu.Items.Add(Me.CreateParameterExecuteMenu())

		Me.AddSeparatorWithCancelMenu()
		MyBase.Show()
	End Sub

	''' <summary>
	''' Each insert item sits just before the override item for the same plugin.
	''' </summary>
	Public Sub ShowOnOtherCommandForGadget()
		Me.selectMenu.Items.Add(Me.CreateAddButtonClipboardSetTextMenu())
		Me.selectMenu.Items.Add(Me.CreateOverrideClipboardSetText())
		Me.selectMenu.Items.Add(Me.CreateAddButtonClipboardPasteMenu())
		Me.selectMenu.Items.Add(Me.CreateOverrideClipboardPaste())
		Me.selectMenu.Items.Add(Me.CreateShowEditMenu())
		Me.selectMenu.Items.Add(Me.CreateParameterExecuteMenu())

		Me.AddSeparatorWithCancelMenu()
		MyBase.Show()
	End Sub

	Private Function CreateClipboardSetText() As ToolStripMenuItem
		' The name, icon and tooltip come from the plugin, which must be registered because its
		' members are read without a check.
		Dim plugin As CommandBase = App.PluginManager.GetPluginCommand("Ralletor.OneTouchKeyboard.Plugin.ClipboardSetText")
		Dim menu As New ToolStripMenuItem(plugin.Name, plugin.Image(TextDropSelector(Of TDropData).tempParam))
		menu.ToolTipText = plugin.Description
		menu.Tag = TextDropSelector.KeyClipboardSetText
		Return menu
	End Function

	Private Function CreateClipboardPaste() As ToolStripMenuItem
		Dim plugin As CommandBase = App.PluginManager.GetPluginCommand("Ralletor.OneTouchKeyboard.Plugin.ClipboardPaste")
		Dim menu As New ToolStripMenuItem(plugin.Name, plugin.Image(TextDropSelector(Of TDropData).tempParam))
		menu.ToolTipText = plugin.Description
		menu.Tag = TextDropSelector.KeyClipboardPaste
		Return menu
	End Function

	Private Function CreateOverrideClipboardSetText() As ToolStripMenuItem
		Dim plugin As CommandBase = App.PluginManager.GetPluginCommand("Ralletor.OneTouchKeyboard.Plugin.ClipboardSetText")
		Dim menu As New ToolStripMenuItem(plugin.Name & " コマンドで上書き", plugin.Image(TextDropSelector(Of TDropData).tempParam))
		menu.ToolTipText = "既存のコマンドを上書きします。"
		' Uses the same Tag as the item from CreateClipboardSetText, so choosing either override
		' or add gives the same command setting.
		menu.Tag = TextDropSelector.KeyClipboardSetText
		Return menu
	End Function

	Private Function CreateOverrideClipboardPaste() As ToolStripMenuItem
		Dim plugin As CommandBase = App.PluginManager.GetPluginCommand("Ralletor.OneTouchKeyboard.Plugin.ClipboardPaste")
		Dim menu As New ToolStripMenuItem(plugin.Name & " コマンドで上書き", plugin.Image(TextDropSelector(Of TDropData).tempParam))
		menu.ToolTipText = "既存のコマンドを上書きします。"
		menu.Tag = TextDropSelector.KeyClipboardPaste
		Return menu
	End Function

	Private Function CreateShowEditMenu() As ToolStripMenuItem
		Dim menu As New ToolStripMenuItem("編集画面を表示", My.Resources.Edit)
		menu.ToolTipText = "ドラッグしたファイルのパスを維持したまま編集画面を表示します。" & Environment.NewLine & _
							"編集画面の実行ボタンはファイル パスを引数にしてコマンドを実行します。"
		menu.Tag = TextDropSelector.KeyShowEdit
		Return menu
	End Function

	Private Function CreateParameterExecuteMenu() As ToolStripMenuItem
		Dim menu As New ToolStripMenuItem("文字列を引数にしてコマンドを実行", Nothing)
		menu.ToolTipText = "ドラッグした文字列を引数にして、コマンドを実行します。"
		menu.Tag = TextDropSelector.KeyParameterExecute
		Return menu
	End Function

	Private Function CreateAddButtonClipboardSetTextMenu() As ToolStripMenuItem
		Dim plugin As CommandBase = App.PluginManager.GetPluginCommand("Ralletor.OneTouchKeyboard.Plugin.ClipboardSetText")
		Dim menu As New ToolStripMenuItem("この位置に " & plugin.Name & " コマンドを挿入", plugin.Image(TextDropSelector(Of TDropData).tempParam))
		menu.ToolTipText = "新しいワンタッチ ボタンを追加します。"
		' Because this key is separate from KeyClipboardSetText, the caller can tell an insertion
		' apart, while CreateTextDropCommandSetting still maps both keys to the same setting.
		menu.Tag = TextDropSelector.KeyAddButtonClipboardSetTextMenu
		Return menu
	End Function

	Private Function CreateAddButtonClipboardPasteMenu() As ToolStripMenuItem
		Dim plugin As CommandBase = App.PluginManager.GetPluginCommand("Ralletor.OneTouchKeyboard.Plugin.ClipboardPaste")
		Dim menu As New ToolStripMenuItem("この位置に " & plugin.Name & " コマンドを挿入", plugin.Image(TextDropSelector(Of TDropData).tempParam))
		menu.ToolTipText = "新しいワンタッチ ボタンを追加します。"
		menu.Tag = TextDropSelector.KeyAddButtonClipboardPasteMenu
		Return menu
	End Function
#End Region
End Class
