' Builds and caches the keyboard window's bitmaps, hit-tests and lays out its keys and title
' buttons, and paints each key in its set, unset, hover and drag looks. KeyAllItems holds every
' key with a position in an unscaled layout. GetKeyRectangle and GetKeyDrawRectangle take a
' template size from the key's KeySizeType, and RatioKeyRectangle stretches it by how far
' KeyboardRectangle has grown past KeyboardDefaultRectangle. CreateKeyboardActive and
' CreateKeyboardDeactive paint the body, shadows, background image and buttons, then keep a
' private copy of the result. The per-key drawers paint that copy back under a single key before
' redrawing it. UpdateFormSize must run before any label is drawn, because it picks
' TextCurrentFont and the icon offset; all state is Shared, so the last form size and the last
' built bitmaps apply to every caller.
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D

Partial Public NotInheritable Class KeyHelper
#Region "メンバー変数"
#Region "キーボードイメージ"
    ''' <summary>
    ''' Corner shadow images. CreateKeyboardActiveCore draws the Active set and
    ''' CreateKeyboardDeactiveCore the Deactive set, one image at each corner of r. Each field must
    ''' hold an image before those methods run, as Graphics.DrawImage does not accept Nothing.
    ''' </summary>
    Private Shared ShadowBottomLeftActive As Image
    Private Shared ShadowBottomLeftDeactive As Image
    Private Shared ShadowBottomRightActive As Image
    Private Shared ShadowBottomRightDeactive As Image
    Private Shared ShadowTopLeftActive As Image
    Private Shared ShadowTopLeftDeactive As Image
    Private Shared ShadowTopRightActive As Image
    Private Shared ShadowTopRightDeactive As Image
    ''' <summary>
    ''' Every active corner image is stretched to ShadowActiveSize and every inactive one to
    ''' ShadowDeactiveSize, whatever the image's own size is.
    ''' </summary>
    Private Shared ShadowActiveSize As Size
    Private Shared ShadowDeactiveSize As Size
    ''' <summary>
    ''' Private copies of the last active and inactive keyboard bitmaps, owned by this class and
    ''' disposed when replaced. The key drawers paint them back through a clip to restore the
    ''' background under one key.
    ''' </summary>
    Private Shared KeyboardLastActiveImage As Bitmap
    Private Shared KeyboardLastDeactiveImage As Bitmap

    ''' <summary>
    ''' Current and default sizes of the whole keyboard and of its client area. RatioKeyRectangle
    ''' scales keys by the difference between KeyboardRectangle and KeyboardDefaultRectangle.
    ''' DrawBackImage sizes the background image by the difference between the two client
    ''' rectangles, so equal pairs leave keys and image at their default size.
    ''' </summary>
    Private Shared KeyboardRectangle, KeyboardDefaultRectangle As Rectangle
    Private Shared KeyboardClientRectangle, KeyboardDefaultClientRectangle As Rectangle
    ''' <summary>
    ''' Size templates, one per KeySizeType. GetKeyRectangle and GetKeyDrawRectangle keep only their
    ''' Width and Height and replace X and Y with the key's own Left and Top.
    ''' </summary>
    Private Shared NomalKeyRectangle As Rectangle
    Private Shared ControlKeyRectangle As Rectangle
    Private Shared LeftShiftKeyRectangle As Rectangle
    Private Shared RightShiftKeyRectangle As Rectangle
    Private Shared SpaceKeyRectangle As Rectangle
    Private Shared EnterKeyRectangle As Rectangle
    Private Shared NumPlusKeyRectangle As Rectangle
    Private Shared NumZeroKeyRectangle As Rectangle

    ''' <summary>
    ''' CloseButtonRectangle is the hit-test area read by ContainsCloseButton, while
    ''' CloseButtonDrawRectangle is where the images are painted, so the clickable area and the
    ''' painted area are kept apart and can differ.
    ''' </summary>
    Private Shared CloseButtonImage As Image
    Private Shared CloseButtonHoverImage As Image
    Private Shared CloseButtonDeactiveImage As Image
    Private Shared CloseButtonRectangle As Rectangle
    Private Shared CloseButtonDrawRectangle As Rectangle

    ''' <summary>
    ''' Normal, hover and inactive images for the size button. They are painted into
    ''' NomalSizeButtonDrawRectangle, while ContainsNomalSizeButton tests clicks against
    ''' NomalSizeButtonRectangle.
    ''' </summary>
    Private Shared NomalSizeButtonImage As Image
    Private Shared NomalSizeButtonHoverImage As Image
    Private Shared NomalSizeButtonDeactiveImage As Image
    Private Shared NomalSizeButtonRectangle As Rectangle

    ''' <summary>
    ''' Pin button images: the No pair gives the unpushed look, the Push pair the pushed look, each
    ''' with a hover version, and PinPushButtonDeactiveImage is the one CreateKeyboardDeactive
    ''' paints.
    ''' </summary>
    Private Shared PinNoButtonImage As Image
    Private Shared PinNoButtonHoverImage As Image
    Private Shared PinPushButtonImage As Image
    Private Shared PinPushButtonHoverImage As Image
    Private Shared PinPushButtonDeactiveImage As Image
    Private Shared PinButtonRectangle As Rectangle

    ''' <summary>
    ''' Reference rectangle for key scaling. RatioKeyRectangle scales positions about its X and Y
    ''' and uses its Width and Height as the base of the ratio, so neither may be zero.
    ''' </summary>
    Private Shared ButtonDefaultRectangle As Rectangle

    ''' <summary>
    ''' TextCurrentFont is the font every key label is drawn with. UpdateFormSize points it at
    ''' either TextNomalFont or TextSmallFont, so it holds nothing useful until that method has run.
    ''' </summary>
    Private Shared TextCurrentFont As Font
    Private Shared TextNomalFont As Font
    Private Shared TextSmallFont As Font

    ''' <summary>ノーマルサイズボタンの描画される場所</summary>
    Private Shared _NomalSizeButtonDrawRectangle As Rectangle
    ''' <summary>ノーマルサイズボタンの描画される場所を取得または設定します</summary>
    Public Shared Property NomalSizeButtonDrawRectangle() As Rectangle
        Get
            ' Read by DrawNomalSizeButtonCore and DrawNomalSizeButtonDeactive; a new value takes
            ' effect the next time the size button is painted.
            Return _NomalSizeButtonDrawRectangle
        End Get
        Set(ByVal value As Rectangle)
            _NomalSizeButtonDrawRectangle = value
        End Set
    End Property

    ''' <summary>ピンボタンの描画される場所</summary>
    Private Shared _PinButtonDrawRectangle As Rectangle
    ''' <summary>ピンボタンの描画される場所を取得または設定します</summary>
    Public Shared Property PinButtonDrawRectangle() As Rectangle
        Get
            ' Read by DrawPinButtonCore and DrawPinPushButtonDeactive, which paint every pin look
            ' into exactly this rectangle.
            Return _PinButtonDrawRectangle
        End Get
        Set(ByVal value As Rectangle)
            _PinButtonDrawRectangle = value
        End Set
    End Property
#End Region

#Region "キーの配列"
    ''' <summary>全てのキー項目</summary>
    Private Shared _KeyAllItems As List(Of KeyItem)
    ''' <summary>全てのキー項目を取得します</summary>
    Public Shared ReadOnly Property KeyAllItems() As List(Of KeyItem)
        Get
            ' Built only while the field is Nothing and then reused, so every caller and every
            ' subset property below shares this one list and its KeyItem instances. Changes made
            ' through this property are seen everywhere.
            If _KeyAllItems Is Nothing Then
                _KeyAllItems = New List(Of KeyItem)
                With _KeyAllItems
                    ' Left and Top are positions in the unscaled layout that RatioKeyRectangle
                    ' stretches. RomajiText and KanaText are the labels drawn on the key, while
                    ' the two KeyName fields feed GetKeyName and the sort order in OrderRomajiKey
                    ' and OrderKanaKey.
                    .Add(New KeyItem With _
                             {.Key = Keys.Back, _
                              .RomajiText = "BS", .KanaText = "BS", _
                              .RomajiKeyName = "BackSpace", .KanaKeyName = "BackSpace", _
                              .KeySizeType = KeySizeType.Nomal, _
                              .Left = 544, .Top = 128})
                    ' Tab is placed at 0,0, like every other key that has no spot on the drawn
                    ' keyboard. KeyOneTouchItems drops it, while KeyHotItems, KeySingleItems and
                    ' KeyDoubleItems keep it.
                    .Add(New KeyItem With _
                             {.Key = Keys.Tab, _
                              .RomajiText = "Tab", .KanaText = "Tab", _
                              .RomajiKeyName = "Tab", .KanaKeyName = "Tab", _
                              .KeySizeType = KeySizeType.Nomal, _
                              .Left = 0, .Top = 0})
                    .Add(New KeyItem With _
                             {.Key = Keys.Clear, _
                              .RomajiText = "Clear", .KanaText = "Clear", _
                              .RomajiKeyName = "Clear", .KanaKeyName = "Clear", _
                              .KeySizeType = KeySizeType.Nomal, _
                              .Left = 0, .Top = 0})
                    ' Enter uses its own size template, so its hit and draw rectangles take
                    ' EnterKeyRectangle's width and height instead of the normal key size.
                    .Add(New KeyItem With _
                             {.Key = Keys.Enter, _
                              .RomajiText = "Enter", .KanaText = "Enter", _
                              .RomajiKeyName = "Enter", .KanaKeyName = "Enter", _
                              .KeySizeType = KeySizeType.Enter, _
                              .Left = 537, .Top = 165})
                    ' Pause sits at 627,45 in the function-key row and uses the NumPadZero
                    ' template, so its width and height follow NumZeroKeyRectangle.
                    .Add(New KeyItem With _
                             {.Key = Keys.Pause, _
                              .RomajiText = "Pause", .KanaText = "Pause", _
                              .RomajiKeyName = "Pause", .KanaKeyName = "Pause", _
                              .KeySizeType = KeySizeType.NumPadZero, _
                              .Left = 627, .Top = 45})
                    ' Esc at 26,45 starts the function row. F1 begins at 100, a wider gap than the
                    ' 37-unit step used between neighbouring keys such as F1 and F2.
                    .Add(New KeyItem With _
                             {.Key = Keys.Escape, _
                              .RomajiText = "Esc", .KanaText = "Esc", _
                              .RomajiKeyName = "Escape", .KanaKeyName = "Escape", _
                              .KeySizeType = KeySizeType.Nomal, _
                              .Left = 26, .Top = 45})
                    ' The two IME keys carry the same label in both keyboard types and sit at 0,0.
                    ' KeyOneTouchItems removes them, and the other three subsets keep them.
                    .Add(New KeyItem With _
                             {.Key = Keys.IMEConvert, _
                              .RomajiText = "変換", .KanaText = "変換", _
                              .RomajiKeyName = "変換", .KanaKeyName = "変換", _
                              .KeySizeType = KeySizeType.Nomal, _
                              .Left = 0, .Top = 0})
                    .Add(New KeyItem With _
                             {.Key = Keys.IMENonconvert, _
                              .RomajiText = "無変換", .KanaText = "無変換", _
                              .RomajiKeyName = "無変換", .KanaKeyName = "無変換", _
                              .KeySizeType = KeySizeType.Nomal, _
                              .Left = 0, .Top = 0})
                    ' The Space template sets its width; 221,276 places it on the bottom row
                    ' between the left Alt at 127 and the right Alt at 413.
                    .Add(New KeyItem With _
                             {.Key = Keys.Space, _
                              .RomajiText = "Space", .KanaText = "Space", _
                              .RomajiKeyName = "Space", .KanaKeyName = "Space", _
                              .KeySizeType = KeySizeType.Space, _
                              .Left = 221, .Top = 276})

                    ' The navigation block uses columns 590, 627 and 664 on rows 128 and 165: Ins,
                    ' Hom and PgU above, Del, End and PgD below.
                    .Add(New KeyItem With _
                             {.Key = Keys.PageUp, _
                              .RomajiText = "PgU", .KanaText = "PgU", _
                              .RomajiKeyName = "PageUp", .KanaKeyName = "PageUp", _
                              .KeySizeType = KeySizeType.Nomal, _
                              .Left = 664, .Top = 128})
                    .Add(New KeyItem With _
                             {.Key = Keys.PageDown, _
                              .RomajiText = "PgD", .KanaText = "PgD", _
                              .RomajiKeyName = "PageDown", .KanaKeyName = "PageDown", _
                              .KeySizeType = KeySizeType.Nomal, _
                              .Left = 664, .Top = 165})
                    .Add(New KeyItem With _
                             {.Key = Keys.End, _
                              .RomajiText = "End", .KanaText = "End", _
                              .RomajiKeyName = "End", .KanaKeyName = "End", _
                              .KeySizeType = KeySizeType.Nomal, _
                              .Left = 627, .Top = 165})
                    .Add(New KeyItem With _
                             {.Key = Keys.Home, _
                              .RomajiText = "Hom", .KanaText = "Hom", _
                              .RomajiKeyName = "Home", .KanaKeyName = "Home", _
                              .KeySizeType = KeySizeType.Nomal, _
                              .Left = 627, .Top = 128})

                    ' The arrow keys use the same three columns on rows 239 and 276, one 37-unit
                    ' step apart: Left at 590, Down at 627 and Right at 664 on the bottom row,
                    ' with Up above Down.
                    .Add(New KeyItem With _
                             {.Key = Keys.Left, _
                              .RomajiText = "←", .KanaText = "←", _
                              .RomajiKeyName = "←", .KanaKeyName = "←", _
                              .KeySizeType = KeySizeType.Nomal, _
                              .Left = 590, .Top = 276})
                    .Add(New KeyItem With _
                             {.Key = Keys.Up, _
                              .RomajiText = "↑", .KanaText = "↑", _
                              .RomajiKeyName = "↑", .KanaKeyName = "↑", _
                              .KeySizeType = KeySizeType.Nomal, _
                              .Left = 627, .Top = 239})
                    .Add(New KeyItem With _
                             {.Key = Keys.Right, _
                              .RomajiText = "→", .KanaText = "→", _
                              .RomajiKeyName = "→", .KanaKeyName = "→", _
                              .KeySizeType = KeySizeType.Nomal, _
                              .Left = 664, .Top = 276})
                    .Add(New KeyItem With _
                             {.Key = Keys.Down, _
                              .RomajiText = "↓", .KanaText = "↓", _
                              .RomajiKeyName = "↓", .KanaKeyName = "↓", _
                              .KeySizeType = KeySizeType.Nomal, _
                              .Left = 627, .Top = 276})

                    ' Keys.PrintScreen has the same value as Keys.Snapshot, which is the name the
                    ' subset properties use when they look this entry up and remove it.
                    .Add(New KeyItem With _
                             {.Key = Keys.PrintScreen, _
                              .RomajiText = "PrintScreen", .KanaText = "PrintScreen", _
                              .RomajiKeyName = "PrintScreen", .KanaKeyName = "PrintScreen", _
                              .KeySizeType = KeySizeType.Nomal, _
                              .Left = 0, .Top = 0})

                    .Add(New KeyItem With _
                             {.Key = Keys.Insert, _
                              .RomajiText = "Ins", .KanaText = "Ins", _
                              .RomajiKeyName = "Insert", .KanaKeyName = "Insert", _
                              .KeySizeType = KeySizeType.Nomal, _
                              .Left = 590, .Top = 128})
                    .Add(New KeyItem With _
                             {.Key = Keys.Delete, _
                              .RomajiText = "Del", .KanaText = "Del", _
                              .RomajiKeyName = "Delete", .KanaKeyName = "Delete", _
                              .KeySizeType = KeySizeType.Nomal, _
                              .Left = 590, .Top = 165})
                    .Add(New KeyItem With _
                             {.Key = Keys.Help, _
                              .RomajiText = "Help", .KanaText = "Help", _
                              .RomajiKeyName = "Help", .KanaKeyName = "Help", _
                              .KeySizeType = KeySizeType.Nomal, _
                              .Left = 0, .Top = 0})
                    ' The digit row is at Top 128 with a 37-unit step: 1 at 63, 2 at 100 and so on
                    ' up to 9 at 359, then 0 at 396. KanaText holds the kana drawn when the
                    ' keyboard type is Kana.
                    .Add(New KeyItem With _
                             {.Key = Keys.D0, _
                              .RomajiText = "0", .KanaText = "わ", _
                              .RomajiKeyName = "0", .KanaKeyName = "わ", _
                              .KeySizeType = KeySizeType.Nomal, _
                              .Left = 396, .Top = 128})
                    .Add(New KeyItem With _
                             {.Key = Keys.D1, _
                              .RomajiText = "1", .KanaText = "ぬ", _
                              .RomajiKeyName = "1", .KanaKeyName = "ぬ", _
                              .KeySizeType = KeySizeType.Nomal, _
                              .Left = 63, .Top = 128})
                    .Add(New KeyItem With _
                             {.Key = Keys.D2, _
                              .RomajiText = "2", .KanaText = "ふ", _
                              .RomajiKeyName = "2", .KanaKeyName = "ふ", _
                              .KeySizeType = KeySizeType.Nomal, _
                              .Left = 100, .Top = 128})
                    .Add(New KeyItem With _
                             {.Key = Keys.D3, _
                              .RomajiText = "3", .KanaText = "あ", _
                              .RomajiKeyName = "3", .KanaKeyName = "あ", _
                              .KeySizeType = KeySizeType.Nomal, _
                              .Left = 137, .Top = 128})
                    .Add(New KeyItem With _
                             {.Key = Keys.D4, _
                              .RomajiText = "4", .KanaText = "う", _
                              .RomajiKeyName = "4", .KanaKeyName = "う", _
                              .KeySizeType = KeySizeType.Nomal, _
                              .Left = 174, .Top = 128})
                    .Add(New KeyItem With _
                             {.Key = Keys.D5, _
                              .RomajiText = "5", .KanaText = "え", _
                              .RomajiKeyName = "5", .KanaKeyName = "え", _
                              .KeySizeType = KeySizeType.Nomal, _
                              .Left = 211, .Top = 128})
                    .Add(New KeyItem With _
                             {.Key = Keys.D6, _
                              .RomajiText = "6", .KanaText = "お", _
                              .RomajiKeyName = "6", .KanaKeyName = "お", _
                              .KeySizeType = KeySizeType.Nomal, _
                              .Left = 248, .Top = 128})
                    .Add(New KeyItem With _
                             {.Key = Keys.D7, _
                              .RomajiText = "7", .KanaText = "や", _
                              .RomajiKeyName = "7", .KanaKeyName = "や", _
                              .KeySizeType = KeySizeType.Nomal, _
                              .Left = 285, .Top = 128})
                    .Add(New KeyItem With _
                             {.Key = Keys.D8, _
                              .RomajiText = "8", .KanaText = "ゆ", _
                              .RomajiKeyName = "8", .KanaKeyName = "ゆ", _
                              .KeySizeType = KeySizeType.Nomal, _
                              .Left = 322, .Top = 128})
                    .Add(New KeyItem With _
                             {.Key = Keys.D9, _
                              .RomajiText = "9", .KanaText = "よ", _
                              .RomajiKeyName = "9", .KanaKeyName = "よ", _
                              .KeySizeType = KeySizeType.Nomal, _
                              .Left = 359, .Top = 128})

                    ' Letters sit on rows 165, 202 and 239, each keeping the 37-unit step, so Q, W
                    ' and E are at 83, 120 and 157, and A, S and D are at 93, 130 and 167.
                    .Add(New KeyItem With _
                             {.Key = Keys.A, _
                              .RomajiText = "A", .KanaText = "ち", _
                              .RomajiKeyName = "A", .KanaKeyName = "ち", _
                              .KeySizeType = KeySizeType.Nomal, _
                              .Left = 93, .Top = 202})
                    .Add(New KeyItem With _
                             {.Key = Keys.B, _
                              .RomajiText = "B", .KanaText = "こ", _
                              .RomajiKeyName = "B", .KanaKeyName = "こ", _
                              .KeySizeType = KeySizeType.Nomal, _
                              .Left = 258, .Top = 239})
                    .Add(New KeyItem With _
                             {.Key = Keys.C, _
                              .RomajiText = "C", .KanaText = "そ", _
                              .RomajiKeyName = "C", .KanaKeyName = "そ", _
                              .KeySizeType = KeySizeType.Nomal, _
                              .Left = 184, .Top = 239})
                    .Add(New KeyItem With _
                             {.Key = Keys.D, _
                              .RomajiText = "D", .KanaText = "し", _
                              .RomajiKeyName = "D", .KanaKeyName = "し", _
                              .KeySizeType = KeySizeType.Nomal, _
                              .Left = 167, .Top = 202})
                    .Add(New KeyItem With _
                             {.Key = Keys.E, _
                              .RomajiText = "E", .KanaText = "い", _
                              .RomajiKeyName = "E", .KanaKeyName = "い", _
                              .KeySizeType = KeySizeType.Nomal, _
                              .Left = 157, .Top = 165})
                    .Add(New KeyItem With _
                             {.Key = Keys.F, _
                              .RomajiText = "F", .KanaText = "は", _
                              .RomajiKeyName = "F", .KanaKeyName = "は", _
                              .KeySizeType = KeySizeType.Nomal, _
                              .Left = 204, .Top = 202})
                    .Add(New KeyItem With _
                             {.Key = Keys.G, _
                              .RomajiText = "G", .KanaText = "き", _
                              .RomajiKeyName = "G", .KanaKeyName = "き", _
                              .KeySizeType = KeySizeType.Nomal, _
                              .Left = 241, .Top = 202})
                    .Add(New KeyItem With _
                             {.Key = Keys.H, _
                              .RomajiText = "H", .KanaText = "く", _
                              .RomajiKeyName = "H", .KanaKeyName = "く", _
                              .KeySizeType = KeySizeType.Nomal, _
                              .Left = 278, .Top = 202})
                    .Add(New KeyItem With _
                             {.Key = Keys.I, _
                              .RomajiText = "I", .KanaText = "に", _
                              .RomajiKeyName = "I", .KanaKeyName = "に", _
                              .KeySizeType = KeySizeType.Nomal, _
                              .Left = 342, .Top = 165})
                    .Add(New KeyItem With _
                             {.Key = Keys.J, _
                              .RomajiText = "J", .KanaText = "ま", _
                              .RomajiKeyName = "J", .KanaKeyName = "ま", _
                              .KeySizeType = KeySizeType.Nomal, _
                              .Left = 315, .Top = 202})
                    .Add(New KeyItem With _
                             {.Key = Keys.K, _
                              .RomajiText = "K", .KanaText = "の", _
                              .RomajiKeyName = "K", .KanaKeyName = "の", _
                              .KeySizeType = KeySizeType.Nomal, _
                              .Left = 352, .Top = 202})
                    .Add(New KeyItem With _
                             {.Key = Keys.L, _
                              .RomajiText = "L", .KanaText = "り", _
                              .RomajiKeyName = "L", .KanaKeyName = "り", _
                              .KeySizeType = KeySizeType.Nomal, _
                              .Left = 389, .Top = 202})
                    .Add(New KeyItem With _
                             {.Key = Keys.M, _
                              .RomajiText = "M", .KanaText = "も", _
                              .RomajiKeyName = "M", .KanaKeyName = "も", _
                              .KeySizeType = KeySizeType.Nomal, _
                              .Left = 332, .Top = 239})
                    .Add(New KeyItem With _
                             {.Key = Keys.N, _
                              .RomajiText = "N", .KanaText = "み", _
                              .RomajiKeyName = "N", .KanaKeyName = "み", _
                              .KeySizeType = KeySizeType.Nomal, _
                              .Left = 295, .Top = 239})
                    .Add(New KeyItem With _
                             {.Key = Keys.O, _
                              .RomajiText = "O", .KanaText = "ら", _
                              .RomajiKeyName = "O", .KanaKeyName = "ら", _
                              .KeySizeType = KeySizeType.Nomal, _
                              .Left = 379, .Top = 165})
                    .Add(New KeyItem With _
                             {.Key = Keys.P, _
                              .RomajiText = "P", .KanaText = "せ", _
                              .RomajiKeyName = "P", .KanaKeyName = "せ", _
                              .KeySizeType = KeySizeType.Nomal, _
                              .Left = 416, .Top = 165})
                    .Add(New KeyItem With _
                             {.Key = Keys.Q, _
                              .RomajiText = "Q", .KanaText = "た", _
                              .RomajiKeyName = "Q", .KanaKeyName = "た", _
                              .KeySizeType = KeySizeType.Nomal, _
                              .Left = 83, .Top = 165})
                    .Add(New KeyItem With _
                             {.Key = Keys.R, _
                              .RomajiText = "R", .KanaText = "す", _
                              .RomajiKeyName = "R", .KanaKeyName = "す", _
                              .KeySizeType = KeySizeType.Nomal, _
                              .Left = 194, .Top = 165})
                    .Add(New KeyItem With _
                             {.Key = Keys.S, _
                              .RomajiText = "S", .KanaText = "と", _
                              .RomajiKeyName = "S", .KanaKeyName = "と", _
                              .KeySizeType = KeySizeType.Nomal, _
                              .Left = 130, .Top = 202})
                    .Add(New KeyItem With _
                             {.Key = Keys.T, _
                              .RomajiText = "T", .KanaText = "か", _
                              .RomajiKeyName = "T", .KanaKeyName = "か", _
                              .KeySizeType = KeySizeType.Nomal, _
                              .Left = 231, .Top = 165})
                    .Add(New KeyItem With _
                             {.Key = Keys.U, _
                              .RomajiText = "U", .KanaText = "な", _
                              .RomajiKeyName = "U", .KanaKeyName = "な", _
                              .KeySizeType = KeySizeType.Nomal, _
                              .Left = 305, .Top = 165})
                    .Add(New KeyItem With _
                             {.Key = Keys.V, _
                              .RomajiText = "V", .KanaText = "ひ", _
                              .RomajiKeyName = "V", .KanaKeyName = "ひ", _
                              .KeySizeType = KeySizeType.Nomal, _
                              .Left = 221, .Top = 239})
                    .Add(New KeyItem With _
                             {.Key = Keys.W, _
                              .RomajiText = "W", .KanaText = "て", _
                              .RomajiKeyName = "W", .KanaKeyName = "て", _
                              .KeySizeType = KeySizeType.Nomal, _
                              .Left = 120, .Top = 165})
                    .Add(New KeyItem With _
                             {.Key = Keys.X, _
                              .RomajiText = "X", .KanaText = "さ", _
                              .RomajiKeyName = "X", .KanaKeyName = "さ", _
                              .KeySizeType = KeySizeType.Nomal, _
                              .Left = 147, .Top = 239})
                    .Add(New KeyItem With _
                             {.Key = Keys.Y, _
                              .RomajiText = "Y", .KanaText = "ん", _
                              .RomajiKeyName = "Y", .KanaKeyName = "ん", _
                              .KeySizeType = KeySizeType.Nomal, _
                              .Left = 268, .Top = 165})
                    .Add(New KeyItem With _
                             {.Key = Keys.Z, _
                              .RomajiText = "Z", .KanaText = "つ", _
                              .RomajiKeyName = "Z", .KanaKeyName = "つ", _
                              .KeySizeType = KeySizeType.Nomal, _
                              .Left = 110, .Top = 239})
                    ' The Apps key sits on the bottom row at 487, between the right Alt at 413 and
                    ' the right Ctrl at 524.
                    .Add(New KeyItem With _
                             {.Key = Keys.Apps, _
                              .RomajiText = "App", .KanaText = "App", _
                              .RomajiKeyName = "Apps", .KanaKeyName = "Apps", _
                              .KeySizeType = KeySizeType.Nomal, _
                              .Left = 487, .Top = 276})

                    ' Numeric keypad columns are at 710, 747, 784 and 821. NumPad0 uses the larger
                    ' NumPadZero template and fills the bottom row from 710.
                    .Add(New KeyItem With _
                             {.Key = Keys.NumPad0, _
                              .RomajiText = "0", .KanaText = "0", _
                              .RomajiKeyName = "Num 0", .KanaKeyName = "Num 0", _
                              .KeySizeType = KeySizeType.NumPadZero, _
                              .Left = 710, .Top = 276})
                    .Add(New KeyItem With _
                             {.Key = Keys.NumPad1, _
                              .RomajiText = "1", .KanaText = "1", _
                              .RomajiKeyName = "Num 1", .KanaKeyName = "Num 1", _
                              .KeySizeType = KeySizeType.Nomal, _
                              .Left = 710, .Top = 239})
                    .Add(New KeyItem With _
                             {.Key = Keys.NumPad2, _
                              .RomajiText = "2", .KanaText = "2", _
                              .RomajiKeyName = "Num 2", .KanaKeyName = "Num 2", _
                              .KeySizeType = KeySizeType.Nomal, _
                              .Left = 747, .Top = 239})
                    .Add(New KeyItem With _
                             {.Key = Keys.NumPad3, _
                              .RomajiText = "3", .KanaText = "3", _
                              .RomajiKeyName = "Num 3", .KanaKeyName = "Num 3", _
                              .KeySizeType = KeySizeType.Nomal, _
                              .Left = 784, .Top = 239})
                    .Add(New KeyItem With _
                             {.Key = Keys.NumPad4, _
                              .RomajiText = "4", .KanaText = "4", _
                              .RomajiKeyName = "Num 4", .KanaKeyName = "Num 4", _
                              .KeySizeType = KeySizeType.Nomal, _
                              .Left = 710, .Top = 202})
                    .Add(New KeyItem With _
                             {.Key = Keys.NumPad5, _
                              .RomajiText = "5", .KanaText = "5", _
                              .RomajiKeyName = "Num 5", .KanaKeyName = "Num 5", _
                              .KeySizeType = KeySizeType.Nomal, _
                              .Left = 747, .Top = 202})
                    .Add(New KeyItem With _
                             {.Key = Keys.NumPad6, _
                              .RomajiText = "6", .KanaText = "6", _
                              .RomajiKeyName = "Num 6", .KanaKeyName = "Num 6", _
                              .KeySizeType = KeySizeType.Nomal, _
                              .Left = 784, .Top = 202})
                    .Add(New KeyItem With _
                             {.Key = Keys.NumPad7, _
                              .RomajiText = "7", .KanaText = "7", _
                              .RomajiKeyName = "Num 7", .KanaKeyName = "Num 7", _
                              .KeySizeType = KeySizeType.Nomal, _
                              .Left = 710, .Top = 165})
                    .Add(New KeyItem With _
                             {.Key = Keys.NumPad8, _
                              .RomajiText = "8", .KanaText = "8", _
                              .RomajiKeyName = "Num 8", .KanaKeyName = "Num 8", _
                              .KeySizeType = KeySizeType.Nomal, _
                              .Left = 747, .Top = 165})
                    .Add(New KeyItem With _
                             {.Key = Keys.NumPad9, _
                              .RomajiText = "9", .KanaText = "9", _
                              .RomajiKeyName = "Num 9", .KanaKeyName = "Num 9", _
                              .KeySizeType = KeySizeType.Nomal, _
                              .Left = 784, .Top = 165})

                    ' The keypad operators /, * and - take the top keypad row at Top 128, in
                    ' columns 747, 784 and 821.
                    .Add(New KeyItem With _
                             {.Key = Keys.Multiply, _
                              .RomajiText = "＊", .KanaText = "＊", _
                              .RomajiKeyName = "Num *", .KanaKeyName = "Num *", _
                              .KeySizeType = KeySizeType.Nomal, _
                              .Left = 784, .Top = 128})
                    ' The plus key and the Num Enter entry both use the NumPadPlus template in
                    ' column 821, starting on rows 165 and 239.
                    .Add(New KeyItem With _
                             {.Key = Keys.Add, _
                              .RomajiText = "＋", .KanaText = "＋", _
                              .RomajiKeyName = "Num +", .KanaKeyName = "Num +", _
                              .KeySizeType = KeySizeType.NumPadPlus, _
                              .Left = 821, .Top = 165})
                    ' The keypad Enter is stored under Keys.Separator. For that reason
                    ' KeySingleItems and KeyDoubleItems remove Keys.Separator together with
                    ' Keys.Enter.
                    .Add(New KeyItem With _
                             {.Key = Keys.Separator, _
                              .RomajiText = "Ente", .KanaText = "Ente", _
                              .RomajiKeyName = "Num Enter", .KanaKeyName = "Num Enter", _
                              .KeySizeType = KeySizeType.NumPadPlus, _
                              .Left = 821, .Top = 239})
                    .Add(New KeyItem With _
                             {.Key = Keys.Subtract, _
                              .RomajiText = "－", .KanaText = "－", _
                              .RomajiKeyName = "Num -", .KanaKeyName = "Num -", _
                              .KeySizeType = KeySizeType.Nomal, _
                              .Left = 821, .Top = 128})
                    .Add(New KeyItem With _
                             {.Key = Keys.Decimal, _
                              .RomajiText = "．", .KanaText = "．", _
                              .RomajiKeyName = "Num .", .KanaKeyName = "Num .", _
                              .KeySizeType = KeySizeType.Nomal, _
                              .Left = 784, .Top = 276})
                    .Add(New KeyItem With _
                             {.Key = Keys.Divide, _
                              .RomajiText = "/", .KanaText = "/", _
                              .RomajiKeyName = "Num /", .KanaKeyName = "Num /", _
                              .KeySizeType = KeySizeType.Nomal, _
                              .Left = 747, .Top = 128})

                    ' F1 to F12 sit on the top row at Top 45, in three groups of four with wider
                    ' gaps before F5 and F9.
                    .Add(New KeyItem With _
                             {.Key = Keys.F1, _
                              .RomajiText = "F1", .KanaText = "F1", _
                              .RomajiKeyName = "F1", .KanaKeyName = "F1", _
                              .KeySizeType = KeySizeType.Nomal, _
                              .Left = 100, .Top = 45})
                    .Add(New KeyItem With _
                             {.Key = Keys.F2, _
                              .RomajiText = "F2", .KanaText = "F2", _
                              .RomajiKeyName = "F2", .KanaKeyName = "F2", _
                              .KeySizeType = KeySizeType.Nomal, _
                              .Left = 137, .Top = 45})
                    .Add(New KeyItem With _
                             {.Key = Keys.F3, _
                              .RomajiText = "F3", .KanaText = "F3", _
                              .RomajiKeyName = "F3", .KanaKeyName = "F3", _
                              .KeySizeType = KeySizeType.Nomal, _
                              .Left = 174, .Top = 45})
                    .Add(New KeyItem With _
                             {.Key = Keys.F4, _
                              .RomajiText = "F4", .KanaText = "F4", _
                              .RomajiKeyName = "F4", .KanaKeyName = "F4", _
                              .KeySizeType = KeySizeType.Nomal, _
                              .Left = 211, .Top = 45})
                    .Add(New KeyItem With _
                             {.Key = Keys.F5, _
                              .RomajiText = "F5", .KanaText = "F5", _
                              .RomajiKeyName = "F5", .KanaKeyName = "F5", _
                              .KeySizeType = KeySizeType.Nomal, _
                              .Left = 267, .Top = 45})
                    .Add(New KeyItem With _
                             {.Key = Keys.F6, _
                              .RomajiText = "F6", .KanaText = "F6", _
                              .RomajiKeyName = "F6", .KanaKeyName = "F6", _
                              .KeySizeType = KeySizeType.Nomal, _
                              .Left = 304, .Top = 45})
                    .Add(New KeyItem With _
                             {.Key = Keys.F7, _
                              .RomajiText = "F7", .KanaText = "F7", _
                              .RomajiKeyName = "F7", .KanaKeyName = "F7", _
                              .KeySizeType = KeySizeType.Nomal, _
                              .Left = 341, .Top = 45})
                    .Add(New KeyItem With _
                             {.Key = Keys.F8, _
                              .RomajiText = "F8", .KanaText = "F8", _
                              .RomajiKeyName = "F8", .KanaKeyName = "F8", _
                              .KeySizeType = KeySizeType.Nomal, _
                              .Left = 378, .Top = 45})
                    .Add(New KeyItem With _
                             {.Key = Keys.F9, _
                              .RomajiText = "F9", .KanaText = "F9", _
                              .RomajiKeyName = "F9", .KanaKeyName = "F9", _
                              .KeySizeType = KeySizeType.Nomal, _
                              .Left = 433, .Top = 45})
                    .Add(New KeyItem With _
                             {.Key = Keys.F10, _
                              .RomajiText = "F10", .KanaText = "F10", _
                              .RomajiKeyName = "F10", .KanaKeyName = "F10", _
                              .KeySizeType = KeySizeType.Nomal, _
                              .Left = 470, .Top = 45})
                    .Add(New KeyItem With _
                             {.Key = Keys.F11, _
                              .RomajiText = "F11", .KanaText = "F11", _
                              .RomajiKeyName = "F11", .KanaKeyName = "F11", _
                              .KeySizeType = KeySizeType.Nomal, _
                              .Left = 507, .Top = 45})
                    .Add(New KeyItem With _
                             {.Key = Keys.F12, _
                              .RomajiText = "F12", .KanaText = "F12", _
                              .RomajiKeyName = "F12", .KanaKeyName = "F12", _
                              .KeySizeType = KeySizeType.Nomal, _
                              .Left = 544, .Top = 45})

                    ' F13 to F24 reuse the F1 to F12 columns one row lower, at Top 82, so each
                    ' extended function key sits directly under its counterpart.
                    .Add(New KeyItem With _
                             {.Key = Keys.F13, _
                              .RomajiText = "F13", .KanaText = "F13", _
                              .RomajiKeyName = "F13", .KanaKeyName = "F13", _
                              .KeySizeType = KeySizeType.Nomal, _
                              .Left = 100, .Top = 82})
                    .Add(New KeyItem With _
                             {.Key = Keys.F14, _
                              .RomajiText = "F14", .KanaText = "F14", _
                              .RomajiKeyName = "F14", .KanaKeyName = "F14", _
                              .KeySizeType = KeySizeType.Nomal, _
                              .Left = 137, .Top = 82})
                    .Add(New KeyItem With _
                             {.Key = Keys.F15, _
                              .RomajiText = "F15", .KanaText = "F15", _
                              .RomajiKeyName = "F15", .KanaKeyName = "F15", _
                              .KeySizeType = KeySizeType.Nomal, _
                              .Left = 174, .Top = 82})
                    .Add(New KeyItem With _
                             {.Key = Keys.F16, _
                              .RomajiText = "F16", .KanaText = "F16", _
                              .RomajiKeyName = "F16", .KanaKeyName = "F16", _
                              .KeySizeType = KeySizeType.Nomal, _
                              .Left = 211, .Top = 82})
                    .Add(New KeyItem With _
                             {.Key = Keys.F17, _
                              .RomajiText = "F17", .KanaText = "F17", _
                              .RomajiKeyName = "F17", .KanaKeyName = "F17", _
                              .KeySizeType = KeySizeType.Nomal, _
                              .Left = 267, .Top = 82})
                    .Add(New KeyItem With _
                             {.Key = Keys.F18, _
                              .RomajiText = "F18", .KanaText = "F18", _
                              .RomajiKeyName = "F18", .KanaKeyName = "F18", _
                              .KeySizeType = KeySizeType.Nomal, _
                              .Left = 304, .Top = 82})
                    .Add(New KeyItem With _
                             {.Key = Keys.F19, _
                              .RomajiText = "F19", .KanaText = "F19", _
                              .RomajiKeyName = "F19", .KanaKeyName = "F19", _
                              .KeySizeType = KeySizeType.Nomal, _
                              .Left = 341, .Top = 82})
                    .Add(New KeyItem With _
                             {.Key = Keys.F20, _
                              .RomajiText = "F20", .KanaText = "F20", _
                              .RomajiKeyName = "F20", .KanaKeyName = "F20", _
                              .KeySizeType = KeySizeType.Nomal, _
                              .Left = 378, .Top = 82})

                    .Add(New KeyItem With _
                             {.Key = Keys.F21, _
                              .RomajiText = "F21", .KanaText = "F21", _
                              .RomajiKeyName = "F21", .KanaKeyName = "F21", _
                              .KeySizeType = KeySizeType.Nomal, _
                              .Left = 433, .Top = 82})
                    .Add(New KeyItem With _
                             {.Key = Keys.F22, _
                              .RomajiText = "F22", .KanaText = "F22", _
                              .RomajiKeyName = "F22", .KanaKeyName = "F22", _
                              .KeySizeType = KeySizeType.Nomal, _
                              .Left = 470, .Top = 82})
                    .Add(New KeyItem With _
                             {.Key = Keys.F23, _
                              .RomajiText = "F23", .KanaText = "F23", _
                              .RomajiKeyName = "F23", .KanaKeyName = "F23", _
                              .KeySizeType = KeySizeType.Nomal, _
                              .Left = 507, .Top = 82})
                    .Add(New KeyItem With _
                             {.Key = Keys.F24, _
                              .RomajiText = "F24", .KanaText = "F24", _
                              .RomajiKeyName = "F24", .KanaKeyName = "F24", _
                              .KeySizeType = KeySizeType.Nomal, _
                              .Left = 544, .Top = 82})

                    ' ScrollLock is at 0,0. It is removed from the one-touch, launcher and
                    ' single-key lists, but KeyDoubleItems keeps it.
                    .Add(New KeyItem With _
                             {.Key = Keys.Scroll, _
                              .RomajiText = "ScrollLock", .KanaText = "ScrollLock", _
                              .RomajiKeyName = "ScrollLock", .KanaKeyName = "ScrollLock", _
                              .KeySizeType = KeySizeType.Nomal, _
                              .Left = 0, .Top = 0})
                    ' Left and right Shift share the label Shift but differ in KeySizeType, so
                    ' each gets its own template width. Their key names carry the 左 or 右 prefix.
                    .Add(New KeyItem With _
                             {.Key = Keys.LShiftKey, _
                              .RomajiText = "Shift", .KanaText = "Shift", _
                              .RomajiKeyName = "左 ShiftKey", .KanaKeyName = "左 ShiftKey", _
                              .KeySizeType = KeySizeType.LeftShift, _
                              .Left = 26, .Top = 239})
                    .Add(New KeyItem With _
                             {.Key = Keys.RShiftKey, _
                              .RomajiText = "Shift", .KanaText = "Shift", _
                              .RomajiKeyName = "右 ShiftKey", .KanaKeyName = "右 ShiftKey", _
                              .KeySizeType = KeySizeType.RightShift, _
                              .Left = 517, .Top = 239})

                    ' Both Ctrl keys use the Control template, at 26 and 524 on the bottom row.
                    .Add(New KeyItem With _
                             {.Key = Keys.LControlKey, _
                              .RomajiText = "Ctrl", .KanaText = "Ctrl", _
                              .RomajiKeyName = "左 ControlKey", .KanaKeyName = "左 ControlKey", _
                              .KeySizeType = KeySizeType.Control, _
                              .Left = 26, .Top = 276})
                    .Add(New KeyItem With _
                             {.Key = Keys.RControlKey, _
                              .RomajiText = "Ctrl", .KanaText = "Ctrl", _
                              .RomajiKeyName = "右 ControlKey", .KanaKeyName = "右 ControlKey", _
                              .KeySizeType = KeySizeType.Control, _
                              .Left = 524, .Top = 276})

                    ' The Alt keys use the normal template, left at 127 and right at 413 on the
                    ' bottom row. The subset lists refer to them as Keys.LMenu and Keys.RMenu.
                    .Add(New KeyItem With _
                             {.Key = Keys.LMenu, _
                              .RomajiText = "Alt", .KanaText = "Alt", _
                              .RomajiKeyName = "左 Alt", .KanaKeyName = "左 Alt", _
                              .KeySizeType = KeySizeType.Nomal, _
                              .Left = 127, .Top = 276})
                    .Add(New KeyItem With _
                             {.Key = Keys.RMenu, _
                              .RomajiText = "Alt", .KanaText = "Alt", _
                              .RomajiKeyName = "右 Alt", .KanaKeyName = "右 Alt", _
                              .KeySizeType = KeySizeType.Nomal, _
                              .Left = 413, .Top = 276})
                    ' Browser, volume, media and launch keys are all placed at 0,0.
                    ' KeyOneTouchItems and KeyDoubleItems remove them, while KeyHotItems and
                    ' KeySingleItems keep them.
                    .Add(New KeyItem With _
                             {.Key = Keys.BrowserBack, _
                              .RomajiText = "戻る", .KanaText = "戻る", _
                              .RomajiKeyName = "戻る", .KanaKeyName = "戻る", _
                              .KeySizeType = KeySizeType.Nomal, _
                              .Left = 0, .Top = 0})
                    .Add(New KeyItem With _
                             {.Key = Keys.BrowserForward, _
                              .RomajiText = "進む", .KanaText = "進む", _
                              .RomajiKeyName = "進む", .KanaKeyName = "進む", _
                              .KeySizeType = KeySizeType.Nomal, _
                              .Left = 0, .Top = 0})
                    .Add(New KeyItem With _
                             {.Key = Keys.BrowserRefresh, _
                              .RomajiText = "更新", .KanaText = "更新", _
                              .RomajiKeyName = "更新", .KanaKeyName = "更新", _
                              .KeySizeType = KeySizeType.Nomal, _
                              .Left = 0, .Top = 0})
                    .Add(New KeyItem With _
                             {.Key = Keys.BrowserStop, _
                              .RomajiText = "中止", .KanaText = "中止", _
                              .RomajiKeyName = "中止", .KanaKeyName = "中止", _
                              .KeySizeType = KeySizeType.Nomal, _
                              .Left = 0, .Top = 0})
                    .Add(New KeyItem With _
                             {.Key = Keys.BrowserSearch, _
                              .RomajiText = "検索", .KanaText = "検索", _
                              .RomajiKeyName = "検索", .KanaKeyName = "検索", _
                              .KeySizeType = KeySizeType.Nomal, _
                              .Left = 0, .Top = 0})
                    .Add(New KeyItem With _
                             {.Key = Keys.BrowserFavorites, _
                              .RomajiText = "お気に入り", .KanaText = "お気に入り", _
                              .RomajiKeyName = "お気に入り", .KanaKeyName = "お気に入り", _
                              .KeySizeType = KeySizeType.Nomal, _
                              .Left = 0, .Top = 0})
                    .Add(New KeyItem With _
                             {.Key = Keys.BrowserHome, _
                              .RomajiText = "ホーム", .KanaText = "ホーム", _
                              .RomajiKeyName = "ホーム", .KanaKeyName = "ホーム", _
                              .KeySizeType = KeySizeType.Nomal, _
                              .Left = 0, .Top = 0})
                    .Add(New KeyItem With _
                             {.Key = Keys.VolumeMute, _
                              .RomajiText = "ミュート", .KanaText = "ミュート", _
                              .RomajiKeyName = "ミュート", .KanaKeyName = "ミュート", _
                              .KeySizeType = KeySizeType.Nomal, _
                              .Left = 0, .Top = 0})
                    .Add(New KeyItem With _
                             {.Key = Keys.VolumeDown, _
                              .RomajiText = "音量 -", .KanaText = "音量 -", _
                              .RomajiKeyName = "音量 -", .KanaKeyName = "音量 -", _
                              .KeySizeType = KeySizeType.Nomal, _
                              .Left = 0, .Top = 0})
                    .Add(New KeyItem With _
                             {.Key = Keys.VolumeUp, _
                              .RomajiText = "音量 +", .KanaText = "音量 +", _
                              .RomajiKeyName = "音量 +", .KanaKeyName = "音量 +", _
                              .KeySizeType = KeySizeType.Nomal, _
                              .Left = 0, .Top = 0})
                    .Add(New KeyItem With _
                             {.Key = Keys.MediaNextTrack, _
                              .RomajiText = "次のトラック", .KanaText = "次のトラック", _
                              .RomajiKeyName = "次のトラック", .KanaKeyName = "次のトラック", _
                              .KeySizeType = KeySizeType.Nomal, _
                              .Left = 0, .Top = 0})
                    .Add(New KeyItem With _
                             {.Key = Keys.MediaPreviousTrack, _
                              .RomajiText = "前のトラック", .KanaText = "前のトラック", _
                              .RomajiKeyName = "前のトラック", .KanaKeyName = "前のトラック", _
                              .KeySizeType = KeySizeType.Nomal, _
                              .Left = 0, .Top = 0})
                    .Add(New KeyItem With _
                             {.Key = Keys.MediaStop, _
                              .RomajiText = "停止", .KanaText = "停止", _
                              .RomajiKeyName = "停止", .KanaKeyName = "停止", _
                              .KeySizeType = KeySizeType.Nomal, _
                              .Left = 0, .Top = 0})
                    .Add(New KeyItem With _
                             {.Key = Keys.MediaPlayPause, _
                              .RomajiText = "再生/一時停止", .KanaText = "再生/一時停止", _
                              .RomajiKeyName = "再生/一時停止", .KanaKeyName = "再生/一時停止", _
                              .KeySizeType = KeySizeType.Nomal, _
                              .Left = 0, .Top = 0})
                    .Add(New KeyItem With _
                             {.Key = Keys.LaunchMail, _
                              .RomajiText = "メール", .KanaText = "メール", _
                              .RomajiKeyName = "メール", .KanaKeyName = "メール", _
                              .KeySizeType = KeySizeType.Nomal, _
                              .Left = 0, .Top = 0})
                    .Add(New KeyItem With _
                             {.Key = Keys.SelectMedia, _
                              .RomajiText = "メディア", .KanaText = "メディア", _
                              .RomajiKeyName = "メディア", .KanaKeyName = "メディア", _
                              .KeySizeType = KeySizeType.Nomal, _
                              .Left = 0, .Top = 0})
                    .Add(New KeyItem With _
                             {.Key = Keys.LaunchApplication1, _
                              .RomajiText = "カスタム ホットキー 1", .KanaText = "カスタム ホットキー 1", _
                              .RomajiKeyName = "カスタム ホットキー 1", .KanaKeyName = "カスタム ホットキー 1", _
                              .KeySizeType = KeySizeType.Nomal, _
                              .Left = 0, .Top = 0})
                    .Add(New KeyItem With _
                             {.Key = Keys.LaunchApplication2, _
                              .RomajiText = "カスタム ホットキー 2", .KanaText = "カスタム ホットキー 2", _
                              .RomajiKeyName = "カスタム ホットキー 2", .KanaKeyName = "カスタム ホットキー 2", _
                              .KeySizeType = KeySizeType.Nomal, _
                              .Left = 0, .Top = 0})

                    ' The OEM entries pair each Keys value with its own labels. The label is what
                    ' gets drawn, while Key is what the subset lists and the OneTouchSetting
                    ' overloads of OrderRomajiKey and OrderKanaKey match on.
                    .Add(New KeyItem With _
                             {.Key = Keys.OemSemicolon, _
                              .RomajiText = "：", .KanaText = "け", _
                              .RomajiKeyName = "：", .KanaKeyName = "け", _
                              .KeySizeType = KeySizeType.Nomal, _
                              .Left = 463, .Top = 202})
                    .Add(New KeyItem With _
                             {.Key = Keys.Oemplus, _
                              .RomajiText = "；", .KanaText = "れ", _
                              .RomajiKeyName = "；", .KanaKeyName = "れ", _
                              .KeySizeType = KeySizeType.Nomal, _
                              .Left = 426, .Top = 202})
                    .Add(New KeyItem With _
                             {.Key = Keys.Oemcomma, _
                              .RomajiText = "，", .KanaText = "ね", _
                              .RomajiKeyName = "，", .KanaKeyName = "ね", _
                              .KeySizeType = KeySizeType.Nomal, _
                              .Left = 369, .Top = 239})
                    ' RomajiText is a hyphen-minus while RomajiKeyName is a different hyphen
                    ' character, so the drawn label and the name used for sorting are not the same
                    ' string.
                    .Add(New KeyItem With _
                             {.Key = Keys.OemMinus, _
                              .RomajiText = "-", .KanaText = "ほ", _
                              .RomajiKeyName = "‐", .KanaKeyName = "ほ", _
                              .KeySizeType = KeySizeType.Nomal, _
                              .Left = 433, .Top = 128})
                    .Add(New KeyItem With _
                             {.Key = Keys.OemPeriod, _
                              .RomajiText = "．", .KanaText = "る", _
                              .RomajiKeyName = "．", .KanaKeyName = "る", _
                              .KeySizeType = KeySizeType.Nomal, _
                              .Left = 406, .Top = 239})
                    .Add(New KeyItem With _
                             {.Key = Keys.OemQuestion, _
                              .RomajiText = "/", .KanaText = "め", _
                              .RomajiKeyName = "/", .KanaKeyName = "め", _
                              .KeySizeType = KeySizeType.Nomal, _
                              .Left = 443, .Top = 239})

                    .Add(New KeyItem With _
                             {.Key = Keys.Oemtilde, _
                              .RomajiText = "@", .KanaText = "゛", _
                              .RomajiKeyName = "@", .KanaKeyName = "゛", _
                              .KeySizeType = KeySizeType.Nomal, _
                              .Left = 453, .Top = 165})
                    .Add(New KeyItem With _
                             {.Key = Keys.OemOpenBrackets, _
                              .RomajiText = "[", .KanaText = "゜", _
                              .RomajiKeyName = "[", .KanaKeyName = "゜", _
                              .KeySizeType = KeySizeType.Nomal, _
                              .Left = 490, .Top = 165})
                    .Add(New KeyItem With _
                             {.Key = Keys.OemQuotes, _
                              .RomajiText = "＾", .KanaText = "へ", _
                              .RomajiKeyName = "＾", .KanaKeyName = "へ", _
                              .KeySizeType = KeySizeType.Nomal, _
                              .Left = 470, .Top = 128})
                    .Add(New KeyItem With _
                             {.Key = Keys.OemCloseBrackets, _
                              .RomajiText = "]", .KanaText = "む", _
                              .RomajiKeyName = "]", .KanaKeyName = "む", _
                              .KeySizeType = KeySizeType.Nomal, _
                              .Left = 500, .Top = 202})

                    ' The ￥ key's single-character RomajiKeyName sorts with the single-character
                    ' names. The next entry's RomajiKeyName is the word Backslash, so that key
                    ' sorts among the longer names.
                    .Add(New KeyItem With _
                             {.Key = Keys.OemPipe, _
                              .RomajiText = "￥", .KanaText = "ー", _
                              .RomajiKeyName = "￥", .KanaKeyName = "ー", _
                              .KeySizeType = KeySizeType.Nomal, _
                              .Left = 507, .Top = 128})
                    .Add(New KeyItem With _
                             {.Key = Keys.OemBackslash, _
                              .RomajiText = "＼", .KanaText = "ろ", _
                              .RomajiKeyName = "Backslash", .KanaKeyName = "ろ", _
                              .KeySizeType = KeySizeType.Nomal, _
                              .Left = 480, .Top = 239})
                End With

            End If
            ' Returns the cached list itself, not a copy, so entries added or removed by a caller
            ' stay in place for all later reads.
            Return _KeyAllItems
        End Get
    End Property

    ''' <summary>ワンタッチするキー項目</summary>
    Private Shared _KeyOneTouchItems As List(Of KeyItem)
    ''' <summary>ワンタッチするキー項目を取得します</summary>
    Public Shared ReadOnly Property KeyOneTouchItems() As List(Of KeyItem)
        Get
            ' Starts from a copy of KeyAllItems, so the removals never touch the full list. The
            ' removed keys are exactly the entries placed at 0,0, so every key left here has a
            ' spot on the drawn keyboard. Each First call throws InvalidOperationException if its
            ' key is missing from KeyAllItems, so every key named below must stay in that table.
            If _KeyOneTouchItems Is Nothing Then
                _KeyOneTouchItems = New List(Of KeyItem)(KeyAllItems)
                _KeyOneTouchItems.Remove(KeyAllItems.First(Function(p) (p.Key = Keys.Tab)))
                _KeyOneTouchItems.Remove(KeyAllItems.First(Function(p) (p.Key = Keys.Clear)))
                _KeyOneTouchItems.Remove(KeyAllItems.First(Function(p) (p.Key = Keys.IMEConvert)))
                _KeyOneTouchItems.Remove(KeyAllItems.First(Function(p) (p.Key = Keys.IMENonconvert)))
                ' Keys.Snapshot equals Keys.PrintScreen, so this finds and removes the PrintScreen
                ' entry.
                _KeyOneTouchItems.Remove(KeyAllItems.First(Function(p) (p.Key = Keys.Snapshot)))
                _KeyOneTouchItems.Remove(KeyAllItems.First(Function(p) (p.Key = Keys.Help)))
                _KeyOneTouchItems.Remove(KeyAllItems.First(Function(p) (p.Key = Keys.BrowserBack)))
                _KeyOneTouchItems.Remove(KeyAllItems.First(Function(p) (p.Key = Keys.BrowserForward)))
                _KeyOneTouchItems.Remove(KeyAllItems.First(Function(p) (p.Key = Keys.BrowserRefresh)))
                _KeyOneTouchItems.Remove(KeyAllItems.First(Function(p) (p.Key = Keys.BrowserStop)))
                _KeyOneTouchItems.Remove(KeyAllItems.First(Function(p) (p.Key = Keys.BrowserSearch)))
                _KeyOneTouchItems.Remove(KeyAllItems.First(Function(p) (p.Key = Keys.BrowserFavorites)))
                _KeyOneTouchItems.Remove(KeyAllItems.First(Function(p) (p.Key = Keys.BrowserHome)))
                _KeyOneTouchItems.Remove(KeyAllItems.First(Function(p) (p.Key = Keys.LaunchMail)))
                _KeyOneTouchItems.Remove(KeyAllItems.First(Function(p) (p.Key = Keys.SelectMedia)))
                _KeyOneTouchItems.Remove(KeyAllItems.First(Function(p) (p.Key = Keys.LaunchApplication1)))
                _KeyOneTouchItems.Remove(KeyAllItems.First(Function(p) (p.Key = Keys.LaunchApplication2)))
                _KeyOneTouchItems.Remove(KeyAllItems.First(Function(p) (p.Key = Keys.MediaNextTrack)))
                _KeyOneTouchItems.Remove(KeyAllItems.First(Function(p) (p.Key = Keys.MediaPreviousTrack)))
                _KeyOneTouchItems.Remove(KeyAllItems.First(Function(p) (p.Key = Keys.MediaStop)))
                _KeyOneTouchItems.Remove(KeyAllItems.First(Function(p) (p.Key = Keys.MediaPlayPause)))
                _KeyOneTouchItems.Remove(KeyAllItems.First(Function(p) (p.Key = Keys.VolumeMute)))
                _KeyOneTouchItems.Remove(KeyAllItems.First(Function(p) (p.Key = Keys.VolumeDown)))
                _KeyOneTouchItems.Remove(KeyAllItems.First(Function(p) (p.Key = Keys.VolumeUp)))
                _KeyOneTouchItems.Remove(KeyAllItems.First(Function(p) (p.Key = Keys.Scroll)))
            End If
            ' Later reads return this same filtered list; it is not rebuilt when KeyAllItems
            ' changes.
            Return _KeyOneTouchItems
        End Get
    End Property

    ''' <summary>アプリケーションランチャー設定するキー項目</summary>
    Private Shared _KeyHotItems As List(Of KeyItem)
    ''' <summary>アプリケーションランチャー設定するキー項目を取得します</summary>
    Public Shared ReadOnly Property KeyHotItems() As List(Of KeyItem)
        Get
            ' A copy of the full table without the two Ctrl, two Shift and two Alt entries,
            ' PrintScreen and ScrollLock. Browser, media, volume and launch keys stay in this
            ' list.
            If _KeyHotItems Is Nothing Then
                _KeyHotItems = New List(Of KeyItem)(KeyAllItems)
                _KeyHotItems.Remove(KeyAllItems.First(Function(p) (p.Key = Keys.LControlKey)))
                _KeyHotItems.Remove(KeyAllItems.First(Function(p) (p.Key = Keys.RControlKey)))
                _KeyHotItems.Remove(KeyAllItems.First(Function(p) (p.Key = Keys.LShiftKey)))
                _KeyHotItems.Remove(KeyAllItems.First(Function(p) (p.Key = Keys.RShiftKey)))
                _KeyHotItems.Remove(KeyAllItems.First(Function(p) (p.Key = Keys.LMenu)))
                _KeyHotItems.Remove(KeyAllItems.First(Function(p) (p.Key = Keys.RMenu)))
                _KeyHotItems.Remove(KeyAllItems.First(Function(p) (p.Key = Keys.Snapshot)))
                _KeyHotItems.Remove(KeyAllItems.First(Function(p) (p.Key = Keys.Scroll)))
            End If
            Return _KeyHotItems
        End Get
    End Property

    ''' <summary>ショートカット設定するキー項目</summary>
    Private Shared _KeySingleItems As List(Of KeyItem)
    ''' <summary>ショートカット設定するキー項目を取得します</summary>
    Public Shared ReadOnly Property KeySingleItems() As List(Of KeyItem)
        Get
            ' A copy without the six modifier entries, both Enter keys (Keys.Separator is the
            ' keypad Enter) and ScrollLock. PrintScreen and the 0,0 keys remain available here.
            If _KeySingleItems Is Nothing Then
                _KeySingleItems = New List(Of KeyItem)(KeyAllItems)
                _KeySingleItems.Remove(KeyAllItems.First(Function(p) (p.Key = Keys.LControlKey)))
                _KeySingleItems.Remove(KeyAllItems.First(Function(p) (p.Key = Keys.RControlKey)))
                _KeySingleItems.Remove(KeyAllItems.First(Function(p) (p.Key = Keys.LShiftKey)))
                _KeySingleItems.Remove(KeyAllItems.First(Function(p) (p.Key = Keys.RShiftKey)))
                _KeySingleItems.Remove(KeyAllItems.First(Function(p) (p.Key = Keys.LMenu)))
                _KeySingleItems.Remove(KeyAllItems.First(Function(p) (p.Key = Keys.RMenu)))
                _KeySingleItems.Remove(KeyAllItems.First(Function(p) (p.Key = Keys.Enter)))
                _KeySingleItems.Remove(KeyAllItems.First(Function(p) (p.Key = Keys.Separator)))
                _KeySingleItems.Remove(KeyAllItems.First(Function(p) (p.Key = Keys.Scroll)))
            End If
            Return _KeySingleItems
        End Get
    End Property

    ''' <summary>ダブルタップ設定するキー項目</summary>
    Private Shared _KeyDoubleItems As List(Of KeyItem)
    ''' <summary>ダブルタップ設定するキー項目を取得します</summary>
    Public Shared ReadOnly Property KeyDoubleItems() As List(Of KeyItem)
        Get
            ' Keeps the modifiers, Tab, Clear, the IME keys, Help and ScrollLock. Drops both Enter
            ' keys, PrintScreen, and every browser, launch, media and volume key.
            If _KeyDoubleItems Is Nothing Then
                _KeyDoubleItems = New List(Of KeyItem)(KeyAllItems)
                _KeyDoubleItems.Remove(KeyAllItems.First(Function(p) (p.Key = Keys.Enter)))
                _KeyDoubleItems.Remove(KeyAllItems.First(Function(p) (p.Key = Keys.Separator)))
                _KeyDoubleItems.Remove(KeyAllItems.First(Function(p) (p.Key = Keys.Snapshot)))
                _KeyDoubleItems.Remove(KeyAllItems.First(Function(p) (p.Key = Keys.BrowserBack)))
                _KeyDoubleItems.Remove(KeyAllItems.First(Function(p) (p.Key = Keys.BrowserForward)))

                _KeyDoubleItems.Remove(KeyAllItems.First(Function(p) (p.Key = Keys.BrowserRefresh)))
                _KeyDoubleItems.Remove(KeyAllItems.First(Function(p) (p.Key = Keys.BrowserStop)))
                _KeyDoubleItems.Remove(KeyAllItems.First(Function(p) (p.Key = Keys.BrowserSearch)))
                _KeyDoubleItems.Remove(KeyAllItems.First(Function(p) (p.Key = Keys.BrowserFavorites)))
                _KeyDoubleItems.Remove(KeyAllItems.First(Function(p) (p.Key = Keys.BrowserHome)))
                _KeyDoubleItems.Remove(KeyAllItems.First(Function(p) (p.Key = Keys.LaunchMail)))
                _KeyDoubleItems.Remove(KeyAllItems.First(Function(p) (p.Key = Keys.SelectMedia)))
                _KeyDoubleItems.Remove(KeyAllItems.First(Function(p) (p.Key = Keys.LaunchApplication1)))
                _KeyDoubleItems.Remove(KeyAllItems.First(Function(p) (p.Key = Keys.LaunchApplication2)))
                _KeyDoubleItems.Remove(KeyAllItems.First(Function(p) (p.Key = Keys.MediaNextTrack)))
                _KeyDoubleItems.Remove(KeyAllItems.First(Function(p) (p.Key = Keys.MediaPreviousTrack)))
                _KeyDoubleItems.Remove(KeyAllItems.First(Function(p) (p.Key = Keys.MediaStop)))
                _KeyDoubleItems.Remove(KeyAllItems.First(Function(p) (p.Key = Keys.MediaPlayPause)))
                _KeyDoubleItems.Remove(KeyAllItems.First(Function(p) (p.Key = Keys.VolumeMute)))
                _KeyDoubleItems.Remove(KeyAllItems.First(Function(p) (p.Key = Keys.VolumeDown)))
                _KeyDoubleItems.Remove(KeyAllItems.First(Function(p) (p.Key = Keys.VolumeUp)))
            End If
            Return _KeyDoubleItems
        End Get
    End Property
#End Region

    ''' <summary>
    ''' True only when the last UpdateFormSize call saw a form both wide and tall enough.
    ''' DrawTextWithIcon reads it to choose where to put the icon.
    ''' </summary>
    Private Shared isSizeNomal As Boolean

#End Region

#Region "メソッド"
    ''' <summary>
    ''' Private and empty, so no instance can be created; every member of the class is Shared.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary> フォームサイズより表示情報を設定する</summary>
    ''' <param name="size">フォームサイズ</param>
    Public Shared Sub UpdateFormSize(ByVal size As Size)
        ' A form narrower than 885 or lower than 340 gets the small font. For example, 900 by 330
        ' fails the height test and gets TextSmallFont, while 885 by 340 is the smallest size that
        ' keeps TextNomalFont. Nothing is repainted here; the choice applies to the next label
        ' drawn.
        If size.Width < 885 Then
            isSizeNomal = False
            TextCurrentFont = TextSmallFont
        ElseIf size.Height < 340 Then
            isSizeNomal = False
            TextCurrentFont = TextSmallFont
        Else
            isSizeNomal = True
            TextCurrentFont = TextNomalFont
        End If
    End Sub

