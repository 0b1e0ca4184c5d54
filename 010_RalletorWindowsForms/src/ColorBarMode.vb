''' <summary>
''' The color component a ColorBar edits.
''' </summary>
Public Enum ColorBarMode
    Red
    Green
    Blue
    Alpha
    Hue
    Saturation
    Value
End Enum
