''' <summary>
''' Pairs a KeyItem with its OneTouchSetting; the two-argument constructor fills both auto-property
''' backing fields directly.
''' </summary>
Public Class KeySet
    Public Property KeyItem() As KeyItem
    Public Property OneTouchSetting() As OneTouchSetting

    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal key As KeyItem, ByVal oneTouch As OneTouchSetting)
        Me.New()
        _KeyItem = key
        _OneTouchSetting = oneTouch
    End Sub

End Class
