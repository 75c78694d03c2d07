''' <summary>
''' Indexes dimension drawing scales 0 to 11: fit, fixed ratios from 1:1 to 1:10, then a scale the
''' user gives.
''' </summary>
Public Enum DimensionDrawingScaleIndex
    Fit = 0
    one_to_1 = 1
    one_to_2 = 2
    one_to_2_point_5 = 3
    one_to_3 = 4
    one_to_3_point_5 = 5
    one_to_4 = 6
    one_to_4_point_5 = 7
    one_to_5 = 8
    one_to_6 = 9
    one_to_10 = 10
    from_user = 11
End Enum
