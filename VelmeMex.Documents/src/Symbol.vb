''' <summary>
''' Imitate symbols Tick, Cross and others.
''' Mimic.net font.
''' </summary>
Public Enum Symbol
    ''' <summary>
    ''' Values are explicit, so reordering members keeps each member's number.
    ''' </summary>
    CheckBoxEmpty = 0  'U+2610
    CheckBoxTick = 1   'U+2611
    CheckBoxCross = 3  'U+2612
    Tick = 4           'U+2713
    Cross = 5          'U+2717
    CrossInArrow = 6   'U+274E
    Summation = 7
End Enum
