''' <summary>
''' The unit codes the building model gives its own quantities (room text height and height,
''' area, volume, temperature): each is the code of that unit in VelmeMex.Units, so a TDoubleU
''' set with one converts and shows as that unit.
''' </summary>
Public Enum VelmeMexUnit
    m = Global.VelmeMex.Units.Length.meter
    m2 = Global.VelmeMex.Units.Area.m2
    m3 = Global.VelmeMex.Units.Volume.m3
    C = Global.VelmeMex.Units.Temperature.CelsiusDegrees
End Enum
