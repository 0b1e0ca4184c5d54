' Plugin command whose own Execute does nothing; its work is a menu of the other plugin commands
' that can run without parameters. CreateMenu clears the bookkeeping lists and calls
' CreateCommandMenu, which groups items under category parents in a scratch ToolStripMenuItem,
' sorts them, assigns mnemonics and hands back the top-level items. Commands that have menus of
' their own get a placeholder child and build their submenu lazily on first DropDownOpening. Their
' MenuSelected events, and clicks on plain items, are forwarded as this command's MenuSelected.
' DeleteMenu must follow each CreateMenu so that every handler registered in the lists is
' detached.
Imports System.Drawing
Imports System.Windows.Forms

Namespace Plugin
Public Class CommandMenuCommand : Inherits CommandBase
    ''' <summary>
    ''' Last array returned by CreateMenu; replaced on each rebuild.
    ''' </summary>
    Private allMenuItems As ToolStripItem()
    ''' <summary>
    ''' Items for commands without submenus whose Click is hooked; kept so DeleteMenu can unhook
    ''' them.
    ''' </summary>
    Private privateMenuItems As New List(Of ToolStripItem)
    ''' <summary>
    ''' Submenu items that also fire on double-click; tracked for unhooking.
    ''' </summary>
    Private ReadOnly doubleClickMenuItems As New List(Of ToolStripItem)
    ''' <summary>
    ''' Fresh command instances whose submenus were actually built and whose MenuSelected is hooked.
    ''' </summary>
    Private ReadOnly createCommands As New List(Of CommandBase)
    ''' <summary>
    ''' Submenu items that had the DropDownOpening handler attached.
    ''' </summary>
    Private ReadOnly dropDownMenuItems As New List(Of ToolStripMenuItem)()
    ''' <summary>
    ''' Scratch parent under which the category menus are built, sorted and given mnemonics before
    ''' their top-level items are detached and returned.
    ''' </summary>
    Private ReadOnly tempToolStrip As New ToolStripMenuItem()
    Private Shared ReadOnly commandImage As Bitmap = My.Resources.CommandMenu