#Region "キーボードイメージ"

#Region "Keyboard image methods"
    ''' <summary>キーボードイメージ作成直前のキーボードイメージを返す</summary>
    ''' <param name="activate">アクティブ時か設定値</param>
    Private Shared Function GetKeyboardLastImage(ByVal activate As Boolean) As Bitmap
        ' Active requests get the active copy even while it is still Nothing. Inactive requests
        ' fall back to the active copy until CreateKeyboardDeactive has built one, so a key
        ' repaint has a background before the first deactivation.
        If activate Then Return KeyboardLastActiveImage
        If KeyboardLastDeactiveImage Is Nothing Then Return KeyboardLastActiveImage
        Return KeyboardLastDeactiveImage
    End Function

    ''' <summary>キーボードアクティブイメージの作成</summary>
    ''' <param name="r">キーボードサイズ</param>
    Public Shared Function CreateKeyboardActive(ByVal r As Rectangle) As Bitmap
        ' SetKeyboardRectangle runs with r before any shared rectangle is read below, so whatever
        ' it updates is in place for the body, the background image and the buttons of this paint.
        SetKeyboardRectangle(r)

        '本体キーボードイメージの作成
        Dim bmp As Bitmap = CreateKeyboardActiveCore(r, KeyboardClientRectangle, App.Design.BackColor1, App.Design.BackColor2)
        '機能項目の描画
        Using g As Graphics = Graphics.FromImage(bmp)
            ' The background image goes over the body but under the three buttons, at full
            ' BackImageAlpha, whereas the inactive image caps that value at 0.4.
            If App.Design.BackImage IsNot Nothing Then
                DrawBackImage(g, App.Design.BackImageAlpha)
            End If
            ' The close, size and pin buttons are painted last so they sit on top; the active
            ' image shows the pin in its unpushed look.
            DrawCloseButton(g)
            DrawNomalSizeButton(g)
            DrawPinNoButton(g)
        End Using

        'キーボードイメージの設定
        SetLastKeyboardActive(bmp)

        ' The snapshot is taken after the buttons are drawn, so key repaints bring back body,
        ' image and buttons together. The returned bitmap belongs to the caller, who may dispose
        ' it without touching the cached copy.
        Return bmp
    End Function

    ''' <summary>アクティブ時_最後のイメージを設定する</summary>
    ''' <param name="bmp">キーボードイメージ</param>
    Private Shared Sub SetLastKeyboardActive(ByVal bmp As Bitmap)
        ' The old copy is disposed before the field is replaced, so only one active snapshot is
        ' held at a time.
        If KeyboardLastActiveImage IsNot Nothing Then
            KeyboardLastActiveImage.Dispose()
        End If

        ' A new 32-bit ARGB bitmap the size of bmp receives a full redraw of it, giving a separate
        ' copy rather than a second reference to the caller's bitmap.
        KeyboardLastActiveImage = New Bitmap(bmp.Width, bmp.Height)

        Using g As Graphics = Graphics.FromImage(KeyboardLastActiveImage)
            g.DrawImage(bmp, 0, 0, bmp.Width, bmp.Height)
        End Using
    End Sub

    ''' <summary>キーボードアクティブイメージの作成_処理本体</summary>
    ''' <param name="r">キーボードサイズ</param>
    ''' <param name="clientRect">アプリケーション領域のサイズ</param>
    ''' <param name="backColor">通常時背景色（上）</param>
    ''' <param name="backColor2">通常時背景色（下）</param>
    Public Shared Function CreateKeyboardActiveCore(ByVal r As Rectangle, ByVal clientRect As Rectangle, ByVal backColor As Color, ByVal backColor2 As Color) As Bitmap
        'キーボードイメージを作成する
        Dim bmp As Bitmap = New Bitmap(r.Width, r.Height, PixelFormat.Format32bppArgb)

        ' Everything below draws into the new transparent bitmap in the coordinates of r, so r is
        ' normally at 0,0; an offset r shifts the drawing inside the bitmap.
        Using g As Graphics = Graphics.FromImage(bmp)
            'キーボードに影のイメージを描画する
            Dim blk As New Blend()
            ' blk keeps a strip light for its first half (0.11 at the midpoint) and reaches full
            ' EndColor at the far end, so the left and top strips darken toward the body. blk2
            ' runs the other way, from 1 at the start to 0 at the end, for the right and bottom
            ' strips, where the body lies before the strip.
            blk.Factors = New Single() {0.0F, 0.11F, 0.36F, 0.72F, 1.0F}
            blk.Positions = New Single() {0.0F, 0.5F, 0.8F, 0.9F, 1.0F}
            Dim blk2 As New Blend()
            blk2.Factors = New Single() {1.0F, 0.78F, 0.36F, 0.11F, 0.0F}
            blk2.Positions = New Single() {0.0F, 0.1F, 0.3F, 0.6F, 1.0F}
            ' Shadows fade from fully transparent black to black at alpha 170, so even the darkest
            ' shadow pixel lets the desktop show through.
            Dim StartColor As Color = Color.FromArgb(0, 0, 0, 0)
            Dim EndColor As Color = Color.FromArgb(170, 0, 0, 0)

            'Left
            Dim leftRect As Rectangle = New Rectangle(r.X - 1, r.Y + 19, 16, r.Height - 43)
            ' The left strip is 16 wide, starting one pixel left of r, and its height r.Height -
            ' 43 stops it short of the corner images. For r at 0,0 and 900 by 340 it covers x -1
            ' to 14 and y 19 to 315, so the bottom-left image starts just below it at 316.
            Using br As LinearGradientBrush = New LinearGradientBrush(leftRect, StartColor, EndColor, LinearGradientMode.Horizontal)
                br.Blend = blk
                g.FillRectangle(br, leftRect)
            End Using

            'Right
            Dim rightRect As Rectangle = New Rectangle(r.Right - 20, r.Y + 19, 20, r.Height - 43)
            ' The right strip is 20 wide and flush with r.Right, with the same vertical span; blk2
            ' makes it darkest at its left edge, next to the body.
            Using br As LinearGradientBrush = New LinearGradientBrush(rightRect, StartColor, EndColor, LinearGradientMode.Horizontal)
                br.Blend = blk2
                g.FillRectangle(br, rightRect)
            End Using

            'Top
            Dim topRect As Rectangle = New Rectangle(r.X + 19, r.Y - 2, r.Width - 42, 17)
            ' The top strip starts 2 above r and runs from 19 in to 23 before the right edge
            ' (width r.Width - 42), which leaves room for the corner images at both ends.
            Using br As LinearGradientBrush = New LinearGradientBrush(topRect, StartColor, EndColor, LinearGradientMode.Vertical)
                br.Blend = blk
                ' While the ConstValueBlock for Clip is in scope, the clip drops the strip's first
                ' row, so the fill reaches only rows topRect.Y + 1 and below.
                Using cvb As New ConstValueBlock(g, "Clip")
                    g.Clip = New Region(New Rectangle(topRect.X, topRect.Y + 1, topRect.Width, topRect.Height - 1))
                    g.FillRectangle(br, topRect)
                End Using
            End Using

            'Bottom
            Dim bottomRect As Rectangle = New Rectangle(r.X + 19, r.Bottom - 20, r.Width - 42, 16)
            ' The bottom strip is 16 high, starting 20 above r.Bottom, and blk2 makes it darkest
            ' at its top edge. The corner images are then drawn 23 in from the right and 24 up
            ' from the bottom.
            Using br As LinearGradientBrush = New LinearGradientBrush(bottomRect, StartColor, EndColor, LinearGradientMode.Vertical)
                br.Blend = blk2
                g.FillRectangle(br, bottomRect)
            End Using

            'LeftTopShadow
            g.DrawImage(ShadowTopLeftActive, r.X, r.Y, ShadowActiveSize.Width, ShadowActiveSize.Height)

            'LeftBottomShadow
            g.DrawImage(ShadowBottomLeftActive, r.X, r.Bottom - 24, ShadowActiveSize.Width, ShadowActiveSize.Height)

            'RightTopShadow
            g.DrawImage(ShadowTopRightActive, r.Right - 23, r.Y, ShadowActiveSize.Width, ShadowActiveSize.Height)

            'RightBottomShadow
            g.DrawImage(ShadowBottomRightActive, r.Right - 23, r.Bottom - 24, ShadowActiveSize.Width, ShadowActiveSize.Height)

            'キーボードスタイルに切り抜く
            Dim path As GraphicsPath = New GraphicsPath()
            ' The path is the keyboard body: an octagon whose straight sides run from X+15 to
            ' Right-19 and from Y+15 to Bottom-19, with a 4-pixel diagonal cut at each corner. The
            ' shadows drawn above stay visible outside it.
            path.StartFigure()
            path.AddLines(New Point() {New Point(r.X + 19, r.Y + 15), _
                                       New Point(r.Right - 23, r.Y + 15), _
                                       New Point(r.Right - 19, r.Y + 19), _
                                       New Point(r.Right - 19, r.Bottom - 23), _
                                       New Point(r.Right - 23, r.Bottom - 19), _
                                       New Point(r.X + 19, r.Bottom - 19), _
                                       New Point(r.X + 15, r.Bottom - 23), _
                                       New Point(r.X + 15, r.Y + 19)})
            ' CloseFigure joins the last point back to the first, which forms the top-left
            ' diagonal cut.
            path.CloseFigure()

            'キーボードの色で描画する
            Dim rbg As Rectangle = New Rectangle(clientRect.X - 2, clientRect.Y - 2, clientRect.Width + 4, clientRect.Height + 4)
            ' The gradient spans the client area grown by 2 on each side, so backColor lands at
            ' the top of the client area and backColor2 at its bottom. FillPath limits the paint
            ' to the body outline.
            Using br As LinearGradientBrush = New LinearGradientBrush(rbg, backColor, backColor2, LinearGradientMode.Vertical)
                g.FillPath(br, path)
            End Using
        End Using
        ' Nothing is cached here, which is why CreateKeyboardActive takes its own snapshot after
        ' drawing the buttons.
        Return bmp
    End Function

    ''' <summary>キーボードデアクティブイメージの作成</summary>
    ''' <param name="r">キーボードサイズ</param>
    Public Shared Function CreateKeyboardDeactive(ByVal r As Rectangle) As Bitmap
        ' Same order as CreateKeyboardActive: the rectangles for r are set first, then the body is
        ' painted in the inactive colours.
        SetKeyboardRectangle(r)

        '本体キーボードイメージの作成
        Dim bmp As Bitmap = CreateKeyboardDeactiveCore(r, KeyboardClientRectangle, App.Design.DeactiveBackColor1, App.Design.DeactiveBackColor2)
        '機能項目の描画
        Using g As Graphics = Graphics.FromImage(bmp)
            If App.Design.BackImage IsNot Nothing Then
                ' The background alpha is capped at 0.4 here, so a BackImageAlpha of 0.8 paints at
                ' 0.4 while 0.3 stays 0.3; the active image uses the value unchanged.
                Dim al As Single = App.Design.BackImageAlpha
                If al > 0.4F Then al = 0.4F
                DrawBackImage(g, al)
            End If
            ' Each inactive button method clears its area and fills it with DeactiveBackColor1
            ' before painting its image. In this image the pin always shows its pushed inactive
            ' look.
            DrawCloseButtonDeactive(g)
            DrawNomalSizeButtonDeactive(g)
            DrawPinPushButtonDeactive(g)
        End Using

        'キーボードイメージの設定
        SetLastKeyboardDeactive(bmp)

        ' The snapshot is taken after the buttons are drawn, for the same reason as in the active
        ' image. The caller owns the returned bitmap.
        Return bmp
    End Function

    ''' <summary>デアクティブ時_最後のイメージを設定する</summary>
    ''' <param name="bmp">キーボードイメージ</param>
    Private Shared Sub SetLastKeyboardDeactive(ByVal bmp As Bitmap)
        ' Disposes the previous inactive copy before replacing it, so only one is held.
        If KeyboardLastDeactiveImage IsNot Nothing Then
            KeyboardLastDeactiveImage.Dispose()
        End If

        ' A separate 32-bit ARGB copy of bmp, sized to match it. This is the bitmap
        ' GetKeyboardLastImage returns for inactive repaints once it exists.
        KeyboardLastDeactiveImage = New Bitmap(bmp.Width, bmp.Height)

        Using g As Graphics = Graphics.FromImage(KeyboardLastDeactiveImage)
            g.DrawImage(bmp, 0, 0, bmp.Width, bmp.Height)
        End Using
    End Sub

    ''' <summary>キーボードデアクティブイメージの作成_処理本体</summary>
    ''' <param name="r">キーボードサイズ</param>
    ''' <param name="clientRect">アプリケーション領域のサイズ</param>
    ''' <param name="backColor">通常時背景色（上）</param>
    ''' <param name="backColor2">通常時背景色（下）</param>
    Private Shared Function CreateKeyboardDeactiveCore(ByVal r As Rectangle, ByVal clientRect As Rectangle, ByVal backColor As Color, ByVal backColor2 As Color) As Bitmap
        'キーボードイメージを作成する
        Dim bmp As Bitmap = New Bitmap(r.Width, r.Height, PixelFormat.Format32bppArgb)

        Using g As Graphics = Graphics.FromImage(bmp)
            'キーボードに影のイメージを描画する
            Dim blk As New Blend()
            ' blk has four stops here, staying at or under 0.1 until the midpoint and reaching 0.6
            ' at 80 percent, a steeper late ramp than in the active image; blk2 matches the active
            ' one.
            blk.Factors = New Single() {0.0F, 0.1F, 0.6F, 1.0F}
            blk.Positions = New Single() {0.0F, 0.5F, 0.8F, 1.0F}
            Dim blk2 As New Blend()
            blk2.Factors = New Single() {1.0F, 0.78F, 0.36F, 0.11F, 0.0F}
            blk2.Positions = New Single() {0.0F, 0.1F, 0.3F, 0.6F, 1.0F}
            Dim StartColor As Color = Color.FromArgb(0, 0, 0, 0)
            Dim EndColor As Color = Color.FromArgb(170, 0, 0, 0)

            'Left
            Dim leftRect As Rectangle = New Rectangle(r.X + 7, r.Y + 19, 8, r.Height - 41)
            ' Inactive shadows are thinner and start 7 pixels inside r. The left strip is 8 wide
            ' from X+7, and its height r.Height - 41 is two more than in the active image.
            Using br As LinearGradientBrush = New LinearGradientBrush(leftRect, StartColor, EndColor, LinearGradientMode.Horizontal)
                br.Blend = blk
                g.FillRectangle(br, leftRect)
            End Using

            'Right
            Dim rightRect As Rectangle = New Rectangle(r.Right - 20, r.Y + 19, 10, r.Height - 41)
            ' The right strip is 10 wide, from Right-20 to Right-10, so the outer 10 pixels on the
            ' right get no strip shadow.
            Using br As LinearGradientBrush = New LinearGradientBrush(rightRect, StartColor, EndColor, LinearGradientMode.Horizontal)
                br.Blend = blk2
                g.FillRectangle(br, rightRect)
            End Using

            'Top
            Dim topRect As Rectangle = New Rectangle(r.X + 19, r.Y + 7, r.Width - 42, 8)
            ' The top strip is 8 high, starting at Y+7, and drops its first row through the same
            ' clip as the active image.
            Using br As LinearGradientBrush = New LinearGradientBrush(topRect, StartColor, EndColor, LinearGradientMode.Vertical)
                br.Blend = blk
                Using cvb As New ConstValueBlock(g, "Clip")
                    g.Clip = New Region(New Rectangle(topRect.X, topRect.Y + 1, topRect.Width, topRect.Height - 1))
                    g.FillRectangle(br, topRect)
                End Using
            End Using

            'Bottom
            Dim bottomRect As Rectangle = New Rectangle(r.X + 19, r.Bottom - 19, r.Width - 42, 10)
            ' The bottom strip is 10 high, from Bottom-19, darkest at its top edge through blk2.
            Using br As LinearGradientBrush = New LinearGradientBrush(bottomRect, StartColor, EndColor, LinearGradientMode.Vertical)
                br.Blend = blk2
                g.FillRectangle(br, bottomRect)
            End Using

            'LeftTopShadow
            g.DrawImage(ShadowTopLeftDeactive, r.X + 7, r.Y + 7, ShadowDeactiveSize.Width, ShadowDeactiveSize.Height)

            'LeftBottomShadow
            g.DrawImage(ShadowBottomLeftDeactive, r.X + 7, r.Bottom - 22, ShadowDeactiveSize.Width, ShadowDeactiveSize.Height)

            'RightTopShadow
            g.DrawImage(ShadowTopRightDeactive, r.Right - 23, r.Y + 7, ShadowDeactiveSize.Width, ShadowDeactiveSize.Height)

            'RightBottomShadow
            g.DrawImage(ShadowBottomRightDeactive, r.Right - 23, r.Bottom - 22, ShadowDeactiveSize.Width, ShadowDeactiveSize.Height)

            'キーボードスタイルに切り抜く
            Dim path As GraphicsPath = New GraphicsPath()
            ' Same outline as the active body except that the bottom edge sits at Bottom-18 and
            ' its cuts at Bottom-22, one pixel lower.
            path.StartFigure()
            path.AddLines(New Point() {New Point(r.X + 19, r.Y + 15), _
                                       New Point(r.Right - 23, r.Y + 15), _
                                       New Point(r.Right - 19, r.Y + 19), _
                                       New Point(r.Right - 19, r.Bottom - 22), _
                                       New Point(r.Right - 23, r.Bottom - 18), _
                                       New Point(r.X + 19, r.Bottom - 18), _
                                       New Point(r.X + 15, r.Bottom - 22), _
                                       New Point(r.X + 15, r.Y + 19)})
            path.CloseFigure()

            'キーボードの色で描画する
            Dim rbg As Rectangle = New Rectangle(clientRect.X - 2, clientRect.Y - 2, clientRect.Width + 4, clientRect.Height + 4)
            ' Same fill as the active body, using the inactive colours passed in by
            ' CreateKeyboardDeactive.
            Using br As LinearGradientBrush = New LinearGradientBrush(rbg, backColor, backColor2, LinearGradientMode.Vertical)
                g.FillPath(br, path)
            End Using
        End Using
        ' The caller owns bmp; CreateKeyboardDeactive copies it into the inactive cache.
        Return bmp
    End Function
