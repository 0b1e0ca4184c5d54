Imports Ralletor.Runtime.InteropServices

#Region " MenuSelectedEventArgs "

''' <summary>
''' Break is True when the menu closed without a choice; otherwise CommandSetting is the setting to run.
''' </summary>
Public Class MenuSelectedEventArgs
    Inherits EventArgs

    Public Sub New(ByVal break As Boolean)
        Me._Break = break
    End Sub

    Public Sub New(ByVal commandSetting As CommandSetting)
        Me._CommandSetting = commandSetting
    End Sub

    Private _Break As Boolean
    Public ReadOnly Property Break() As Boolean
        Get
            Return _Break
        End Get
    End Property

    Private _CommandSetting As CommandSetting
    Public ReadOnly Property CommandSetting() As CommandSetting
        Get
            Return _CommandSetting
        End Get
    End Property

End Class

#End Region

#Region " MenuCommandSelector "

''' <summary>
''' メニューを使うコマンドのメニューを表示し、選ばれた項目を実行するコマンド設定にします。
''' </summary>
Public Class MenuCommandSelector

    Public Event MenuSelected As EventHandler(Of MenuSelectedEventArgs)

    Private commandSetting As CommandSetting
    Private items As ToolStripItem()
    Private position As Point
    Private WithEvents selectMenu As ContextMenuStrip
    Private selectedSetting As CommandSetting
    Private finished As Boolean

    Public Sub New(ByVal cs As CommandSetting, ByVal items As ToolStripItem(), ByVal position As Point)
        Me.commandSetting = cs
        Me.items = items
        Me.position = position
    End Sub

    ''' <summary>
    ''' The command reports a choice through its MenuSelected event; a menu closed without one ends as Break.
    ''' </summary>
    Public Sub ShowMenu()
        Me.selectMenu = New ContextMenuStrip()
        ' Items a command built in a drop-down of its own are taken out of it first: under Mono they would keep the
        ' hidden drop-down as parent and not be drawn (on Windows AddRange moves them the same way).
        For Each item As ToolStripItem In Me.items
            If item.Owner IsNot Nothing Then item.Owner.Items.Remove(item)
        Next
        Me.selectMenu.Items.AddRange(Me.items)
        AddHandler Me.commandSetting.Command.MenuSelected, AddressOf Command_MenuSelected

        ' The menu needs a window of this program in the foreground to take the keys and to close on a click elsewhere.
        Dim bgForm As MainBackgroundForm = MainBackgroundForm.GetInstance()
        bgForm.Show()
        NativeMethodManaged.SetForegroundWindow(bgForm.Handle)

        Me.selectMenu.AllowScreenArea()
        Me.selectMenu.Show(Me.position)
        If Me.selectMenu.Items.Count > 0 Then Me.selectMenu.Items(0).Select()
    End Sub

    Private Sub Command_MenuSelected(ByVal sender As Object, ByVal e As Plugin.MenuSelectedEventArgs)
        Me.selectedSetting = CreateCommandSetting(e.MenuItem)
        Me.selectMenu.Close()
        Finish()
    End Sub

    ''' <summary>
    ''' The click of an item may come after Closed, so the end is decided once the pending messages ran.
    ''' </summary>
    Private Sub selectMenu_Closed(ByVal sender As Object, ByVal e As ToolStripDropDownClosedEventArgs) Handles selectMenu.Closed
        MainBackgroundForm.GetInstance().BeginInvoke(New MethodInvoker(AddressOf Finish))
    End Sub

    Private Sub Finish()
        If Me.finished Then Return
        Me.finished = True

        RemoveHandler Me.commandSetting.Command.MenuSelected, AddressOf Command_MenuSelected
        Me.commandSetting.Command.DeleteMenu(Me.commandSetting.Parameter)
        MainBackgroundForm.GetInstance().Hide()
        ' The menu and the items made for this showing go with it (their windows too), once its own events are done.
        MainBackgroundForm.GetInstance().BeginInvoke(New MethodInvoker(Sub() DisposeMenu(Me.selectMenu)))
        ' As in CommandExecuter.ExecuteCommand, the choice runs 135 ms after the form is hidden, when the window active
        ' before the menu is the foreground again; a timer, so that the hide reaches the screen meanwhile (Mono sends it
        ' from the message loop).
        Dim wait As New System.Windows.Forms.Timer With {.Interval = 135}
        AddHandler wait.Tick, Sub()
                                  wait.Dispose()
                                  If Me.selectedSetting Is Nothing Then
                                      RaiseEvent MenuSelected(Me, New MenuSelectedEventArgs(True))
                                  Else
                                      RaiseEvent MenuSelected(Me, New MenuSelectedEventArgs(Me.selectedSetting))
                                  End If
                              End Sub
        wait.Start()
    End Sub

    ' Disposes a menu with its items' drop-downs, as .NET's Dispose does (Mono's leaves the drop-downs and their windows).
    Private Shared Sub DisposeMenu(ByVal menu As ToolStrip)
        For Each item As ToolStripItem In menu.Items
            If TypeOf item Is ToolStripDropDownItem AndAlso DirectCast(item, ToolStripDropDownItem).HasDropDownItems Then
                DisposeMenu(DirectCast(item, ToolStripDropDownItem).DropDown)
            End If
        Next
        menu.Dispose()
    End Sub

    ''' <summary>
    ''' An item holds a command setting (bookmark menus) or a command (command menus) to run as it is.
    ''' Any other item belongs to the menu of the nearest command above it, which runs with the item's
    ''' Tag as ParameterKeys.MenuTag.
    ''' </summary>
    Private Function CreateCommandSetting(ByVal item As ToolStripItem) As CommandSetting
        If TypeOf item.Tag Is CommandSetting Then Return DirectCast(item.Tag, CommandSetting)
        If TypeOf item.Tag Is Plugin.CommandBase Then Return CreateCommandSetting(DirectCast(item.Tag, Plugin.CommandBase), New Dictionary(Of String, String))

        Dim owner As CommandSetting = Me.commandSetting
        Dim ownerItem As ToolStripItem = item.OwnerItem
        While ownerItem IsNot Nothing
            If TypeOf ownerItem.Tag Is CommandSetting Then
                owner = DirectCast(ownerItem.Tag, CommandSetting)
                Exit While
            ElseIf TypeOf ownerItem.Tag Is Plugin.CommandBase Then
                owner = CreateCommandSetting(DirectCast(ownerItem.Tag, Plugin.CommandBase), New Dictionary(Of String, String))
                Exit While
            End If
            ownerItem = ownerItem.OwnerItem
        End While

        Dim param As Dictionary(Of String, String) = owner.Parameter.Copy()
        If item.Tag IsNot Nothing Then param(Plugin.ParameterKeys.MenuTag) = item.Tag.ToString()
        Dim cs As CommandSetting = CreateCommandSetting(owner.Command, param)
        cs.ClassFullName = owner.ClassFullName
        cs.CommandName = owner.CommandName
        cs.BookmarkParameter = owner.BookmarkParameter
        Return cs
    End Function

    Private Function CreateCommandSetting(ByVal command As Plugin.CommandBase, ByVal param As Dictionary(Of String, String)) As CommandSetting
        Dim cs As New CommandSetting()
        cs.ClassFullName = command.GetType().FullName
        cs.CommandName = command.Name
        cs.Command = command
        cs.Enabled = True
        cs.Parameter = param
        Return cs
    End Function

End Class

#End Region
