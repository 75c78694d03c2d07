''' <summary>
''' Two values, 0 and 1, that pick top-to-bottom or bottom-to-top order.
''' </summary>
Public Enum Draw_Materials_Direction
    Top_to_Bottom = 0
    Bottom_to_Top = 1
End Enum
