''' <summary>
''' Two modes with values 1 and 2, so the default zero matches no member.
''' </summary>
Public Enum ModeEnum
    neu = 1
    edit = 2
End Enum