#End Region

#Region "背景画像の描画"
    ''' <summary>背景画像の描画</summary>
    ''' <param name="g">GraphicsオブジェクトMemoryBmpGraphicBase</param>
    ''' <param name="alpha">透明度</param>
    Private Shared Sub DrawBackImage(ByVal g As Graphics, ByVal alpha As Single)
        ' ptDraw and szDraw start empty. A BackImageStretch value not matched below leaves szDraw
        ' empty, so the image is drawn at zero size. A BackImageLayout value not matched leaves
        ' ptDraw at the bitmap origin instead of the client corner.
        Dim ptDraw As Point = Point.Empty
        Dim szDraw As Size = Size.Empty
        Dim szImage As Size

        ' szImage is the image size given by the design settings. It is used as the source
        ' rectangle when drawing, and as the tile size when the image is tiled.
        szImage = App.Design.BackImageSize

        Select Case App.Design.BackImageStretch
            ' Fits the image into a box that grows with the form, keeping the image's proportions.
            Case "縦横比を維持したまま拡大"
                '縮小しないような最大率を求める
                Dim b2 As Integer = (KeyboardClientRectangle.Width - KeyboardDefaultClientRectangle.Width) + (KeyboardClientRectangle.Height - KeyboardDefaultClientRectangle.Height)
                Dim w As Integer
                Dim h As Integer
                ' b2 adds the width growth and the height growth together and applies that one
                ' amount to both sides of the box. Example: default client 800 by 250, current
                ' client 880 by 280, image 600 by 400. b2 is 80 + 30 = 110, w is min(800, 600) +
                ' 110 = 710 and h is min(250, 400) + 110 = 360.
                w = System.Math.Min(KeyboardDefaultClientRectangle.Width, szImage.Width) + b2
                h = System.Math.Min(KeyboardDefaultClientRectangle.Height, szImage.Height) + b2

                ' Clamping keeps the box inside the client area. In the example, h becomes
                ' min(360, 280) = 280 while w stays 710. GetLayoutSize then fits 600 by 400 into
                ' 710 by 280 at rate 0.7, giving 420 by 280.
                w = Math.Min(w, KeyboardClientRectangle.Width)
                h = Math.Min(h, KeyboardClientRectangle.Height)

                szDraw = GetLayoutSize(szImage, w, h)
            Case "サイズ変更に合わせて拡大"
                Dim bw As Integer
                Dim bh As Integer
                ' The image grows by exactly the client area's growth on each axis, without
                ' keeping its proportions. A 600 by 400 image with 80 by 30 of growth becomes 680
                ' by 430, and the clamp below cuts the height to 280 for a 280-high client.
                bw = KeyboardClientRectangle.Width - KeyboardDefaultClientRectangle.Width
                bh = KeyboardClientRectangle.Height - KeyboardDefaultClientRectangle.Height

                Dim w As Integer = szImage.Width + bw
                Dim h As Integer = szImage.Height + bh

                w = Math.Min(w, KeyboardClientRectangle.Width)
                h = Math.Min(h, KeyboardClientRectangle.Height)

                szDraw = New Size(w, h)
            Case "全体に広げる"
                ' Stretches the image to the exact client size, ignoring its proportions.
                szDraw = KeyboardClientRectangle.Size
            Case "そのまま"
                ' Keeps the image's own size. A larger image is cut by the clip applied when it is
                ' drawn.
                szDraw = szImage
        End Select

        Select Case App.Design.BackImageLayout
            ' An empty layout value counts as top left. The other corners subtract szDraw from the
            ' client size, so a draw size larger than the client gives a negative offset and the
            ' image overhangs the opposite edge.
            Case "左上", ""
                '自由設定
                ptDraw = New Point( _
                                        KeyboardClientRectangle.X, _
                                        KeyboardClientRectangle.Y)
            Case "右上"
                '右上設定
                ptDraw = New Point( _
                                        KeyboardClientRectangle.X + (KeyboardClientRectangle.Width - szDraw.Width), _
                                        KeyboardClientRectangle.Y)

            Case "左下"
                '左下設定
                ptDraw = New Point( _
                                        KeyboardClientRectangle.X, _
                                        KeyboardClientRectangle.Y + (KeyboardClientRectangle.Height - szDraw.Height))

            Case "右下"
                '右下設定
                ptDraw = New Point( _
                                        KeyboardClientRectangle.X + (KeyboardClientRectangle.Width - szDraw.Width), _
                                        KeyboardClientRectangle.Y + (KeyboardClientRectangle.Height - szDraw.Height))
        End Select

        'Transparency
        Dim matrix As ColorMatrix = New ColorMatrix()
        ' Identity on red, green, blue and the constant term, with the alpha entry set to alpha,
        ' so each pixel's opacity is multiplied by it. At 0.5 a fully opaque pixel becomes half
        ' transparent; at 0 the image disappears.
        With matrix
            .Matrix00 = 1.0F
            .Matrix11 = 1.0F
            .Matrix22 = 1.0F
            .Matrix33 = alpha
            .Matrix44 = 1.0F
        End With 'ARGB

        Dim ia As ImageAttributes = New ImageAttributes()
        ia.SetColorMatrix(matrix)

        ' Tiling ignores szDraw and ptDraw. It repeats the image at its own size from the chosen
        ' corner, clipped to the client area.
        If App.Design.BackImageStretch = "並べて表示" Then
            Using cv As New ConstValueBlock(g, "Clip")
                g.Clip = New Region(KeyboardClientRectangle)

                ' The counts use integer division, and the loops run from 0 to the count
                ' inclusive, adding one more tile to cover the remainder. A client 880 wide with a
                ' 300-wide image gives column 2 and tiles at 0, 300 and 600, the last cut off at
                ' 880. A zero image width or height throws DivideByZeroException here.
                Dim column As Integer = KeyboardClientRectangle.Width \ szImage.Width
                Dim row As Integer = KeyboardClientRectangle.Height \ szImage.Height

                For x As Integer = 0 To column
                    For y As Integer = 0 To row
                        ' Right and bottom layouts place tile x at Width - imgW * (x + 1), so the
                        ' first tile is flush with the right or bottom edge and later ones extend
                        ' left or up. A layout value not listed draws no tiles.
                        Select Case App.Design.BackImageLayout
                            Case "左上", ""
                                g.DrawImage(App.Design.BackImage, _
                                                New Rectangle(szImage.Width * x + KeyboardClientRectangle.X, _
                                                                            szImage.Height * y + KeyboardClientRectangle.Y, _
                                                                            szImage.Width, szImage.Height), _
                                                                        0, 0, szImage.Width, szImage.Height, GraphicsUnit.Pixel, ia)
                            Case "右上"
                                g.DrawImage(App.Design.BackImage, _
                                                    New Rectangle(KeyboardClientRectangle.Width - szImage.Width * (x + 1) + KeyboardClientRectangle.X, _
                                                                            szImage.Height * y + KeyboardClientRectangle.Y, _
                                                                            szImage.Width, szImage.Height), _
                                                                    0, 0, szImage.Width, szImage.Height, GraphicsUnit.Pixel, ia)
                            Case "左下"
                                g.DrawImage(App.Design.BackImage, _
                                                    New Rectangle(szImage.Width * x + KeyboardClientRectangle.X, _
                                                                            KeyboardClientRectangle.Height - szImage.Height * (y + 1) + KeyboardClientRectangle.Y, _
                                                                            szImage.Width, szImage.Height), _
                                                                    0, 0, szImage.Width, szImage.Height, GraphicsUnit.Pixel, ia)
                            Case "右下"
                                g.DrawImage(App.Design.BackImage, _
                                                    New Rectangle(KeyboardClientRectangle.Width - szImage.Width * (x + 1) + KeyboardClientRectangle.X, _
                                                                            KeyboardClientRectangle.Height - szImage.Height * (y + 1) + KeyboardClientRectangle.Y, _
                                                                            szImage.Width, szImage.Height), _
                                                                    0, 0, szImage.Width, szImage.Height, GraphicsUnit.Pixel, ia)
                        End Select
                    Next
                Next
            End Using
        ElseIf App.Design.BackImageStretch = "そのまま" Then
            ' Only the unscaled mode is clipped, since its image can be larger than the client
            ' area; the other stretch modes already keep their size within it.
            Using cv As New ConstValueBlock(g, "Clip")
                g.Clip = New Region(KeyboardClientRectangle)
                g.DrawImage(App.Design.BackImage, _
                            New Rectangle(ptDraw.X, ptDraw.Y, szDraw.Width, szDraw.Height), _
                            0, 0, szImage.Width, szImage.Height, GraphicsUnit.Pixel, ia)
            End Using
        Else
            ' The source rectangle is the whole image, scaled into szDraw at ptDraw with the alpha
            ' attributes applied.
            g.DrawImage(App.Design.BackImage, _
                            New Rectangle(ptDraw.X, ptDraw.Y, szDraw.Width, szDraw.Height), _
                            0, 0, szImage.Width, szImage.Height, GraphicsUnit.Pixel, ia)
        End If
    End Sub
#End Region

#Region "レイアウト済みのサイズを取得"
    ''' <summary>レイアウト済みのサイズを取得</summary>
    ''' <param name="imgSize">画像のサイズ</param>
    ''' <param name="width">横幅</param>
    ''' <param name="height">縦幅</param>
    Public Shared Function GetLayoutSize(ByVal imgSize As Size, _
                                    ByVal width As Integer, _
                                    ByVal height As Integer) As Size
        ' Scales imgSize by the smaller of the two fit ratios, so the result fits inside width by
        ' height and keeps its proportions. Example: 400 by 200 into 300 by 300 gives ratios 0.75
        ' and 1.5, so the rate is 0.75 and the result is 300 by 150. Convert.ToInt32 rounds halves
        ' to even, so 10 by 5 at rate 0.5 gives 5 by 2.
        Dim d As Size = New Size(width, height)

        ' A zero image side makes its ratio infinite, or NaN if the box side is also zero. Usually
        ' the other ratio then decides, but if the chosen rate is not finite, Convert.ToInt32
        ' throws OverflowException.
        Dim rateWidth As Double = CDbl(width) / CDbl(imgSize.Width)
        Dim rateHeight As Double = CDbl(height) / CDbl(imgSize.Height)

        Dim rate As Double = Math.Min(rateWidth, rateHeight)

        d.Width = Convert.ToInt32(imgSize.Width * rate)
        d.Height = Convert.ToInt32(imgSize.Height * rate)

        Return d
    End Function
#End Region

#Region "閉じるボタンの描画"
    ''' <summary>閉じるボタンが置かれた場所を取得する</summary>
    ''' <param name="location">座標</param>
    Public Shared Function ContainsCloseButton(ByVal location As Point) As Boolean
        ' Tests against CloseButtonRectangle, not the painted rectangle. Points on the right or
        ' bottom edge count as outside, since Rectangle.Contains excludes those edges.
        Return CloseButtonRectangle.Contains(location)
    End Function

    ''' <summary>閉じるボタンの描画</summary>
    ''' <param name="g">対象GraphicsMemoryBase</param>
    Public Shared Sub DrawCloseButton(ByVal g As Graphics)
        ' Paints the normal look. DrawCloseButtonHover paints the hover image into the same
        ' rectangle without clearing first, so transparent parts of an image blend over what is
        ' already there.
        DrawCloseButtonCore(CloseButtonImage, g)
    End Sub

    ''' <summary>閉じるボタンの描画</summary>
    ''' <param name="g">対象GraphicsMemoryBase</param>
    Public Shared Sub DrawCloseButtonHover(ByVal g As Graphics)
        DrawCloseButtonCore(CloseButtonHoverImage, g)
    End Sub

    ''' <summary>閉じるボタンの描画</summary>
    ''' <param name="g">対象GraphicsMemoryBase</param>
    Public Shared Sub DrawCloseButtonDeactive(ByVal g As Graphics)
        ' The button area is cleared to transparent and then filled with DeactiveBackColor1 under
        ' a clip limited to CloseButtonDrawRectangle. The inactive image is then laid on that
        ' solid base rather than over the previous look.
        Using cvb As New ConstValueBlock(g, "Clip")
            Dim br As Rectangle = New Rectangle( _
                                                CloseButtonDrawRectangle.X, _
                                                CloseButtonDrawRectangle.Y, _
                                                CloseButtonDrawRectangle.Width, _
                                                CloseButtonDrawRectangle.Height)
            g.Clip = New Region(br)
            g.Clear(Color.Transparent)

            Using b As SolidBrush = New SolidBrush(App.Design.DeactiveBackColor1)
                g.FillRectangle(b, br)
            End Using
        End Using

        DrawCloseButtonCore(CloseButtonDeactiveImage, g)
    End Sub

    ''' <summary>閉じるボタンの描画</summary>
    ''' <param name="img">描画するイメージ</param>
    ''' <param name="g">対象Graphics</param>
    Private Shared Sub DrawCloseButtonCore(ByVal img As Image, ByVal g As Graphics)
        ' Stretches img to the size of CloseButtonDrawRectangle, whatever the image's own size.
        g.DrawImage(img, CloseButtonDrawRectangle.X, CloseButtonDrawRectangle.Y, CloseButtonDrawRectangle.Width, CloseButtonDrawRectangle.Height)
    End Sub