#Region "Command"
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "コマンド メニュー"
        End Get
    End Property

    Public Overrides ReadOnly Property Description() As String
        Get
            Return "コマンドをメニューから選択して実行します。"
        End Get
    End Property

    Public Overrides ReadOnly Property Category() As String
        Get
            Return "ワンタッチ キーボード"
        End Get
    End Property

    Public Overrides ReadOnly Property Image(ByVal param As System.Collections.Generic.Dictionary(Of System.String, System.String)) As System.Drawing.Image
        Get
            Return commandImage
        End Get
    End Property

    Public Overrides ReadOnly Property IconPackName(ByVal param As Collections.Generic.Dictionary(Of String, String)) As String
        Get
            Return "OneTouchKeyboardIconPack.dll"
        End Get
    End Property

    Public Overrides ReadOnly Property IconIndex(ByVal param As Collections.Generic.Dictionary(Of String, String)) As Integer
        Get
            Return 0
        End Get
    End Property

    ''' <summary>
    ''' Running the command directly only reports completion; selection happens through the menu.
    ''' </summary>
    Public Overrides Sub Execute(ByVal param As System.Collections.Generic.Dictionary(Of System.String, System.String))
        Me.OnExecuted(ExecutedEventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Marks this command as one that offers a menu through CreateMenu, the same flag
    ''' CreateCommandMenu checks on the other commands.
    ''' </summary>
    Public Overrides ReadOnly Property UseMenu(ByVal param As Collections.Generic.Dictionary(Of String, String)) As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Each call rebuilds the menu. privateMenuItems, createCommands, doubleClickMenuItems and
    ''' dropDownMenuItems are cleared first.
    ''' </summary>
    Public Overrides Function CreateMenu(ByVal param As Collections.Generic.Dictionary(Of String, String)) As System.Windows.Forms.ToolStripItem()
        privateMenuItems.Clear()
        createCommands.Clear()
        doubleClickMenuItems.Clear()
        dropDownMenuItems.Clear()
        allMenuItems = CreateCommandMenu()

        Return allMenuItems
    End Function

    Private Function CreateCommandMenu() As ToolStripItem()
        tempToolStrip.DropDownItems.Clear()

        ' Only commands runnable without parameters are listed, ordered by Category, then
        ' SortIndex, then Name, which is the order items are added in before the final sort.
        For Each command As CommandBase In From t As CommandBase In App.PluginManager.PluginCommands
                                           Where t.CanWithoutParameterExecute = True
                                           Select t
                                           Order By t.Category, t.SortIndex, t.Name
            ' An exception from one command skips just that command, so the rest of the menu is
            ' still built.
            Try
                ' Skips this command's own type so the menu does not contain itself.
                If command.GetType() Is GetType(CommandMenuCommand) Then Continue For
                Dim parentItem As ToolStripMenuItem = PluginHelper.GetParentMenu(tempToolStrip, command.Category)
                Dim menuItem As New ToolStripMenuItem(command.Name, command.Image(App.TempParam))
                menuItem.Name = command.Name
                ' Tag carries the command to whoever handles MenuSelected for this item; for
                ' submenu items it is replaced below by a new instance.
                menuItem.Tag = command
                menuItem.ToolTipText = command.Description
                If command.UseMenu(App.TempParam) Then
                    ' A new instance of the command's type owns the submenu, so its menu state and
                    ' MenuSelected subscription are separate from the instance held in
                    ' PluginCommands. This needs a public parameterless constructor, and without
                    ' one the Try skips the command.
                    Dim createCommand As CommandBase = CType(Activator.CreateInstance(command.GetType()), CommandBase)
                    menuItem.Tag = createCommand
                    If command.CanDoubleClickExecute(App.TempParam) = True Then
                        menuItem.DoubleClickEnabled = True
                        doubleClickMenuItems.Add(menuItem)
                        AddHandler menuItem.DoubleClick, AddressOf MenuItem_DoubleClick
                    Else
                        ' Without double-click execution the item serves only as a submenu parent,
                        ' so its image and tooltip are dropped.
                        menuItem.Image = Nothing
                        menuItem.ToolTipText = String.Empty
                    End If
                    ' The ':' placeholder child makes the item show a drop-down and raise
                    ' DropDownOpening; it is cleared away when the real submenu is built.
                    menuItem.DropDownItems.Add(":")
                    dropDownMenuItems.Add(menuItem)
                    AddHandler menuItem.DropDownOpening, AddressOf MenuItem_DropDownOpening
                Else
                    privateMenuItems.Add(menuItem)
                    AddHandler menuItem.Click, AddressOf MenuItem_Click
                End If
                parentItem.DropDownItems.Add(menuItem)
            Catch ex As Exception
                'Do Nothing
            End Try
        Next

        PluginHelper.SortToolStripMenuItem(tempToolStrip)
        PluginHelper.SetMnemonicMenu(tempToolStrip)

        Dim newItems As New List(Of ToolStripMenuItem)()
        ' The items are copied out first so that the collection can be cleared, after which the
        ' returned items no longer belong to tempToolStrip.
        For Each item As ToolStripMenuItem In tempToolStrip.DropDownItems
            newItems.Add(item)
        Next
        tempToolStrip.DropDownItems.Clear()

        Return newItems.ToArray()
    End Function

    Private Sub MenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.OnMenuSelected(New MenuSelectedEventArgs(CType(sender, ToolStripMenuItem)))
    End Sub

    Private Sub Command_MenuSelected(ByVal sender As Object, ByVal e As MenuSelectedEventArgs)
        Me.OnMenuSelected(e)
    End Sub

    Private Sub MenuItem_DoubleClick(ByVal sender As Object, ByVal e As EventArgs)
        Me.OnMenuSelected(New MenuSelectedEventArgs(CType(sender, ToolStripMenuItem)))
    End Sub

    ''' <summary>
    ''' Builds a submenu on its first opening only: the handler removes itself, replaces the ':'
    ''' placeholder with the tagged instance's CreateMenu result and, if that result has any items,
    ''' records the instance and forwards its MenuSelected. With null or no items, the submenu stays
    ''' empty and the instance is not recorded.
    ''' </summary>
    Private Sub MenuItem_DropDownOpening(ByVal sender As Object, ByVal e As EventArgs)
        Dim dropDownMenu As ToolStripMenuItem = CType(sender, ToolStripMenuItem)
        RemoveHandler dropDownMenu.DropDownOpening, AddressOf MenuItem_DropDownOpening

        dropDownMenu.DropDownItems.Clear()
        Dim command As CommandBase = CType(dropDownMenu.Tag, CommandBase)
        Dim createMenus As ToolStripItem() = command.CreateMenu(App.TempParam)

        If createMenus IsNot Nothing AndAlso createMenus.Length > 0 Then
            For Each item As ToolStripItem In createMenus
                dropDownMenu.DropDownItems.Add(item)
            Next
            createCommands.Add(command)
            AddHandler command.MenuSelected, AddressOf Command_MenuSelected
        End If
    End Sub

    ''' <summary>
    ''' Reverses CreateMenu by unhooking every handler added there, and lets each nested command
    ''' that built a submenu release it through its own DeleteMenu.
    ''' </summary>
    Public Overrides Sub DeleteMenu(ByVal param As Collections.Generic.Dictionary(Of String, String))
        For Each item As ToolStripItem In privateMenuItems
            RemoveHandler item.Click, AddressOf MenuItem_Click
        Next

        For Each command As CommandBase In createCommands
            RemoveHandler command.MenuSelected, AddressOf Command_MenuSelected
            command.DeleteMenu(App.TempParam)
        Next

        For Each item As ToolStripItem In doubleClickMenuItems
            RemoveHandler item.DoubleClick, AddressOf MenuItem_DoubleClick
        Next

        ' Items whose handler already removed itself on opening are included here, and removing an
        ' absent handler has no effect.
        For Each menu As ToolStripMenuItem In dropDownMenuItems
            RemoveHandler menu.DropDownOpening, AddressOf MenuItem_DropDownOpening
        Next
        ' Mono gives the sorting parent's drop-down a window of its own at once; it goes with the menu.
        tempToolStrip.DropDown.Dispose()
    End Sub
#End Region
End Class
End Namespace
