''' <summary>
''' The screen edge an AppBarForm docks to. The *Fill names are the same edges under the names
''' OneTouchBar uses.
''' </summary>
Public Enum ScreenDockStyle
    None = 0
    Top = 1
    Bottom = 2
    Left = 3
    Right = 4
    TopFill = Top
    BottomFill = Bottom
    LeftFill = Left
    RightFill = Right
End Enum