#End Region

#Region "ノーマルサイズボタンの描画"

    ''' <summary>ノーマルサイズボタンがある領域を取得する</summary>
    ''' <param name="location">座標</param>
    Public Shared Function ContainsNomalSizeButton(ByVal location As Point) As Boolean
        ' Tests against NomalSizeButtonRectangle, which is kept apart from the painted
        ' NomalSizeButtonDrawRectangle.
        Return NomalSizeButtonRectangle.Contains(location)
    End Function

    ''' <summary>ノーマルサイズボタンの描画</summary>
    ''' <param name="g">対象GraphicsMemoryBase</param>
    Public Shared Sub DrawNomalSizeButton(ByVal g As Graphics)
        ' Normal and hover looks paint straight over the current pixels; only the inactive variant
        ' clears its area first.
        DrawNomalSizeButtonCore(NomalSizeButtonImage, g)
    End Sub

    ''' <summary>ノーマルサイズボタンの描画</summary>
    ''' <param name="g">対象GraphicsMemoryBase</param>
    Public Shared Sub DrawNomalSizeButtonHover(ByVal g As Graphics)
        DrawNomalSizeButtonCore(NomalSizeButtonHoverImage, g)
    End Sub

    ''' <summary>ノーマルサイズボタンの描画</summary>
    ''' <param name="g">対象GraphicsMemoryBase</param>
    Public Shared Sub DrawNomalSizeButtonDeactive(ByVal g As Graphics)
        ' Same clear-and-fill under a clip as the inactive close button, limited to
        ' NomalSizeButtonDrawRectangle.
        Using cvb As New ConstValueBlock(g, "Clip")
            Dim br As Rectangle = New Rectangle( _
                                                NomalSizeButtonDrawRectangle.X, _
                                                NomalSizeButtonDrawRectangle.Y, _
                                                NomalSizeButtonDrawRectangle.Width, _
                                                NomalSizeButtonDrawRectangle.Height)
            g.Clip = New Region(br)
            g.Clear(Color.Transparent)

            Using b As SolidBrush = New SolidBrush(App.Design.DeactiveBackColor1)
                g.FillRectangle(b, br)
            End Using
        End Using

        DrawNomalSizeButtonCore(NomalSizeButtonDeactiveImage, g)
    End Sub

    ''' <summary>ノーマルサイズボタンの描画</summary>
    ''' <param name="img">描画するイメージ</param>
    ''' <param name="g">対象Graphics</param>
    Private Shared Sub DrawNomalSizeButtonCore(ByVal img As Image, ByVal g As Graphics)
        ' Stretches img to the size of NomalSizeButtonDrawRectangle, read through its property.
        g.DrawImage(img, NomalSizeButtonDrawRectangle.X, NomalSizeButtonDrawRectangle.Y, NomalSizeButtonDrawRectangle.Width, NomalSizeButtonDrawRectangle.Height)
    End Sub
#End Region

#Region "ピンボタンの描画"

    ''' <summary>ピンボタンがある領域を取得する</summary>
    ''' <param name="location">座標</param>
    Public Shared Function ContainsPinButton(ByVal location As Point) As Boolean
        ' Tests against PinButtonRectangle, which is kept apart from the painted
        ' PinButtonDrawRectangle.
        Return PinButtonRectangle.Contains(location)
    End Function

    ''' <summary>ピンボタンの描画</summary>
    ''' <param name="g">対象GraphicsMemoryBase</param>
    Public Shared Sub DrawPinNoButton(ByVal g As Graphics)
        ' The four pin variants differ only in their image: No for unpushed and Push for pushed,
        ' each with a hover version. All of them paint without clearing.
        DrawPinButtonCore(PinNoButtonImage, g)
    End Sub

    ''' <summary>ピンボタンの描画</summary>
    ''' <param name="g">対象GraphicsMemoryBase</param>
    Public Shared Sub DrawPinNoButtonHover(ByVal g As Graphics)
        DrawPinButtonCore(PinNoButtonHoverImage, g)
    End Sub

    ''' <summary>ピンボタンの描画</summary>
    ''' <param name="g">対象GraphicsMemoryBase</param>
    Public Shared Sub DrawPinPushButton(ByVal g As Graphics)
        DrawPinButtonCore(PinPushButtonImage, g)
    End Sub

    ''' <summary>ピンボタンの描画</summary>
    ''' <param name="g">対象GraphicsMemoryBase</param>
    Public Shared Sub DrawPinPushButtonHover(ByVal g As Graphics)
        DrawPinButtonCore(PinPushButtonHoverImage, g)
    End Sub

    ''' <summary>ピンボタンの描画</summary>
    ''' <param name="g">対象GraphicsMemoryBase</param>
    Public Shared Sub DrawPinPushButtonDeactive(ByVal g As Graphics)
        ' Same clear-and-fill under a clip as the other inactive buttons, limited to
        ' PinButtonDrawRectangle.
        Using cvb As New ConstValueBlock(g, "Clip")
            Dim br As Rectangle = New Rectangle( _
                                                PinButtonDrawRectangle.X, _
                                                PinButtonDrawRectangle.Y, _
                                                PinButtonDrawRectangle.Width, _
                                                PinButtonDrawRectangle.Height)
            g.Clip = New Region(br)
            g.Clear(Color.Transparent)

            Using b As SolidBrush = New SolidBrush(App.Design.DeactiveBackColor1)
                g.FillRectangle(b, br)
            End Using
        End Using

        DrawPinButtonCore(PinPushButtonDeactiveImage, g)
    End Sub

    ''' <summary>ピンボタンの描画</summary>
    ''' <param name="img">描画するイメージ</param>
    ''' <param name="g">対象Graphics</param>
    Private Shared Sub DrawPinButtonCore(ByVal img As Image, ByVal g As Graphics)
        ' Stretches img to the size of PinButtonDrawRectangle.
        g.DrawImage(img, PinButtonDrawRectangle.X, PinButtonDrawRectangle.Y, PinButtonDrawRectangle.Width, PinButtonDrawRectangle.Height)
    End Sub
