''' <summary>
''' The keyboard's fixed layout: images, key sizes, fonts and the rectangles that follow the keyboard size.
''' </summary>
Partial Public NotInheritable Class KeyHelper

    ''' <summary>
    ''' Keys sit on a 37-pixel grid: a normal key is 35 x 35, and the wide and tall keys fill their
    ''' neighbours' places (Enter and the numeric-pad Plus and Enter span two rows). The key area of the
    ''' default 885 x 340 keyboard runs from Esc at (26, 45) to the numeric pad's right edge and the last row.
    ''' </summary>
    Shared Sub New()
        ShadowTopLeftActive = My.Resources.ShadowTopLeftActive
        ShadowTopRightActive = My.Resources.ShadowTopRightActive
        ShadowBottomLeftActive = My.Resources.ShadowBottomLeftActive
        ShadowBottomRightActive = My.Resources.ShadowBottomRightActive
        ShadowTopLeftDeactive = My.Resources.ShadowTopLeftDeactive
        ShadowTopRightDeactive = My.Resources.ShadowTopRightDeactive
        ShadowBottomLeftDeactive = My.Resources.ShadowBottomLeftDeactive
        ShadowBottomRightDeactive = My.Resources.ShadowBottomRightDeactive
        ShadowActiveSize = ShadowTopLeftActive.Size
        ShadowDeactiveSize = ShadowTopLeftDeactive.Size

        CloseButtonImage = My.Resources.CloseButtonNomal
        CloseButtonHoverImage = My.Resources.CloseButtonHover
        CloseButtonDeactiveImage = My.Resources.CloseButtonDeactive
        NomalSizeButtonImage = My.Resources.NomalSizeButtonNomal
        NomalSizeButtonHoverImage = My.Resources.NomalSizeButtonHover
        NomalSizeButtonDeactiveImage = My.Resources.NomalSizeButtonDeactive
        PinNoButtonImage = My.Resources.PinNoNomal
        PinNoButtonHoverImage = My.Resources.PinNoHover
        PinPushButtonImage = My.Resources.PinPushNomal
        PinPushButtonHoverImage = My.Resources.PinPushHover
        PinPushButtonDeactiveImage = My.Resources.PinPushDeactive

        NomalKeyRectangle = New Rectangle(0, 0, 35, 35)
        ControlKeyRectangle = New Rectangle(0, 0, 62, 35)
        LeftShiftKeyRectangle = New Rectangle(0, 0, 82, 35)
        RightShiftKeyRectangle = New Rectangle(0, 0, 62, 35)
        SpaceKeyRectangle = New Rectangle(0, 0, 190, 35)
        EnterKeyRectangle = New Rectangle(0, 0, 42, 72)
        NumPlusKeyRectangle = New Rectangle(0, 0, 35, 72)
        NumZeroKeyRectangle = New Rectangle(0, 0, 72, 35)

        KeyboardDefaultRectangle = New Rectangle(0, 0, 885, 340)
        KeyboardDefaultClientRectangle = ClientRectangleOf(KeyboardDefaultRectangle)
        ButtonDefaultRectangle = New Rectangle(26, 45, 830, 266)

        TextNomalFont = New Font("MS UI Gothic", 9.0F, FontStyle.Regular, GraphicsUnit.Point, 128)
        TextSmallFont = New Font("MS UI Gothic", 7.5F, FontStyle.Regular, GraphicsUnit.Point, 128)
        TextCurrentFont = TextNomalFont
        isSizeNomal = True

        SetKeyboardRectangle(KeyboardDefaultRectangle)
    End Sub

    ''' <summary>
    ''' The body inside the shadow: 15 pixels in from the left and top, 19 from the right and bottom.
    ''' </summary>
    Private Shared Function ClientRectangleOf(ByVal r As Rectangle) As Rectangle
        Return New Rectangle(r.X + 15, r.Y + 15, r.Width - 34, r.Height - 34)
    End Function

    ''' <summary>
    ''' Sets the keyboard rectangle that key scaling follows, and places the close, normal-size and pin
    ''' buttons from right to left in the title strip above the keys.
    ''' </summary>
    Private Shared Sub SetKeyboardRectangle(ByVal r As Rectangle)
        KeyboardRectangle = r
        KeyboardClientRectangle = ClientRectangleOf(r)

        Dim buttonSize As Size = CloseButtonImage.Size
        Dim top As Integer = KeyboardClientRectangle.Top + 6
        Dim right As Integer = KeyboardClientRectangle.Right - 8

        CloseButtonDrawRectangle = New Rectangle(right - buttonSize.Width, top, buttonSize.Width, buttonSize.Height)
        CloseButtonRectangle = CloseButtonDrawRectangle
        NomalSizeButtonDrawRectangle = New Rectangle(CloseButtonDrawRectangle.X - buttonSize.Width - 2, top, buttonSize.Width, buttonSize.Height)
        NomalSizeButtonRectangle = NomalSizeButtonDrawRectangle
        PinButtonDrawRectangle = New Rectangle(NomalSizeButtonDrawRectangle.X - buttonSize.Width - 2, top, buttonSize.Width, buttonSize.Height)
        PinButtonRectangle = PinButtonDrawRectangle
    End Sub

End Class
