''' <summary>Suspends a list control's drawing for a block: BeginUpdate on creation, EndUpdate on Dispose.</summary>
Public Class UpdateBlock
    Implements IDisposable

    Private ReadOnly _ListView As ListView
    ''' <summary>
    ''' Only the combo box and list box constructors set _ListControl, and only the list view
    ''' constructor sets _ListView, so exactly one field is filled.
    ''' </summary>
    Private ReadOnly _ListControl As ListControl

    Public Sub New(ByVal listView As ListView)
        _ListView = listView
        _ListView.BeginUpdate()
    End Sub

    Public Sub New(ByVal comboBox As ComboBox)
        _ListControl = comboBox
        comboBox.BeginUpdate()
    End Sub

    Public Sub New(ByVal listBox As ListBox)
        _ListControl = listBox
        listBox.BeginUpdate()
    End Sub

    ''' <summary>
    ''' Dispose checks _ListView first, then the type of _ListControl, to call the EndUpdate that
    ''' matches the BeginUpdate its constructor made.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If _ListView IsNot Nothing Then
            _ListView.EndUpdate()
        ElseIf TypeOf _ListControl Is ComboBox Then
            DirectCast(_ListControl, ComboBox).EndUpdate()
        ElseIf TypeOf _ListControl Is ListBox Then
            DirectCast(_ListControl, ListBox).EndUpdate()
        End If
    End Sub

End Class
