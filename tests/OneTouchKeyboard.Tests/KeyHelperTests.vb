Imports Ralletor.OneTouchKeyboard

Public Class KeyHelperTests

    ''' <summary>
    ''' Looks up the key's item in KeyHelper.KeyAllItems and returns its rectangle; First throws if
    ''' no item has that key.
    ''' </summary>
    Private Shared Function KeyRectangle(ByVal key As Keys) As Rectangle
        Return KeyHelper.GetKeyRectangle(KeyHelper.KeyAllItems.First(Function(k) k.Key = key))
    End Function

    <Fact>
    Public Sub KeysAndButtonsFollowTheKeyboardSize()
        If App.Design Is Nothing Then App.Design = New OneTouchKeyboardDesign
        ' The created keyboard is disposed at once, yet the checks below still read the sizes from
        ' KeyHelper, so the layout set at this size must outlast the disposed object.
        KeyHelper.CreateKeyboardActive(New Rectangle(0, 0, 885, 340)).Dispose()
        Assert.Equal(New Rectangle(93, 202, 35, 35), KeyRectangle(Keys.A))
        Assert.Equal(New Rectangle(537, 165, 42, 72), KeyRectangle(Keys.Enter))
        Assert.True(KeyHelper.ContainsCloseButton(New Point(845, 25)))

        ' 100 px wider and taller: the growth is added to the 830 x 266 key area, whose corner (26, 45) stays.
        KeyHelper.CreateKeyboardActive(New Rectangle(0, 0, 985, 440)).Dispose()
        ' Traced: the key area grows to 930 x 366, so A's x offset 67 becomes 67 × 930/830 ≈ 75,
        ' giving 101; its y offset 157 becomes 157 × 366/266 ≈ 216, giving 261; its 35 x 35 size
        ' becomes 39 x 48.
        Assert.Equal(New Rectangle(101, 261, 39, 48), KeyRectangle(Keys.A))
        ' The close button follows the right edge, 100 px further, and the old point is no longer
        ' inside it.
        Assert.True(KeyHelper.ContainsCloseButton(New Point(945, 25)))
        Assert.False(KeyHelper.ContainsCloseButton(New Point(845, 25)))
    End Sub

End Class