#End Region

#End Region

#Region "キーの描画"

    ''' <summary>キーが置かれた場所を取得する</summary>
    ''' <param name="location">座標</param>
    Public Shared Function ContainsKeyItem(ByVal location As Point, ByVal keySets As List(Of Ralletor.OneTouchKeyboard.KeySet)) As KeySet
        ' Returns the first KeySet, in list order, whose scaled key rectangle holds the point, or
        ' Nothing when none does. Keys whose rectangles overlap resolve to the earlier entry.
        For Each k As KeySet In keySets
            Dim r As Rectangle = GetKeyRectangle(k.KeyItem)
            If r.Contains(location) Then
                Return k
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>キーが置かれた場所を取得する</summary>
    ''' <param name="location">座標</param>
    Public Shared Function ContainsKeyItem(ByVal location As Point, ByVal keySets As List(Of Ralletor.OneTouchKeyboard.KeySet), ByVal noKeySets As List(Of Ralletor.OneTouchKeyboard.KeySet)) As KeySet
        ' keySets is searched to the end before noKeySets is looked at, so a key in the first list
        ' wins over one in the second at the same point.
        For Each k As KeySet In keySets
            Dim r As Rectangle = GetKeyRectangle(k.KeyItem)
            If r.Contains(location) Then
                Return k
            End If
        Next

        For Each k As KeySet In noKeySets
            Dim r As Rectangle = GetKeyRectangle(k.KeyItem)
            If r.Contains(location) Then
                Return k
            End If
        Next

        Return Nothing
    End Function

    ''' <summary>キー種類に応じた散在を取得する</summary>
    ''' <param name="key">キー</param>
    Public Shared Function GetKeyRectangle(ByVal key As KeyItem) As Rectangle
        Dim r As Rectangle
        ' Only the template's Width and Height survive. An unknown KeySizeType leaves r empty, so
        ' after scaling the key has zero size and contains no point.
        Select Case key.KeySizeType
            Case KeySizeType.Nomal
                r = NomalKeyRectangle
            Case KeySizeType.Control
                r = ControlKeyRectangle
            Case KeySizeType.LeftShift
                r = LeftShiftKeyRectangle
            Case KeySizeType.RightShift
                r = RightShiftKeyRectangle
            Case KeySizeType.Space
                r = SpaceKeyRectangle
            Case KeySizeType.Enter
                r = EnterKeyRectangle
            Case KeySizeType.NumPadPlus
                r = NumPlusKeyRectangle
            Case KeySizeType.NumPadZero
                r = NumZeroKeyRectangle
        End Select

        ' With default sizes, a normal key at Left 93, Top 202 keeps the NomalKeyRectangle size
        ' and lands at 93,202. RatioKeyRectangle leaves it there while KeyboardRectangle equals
        ' KeyboardDefaultRectangle.
        r.X = key.Left
        r.Y = key.Top

        r = RatioKeyRectangle(r)

        Return r
    End Function

    ''' <summary>キー種類に応じた散在を取得する</summary>
    ''' <param name="key">キー</param>
    Public Shared Function GetKeyDrawRectangle(ByVal key As KeyItem) As Rectangle
        Dim r As Rectangle
        ' Same computation as GetKeyRectangle. Drawing uses this one and hit testing uses the
        ' other, so both must change together for clicks to land on the painted keys.
        Select Case key.KeySizeType
            Case KeySizeType.Nomal
                r = NomalKeyRectangle
            Case KeySizeType.Control
                r = ControlKeyRectangle
            Case KeySizeType.LeftShift
                r = LeftShiftKeyRectangle
            Case KeySizeType.RightShift
                r = RightShiftKeyRectangle
            Case KeySizeType.Space
                r = SpaceKeyRectangle
            Case KeySizeType.Enter
                r = EnterKeyRectangle
            Case KeySizeType.NumPadPlus
                r = NumPlusKeyRectangle
            Case KeySizeType.NumPadZero
                r = NumZeroKeyRectangle
        End Select

        r.X = key.Left
        r.Y = key.Top

        Return RatioKeyRectangle(r)
    End Function

    ''' <summary>キー種類に応じた散在を取得する</summary>
    ''' <param name="r">キーの表示範囲</param>
    Public Shared Function RatioKeyRectangle(ByVal r As Rectangle) As Rectangle
        ' The growth of the keyboard is added to the reference size and divided by it. Example:
        ' ButtonDefaultRectangle at 20,40 sized 800 by 250, with a keyboard 80 wider and 25 taller
        ' than default, gives ratioX 880 / 800 = 1.1 and ratioY 275 / 250 = 1.1.
        Dim ratioX As Double = (ButtonDefaultRectangle.Width + (KeyboardRectangle.Width - KeyboardDefaultRectangle.Width)) / CDbl(ButtonDefaultRectangle.Width)
        Dim ratioY As Double = (ButtonDefaultRectangle.Height + (KeyboardRectangle.Height - KeyboardDefaultRectangle.Height)) / CDbl(ButtonDefaultRectangle.Height)

        ' Positions scale about the reference origin, which itself stays put, so a key at X 100
        ' becomes (100 - 20) * 1.1 + 20 = 108. Sizes scale directly: a width of 35 becomes 38.5,
        ' which Convert.ToInt32 rounds to even as 38.
        r.X = Convert.ToInt32((r.X - ButtonDefaultRectangle.X) * ratioX) + ButtonDefaultRectangle.X
        r.Y = Convert.ToInt32((r.Y - ButtonDefaultRectangle.Y) * ratioY) + ButtonDefaultRectangle.Y
        r.Width = Convert.ToInt32(r.Width * ratioX)
        r.Height = Convert.ToInt32(r.Height * ratioY)
        Return r
    End Function

    ''' <summary>キーの表記を取得する</summary>
    ''' <param name="key">キー情報</param>
    ''' <param name="keyboard">キーボード情報</param>
    Public Shared Function GetKeyText(ByVal key As KeyItem, ByVal keyboard As KeyboardType) As String
        ' Any keyboard type other than Kana, including values outside the two named cases, gets
        ' the Romaji label.
        Select Case keyboard
            Case KeyboardType.Romaji
                Return key.RomajiText
            Case KeyboardType.Kana
                Return key.KanaText
            Case Else
                Return key.RomajiText
        End Select
    End Function

    ''' <summary>キーの表記を取得する</summary>
    ''' <param name="key">キー情報</param>
    ''' <param name="keyboard">キーボード情報</param>
    Public Shared Function GetKeyName(ByVal key As KeyItem, ByVal keyboard As KeyboardType) As String
        ' Same choice as GetKeyText, applied to the key names; any type but Kana gets
        ' RomajiKeyName.
        Select Case keyboard
            Case KeyboardType.Romaji
                Return key.RomajiKeyName
            Case KeyboardType.Kana
                Return key.KanaKeyName
            Case Else
                Return key.RomajiKeyName
        End Select
    End Function

    ''' <summary>キーの描画：通常</summary>
    ''' <param name="g">Graphics</param>
    ''' <param name="keyset">キー定義の取得</param>
    ''' <param name="keyboard">キーボード情報</param>
    ''' <param name="activate">アクティブ状態なのかを示す値</param>
    ''' <param name="clear">クリアを行うかを示す値</param>
    Public Shared Sub DrawKey(ByVal g As Graphics, ByVal keyset As KeySet, ByVal keyboard As KeyboardType, ByVal activate As Boolean, ByVal clear As Boolean)
        ' A key with no OneTouchSetting is painted in the unset colours with its label only.
        ' Otherwise it gets the key colours and the command icon. The clear flag is passed through
        ' unchanged.
        If keyset.OneTouchSetting Is Nothing Then
            DrawKeyNoCore(g, keyset, keyboard, activate, clear)
            Return
        End If

        DrawKeyCore(g, keyset, keyboard, activate, clear)
    End Sub

    ''' <summary>キーの描画：通常</summary>
    ''' <param name="g">Graphics</param>
    ''' <param name="keyset">キー情報</param>
    ''' <param name="keyboard">キーボード情報</param>
    ''' <param name="activate">アクティブ状態なのかを示す値</param>
    ''' <param name="clear">クリアを行うかを示す値</param>
    Private Shared Sub DrawKeyCore(ByVal g As Graphics, ByVal keyset As KeySet, ByVal keyboard As KeyboardType, ByVal activate As Boolean, ByVal clear As Boolean)
        Dim r As Rectangle = GetKeyDrawRectangle(keyset.KeyItem)
        ' With clear set, the key area is cleared to transparent and the cached keyboard image is
        ' painted back through a clip limited to that area, restoring only this key's background.
        ' Clearing first stops the cache's semi-transparent shadows and edges from being blended a
        ' second time over the old key.
        If clear Then
            Using cvb As New ConstValueBlock(g, "Clip")
                g.Clip = New Region(r)
                g.Clear(Color.Transparent)
                ' The cached image is drawn at 0,0, stretched to KeyboardRectangle's size, so it
                ' lines up with the keys when it was built at that same size.
                g.DrawImage(GetKeyboardLastImage(activate), 0, 0, KeyboardRectangle.Width, KeyboardRectangle.Height)
            End Using
        End If

        ' Fill and border come first, then the icon and the label on top.
        DrawButton(g, r, App.Design.KeyBackColor1, App.Design.KeyBackColor2, App.Design.KeyBorderColor)
        DrawTextWithIcon(g, keyset, keyboard, App.Design.KeyForeBrush)
    End Sub

    ''' <summary>キーのの描画：設定なし</summary>
    ''' <param name="g">Graphics</param>
    ''' <param name="keyset">キー情報</param>
    ''' <param name="keyboard">キーボード情報</param>
    ''' <param name="activate">アクティブ状態なのかを示す値</param>
    ''' <param name="clear">クリアを行うかを示す値</param>
    Public Shared Sub DrawKeyNoCore(ByVal g As Graphics, ByVal keyset As KeySet, ByVal keyboard As KeyboardType, ByVal activate As Boolean, ByVal clear As Boolean)
        ' Same optional clearing as DrawKeyCore, then the unset colours and DrawTextNo, which
        ' draws the label in KeyUnsettingForeBrush with no icon.
        Dim key As KeyItem = keyset.KeyItem
        Dim r As Rectangle = GetKeyDrawRectangle(key)
        If clear Then
            Using cvb As New ConstValueBlock(g, "Clip")
                g.Clip = New Region(r)
                g.Clear(Color.Transparent)
                g.DrawImage(GetKeyboardLastImage(activate), 0, 0, KeyboardRectangle.Width, KeyboardRectangle.Height)
            End Using
        End If

        DrawButton(g, r, App.Design.KeyUnsettingBackColor1, App.Design.KeyUnsettingBackColor2, App.Design.KeyUnsettingBorderColor)

        DrawTextNo(g, keyset, keyboard)
    End Sub

    ''' <summary>キーの描画：通常</summary>
    ''' <param name="g">Graphics</param>
    ''' <param name="keyset">キー情報</param>
    ''' <param name="keyboard">キーボード情報</param>
    ''' <param name="activate">アクティブ状態なのかを示す値</param>
    Public Shared Sub DrawKeyHover(ByVal g As Graphics, ByVal keyset As KeySet, ByVal keyboard As KeyboardType, ByVal activate As Boolean)
        ' Hover always restores the background first, so it takes no clear flag.
        If keyset.OneTouchSetting Is Nothing Then
            DrawKeyNoHoverCore(g, keyset, keyboard, activate)
            Return
        End If

        DrawKeyHoverCore(g, keyset, keyboard, activate)
    End Sub

    ''' <summary>キーの描画：通常</summary>
    ''' <param name="g">Graphics</param>
    ''' <param name="keyset">キー情報</param>
    ''' <param name="keyboard">キーボード情報</param>
    ''' <param name="activate">アクティブ状態なのかを示す値</param>
    Public Shared Sub DrawKeyHoverCore(ByVal g As Graphics, ByVal keyset As KeySet, ByVal keyboard As KeyboardType, ByVal activate As Boolean)
        ' Restores this key's background from the cached image before painting the hover look, so
        ' a hover drawn twice does not build up.
        Dim r As Rectangle = GetKeyDrawRectangle(keyset.KeyItem)

        Using cvb As New ConstValueBlock(g, "Clip")
            g.Clip = New Region(r)
            g.Clear(Color.Transparent)
            g.DrawImage(GetKeyboardLastImage(activate), 0, 0, KeyboardRectangle.Width, KeyboardRectangle.Height)
        End Using

        DrawButton(g, r, App.Design.KeyHoverBackColor1, App.Design.KeyHoverBackColor2, App.Design.KeyHoverBorderColor)
        DrawTextWithIcon(g, keyset, keyboard, App.Design.KeyHoverForeBrush)
    End Sub

    ''' <summary>キーの描画：通常</summary>
    ''' <param name="g">Graphics</param>
    ''' <param name="keyset">キー情報</param>
    ''' <param name="keyboard">キーボード情報</param>
    ''' <param name="activate">アクティブ状態なのかを示す値</param>
    Public Shared Sub DrawKeyNoHoverCore(ByVal g As Graphics, ByVal keyset As KeySet, ByVal keyboard As KeyboardType, ByVal activate As Boolean)
        ' Uses the same hover colours as a set key but draws the label through DrawText, so an
        ' unset key shows no icon while hovered.
        Dim r As Rectangle = GetKeyDrawRectangle(keyset.KeyItem)

        Using cvb As New ConstValueBlock(g, "Clip")
            g.Clip = New Region(r)
            g.Clear(Color.Transparent)
            g.DrawImage(GetKeyboardLastImage(activate), 0, 0, KeyboardRectangle.Width, KeyboardRectangle.Height)
        End Using

        DrawButton(g, r, App.Design.KeyHoverBackColor1, App.Design.KeyHoverBackColor2, App.Design.KeyHoverBorderColor)
        DrawText(g, keyset, keyboard, App.Design.KeyHoverForeBrush)
    End Sub

    ''' <summary>キーの描画：通常</summary>
    ''' <param name="g">Graphics</param>
    ''' <param name="keyset">キー情報</param>
    ''' <param name="keyboard">キーボード情報</param>
    ''' <param name="activate">アクティブ状態なのかを示す値</param>
    Public Shared Sub DrawKeyDrag(ByVal g As Graphics, ByVal keyset As KeySet, ByVal keyboard As KeyboardType, ByVal activate As Boolean)
        ' Neither drag path clears or fills the key. Both draw only a border in KeyDragBorderColor
        ' and then the label, the set key with its icon.
        If keyset.OneTouchSetting Is Nothing Then
            DrawKeyNoDragCore(g, keyset, keyboard, activate)
            Return
        End If

        DrawKeyDragCore(g, keyset, keyboard)
    End Sub

    ''' <summary>キーの描画：設定なし</summary>
    ''' <param name="g">Graphics</param>
    ''' <param name="keyset">キー情報</param>
    Public Shared Sub DrawKeyNoDragCore(ByVal g As Graphics, ByVal keyset As KeySet, ByVal keyboard As KeyboardType, ByVal activate As Boolean)
        Dim key As KeyItem = keyset.KeyItem

        ' The border and label land at the key's own scaled position, over whatever is already
        ' painted there.
        Dim r As Rectangle = GetKeyDrawRectangle(key)

        DrawButtonDrag(g, r, App.Design.KeyDragBorderColor)
        DrawTextNo(g, keyset, keyboard)
    End Sub

    ''' <summary>キーの描画：通常</summary>
    ''' <param name="g">Graphics</param>
    ''' <param name="keyset">キー情報</param>
    ''' <param name="keyboard">キーボード情報</param>
    Public Shared Sub DrawKeyDragCore(ByVal g As Graphics, ByVal keyset As KeySet, ByVal keyboard As KeyboardType)
        Dim key As KeyItem = keyset.KeyItem
        ' The set key's drag look keeps the existing face, adds the drag border, and redraws the
        ' icon and label in KeyForeBrush.
        Dim r As Rectangle = GetKeyDrawRectangle(key)

        DrawButtonDrag(g, r, App.Design.KeyDragBorderColor)
        DrawTextWithIcon(g, keyset, keyboard, App.Design.KeyForeBrush)
    End Sub

    ''' <summary>ドラッグ中のキーを作成する</summary>
    ''' <param name="keySet">キー情報</param>
    ''' <param name="keyboard">キーボード種類</param>
    Public Shared Function CreateDragKey(ByVal keySet As KeySet, ByVal keyboard As KeyboardType) As Bitmap
        ' The bitmap takes the scaled key's size with its location reset to 0,0, so the key is
        ' drawn in the bitmap's own coordinates.
        Dim r As Rectangle = GetKeyRectangle(keySet.KeyItem)
        r.X = 0
        r.Y = 0

        Dim bmp As Bitmap = New Bitmap(r.Width, r.Height, PixelFormat.Format32bppArgb)

        ' Scaling a 16 by 16 box gives the icon size, and taking the smaller side keeps the icon
        ' square; for example, 18 by 17 gives 17.
        Dim rect As Rectangle = New Rectangle(0, 0, 16, 16)
        rect = RatioKeyRectangle(rect)
        Dim size As Integer = Math.Min(rect.Width, rect.Height)

        Using g As Graphics = Graphics.FromImage(bmp)
            ' SingleBitPerPixel draws glyphs without anti-aliasing, so each text pixel is either
            ' painted solid or left transparent.
            g.TextRenderingHint = System.Drawing.Text.TextRenderingHint.SingleBitPerPixel
            Dim key As KeyItem = keySet.KeyItem
            ' Reads the first command setting directly, so keySet must have a OneTouchSetting with
            ' at least one command; an unset key passed here throws.
            Dim cmd As CommandSetting = keySet.OneTouchSetting.CommandSettings(0)
            If cmd.Enabled Then
                Dim img As Image = cmd.Command.Image(cmd.Parameter)
                If img IsNot Nothing Then
                    ' The icon goes at a fixed 15,15 inside the bitmap, unlike DrawTextWithIcon,
                    ' which offsets from a scaled position.
                    g.DrawImage(img, 15, 15, size, size)
                End If
            End If

            Dim rt As Rectangle = New Rectangle(2, 1, 16, 16)
            rt = RatioKeyRectangle(rt)

            ' The label is drawn at the bitmap's top-left corner in TextCurrentFont, with no key
            ' face or border behind it.
            g.DrawString(GetKeyText(key, keyboard), TextCurrentFont, App.Design.KeyForeBrush, r.X, r.Y)
        End Using
        ' The caller owns the returned bitmap.
        Return bmp
    End Function

    ''' <summary>Buttonの描画</summary>
    ''' <param name="g">GraphicsMemoryBase</param>
    ''' <param name="r">座標とサイズ</param>
    ''' <param name="color1">SolidBrush</param>
    ''' <param name="color2">LinearGradientBrush終端色</param>
    Public Shared Sub DrawButton(ByVal g As Graphics, ByVal r As Rectangle, ByVal color1 As Color, ByVal color2 As Color, ByVal borderColor As Color)
        ' The gradient rectangle is one pixel larger than r on every side, so color1 and color2
        ' sit just outside the key's top and bottom and the face shows nearly the full range.
        Dim rect As Rectangle = New Rectangle(r.X - 1, r.Y - 1, r.Width + 2, r.Height + 2)
        Using backBrush As LinearGradientBrush = New LinearGradientBrush(rect, color1, color2, LinearGradientMode.Vertical)
            ' The fill polygon sits one pixel inside r and steps inward at each corner, to x + 2
            ' and then x + 4 over the first rows. This gives pixel-rounded corners that match the
            ' border drawn next.
            g.FillPolygon(backBrush, New Point() {New Point(r.X + 1, r.Y + 4), _
                                                  New Point(r.X + 1, r.Bottom - 4), _
                                                  New Point(r.X + 2, r.Bottom - 4), _
                                                  New Point(r.X + 2, r.Bottom - 2), _
                                                  New Point(r.X + 4, r.Bottom - 2), _
                                                  New Point(r.X + 4, r.Bottom - 1), _
                                                  New Point(r.Right - 4, r.Bottom - 1), _
                                                  New Point(r.Right - 4, r.Bottom - 2), _
                                                  New Point(r.Right - 2, r.Bottom - 2), _
                                                  New Point(r.Right - 2, r.Bottom - 4), _
                                                  New Point(r.Right - 1, r.Bottom - 4), _
                                                  New Point(r.Right - 1, r.Y + 4), _
                                                  New Point(r.Right - 2, r.Y + 4), _
                                                  New Point(r.Right - 2, r.Y + 2), _
                                                  New Point(r.Right - 4, r.Y + 2), _
                                                  New Point(r.Right - 4, r.Y + 1), _
                                                  New Point(r.X + 4, r.Y + 1), _
                                                  New Point(r.X + 4, r.Y + 2), _
                                                  New Point(r.X + 2, r.Y + 2), _
                                                  New Point(r.X + 2, r.Y + 4)})
        End Using

        ' The border traces the outer edge of r with the same stepped corners. Right and Bottom
        ' are exclusive, so the right and bottom lines run at Right - 1 and Bottom - 1.
        Using pen As Pen = New Pen(borderColor)
            g.DrawLines(pen, New Point() {New Point(r.X, r.Y + 3), _
                                           New Point(r.X, r.Bottom - 4), _
                                           New Point(r.X + 1, r.Bottom - 4), _
                                           New Point(r.X + 1, r.Bottom - 2), _
                                           New Point(r.X + 3, r.Bottom - 2), _
                                           New Point(r.X + 3, r.Bottom - 1), _
                                           New Point(r.Right - 4, r.Bottom - 1), _
                                           New Point(r.Right - 4, r.Bottom - 2), _
                                           New Point(r.Right - 2, r.Bottom - 2), _
                                           New Point(r.Right - 2, r.Bottom - 4), _
                                           New Point(r.Right - 1, r.Bottom - 4), _
                                           New Point(r.Right - 1, r.Y + 3), _
                                           New Point(r.Right - 2, r.Y + 3), _
                                           New Point(r.Right - 2, r.Y + 1), _
                                           New Point(r.Right - 4, r.Y + 1), _
                                           New Point(r.Right - 4, r.Y), _
                                           New Point(r.X + 3, r.Y), _
                                           New Point(r.X + 3, r.Y + 1), _
                                           New Point(r.X + 1, r.Y + 1), _
                                           New Point(r.X + 1, r.Y + 3)})
        End Using
    End Sub

    ''' <summary>Buttonの描画</summary>
    ''' <param name="g">GraphicsMemoryBase</param>
    ''' <param name="r">座標とサイズ</param>
    Private Shared Sub DrawButtonDrag(ByVal g As Graphics, ByVal r As Rectangle, ByVal borderColor As Color)
        ' Same outline as DrawButton's border with no fill, so the key face already painted stays
        ' visible.
        Using pen As Pen = New Pen(borderColor)
            g.DrawLines(pen, New Point() {New Point(r.X, r.Y + 3), _
                                           New Point(r.X, r.Bottom - 4), _
                                           New Point(r.X + 1, r.Bottom - 4), _
                                           New Point(r.X + 1, r.Bottom - 2), _
                                           New Point(r.X + 3, r.Bottom - 2), _
                                           New Point(r.X + 3, r.Bottom - 1), _
                                           New Point(r.Right - 4, r.Bottom - 1), _
                                           New Point(r.Right - 4, r.Bottom - 2), _
                                           New Point(r.Right - 2, r.Bottom - 2), _
                                           New Point(r.Right - 2, r.Bottom - 4), _
                                           New Point(r.Right - 1, r.Bottom - 4), _
                                           New Point(r.Right - 1, r.Y + 3), _
                                           New Point(r.Right - 2, r.Y + 3), _
                                           New Point(r.Right - 2, r.Y + 1), _
                                           New Point(r.Right - 4, r.Y + 1), _
                                           New Point(r.Right - 4, r.Y), _
                                           New Point(r.X + 3, r.Y), _
                                           New Point(r.X + 3, r.Y + 1), _
                                           New Point(r.X + 1, r.Y + 1), _
                                           New Point(r.X + 1, r.Y + 3)})
        End Using
    End Sub

    ''' <summary>文字の描画</summary>
    ''' <param name="g">GraphicsMemoryBase</param>
    ''' <param name="keyset">キー情報</param>
    ''' <param name="keyboard">キーボード種類</param>
    ''' <param name="b">アイコン描画時の文字のBrush</param>
    Private Shared Sub DrawTextWithIcon(ByVal g As Graphics, ByVal keyset As KeySet, ByVal keyboard As KeyboardType, ByVal b As Brush)
        ' The icon comes from the first command setting. It is drawn only when that setting is
        ' enabled and its command returns an image for its parameter; the label is drawn in every
        ' case.
        Dim key As KeyItem = keyset.KeyItem
        Dim cmd As CommandSetting = keyset.OneTouchSetting.CommandSettings(0)
        If cmd.Enabled Then
            Dim img As Image = cmd.Command.Image(cmd.Parameter)
            If img IsNot Nothing Then
                ' The icon box is a 16 by 16 square placed 15 units right of the key's left edge
                ' and 1 below its top in the unscaled layout, then scaled; its smaller side
                ' becomes the icon size.
                Dim rect As Rectangle = New Rectangle(key.Left + 15, key.Top + 1, 16, 16)
                rect = RatioKeyRectangle(rect)
                Dim size As Integer = Math.Min(rect.Width, rect.Height)
                ' In the normal layout the icon sits 15 pixels below the scaled box top. In the
                ' small layout it moves 1 left and 2 up, to Y + 13. The 15-pixel drop is not
                ' scaled.
                If isSizeNomal Then
                    g.DrawImage(img, rect.X, rect.Y + 15, size, size)
                Else
                    g.DrawImage(img, rect.X - 1, rect.Y + 15 - 2, size, size)
                End If

            End If
        End If
        DrawText(g, keyset, keyboard, b)
    End Sub

    ''' <summary>文字の描画</summary>
    ''' <param name="g">GraphicsMemoryBase</param>
    ''' <param name="keyset">キー情報</param>
    ''' <param name="keyboard">キーボード種類</param>
    ''' <param name="b">文字のBrush</param>
    Private Shared Sub DrawText(ByVal g As Graphics, ByVal keyset As KeySet, ByVal keyboard As KeyboardType, ByVal b As Brush)
        ' Label only; this is the path used by DrawTextWithIcon after the icon and by hovered
        ' unset keys.
        DrawTextCore(g, b, keyset, keyboard)
    End Sub

    ''' <summary>文字の描画</summary>
    ''' <param name="g">GraphicsMemoryBase</param>
    ''' <param name="keyset">キー情報</param>
    ''' <param name="keyboard">キーボード種類</param>
    Private Shared Sub DrawTextNo(ByVal g As Graphics, ByVal keyset As KeySet, ByVal keyboard As KeyboardType)
        ' Unset keys always use KeyUnsettingForeBrush, whatever state they are drawn in.
        DrawTextCore(g, App.Design.KeyUnsettingForeBrush, keyset, keyboard)
    End Sub

    ''' <summary>文字の描画</summary>
    ''' <param name="g">GraphicsMemoryBase</param>
    ''' <param name="keyset">キー情報</param>
    ''' <param name="keyboard">キーボード種類</param>
    ''' <param name="b">文字のBrush</param>
    Public Shared Sub DrawTextCore(ByVal g As Graphics, ByVal b As Brush, ByVal keyset As KeySet, ByVal keyboard As KeyboardType)
        Dim key As KeyItem = keyset.KeyItem
        ' The label starts 2 units right and 1 below the key's unscaled top-left and is scaled
        ' with the key, so it keeps its relative place as the keyboard grows. Only the box's X and
        ' Y are used. TextCurrentFont must already be set by UpdateFormSize, as DrawString rejects
        ' a Nothing font.
        Dim rect As Rectangle = New Rectangle(key.Left + 2, key.Top + 1, 16, 16)
        rect = RatioKeyRectangle(rect)
        g.DrawString(GetKeyText(key, keyboard), TextCurrentFont, b, rect.X, rect.Y)
    End Sub

