''' <summary>
''' Indexes installation drawing scales 0 to 11: fit, ratios from 1:10 to 1:200, then a scale the
''' user gives.
''' </summary>
Public Enum InstallationDrawingScaleIndex
    Fit = 0
    one_to_10 = 1
    one_to_20 = 2
    one_to_25 = 3
    one_to_33 = 4
    one_to_50 = 5
    one_to_75 = 6
    one_to_100 = 7
    one_to_125 = 8
    one_to_150 = 9
    one_to_200 = 10
    from_user = 11
End Enum
