' HD384 soil choices: arrangement in ground and thermal resistivity from 1.0 to 3.0 in 0.5 steps,
' so Value2_0 is 3.
Namespace Elements
    Public Enum HD384SoilArrangements
        InConduit = 1
        BunchedDirectlyOntoTheGround = 2
    End Enum

    Public Enum HD384SoilThermalResistivityIndex
        Value1_0 = 1
        Value1_5 = 2
        Value2_0 = 3
        Value2_5 = 4
        Value3_0 = 5
    End Enum

End Namespace
