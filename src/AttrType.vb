''' <summary>
''' Lists four attribute kinds numbered 0 to 3, with TypeNone as the zero default.
''' </summary>
Public Enum AttrType
    TypeNone = 0
    TypeByte = 1
    TypeBCD = 2
    TypeBCD_COM = 3
End Enum
