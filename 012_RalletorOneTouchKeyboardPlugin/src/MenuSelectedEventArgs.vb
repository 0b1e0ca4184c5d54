Imports System.Windows.Forms

''' <summary>
'''CommandBase.CreateMenu で作成したメニューの項目が選択されたときの情報
''' </summary>
Public Class MenuSelectedEventArgs
	Inherits EventArgs

	Public Sub New(ByVal item As ToolStripItem)
		MyBase.New()
		_MenuItem = item
	End Sub

	Private _MenuItem As ToolStripItem
	''' <summary>
	'''選択されたメニューの項目 （Tag に実行時の ParameterKeys.MenuTag の値を持つ）
	''' </summary>
	Public ReadOnly Property MenuItem() As ToolStripItem
		Get
			Return _MenuItem
		End Get
	End Property

End Class
