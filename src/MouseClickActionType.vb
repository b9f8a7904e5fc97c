''' <summary>
''' Lists four click actions; None is zero, so an uninitialized variable reads None.
''' </summary>
Public Enum MouseClickActionType
    None = 0
    Click = 1
    Minus = 2
    Plus = 3
End Enum
