' Provides the shared machinery for the drop menus: a ContextMenuStrip that a subclass fills and
' then shows at Location relative to Owner. Clicking an item raises CommandSelected with the
' item's Tag string as Key, or with KeyCancel when the last item is clicked. Closing raises Closed
' and then disposes the strip, so each instance shows its menu once and the next drop needs a new
' selector.
#Region " CommandSelectedEventArgs "

Public Class CommandSelectedEventArgs
	Inherits EventArgs

	Private _Key As String

	Private _Command As Plugin.CommandBase

   ''' <summary>
   ''' A shared instance whose Key and Command are both Nothing.
   ''' </summary>
   Public Shared ReadOnly Empty As CommandSelectedEventArgs = New CommandSelectedEventArgs()


   Public Sub New()
     Me._Key = Nothing
     Me._Command = Nothing
   End Sub

   Public Sub New(ByVal key As String)
     Me._Key = key
     Me._Command = Nothing
   End Sub

   Public Sub New(ByVal key As String, ByVal command As Plugin.CommandBase)
		Me._Key = key
		Me._Command = command
	End Sub


	Public ReadOnly Property Key As String
		Get
			Return Me._Key
		End Get
	End Property

	Public ReadOnly Property Command As Plugin.CommandBase
		Get
			Return Me._Command
		End Get
	End Property

End Class

#End Region


#Region " DropMenuSelector (Base) "

Public MustInherit Class DropMenuSelector

	''' <summary>
	''' The key reported when the final (cancel) item is clicked.
	''' </summary>
	Public Shared ReadOnly KeyCancel As String = "KeyCancel"

	Private Sub New()
	End Sub

End Class

#End Region


#Region " DropMenuSelector "

Public Class DropMenuSelector(Of TDragData, TDropData)

	Public Event Closed As EventHandler

	Protected Sub OnClosed(ByVal e As EventArgs)
		RaiseEvent Closed(Me, e)
	End Sub

	Public Event CommandSelected As EventHandler(Of CommandSelectedEventArgs)

	Protected Sub OnCommandSelected(ByVal e As CommandSelectedEventArgs)
		RaiseEvent CommandSelected(Me, e)
	End Sub


	''' <summary>
	''' Created in the constructor and cleared in selectMenu_Closed, so Show, Visible and Close are
	''' meant to be used only before the menu has closed.
	''' </summary>
	Protected WithEvents selectMenu As ContextMenuStrip

	Private _Owner As Control

	Private _Location As Point


	Private _DragData As TDragData

	Private _DropData As TDropData


	Private Shared tempParam As New Dictionary(Of String, String)


   Public Sub New()
     MyBase.New()
     Me.selectMenu = New ContextMenuStrip()
   End Sub

   Public Sub New(ByVal dragData As TDragData, ByVal owner As Control, ByVal location As Point)
		Me.New()

		Me._DragData = dragData
		Me._Owner = owner
		Me._Location = location
	End Sub


	Public Property Owner As Control
		Get
			Return Me._Owner
		End Get
		Set(ByVal value As Control)
			Me._Owner = value
		End Set
	End Property

	Public Property Location As Point
		Get
			Return Me._Location
		End Get
		Set(ByVal value As Point)
			Me._Location = value
		End Set
	End Property


	Public Property DragData As TDragData
		Get
			Return Me._DragData
		End Get
		Set(ByVal value As TDragData)
			Me._DragData = value
		End Set
	End Property

	Public Property DropData As TDropData
		Get
			Return Me._DropData
		End Get
		Set(ByVal value As TDropData)
			Me._DropData = value
		End Set
	End Property

	Public ReadOnly Property Visible As Boolean
		Get
			Return Me.selectMenu.Visible
		End Get
	End Property

	Public Sub Close()
		Me.selectMenu.Close()
	End Sub

	Public Overridable Sub Show()
		'Note:現在表示している場所によってはコマンド選択メニューが表示できないので、メニューを表示できるウィンドウにする
		CType(Me.Owner.TopLevelControl, Form).Activate()

		Me.selectMenu.AllowScreenArea()

		'Note:メニュー0項目目を選択する指定をする
		Me.selectMenu.Show(Me.Owner, Me.Location.X, Me.Location.Y)
		' Items.Item(0) needs at least one item, so subclasses fill the menu before calling Show.
		Me.selectMenu.Items.Item(0).Select()
	End Sub


	Private Function CreateCommandMenu(ByVal c As Plugin.CommandBase) As ToolStripMenuItem
		Dim item As New ToolStripMenuItem(c.Name, c.Image(DropMenuSelector(Of TDragData, TDropData).tempParam))
		item.ToolTipText = c.Description
		item.Tag = c
		Return item
	End Function

	Protected Sub AddSeparatorWithCancelMenu()
		Me.selectMenu.Items.Add(New ToolStripSeparator() With {.Enabled = False})
		Me.selectMenu.Items.Add(New ToolStripMenuItem("キャンセル"))
	End Sub

	Private Sub selectMenu_Closed(ByVal sender As Object, ByVal e As ToolStripDropDownClosedEventArgs) Handles selectMenu.Closed
		' Listeners are notified first; the field is then cleared and Dispose is posted through
		' BeginInvoke, so the strip is not disposed while its own Closed event is still running.
		Me.OnClosed(EventArgs.Empty)
		Dim menu As ContextMenuStrip = Me.selectMenu
		Me.selectMenu = Nothing
		menu.BeginInvoke(New MethodInvoker(AddressOf menu.Dispose))
	End Sub

	Private Sub selectMenu_ItemClicked(ByVal sender As Object, ByVal e As ToolStripItemClickedEventArgs) Handles selectMenu.ItemClicked
		' The cancel item is found by position rather than Tag; it is last because every ShowOn*
		' method calls AddSeparatorWithCancelMenu after its other items.
		If e.ClickedItem Is Me.selectMenu.Items.Item(Me.selectMenu.Items.Count - 1) Then 'キャンセル
			Me.OnCommandSelected(New CommandSelectedEventArgs(DropMenuSelector.KeyCancel))
		Else
			' Other items are expected to carry a String key in Tag; an item with no Tag yields a
			' Nothing Key.
			Me.OnCommandSelected(New CommandSelectedEventArgs(DirectCast(e.ClickedItem.Tag, String)))
		End If
	End Sub

End Class

#End Region
