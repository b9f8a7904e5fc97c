''' <summary>
''' Lists four split layouts numbered 1 to 4; a default-initialized variable holds 0, which names no
''' member.
''' </summary>
Public Enum MouseSplitType
    Bttn = 1
    MinusPlus = 2
    MinusBttnPlus = 3
    TopMinusBttnPlus = 4
End Enum
