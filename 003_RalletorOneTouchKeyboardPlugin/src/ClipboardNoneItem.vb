''' <summary>
''' A placeholder item for an empty or failed clipboard read: it shows empty text, no tooltip and no
''' image, and reports NoneItemType. Value and OriginalValue are never assigned here, so both stay
''' Nothing.
''' </summary>
<Serializable()> _
Public Class ClipboardNoneItem
    Implements IClipboardItem

    Public Function CreateText() As String Implements IClipboardItem.CreateText
        Return String.Empty
    End Function

    ''' <summary>
    ''' Returns Nothing rather than an empty string, unlike CreateText.
    ''' </summary>
    Public Function CreateToolTipText() As String Implements IClipboardItem.CreateToolTipText
        Return Nothing
    End Function

    Public ReadOnly Property Value() As Object Implements IClipboardItem.Value
        Get
            Return _Value
        End Get
    End Property
    Private _Value As Object

    Public ReadOnly Property OriginalValue() As Object
        Get
            Return _OriginalValue
        End Get
    End Property
    Private _OriginalValue As Object

    Public ReadOnly Property ItemType() As Integer Implements IClipboardItem.ItemType
        Get
            Return ClipboardHelper.NoneItemType
        End Get
    End Property

    Public ReadOnly Property Image() As Image Implements IClipboardItem.Image
        Get
            Return Nothing
        End Get
    End Property
End Class
