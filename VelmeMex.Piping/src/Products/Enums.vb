' Defines the options that describe a manifold product: its kind, the direction of a custom
' manifold's secondary ports and the position of its primary port, which header is on top, its
' material, and its shut-off, air vent and port definition choices.
Namespace Products
Public Enum TypeOfManifold
    ApartmentManifold
    BoilerRoomManifold
    SanitaryManifold
    CustomMadeManifold
    ''' <summary>The product-library kinds of manifold, appended so stored values keep their numbers.</summary>
    Collector
    ''' <summary>
    ''' Counting on from Collector at 4, Manifold is 5 and DifferentialManifold 8.
    ''' </summary>
    Manifold
    Small_Diameter_Collector
    Shunt_Manifold
    DifferentialManifold
End Enum
Public Enum CustomManifoldSecondaryPortDirection
    DownWards
    UpWards
End Enum


Public Enum CustomManifoldPrimaryPortPosition
    HeaderLeftSide
    HeaderRightSide
    HeaderBothSides
    HeaderMiddleAlong
End Enum
Public Enum ManifoldSupplyHeaderPosition
    ''' <summary>
    ''' Numbering starts at 1, so a variable left at its default of 0 matches no member.
    ''' </summary>
    Upper = 1
    Lower = 2
End Enum
Public Enum ManifoldMaterial
    Brass_Yellow = 1
    Brass_Nickel_plated = 2
    Brass_Chrome_plated = 3
    Stainless_Steel = 6
    TechnoPolymer = 9
    Polypropylene = 10
End Enum
Public Enum SanitaryManifoldShutOffValvePosition
  None
  Vertical
  Horizontal
  Slope
End Enum

Public Enum ManifoldShutOffValve
  None
   Ball_Valves
   Ball_Valves_With_Thermometers
   Multi_Function_Valves
End Enum

Public Enum ManifoldAirVentValve
   None
   Automatic_AirVent_Valve_On_Header
   Manual_AirVent_Valve_On_Header
   Automatic_AirVentValve_On_End_Piece = 4
   Manual_AirVent_Valve_On_End_Piece
   Automatic_AirVentValve_Plus_Thermometer_On_End_Piece
   Manual_AirVent_Valve_Plus_Thermometer_On_End_Piece
   ''' <summary>Other spellings, the drain-cock end pieces, and the side(s) of an apartment manifold that carry the vent.</summary>
   Manual_AirVentValve_On_End_Piece = Manual_AirVent_Valve_On_End_Piece
   ''' <summary>
   ''' Set explicitly because after the alias, which is 5, the next implicit value would be 6 and
   ''' repeat an existing member.
   ''' </summary>
   Manual_Drain_Cock_Plus_Thermometer_On_End_Piece = 8
   Manual_Air_VentValve_Plus_Drain_Cock_Plus_Thermometer_On_End_Piece = 9
   Right = 10
   Both = 11
End Enum


Public Enum ManifoldPortDefinition
   FromDimensions
   Explicitly
End Enum
End Namespace
