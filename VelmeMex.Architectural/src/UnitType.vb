''' <summary>
''' The unit a building-model quantity is stored in, by kind: each is the code of that unit in
''' VelmeMex.Units (SI), and Unknown (-1) is a plain number without a unit.
''' </summary>
Public Enum UnitType
    Unknown = -1
    Length = Global.VelmeMex.Units.Length.meter
    Density = Global.VelmeMex.Units.Density.kg_per_m3
    SpecificHeat = Global.VelmeMex.Units.SpecificHeat.kJ_per_kg_K
    ThermalConductivity = Global.VelmeMex.Units.ThermalConductivity.watt_per_m_k
    ThermalResistance = Global.VelmeMex.Units.ThermalResistance.m2_K_per_W
End Enum

''' <summary>
''' The property-grid categories of the building elements' properties, by the names their resource
''' files give them.
''' </summary>
Public NotInheritable Class PropCategories
    Public Const Cat_General As String = "Cat_General"
    Public Const Cat_Drawing As String = "Cat_Drawing"
End Class
