' Shape of one clipboard entry: its kind, raw value, image and display texts.
Imports System.Drawing

Public Interface IClipboardItem
    Function CreateText() As String
    Function CreateToolTipText() As String
    ReadOnly Property Image() As Image
    ReadOnly Property ItemType() As Integer
    ReadOnly Property Value() As Object
End Interface