#End Region

#Region "キー表現のイメージ"
    Public Shared Function OrderRomajiKey(ByVal keyItems As List(Of KeyItem)) As IEnumerable(Of KeyItem)
        ' Single-character names come first, then longer names, each group sorted by name with the
        ' default string comparison. For example, BackSpace, A, F1 and 1 come out as 1, A,
        ' BackSpace, F1. The query is deferred and runs when enumerated.
        Return From t As KeyItem In keyItems
                 Order By If(t.RomajiKeyName.Length = 1, 0, 1), t.RomajiKeyName Ascending
    End Function

    Public Shared Function OrderKanaKey(ByVal keyItems As List(Of KeyItem)) As IEnumerable(Of KeyItem)
        ' Same two-group order on KanaKeyName, so single kana such as あ come before longer names
        ' such as BackSpace.
        Return From t As KeyItem In keyItems
                 Order By If(t.KanaKeyName.Length = 1, 0, 1), t.KanaKeyName Ascending
    End Function

    ''' <summary>キー表現のイメージの表現を並べる</summary>
    ''' <param name="oneTouchSettings">OneTouchSetting</param>
    ''' <param name="keyItems">KeyItem</param>
    Public Shared Function OrderRomajiKey(ByVal oneTouchSettings As List(Of OneTouchSetting), ByVal keyItems As List(Of KeyItem)) As IEnumerable(Of OneTouchSetting)
        Dim pairs As List(Of KeyValuePair(Of OneTouchSetting, KeyItem)) = New List(Of KeyValuePair(Of OneTouchSetting, KeyItem))()
        For Each t As OneTouchSetting In oneTouchSettings
            Dim p1 As OneTouchSetting = t
            ' Each setting is paired with the first KeyItem whose Key matches. First throws
            ' InvalidOperationException if a setting's key is missing from keyItems.
            Dim p2 As KeyItem = (From s As KeyItem In keyItems
                         Where s.Key = p1.Key).First()
            pairs.Add(New KeyValuePair(Of OneTouchSetting, KeyItem)(p1, p2))
        Next

        ' Same single-character-first order as the KeyItem overload. LINQ ordering is stable, so
        ' settings with equal names keep their input order.
        Dim descPairs = From t As KeyValuePair(Of OneTouchSetting, KeyItem) In pairs
                    Order By If(t.Value.RomajiKeyName.Length = 1, 0, 1), t.Value.RomajiKeyName Ascending

        ' The ordered settings are copied into a new list, so the order is fixed here and the
        ' query does not rerun when the result is enumerated.
        Dim desc As List(Of OneTouchSetting) = New List(Of OneTouchSetting)()
        For Each t As KeyValuePair(Of OneTouchSetting, KeyItem) In descPairs
            desc.Add(t.Key)
        Next

        Return desc
    End Function

    ''' <summary>キー表現のイメージの表現を並べる</summary>
    ''' <param name="oneTouchSettings">OneTouchSetting</param>
    ''' <param name="keyItems">KeyItem</param>
    Public Shared Function OrderKanaKey(ByVal oneTouchSettings As List(Of OneTouchSetting), ByVal keyItems As List(Of KeyItem)) As IEnumerable(Of OneTouchSetting)
        Dim pairs As List(Of KeyValuePair(Of OneTouchSetting, KeyItem)) = New List(Of KeyValuePair(Of OneTouchSetting, KeyItem))()
        For Each t As OneTouchSetting In oneTouchSettings
            Dim p1 As OneTouchSetting = t
            ' Pairs each setting with the first KeyItem of the same Key, throwing
            ' InvalidOperationException when there is none, as the Romaji overload does.
            Dim p2 As KeyItem = (From s As KeyItem In keyItems
                         Where s.Key = p1.Key).First()
            pairs.Add(New KeyValuePair(Of OneTouchSetting, KeyItem)(p1, p2))
        Next

        ' Orders by KanaKeyName, single characters first, so the same settings can come out in a
        ' different order than under the Romaji overload.
        Dim descPairs = From t As KeyValuePair(Of OneTouchSetting, KeyItem) In pairs
                    Order By If(t.Value.KanaKeyName.Length = 1, 0, 1), t.Value.KanaKeyName Ascending

        ' Copies the ordered settings into a new list, fixing the order at this point.
        Dim desc As List(Of OneTouchSetting) = New List(Of OneTouchSetting)()
        For Each t As KeyValuePair(Of OneTouchSetting, KeyItem) In descPairs
            desc.Add(t.Key)
        Next

        Return desc
    End Function
#End Region

#End Region

End Class
