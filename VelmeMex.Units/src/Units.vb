' Keeps, per object, the unit chosen for each kind of quantity, and converts numbers between units
' through the shared UnitConverter. Units are integer codes whose hundreds give the category (2404
' lies in 2400, CircuitWaterFlowRate), so Convert reads the category from the code and sends the
' value to that category's converter, which scales it to one base unit and then to the target. The
' Unit_ properties hold the chosen codes; some setters also move linked units, and setting
' UnitSystem rewrites them from GetDefaultUnit with events held back until the end. Reflection
' ties the parts together: the default Unit property, setUnit and setUnitSystem find a property by
' "Unit_" plus the category name, and UpdateObjectViewUnits walks an object's fields to give each
' unit-bearing value the selected unit of its category.
Imports System.Collections.Generic
Imports Microsoft.VisualBasic
Imports System
Imports System.Reflection
Imports System.Data
Imports VelmeMex.Reflection
Imports VelmeMex.DataTypes
Imports VelmeMex.Data

''' <summary>
''' One instance is one set of selected units. Besides the Unit_ properties it carries a Guid for
''' ISerializable and raises UnitsChanged after a change.
''' </summary>
Public Class Units
	Implements ISerializable

	''' <summary>
	''' Lets the reflection below find public and non-public instance members, with names matched
	''' without regard to case; setUnitSystem, GetUnitDescriptions and the field walkers share it.
	''' </summary>
	Private Const BindingFlag As BindingFlags = BindingFlags.IgnoreCase Or BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.FlattenHierarchy


#Region "Converter"
	''' <summary>
	''' Holds only shared members, and no state but the cached description table, so callers use it
	''' without creating an instance.
	''' </summary>
	Public Class UnitConverter


#Region "UnitsDescriptions"


		''' <summary>
		''' Filled by GetUnitDescriptionsDictionary on first use and reused after that; Nothing
		''' means the table has not been built yet.
		''' </summary>
		Private Shared UnitDescriptionsDictionary As Dictionary(Of Integer, String) = Nothing
		''' <summary>
		''' Rounds a code down to its hundreds and returns that number only when Categories declares
		''' it. Example: 2404 gives 2400 (CircuitWaterFlowRate), 802 gives 800 (Length), and 3300
		''' (Typography.cm) gives itself.
		''' </summary>
		Public Shared Function GetUnitCategory(ByVal nUnit As Integer) As Integer
			' Mod keeps the sign of nUnit, so -1 gives -1 - (-1) = 0. That is no category, so a -1
			' input ends in the -1 result below.
			Dim LookCat As Integer = nUnit - nUnit Mod 100
			' Codes whose hundreds are not a declared category, such as 0 or 9950, give -1. This
			' lets callers test one value before they look up a property or a converter.
			If [Enum].IsDefined(GetType(Categories), LookCat) Then
				Return LookCat
			End If
			Return -1
		End Function
		''' <summary>
		''' Builds the code-to-text table on the first read and returns the cached one after that.
		''' GetUnitDescription depends on it, so a new unit code needs an entry here to get a
		''' description.
		''' </summary>
		Public Shared ReadOnly Property GetUnitDescriptionsDictionary() As Dictionary(Of Integer, String)
			Get
				If UnitDescriptionsDictionary Is Nothing Then
					' The table is filled in a local variable and published at the end, so the
					' shared field goes straight from Nothing to the complete table.
					Dim o As New Dictionary(Of Integer, String)()

					' One text can appear under several codes (m³/h is 301, 401 and 2404) because
					' each category numbers its own units. Keys must stay unique, since
					' Dictionary.Add throws on a repeated key.
					o.Add(5501, "kWh/a")
					o.Add(2101, "m²")
					o.Add(2102, "ft²")
					o.Add(3101, "g/kg(a)")
					o.Add(301, "m³/h")
					o.Add(303, "cfm")
					o.Add(302, "lit/s")
					o.Add(2901, "m³/(m²·h)")
					o.Add(2902, "ft³/(ft²·h)")
					o.Add(2802, "mmWS")
					o.Add(2801, "Pa")
					o.Add(2702, "mmWS/m")
					o.Add(2701, "Pa/m")
					o.Add(4801, "kA")
					o.Add(5301, "A·h")
					o.Add(5401, "kWh")
					o.Add(3401, "lit")
					o.Add(3402, "gal")
					o.Add(3403, "m³")
					o.Add(6101, "μF/km")
					o.Add(4701, "mA")
					o.Add(4101, "A")
					o.Add(2401, "lit/h")
					o.Add(2402, "lit/min")
					o.Add(2403, "lit/s")
					o.Add(2404, "m³/h")
					o.Add(1002, "Drachmas")
					o.Add(1001, "EURO")
					o.Add(1601, "kg/m³")
					o.Add(1602, "lb/ft³")
					o.Add(2001, "mm")
					o.Add(2002, "inch")
					o.Add(4501, "Ohm")
					o.Add(4601, "MOhm")
					o.Add(4201, "W")
					o.Add(4301, "kW")
					o.Add(5201, "kVA")
					o.Add(5101, "VA")
					o.Add(901, "Kcal")
					o.Add(902, "J")
					o.Add(905, "MJ")
					o.Add(903, "kWh")
					o.Add(904, "Btu")
					o.Add(3801, "kj/kg")
					o.Add(8001, "kp")
					o.Add(8002, "N")
					o.Add(8003, "lib")
					o.Add(3901, "Hz")
					o.Add(601, "mmWS/m")
					o.Add(605, "mWS/m")
					o.Add(603, "mbar/m")
					o.Add(602, "Pa/m")
					o.Add(606, "kPa/m")
					o.Add(604, "psi/100ft")
					o.Add(3202, "Btu/(ft·°F)")
					o.Add(3201, "kJ/(m²·K)")
					o.Add(1801, "W/K")
					o.Add(1802, "kcal/(h·°C)")
					o.Add(1803, "Btu/(h·°C)")
					o.Add(1804, "Btu/(h·°F)")
					o.Add(2501, "W/m²")
					o.Add(2502, "kcal/(h·m²)")
					o.Add(2503, "Btu/(h·m²)")
					o.Add(2504, "Btu/(h·ft²)")
					o.Add(7101, "lx")
					o.Add(1901, "kW")
					o.Add(1902, "Mcal/h")
					o.Add(1903, "kBtu/h")
					o.Add(3001, "m²/s")
					o.Add(3002, "ft²/s")
					o.Add(3003, "cSt")
					o.Add(4901, "A²·s")
					o.Add(802, "ft")
					o.Add(801, "m")
					o.Add(803, "cm")
					o.Add(804, "inch")
					o.Add(805, "mm")
					o.Add(1401, "W/(m·K)")
					o.Add(1402, "kcal/(h·m·°C)")
					o.Add(1403, "Btu/(h·m·°C)")
					o.Add(1404, "Btu/(h·ft·°F)")
					o.Add(7001, "lm")
					o.Add(3501, "kg/h")
					o.Add(3601, "lit/min")
					o.Add(5001, "%")
					o.Add(101, "W")
					o.Add(103, "Btu/h")
					o.Add(102, "kcal/h")
					o.Add(104, "kW/m²")
					o.Add(105, "kW")
					o.Add(706, "mmWS")
					o.Add(701, "mWS")
					o.Add(703, "bar")
					o.Add(705, "mbar")
					o.Add(704, "psi")
					o.Add(702, "kPa")
					o.Add(3701, "bar")
					o.Add(3702, "kPa")
					o.Add(3703, "psi")
					o.Add(3704, "mWS")
					o.Add(6201, "Ohm/km")
					o.Add(4401, "RPM")
					o.Add(9001, "db(A)")
					o.Add(9101, "db(A)")
					o.Add(1702, "Btu/(lb·°F)")
					o.Add(1701, "kJ/(kg·K)")
					o.Add(8101, "N/mm²")
					o.Add(1301, "W/(m²·K)")
					o.Add(1302, "kcal/(h·m²·K)")
					o.Add(1303, "Btu/(h·m²·K)")
					o.Add(1304, "Btu/(h·ft²·°F)")
					o.Add(1501, "(m²·K)/W")
					o.Add(1502, "(m²·h·°C)/kcal")
					o.Add(1503, "(m²·h·°C)/Btu")
					o.Add(1504, "(ft²·h·°F)/Btu")
					o.Add(2601, "W/(m·K)")
					o.Add(2602, "kcal/(h·m·°C)")
					o.Add(2603, "Btu/(h·m·°C)")
					o.Add(2604, "Btu/(h·ft·°F)")
					o.Add(201, "°C")
					o.Add(202, "°F")
					o.Add(203, "K")
					o.Add(2301, "°C")
					o.Add(2302, "°F")
					o.Add(2303, "K")
					o.Add(4001, "V")
					o.Add(501, "m/s")
					o.Add(502, "f/m")
					o.Add(2201, "m³")
					o.Add(2202, "ft³")
					o.Add(6001, "kg/km")
					o.Add(6002, "kg/m")
					o.Add(401, "m³/h")
					o.Add(405, "lit/h")
					o.Add(404, "lit/min")
					o.Add(402, "lit/s")
					o.Add(403, "gpm")
					o.Add(406, "kg/s")
					o.Add(1101, "kg")
					o.Add(1102, "lbs")
					o.Add(1201, "kg/m²")
					o.Add(1202, "lbs/ft²")

					' Assigned only after the last Add, so no reader of the field sees a partly
					' filled table.
					UnitDescriptionsDictionary = o
				End If
				' Callers get the shared dictionary itself, not a copy, so a change made through
				' it shows in every later description lookup.
				Return UnitDescriptionsDictionary
			End Get
		End Property
		''' <summary>
		''' Looks the code up in the shared table and optionally wraps the text in square brackets
		''' for labels. Example: 801 gives "m", and with inBrackets it gives "[m]".
		''' </summary>
		Public Shared Function GetUnitDescription(ByVal nUnit As Integer, Optional ByVal inBrackets As Boolean = False) As String

			Dim o As Dictionary(Of Integer, String) = GetUnitDescriptionsDictionary

			Dim sDescr As String = ""
			' A code with no entry leaves the text empty. Typography codes, 0 and -1 are such
			' codes.
			If o.ContainsKey(nUnit) Then
				sDescr = o(nUnit)
			End If
			' Brackets are added to an empty text too, so an unknown code with inBrackets gives
			' "[]".
			If inBrackets Then
				sDescr = String.Format("[{0}]", sDescr)
			End If

			Return sDescr
		End Function
#End Region

#Region "Power related"

		''' <summary>
		''' Defaults to UnitSystem 0, the metric list. ConvertToBaseUnit and ConvertFromBaseUnit use
		''' this overload to find the base unit of a category.
		''' </summary>
		Public Shared Function GetDefaultUnit(ByVal UnitCategory As Integer) As Integer
			Return GetDefaultUnit(0, UnitCategory)
		End Function
		''' <summary>
		''' Gives the unit of a power-derived category that is built on a given power unit. Example:
		''' Power.kcal_per_hour with ThermalTransmittance gives kcal_per_h_m2_C (1302).
		''' setPowerRelatedUnits calls it once for each linked category.
		''' </summary>
		Public Shared Function GetPowerRelatedUnit(ByVal PowerUnit As Integer, ByVal UnitCategory As Integer) As Integer

			' UnitCategory is read as a Categories value and PowerUnit as a Power value. Only
			' Watt, kcal_per_hour and BTU_per_hour are matched, so kW or kWPerM2 leaves the inner
			' Select and reaches the final 0.
			Select Case CType(UnitCategory, Units.Categories)
				Case Categories.KiloPower
					Select Case CType(PowerUnit, Units.Power)
						Case Power.Watt
							Return KiloPower.kWatt
						Case Power.BTU_per_hour
							Return KiloPower.kBTU_per_hour
						Case Power.kcal_per_hour
							Return KiloPower.Mcal_per_hour
					End Select
				Case Categories.ThermalTransmittance
					Select Case CType(PowerUnit, Units.Power)
						Case Power.Watt
							Return ThermalTransmittance.watt_per_m2_K
						Case Power.kcal_per_hour
							Return ThermalTransmittance.kcal_per_h_m2_C
						Case Power.BTU_per_hour
							Return ThermalTransmittance.Btu_per_h_m2_C
					End Select
				Case Categories.LinearThermalTransmittance
					Select Case CType(PowerUnit, Units.Power)
						Case Power.Watt
							Return LinearThermalTransmittance.watt_per_m_k
						Case Power.kcal_per_hour
							Return LinearThermalTransmittance.kcal_per_h_m_C
						Case Power.BTU_per_hour
							Return LinearThermalTransmittance.Btu_per_h_m_C
					End Select

				' Btu/h gives m²·h·°C/Btu, the metre-based Btu unit, and not ft²·h·°F/Btu, which
				' GetDefaultUnit uses for the English system.
				Case Categories.ThermalResistance
					Select Case CType(PowerUnit, Units.Power)
						Case Power.Watt
							Return ThermalResistance.m2_K_per_W
						Case Power.kcal_per_hour
							Return ThermalResistance.m2_h_C_per_kcal
						Case Power.BTU_per_hour
							Return ThermalResistance.m2_h_C_per_Btu
					End Select
				Case Categories.ThermalConductivity
					Select Case CType(PowerUnit, Units.Power)
						Case Power.Watt
							Return ThermalConductivity.watt_per_m_k
						Case Power.kcal_per_hour
							Return ThermalConductivity.kcal_per_h_m_C
						Case Power.BTU_per_hour
							Return ThermalConductivity.btu_per_h_m_C
					End Select
				Case Categories.HeatTransfer
					Select Case CType(PowerUnit, Units.Power)
						Case Power.Watt
							Return HeatTransfer.watt_per_K
						Case Power.kcal_per_hour
							Return HeatTransfer.kcal_per_h_C
						Case Power.BTU_per_hour
							Return HeatTransfer.Btu_per_h_C
					End Select
				Case Categories.HeatFlowRate
					Select Case CType(PowerUnit, Units.Power)
						Case Power.Watt
							Return HeatFlowRate.w_per_m2
						Case Power.kcal_per_hour
							Return HeatFlowRate.kcal_per_h_m2
						Case Power.BTU_per_hour
							Return HeatFlowRate.btu_per_h_m2
					End Select

			End Select

			' 0 belongs to no category (GetUnitCategory(0) is -1). It is returned for an unmatched
			' category or power unit.
			Return 0
		End Function
#End Region

		''' <summary>
		''' Gives the unit a category takes in a unit system. setUnitSystem writes the result into
		''' each Unit_ property when UnitSystem changes.
		''' </summary>
		Public Shared Function GetDefaultUnit(ByVal UnitSystem As Integer, ByVal UnitCategory As Integer) As Integer
			' Only systems 0 and 1 are listed. Any other value, UserDefined (2) included, reaches
			' the final 0.
			Select Case UnitSystem
				' The metric choices. Categories not listed here, such as Force, Stress and
				' AirTightness, get 0.
				Case 0
					Select Case UnitCategory
						Case CInt(Categories.AnnualElectricalConsumption)
							Return CInt(AnnualElecticalConsumption.kWh_per_year)

						Case CInt(Categories.AirAbsoluteHumidity)
							Return CInt(Units.AirAbsoluteHumidity.g_per_kg)

						Case CInt(Categories.AirFlowRate)
							Return CInt(AirFlowRate.m3_per_hour)

						Case CInt(Categories.AirFrictionLoss)
							Return CInt(Units.AirFrictionLoss.Pa_per_m)

						Case CInt(Categories.AirPressureDrop)
							Return CInt(Units.AirPressureDrop.Pa)

						Case CInt(Categories.Area)
							Return CInt(Area.m2)

						Case CInt(Categories.BreakingCapacity)
							Return CInt(Units.BreakingCapacity.kA)

						Case CInt(Categories.BatteryCapacity)
							Return CInt(Units.BatteryCapacity.Ah)

						Case CInt(Categories.BatteryEnergyCapacity)
							Return CInt(Units.BatteryEnergyCapacity.kWh)

						Case CInt(Categories.CircuitWaterFlowRate)
							Return CInt(CircuitWaterFlowRate.liters_per_hour)

						Case CInt(Categories.CapacitancePerLength)
							Return CInt(Units.CapacitancePerLength.microFarad_per_km)

						Case CInt(Categories.Capacity)
							Return CInt(Units.Capacity.lit)

						Case CInt(Categories.Current)
							Return CInt(Units.Current.A)

						Case CInt(Categories.Currency)
							Return CInt(Units.Currency.Euro)

						Case CInt(Categories.CurrentResidual)
							Return CInt(Units.CurrentResidual.mA)

						Case CInt(Categories.Density)
							Return CInt(Units.Density.kg_per_m3)

						Case CInt(Categories.Dimensions)
							Return CInt(Units.Dimensions.mm)

						Case CInt(Categories.ElectricResistance)
							Return CInt(Units.ElectricResistance.Ohm)

						Case CInt(Categories.ElectricInsulation)
							Return CInt(Units.ElectricInsulation.MOhm)

						Case CInt(Categories.ElectricWatt)
							Return CInt(Units.ElectricWatt.W)

						Case CInt(Categories.ElectrickiloWatt)
							Return CInt(Units.ElectrickiloWatt.kW)

						Case CInt(Categories.ElectricVA)
							Return CInt(Units.ElectricVA.VA)

						Case CInt(Categories.ElectrickiloVA)
							Return CInt(Units.ElectrickiloVA.kVA)

						Case CInt(Categories.Energy)
							Return CInt(Units.Energy.Joule)

						Case CInt(Categories.Enthalpy)
							Return CInt(Units.Enthalpy.kj_per_kg)

						Case CInt(Categories.FrictionLoss)
							Return CInt(Units.FrictionLoss.mmWS_per_m)

						Case CInt(Categories.Frequency)
							Return CInt(Units.Frequency.Hz)

						Case CInt(Categories.HeatCapacityPerArea)
							Return CInt(Units.HeatCapacityPerArea.kJ_per_m2_K)

						Case CInt(Categories.HeatFlowRate)
							Return CInt(Units.HeatFlowRate.w_per_m2)

						Case CInt(Categories.HeatTransfer)
							Return CInt(Units.HeatTransfer.watt_per_K)

						Case CInt(Categories.Illuminance)
							Return CInt(Units.Illuminance.Lux)

						Case CInt(Categories.KiloPower)
							Return CInt(Units.KiloPower.kWatt)

						Case CInt(Categories.KinematicViscocity)
							Return CInt(KinematicViscocity.m2_per_second)

						Case CInt(Categories.LetThroughEnergy)
							Return CInt(Units.LetThroughEnergy.A2s)

						Case CInt(Categories.Length)
							Return CInt(Units.Length.meter)

						Case CInt(Categories.LinearThermalTransmittance)
							Return CInt(Units.LinearThermalTransmittance.watt_per_m_k)

						Case CInt(Categories.LuminousFlux)
							Return CInt(Units.LuminousFlux.Lumen)

						Case CInt(Categories.OilConsumption)
							Return CInt(Units.OilConsumption.kg_per_h)

						Case CInt(Categories.OilFlowRate)
							Return CInt(Units.OilFlowRate.lit_per_min)

						Case CInt(Categories.Percent)
							Return CInt(Units.PerCent.Percent)

						Case CInt(Categories.Power)
							Return CInt(Units.Power.Watt)

						Case CInt(Categories.Pressure)
							Return CInt(Units.Pressure.bar)

						Case CInt(Categories.WaterPressureDrop)
							Return CInt(Units.WaterPressureDrop.mWS)

						Case CInt(Categories.Rotation)
							Return CInt(Units.Rotation.RPM)

						Case CInt(Categories.ResistancePerLength)
							Return CInt(Units.ResistancePerLength.Ohm_per_km)

						Case CInt(Categories.SoundPowerLevel)
							Return CInt(Units.SoundPowerLevel.dbA)

						Case CInt(Categories.SoundPressureLevel)
							Return CInt(Units.SoundPressureLevel.dbA)

						Case CInt(Categories.SpecificHeat)
							Return CInt(Units.SpecificHeat.kJ_per_kg_K)

						Case CInt(Categories.Temperature)
							Return CInt(Units.Temperature.CelsiusDegrees)

						Case CInt(Categories.TemperatureDifference)
							Return CInt(Units.TemperatureDifference.CelsiusDegrees)

						Case CInt(Categories.ThermalConductivity)
							Return CInt(Units.ThermalConductivity.watt_per_m_k)

						Case CInt(Categories.ThermalResistance)
							Return CInt(Units.ThermalResistance.m2_K_per_W)

						Case CInt(Categories.ThermalTransmittance)
							Return CInt(Units.ThermalTransmittance.watt_per_m2_K)

						Case CInt(Categories.Typography)
							Return CInt(Units.Typography.cm)

						Case CInt(Categories.Voltage)
							Return CInt(Units.Voltage.V)

						Case CInt(Categories.Volume)
							Return CInt(Units.Volume.m3)

						Case CInt(Categories.WaterFlowRate)
							Return CInt(Units.WaterFlowRate.m3_per_hour)

						Case CInt(Categories.Weight)
							Return CInt(Units.Weight.kg)

						Case CInt(Categories.WeightPerArea)
							Return CInt(Units.WeightPerArea.kg_per_m2)

						Case CInt(Categories.WeightPerLength)
							Return CInt(Units.WeightPerLength.kg_per_m)

						Case CInt(Categories.Velocity)
							Return CInt(Units.Velocity.Meters_per_second)
					End Select
				' The English choices. Currency, Enthalpy, Percent, the electrical categories, the
				' air pressure units, CircuitWaterFlowRate and Typography get the same unit as in
				' the metric list.
				Case 1
					Select Case UnitCategory
						Case CInt(Categories.AnnualElectricalConsumption)
							Return CInt(AnnualElecticalConsumption.kWh_per_year)

						Case CInt(Categories.SoundPowerLevel)
							Return CInt(Units.SoundPowerLevel.dbA)

						Case CInt(Categories.SoundPressureLevel)
							Return CInt(Units.SoundPressureLevel.dbA)

						Case CInt(Categories.BatteryCapacity)
							Return CInt(Units.BatteryCapacity.Ah)

						Case CInt(Categories.BatteryEnergyCapacity)
							Return CInt(Units.BatteryEnergyCapacity.kWh)

						Case CInt(Categories.Capacity)
							Return CInt(Units.Capacity.gal)

						Case CInt(Categories.Illuminance)
							Return CInt(Units.Illuminance.Lux)

						Case CInt(Categories.LuminousFlux)
							Return CInt(Units.LuminousFlux.Lumen)

						Case CInt(Categories.AirFlowRate)
							' CFM (303) is the English airflow unit; ConvertAirFlowRate counts 1
							' cfm as 1.69901082 m³/h.
							Return CInt(AirFlowRate.CFM)

						Case CInt(Categories.AirFrictionLoss)
							Return CInt(Units.AirFrictionLoss.Pa_per_m)

						Case CInt(Categories.AirPressureDrop)
							Return CInt(Units.AirPressureDrop.Pa)

						Case CInt(Categories.AirAbsoluteHumidity)
							Return CInt(Units.AirAbsoluteHumidity.g_per_kg)

						Case CInt(Categories.Currency)
							Return CInt(Currency.Euro)

						Case CInt(Categories.Density)
							Return CInt(Units.Density.lb_per_ft3)

						Case CInt(Categories.Energy)
							Return CInt(Units.Energy.Btu)

						Case CInt(Categories.Enthalpy)
							Return CInt(Units.Enthalpy.kj_per_kg)

						Case CInt(Categories.Length)
							Return CInt(Length.feet)

						Case CInt(Categories.KinematicViscocity)
							Return CInt(Units.KinematicViscocity.ft2_per_second)

						Case CInt(Categories.Power)
							Return CInt(Units.Power.BTU_per_hour)

						Case CInt(Categories.WaterPressureDrop)
							Return CInt(Units.WaterPressureDrop.psi)

						Case CInt(Categories.Pressure)
							Return CInt(Units.Pressure.psi)

						Case CInt(Categories.FrictionLoss)
							Return CInt(Units.FrictionLoss.psi_per_100_feet)

						Case CInt(Categories.SpecificHeat)
							Return CInt(Units.SpecificHeat.btu_per_lb_F)

						Case CInt(Categories.HeatCapacityPerArea)
							Return CInt(Units.HeatCapacityPerArea.btu_per_ft2_F)

						Case CInt(Categories.Typography)
							Return CInt(Units.Typography.cm)

						Case CInt(Categories.Percent)
							Return CInt(Units.PerCent.Percent)

						Case CInt(Categories.OilConsumption)
							Return CInt(Units.OilConsumption.kg_per_h)

						Case CInt(Categories.OilFlowRate)
							Return CInt(Units.OilFlowRate.lit_per_min)

						Case CInt(Categories.Frequency)
							Return CInt(Units.Frequency.Hz)

						Case CInt(Categories.Voltage)
							Return CInt(Units.Voltage.V)

						Case CInt(Categories.Current)
							Return CInt(Units.Current.A)

						Case CInt(Categories.LetThroughEnergy)
							Return CInt(Units.LetThroughEnergy.A2s)

						Case CInt(Categories.ElectricWatt)
							Return CInt(Units.ElectricWatt.W)

						Case CInt(Categories.ElectrickiloWatt)
							Return CInt(Units.ElectrickiloWatt.kW)

						Case CInt(Categories.ElectricVA)
							Return CInt(Units.ElectricVA.VA)

						Case CInt(Categories.ElectrickiloVA)
							Return CInt(Units.ElectrickiloVA.kVA)

						Case CInt(Categories.Rotation)
							Return CInt(Units.Rotation.RPM)

						Case CInt(Categories.ElectricResistance)
							Return CInt(Units.ElectricResistance.Ohm)

						Case CInt(Categories.ElectricInsulation)
							Return CInt(Units.ElectricInsulation.MOhm)

						Case CInt(Categories.CurrentResidual)
							Return CInt(Units.CurrentResidual.mA)

						Case CInt(Categories.BreakingCapacity)
							Return CInt(Units.BreakingCapacity.kA)

						Case CInt(Categories.WeightPerLength)
							Return CInt(Units.WeightPerLength.kg_per_m)

						Case CInt(Categories.CapacitancePerLength)
							Return CInt(Units.CapacitancePerLength.microFarad_per_km)

						Case CInt(Categories.ResistancePerLength)
							Return CInt(Units.ResistancePerLength.Ohm_per_km)

						Case CInt(Categories.Temperature)
							Return CInt(Temperature.FahreneitDegrees)

						Case CInt(Categories.TemperatureDifference)
							Return CInt(Units.TemperatureDifference.FahreneitDegrees)

						Case CInt(Categories.ThermalConductivity)
							Return CInt(Units.ThermalConductivity.btu_per_h_ft_F)

						Case CInt(Categories.ThermalResistance)
							Return CInt(Units.ThermalResistance.ft2_h_F_per_Btu)

						Case CInt(Categories.ThermalTransmittance)
							Return CInt(Units.ThermalTransmittance.Btu_per_h_ft2_F)

						Case CInt(Categories.LinearThermalTransmittance)
							Return CInt(Units.LinearThermalTransmittance.Btu_per_h_ft_F)

						Case CInt(Categories.Velocity)
							Return CInt(Units.Velocity.Feet_per_minute)

						Case CInt(Categories.WaterFlowRate)
							Return CInt(Units.WaterFlowRate.gpm)

						Case CInt(Categories.CircuitWaterFlowRate)
							Return CInt(Units.CircuitWaterFlowRate.liters_per_hour)

						Case CInt(Categories.Weight)
							Return CInt(Units.Weight.lbs)

						Case CInt(Categories.WeightPerArea)
							Return CInt(Units.WeightPerArea.lbs_per_ft2)

						Case CInt(Categories.HeatFlowRate)
							Return CInt(Units.HeatFlowRate.btu_per_h_ft2)

						Case CInt(Categories.HeatTransfer)
							Return CInt(Units.HeatTransfer.Btu_per_h_F)

						Case CInt(Categories.KiloPower)
							Return CInt(Units.KiloPower.kBTU_per_hour)

						Case CInt(Categories.Area)
							Return CInt(Units.Area.ft2)

						Case CInt(Categories.Dimensions)
							Return CInt(Units.Dimensions.inch)

						Case CInt(Categories.Volume)
							Return CInt(Units.Volume.ft3)
					End Select
			End Select

			' Reached for an unknown system, an unlisted category, or -1 from GetUnitCategory.
			' Passed to Convert as a target, 0 makes it return the value unchanged, because 0 \
			' 100 differs from the hundreds of any unit code.
			Return 0
		End Function

#Region "Conversions"

		''' <summary>
		''' Pressure (3700s) and WaterPressureDrop (700s) are different categories, so Convert alone
		''' would hand the value back unchanged. This bridges them through bar, which both have.
		''' Example: 200 kPa is 2 bar, and 2 bar as a pressure drop is 20.4 mWS.
		''' </summary>
		Public Shared Function ChangePressureToWaterPressureDrop(ByVal nValue As Double, ByVal FromUnit As Integer, ByVal ToUnit As Integer) As Double
			Dim barValue As Double = Convert(nValue, FromUnit, Pressure.bar)
			Return Convert(barValue, WaterPressureDrop.bar, ToUnit)
		End Function

		''' <summary>
		''' The same bridge the other way: 20.4 mWS is 2 bar of drop, which is read as Pressure.bar
		''' and converted to ToUnit, for example 200 kPa.
		''' </summary>
		Public Shared Function ChangeWaterPressureDropToPressure(ByVal nValue As Double, ByVal FromUnit As Integer, ByVal ToUnit As Integer) As Double
			Dim barValue As Double = Convert(nValue, FromUnit, WaterPressureDrop.bar)
			Return Convert(barValue, Pressure.bar, ToUnit)
		End Function

		''' <summary>
		''' True only when Unit1 is a CircuitWaterFlowRate litre unit and Unit2 is the WaterFlowRate
		''' unit for the same litre rate. The argument order matters, and the m³/h pair is not
		''' counted.
		''' </summary>
		Public Shared Function IsSame_UnitCircuitWaterFlowRate_With_UnitWaterFlowRate(ByVal Unit1 As Integer, ByVal Unit2 As Integer) As Boolean
			' The two categories use different codes for the same rate (2401 and 405 for l/h), so
			' a plain equality test of the codes cannot tell that they match.
			If (Unit1 = CircuitWaterFlowRate.liters_per_hour AndAlso Unit2 = WaterFlowRate.liters_per_hour) Or
			   (Unit1 = CircuitWaterFlowRate.liters_per_minute AndAlso Unit2 = WaterFlowRate.liters_per_minute) Or
			   (Unit1 = CircuitWaterFlowRate.liters_per_second AndAlso Unit2 = WaterFlowRate.liters_per_second) Then
				Return True
			Else
				Return False
			End If
		End Function

		''' <summary>
		''' Bridges the circuit and main water flow categories through l/h, which both have.
		''' Example: 120 l/min is 7200 l/h, which read as WaterFlowRate.liters_per_hour gives 7.2
		''' m³/h.
		''' </summary>
		Public Shared Function ChangeCircuitWaterFlowRateToWaterFlowRate(ByVal nValue As Double, ByVal FromUnit As Integer, ByVal ToUnit As Integer) As Double
			Dim litersPerHour As Double = Convert(nValue, FromUnit, CircuitWaterFlowRate.liters_per_hour)
			Return Convert(litersPerHour, WaterFlowRate.liters_per_hour, ToUnit)
		End Function

		''' <summary>
		''' Reverse bridge: 0.5 m³/h is 500 l/h, which read as CircuitWaterFlowRate.liters_per_hour
		''' gives about 0.139 l/s.
		''' </summary>
		Public Shared Function ChangeWaterFlowRateToCircuitWaterFlowRate(ByVal nValue As Double, ByVal FromUnit As Integer, ByVal ToUnit As Integer) As Double
			Dim litersPerHour As Double = Convert(nValue, FromUnit, WaterFlowRate.liters_per_hour)
			Return Convert(litersPerHour, CircuitWaterFlowRate.liters_per_hour, ToUnit)
		End Function

		''' <summary>
		''' The converters below work in two steps: the first Select scales the value to one base
		''' unit, here m³/h, and the second scales from that base to the target. A code missing from
		''' either Select leaves baseValue or result at 0, so an unknown unit on either side gives
		''' 0. Example: 100 l/s is 360 m³/h, and 360 / 1.69901082 is about 211.9 cfm.
		''' </summary>
		Public Shared Function ConvertAirFlowRate(ByVal nValue As Double, ByVal FromUnit As Integer, ByVal ToUnit As Integer) As Double
			Dim baseValue As Double = 0
			Dim result As Double = 0
			Select Case FromUnit
				Case AirFlowRate.CFM
					baseValue = nValue * 1.69901082
				Case AirFlowRate.liters_per_s
					baseValue = nValue * 3.6
				Case AirFlowRate.m3_per_hour
					baseValue = nValue
				Case AirFlowRate.m3_per_s
					' There are 3600 seconds in an hour, so 0.5 m³/s is 1800 m³/h, and the second
					' step divides by 3600 to go back.
					baseValue = nValue * 3600
			End Select
			Select Case ToUnit
				Case AirFlowRate.CFM
					result = baseValue / 1.69901082
				Case AirFlowRate.liters_per_s
					result = baseValue / 3.6
				Case AirFlowRate.m3_per_hour
					result = baseValue
				Case AirFlowRate.m3_per_s
					result = baseValue / 3600
			End Select
			Return result
		End Function

		''' <summary>
		''' The base is Pa/m, with 1 mmWS/m counted as 10 Pa/m. Example: 25 Pa/m gives 2.5 mmWS/m,
		''' and 3 mmWS/m gives 30 Pa/m.
		''' </summary>
		Public Shared Function ConvertAirFrictionLoss(ByVal nValue As Double, ByVal FromUnit As Integer, ByVal ToUnit As Integer) As Double
			Dim baseValue As Double = 0
			Dim result As Double = 0
			Select Case FromUnit
				Case AirFrictionLoss.mmWS_per_m
					baseValue = nValue * 10
				Case AirFrictionLoss.Pa_per_m
					baseValue = nValue
			End Select
			Select Case ToUnit
				Case AirFrictionLoss.mmWS_per_m
					result = baseValue / 10
				Case AirFrictionLoss.Pa_per_m
					result = baseValue
			End Select
			Return result
		End Function

		''' <summary>
		''' The base is Pa, with 1 mmWS counted as 10 Pa. Example: 4 mmWS is 40 Pa, and 150 Pa is 15
		''' mmWS.
		''' </summary>
		Public Shared Function ConvertAirPressureDrop(ByVal nValue As Double, ByVal FromUnit As Integer, ByVal ToUnit As Integer) As Double
			Dim baseValue As Double = 0
			Dim result As Double = 0
			Select Case FromUnit
				Case AirPressureDrop.mmWS
					baseValue = nValue * 10
				Case AirPressureDrop.Pa
					baseValue = nValue
			End Select
			Select Case ToUnit
				Case AirPressureDrop.mmWS
					result = baseValue / 10
				Case AirPressureDrop.Pa
					result = baseValue
			End Select
			Return result
		End Function

		''' <summary>
		''' The base is m³/(m²·h), and one ft³/(ft²·h) counts as 10.76 of it. Example: 2 gives
		''' 21.52, and 21.52 m³/(m²·h) gives back 2.
		''' </summary>
		Public Shared Function ConvertAirTightness(ByVal nValue As Double, ByVal FromUnit As Integer, ByVal ToUnit As Integer) As Double
			Dim baseValue As Double = 0
			Dim result As Double = 0
			Select Case FromUnit
				Case AirTightness.m3_per_m2_per_hour
					baseValue = nValue
				Case AirTightness.ft3_per_ft2_per_hour
					baseValue = nValue * 10.76
			End Select
			Select Case ToUnit
				Case AirTightness.ft3_per_ft2_per_hour
					result = baseValue / 10.76
				Case AirTightness.m3_per_m2_per_hour
					result = baseValue
			End Select
			Return result
		End Function

		''' <summary>
		''' The base is m², with 1 ft² = 0.092903 m². Example: 100 ft² is 9.2903 m², and 10 m² is
		''' about 107.64 ft².
		''' </summary>
		Public Shared Function ConvertArea(ByVal nValue As Double, ByVal FromUnit As Integer, ByVal ToUnit As Integer) As Double
			Dim baseValue As Double = 0
			Dim result As Double = 0
			Select Case FromUnit
				Case Area.m2
					baseValue = nValue
				Case Area.ft2
					baseValue = nValue * 0.092903
			End Select
			Select Case ToUnit
				Case Area.m2
					result = baseValue
				Case Area.ft2
					result = baseValue / 0.092903
			End Select
			Return result
		End Function

		''' <summary>
		''' The base is litres; a gallon counts as 3.846 l and a cubic metre as 1000 l. Example: 2
		''' m³ is 2000 l, about 520 gal.
		''' </summary>
		Public Shared Function ConvertCapacity(ByVal nValue As Double, ByVal FromUnit As Integer, ByVal ToUnit As Integer) As Double
			Dim baseValue As Double = 0
			Dim result As Double = 0
			Select Case FromUnit
				Case Capacity.lit
					baseValue = nValue
				Case Capacity.gal
					baseValue = nValue * 3.846
				Case Capacity.m3
					baseValue = nValue * 1000
			End Select
			Select Case ToUnit
				Case Capacity.lit
					result = baseValue
				Case Capacity.gal
					result = baseValue / 3.846
				Case Capacity.m3
					result = baseValue / 1000
			End Select
			Return result
		End Function

		''' <summary>
		''' The base is liters per hour: 2 l/s = 7200 l/h, and 7200 l/h = 120 l/min = 7.2 m³/h.
		''' </summary>
		Public Shared Function ConvertCircuitWaterFlowRate(ByVal nValue As Double, ByVal FromUnit As Integer, ByVal ToUnit As Integer) As Double
			Dim baseValue As Double = 0
			Dim result As Double = 0
			' Convert calls a converter only with two codes of the same category, so a 0 from this
			' method comes from a direct call or from a code the category does not list. Example:
			' 30 l/min is 1800 l/h, which is 0.5 l/s.
			Select Case FromUnit
				Case CircuitWaterFlowRate.liters_per_hour
					baseValue = nValue
				Case CircuitWaterFlowRate.liters_per_minute
					baseValue = nValue * 60
				Case CircuitWaterFlowRate.liters_per_second
					baseValue = nValue * 3600
				Case CircuitWaterFlowRate.m3_per_h
					baseValue = nValue * 1000
			End Select
			Select Case ToUnit
				Case CircuitWaterFlowRate.liters_per_hour
					result = baseValue
				Case CircuitWaterFlowRate.liters_per_minute
					result = baseValue / 60
				Case CircuitWaterFlowRate.liters_per_second
					result = baseValue / 3600
				Case CircuitWaterFlowRate.m3_per_h
					result = baseValue / 1000
			End Select
			Return result
		End Function

		''' <summary>
		''' The base is kg/m³, with 1 lb/ft³ = 16.0185 kg/m³. Example: 1000 kg/m³ is about 62.43
		''' lb/ft³.
		''' </summary>
		Public Shared Function ConvertDensity(ByVal nValue As Double, ByVal FromUnit As Integer, ByVal ToUnit As Integer) As Double
			Dim baseValue As Double = 0
			Dim result As Double = 0
			Select Case FromUnit
				Case Density.lb_per_ft3
					baseValue = nValue * 16.018463373960138
				Case Density.kg_per_m3
					baseValue = nValue
			End Select
			Select Case ToUnit
				Case Density.lb_per_ft3
					result = baseValue / 16.018463373960138
				Case Density.kg_per_m3
					result = baseValue
			End Select
			Return result
		End Function

		''' <summary>
		''' The base is mm, with 25.4 mm to the inch. Example: 2 in is 50.8 mm, and 100 mm is about
		''' 3.937 in. MultiplierToMeter also relies on this method.
		''' </summary>
		Public Shared Function ConvertDimensions(ByVal nValue As Double, ByVal FromUnit As Integer, ByVal ToUnit As Integer) As Double
			Dim baseValue As Double = 0
			Dim result As Double = 0
			Select Case FromUnit
				Case Dimensions.mm
					baseValue = nValue
				Case Dimensions.inch
					baseValue = nValue * 25.4
			End Select
			Select Case ToUnit
				Case Dimensions.mm
					result = baseValue
				Case Dimensions.inch
					result = baseValue / 25.4
			End Select
			Return result
		End Function

		''' <summary>
		''' The base is the joule. Example: 1 kWh is 3 600 000 J, which gives about 860.05 kcal or
		''' about 3412.1 Btu, and 5 MJ is 5 000 000 J.
		''' </summary>
		Public Shared Function ConvertEnergy(ByVal nValue As Double, ByVal FromUnit As Integer, ByVal ToUnit As Integer) As Double
			Dim baseValue As Double = 0
			Dim result As Double = 0
			Select Case FromUnit
				Case Energy.Btu
					baseValue = nValue * 1055.0559
				Case Energy.KCal
					baseValue = nValue * 4185.8
				Case Energy.kWh
					baseValue = nValue * 3600000
				Case Energy.Joule
					baseValue = nValue
				Case Energy.MJ
					baseValue = nValue * 1000000
			End Select
			Select Case ToUnit
				Case Energy.Btu
					result = baseValue / 1055.0559
				Case Energy.KCal
					result = baseValue / 4185.8
				Case Energy.kWh
					result = baseValue / 3600000
				Case Energy.Joule
					result = baseValue
				Case Energy.MJ
					result = baseValue / 1000000
			End Select
			Return result
		End Function

		''' <summary>
		''' The base is the newton, with 1 kp = 9.81 N and 1 libf = 4.444 N. Example: 10 kp is 98.1
		''' N, about 22.07 libf.
		''' </summary>
		Public Shared Function ConvertForce(ByVal nValue As Double, ByVal FromUnit As Integer, ByVal ToUnit As Integer) As Double
			Dim baseValue As Double = 0
			Dim result As Double = 0
			Select Case FromUnit
				Case Force.kp
					baseValue = nValue * 9.81
				Case Force.N
					baseValue = nValue
				Case Force.libf
					baseValue = nValue * 4.444444444444445
			End Select
			Select Case ToUnit
				Case Force.kp
					result = baseValue / 9.81
				Case Force.N
					result = baseValue
				Case Force.libf
					result = baseValue / 4.444444444444445
			End Select
			Return result
		End Function

		''' <summary>
		''' The base is mmWS/m. Example: 100 Pa/m is 10.2 mmWS/m, and 10.2 mmWS/m is 1 mbar/m. One
		''' psi/100 ft counts as 23.064 mmWS/m and one mWS/m as 1000.
		''' </summary>
		Public Shared Function ConvertFrictionLoss(ByVal nValue As Double, ByVal FromUnit As Integer, ByVal ToUnit As Integer) As Double
			Dim baseValue As Double = 0
			Dim result As Double = 0
			Select Case FromUnit
				Case FrictionLoss.mbar_per_m
					baseValue = nValue * 10.2
				Case FrictionLoss.Pa_per_m
					baseValue = nValue * 0.102
				Case FrictionLoss.kPa_per_m
					baseValue = nValue * 102
				Case FrictionLoss.psi_per_100_feet
					baseValue = nValue * 23.064
				Case FrictionLoss.mWS_per_m
					baseValue = nValue * 1000
				Case FrictionLoss.mmWS_per_m
					baseValue = nValue
			End Select
			Select Case ToUnit
				Case FrictionLoss.mbar_per_m
					result = baseValue / 10.2
				Case FrictionLoss.Pa_per_m
					result = baseValue / 0.102
				Case FrictionLoss.kPa_per_m
					result = baseValue / 102
				Case FrictionLoss.psi_per_100_feet
					result = baseValue / 23.064
				Case FrictionLoss.mWS_per_m
					result = baseValue / 1000
				Case FrictionLoss.mmWS_per_m
					result = baseValue
			End Select
			Return result
		End Function

		''' <summary>
		''' The base is W/K. Example: 100 W/K is about 85.98 kcal/(h·°C); one Btu/(h·°F) counts as
		''' 0.5275 W/K and one Btu/(h·°C) as 0.2931.
		''' </summary>
		Public Shared Function ConvertHeatTransfer(ByVal nValue As Double, ByVal FromUnit As Integer, ByVal ToUnit As Integer) As Double
			Dim baseValue As Double = 0
			Dim result As Double = 0
			Select Case FromUnit
				Case HeatTransfer.watt_per_K
					baseValue = nValue
				Case HeatTransfer.kcal_per_h_C
					baseValue = nValue * 1.163
				Case HeatTransfer.Btu_per_h_C
					baseValue = nValue * 0.2931
				Case HeatTransfer.Btu_per_h_F
					baseValue = nValue * 0.5275
			End Select
			Select Case ToUnit
				Case HeatTransfer.watt_per_K
					result = baseValue
				Case HeatTransfer.kcal_per_h_C
					result = baseValue / 1.163
				Case HeatTransfer.Btu_per_h_C
					result = baseValue / 0.2931
				Case HeatTransfer.Btu_per_h_F
					result = baseValue / 0.5275
			End Select
			Return result
		End Function

		''' <summary>
		''' The base is W/m². Example: 10 Btu/(h·ft²) is 31.53 W/m², which is about 27.11
		''' kcal/(h·m²).
		''' </summary>
		Public Shared Function ConvertHeatFlowRate(ByVal nValue As Double, ByVal FromUnit As Integer, ByVal ToUnit As Integer) As Double
			Dim baseValue As Double = 0
			Dim result As Double = 0
			Select Case FromUnit
				Case HeatFlowRate.kcal_per_h_m2
					baseValue = nValue * 1.163
				Case HeatFlowRate.btu_per_h_m2
					baseValue = nValue * 0.2931
				Case HeatFlowRate.btu_per_h_ft2
					baseValue = nValue * 3.153
				Case HeatFlowRate.w_per_m2
					baseValue = nValue
			End Select
			Select Case ToUnit
				Case HeatFlowRate.kcal_per_h_m2
					result = baseValue / 1.163
				Case HeatFlowRate.btu_per_h_m2
					result = baseValue / 0.2931
				Case HeatFlowRate.btu_per_h_ft2
					result = baseValue / 3.153
				Case HeatFlowRate.w_per_m2
					result = baseValue
			End Select
			Return result
		End Function

		''' <summary>
		''' The base is kJ/(m²·K), and one Btu/(ft²·°F) counts as 0.088104 of it. Example: 1
		''' kJ/(m²·K) is about 11.35 Btu/(ft²·°F).
		''' </summary>
		Public Shared Function ConvertHeatCapacityPerArea(ByVal nValue As Double, ByVal FromUnit As Integer, ByVal ToUnit As Integer) As Double
			Dim baseValue As Double = 0
			Dim result As Double = 0
			Select Case FromUnit
				Case HeatCapacityPerArea.btu_per_ft2_F
					baseValue = nValue * 0.088104
				Case HeatCapacityPerArea.kJ_per_m2_K
					baseValue = nValue
			End Select
			Select Case ToUnit
				Case HeatCapacityPerArea.btu_per_ft2_F
					result = baseValue / 0.088104
				Case HeatCapacityPerArea.kJ_per_m2_K
					result = baseValue
			End Select
			Return result
		End Function

		''' <summary>
		''' The base is kW. Example: 10 kW is about 34.12 kBtu/h, and 1 Mcal/h is 1.163 kW. The
		''' factors are those of ConvertPower, one thousand times up.
		''' </summary>
		Public Shared Function ConvertKiloPower(ByVal nValue As Double, ByVal FromUnit As Integer, ByVal ToUnit As Integer) As Double
			Dim baseValue As Double = 0
			Dim result As Double = 0
			Select Case FromUnit
				Case KiloPower.kWatt
					baseValue = nValue
				Case KiloPower.Mcal_per_hour
					baseValue = nValue * 1.163
				Case KiloPower.kBTU_per_hour
					baseValue = nValue * 0.2931
			End Select
			Select Case ToUnit
				Case KiloPower.kWatt
					result = baseValue
				Case KiloPower.Mcal_per_hour
					result = baseValue / 1.163
				Case KiloPower.kBTU_per_hour
					result = baseValue / 0.2931
			End Select
			Return result
		End Function

		''' <summary>
		''' The base is m²/s; 1 cSt counts as 0.000001 m²/s and 1 ft²/s as 0.093 m²/s. Example: 1
		''' cSt is about 0.00001075 ft²/s.
		''' </summary>
		Public Shared Function ConvertKinematicViscocity(ByVal nValue As Double, ByVal FromUnit As Integer, ByVal ToUnit As Integer) As Double
			Dim baseValue As Double = 0
			Dim result As Double = 0
			Select Case FromUnit
				Case KinematicViscocity.m2_per_second
					baseValue = nValue
				Case KinematicViscocity.ft2_per_second
					baseValue = nValue * 0.093
				Case KinematicViscocity.Centistokes
					baseValue = nValue * 0.000001
			End Select
			Select Case ToUnit
				Case KinematicViscocity.m2_per_second
					result = baseValue
				Case KinematicViscocity.ft2_per_second
					result = baseValue / 0.093
				Case KinematicViscocity.Centistokes
					result = baseValue / 0.000001
			End Select
			Return result
		End Function

		''' <summary>
		''' The base is the metre, and an inch is 0.3048 / 12 = 0.0254 m. Example: 24 in is 0.6096
		''' m, which is 60.96 cm or 2 ft.
		''' </summary>
		Public Shared Function ConvertLength(ByVal nValue As Double, ByVal FromUnit As Integer, ByVal ToUnit As Integer) As Double
			Dim baseValue As Double = 0
			Dim result As Double = 0
			Select Case FromUnit
				Case Length.feet
					baseValue = nValue * 0.3048
				Case Length.inch
					baseValue = nValue * 0.3048 / 12
				Case Length.meter
					baseValue = nValue
				Case Length.cm
					baseValue = nValue / 100
				Case Length.mm
					baseValue = nValue / 1000
			End Select
			Select Case ToUnit
				Case Length.feet
					result = baseValue / 0.3048
				Case Length.inch
					' Evaluated left to right as (baseValue / 0.3048) * 12. Example: 0.6096 m
					' gives 2 ft and then 24 in.
					result = baseValue / 0.3048 * 12
				Case Length.meter
					result = baseValue
				Case Length.cm
					result = baseValue * 100
				Case Length.mm
					result = baseValue * 1000
			End Select
			Return result
		End Function

		''' <summary>
		''' The base is W/(m·K). Example: 0.5 Btu/(h·ft·°F) is 0.8655 W/(m·K). The factors match
		''' ConvertThermalConductivity, so values of the two categories convert alike.
		''' </summary>
		Public Shared Function ConvertLinearThermalTransmittance(ByVal nValue As Double, ByVal FromUnit As Integer, ByVal ToUnit As Integer) As Double
			Dim baseValue As Double = 0
			Dim result As Double = 0
			Select Case FromUnit
				Case LinearThermalTransmittance.watt_per_m_k
					baseValue = nValue
				Case LinearThermalTransmittance.kcal_per_h_m_C
					baseValue = nValue * 1.163
				Case LinearThermalTransmittance.Btu_per_h_m_C
					baseValue = nValue * 0.2931
				Case LinearThermalTransmittance.Btu_per_h_ft_F
					baseValue = nValue * 1.731
			End Select
			Select Case ToUnit
				Case LinearThermalTransmittance.watt_per_m_k
					result = baseValue
				Case LinearThermalTransmittance.kcal_per_h_m_C
					result = baseValue / 1.163
				Case LinearThermalTransmittance.Btu_per_h_m_C
					result = baseValue / 0.2931
				Case LinearThermalTransmittance.Btu_per_h_ft_F
					result = baseValue / 1.731
			End Select
			Return result
		End Function

		''' <summary>
		''' The base is the watt; kWPerM2 and kW both count as 1000 W. Example: 3 kW is 3000 W,
		''' about 10235 Btu/h, and 1000 kcal/h is 1163 W.
		''' </summary>
		Public Shared Function ConvertPower(ByVal nValue As Double, ByVal FromUnit As Integer, ByVal ToUnit As Integer) As Double
			Dim baseValue As Double = 0
			Dim result As Double = 0
			Select Case FromUnit
				Case Power.BTU_per_hour
					baseValue = nValue * 0.2931
				Case Power.kcal_per_hour
					baseValue = nValue * 1.163
				Case Power.Watt
					baseValue = nValue
				Case Power.kWPerM2
					baseValue = nValue * 1000
				Case Power.kW
					baseValue = nValue * 1000
			End Select
			Select Case ToUnit
				Case Power.BTU_per_hour
					result = baseValue / 0.2931
				Case Power.kcal_per_hour
					result = baseValue / 1.163
				Case Power.Watt
					result = baseValue
				Case Power.kWPerM2
					result = baseValue / 1000
				Case Power.kW
					result = baseValue / 1000
			End Select
			Return result
		End Function

		''' <summary>
		''' The base is bar; 1 kPa counts as 0.01 bar, 1 psi as 0.0689 and 1 mH2O as 0.0980665.
		''' Example: 300 kPa is 3 bar, about 43.54 psi.
		''' </summary>
		Public Shared Function ConvertPressure(ByVal nValue As Double, ByVal FromUnit As Integer, ByVal ToUnit As Integer) As Double
			Dim baseValue As Double = 0
			Dim result As Double = 0
			Select Case FromUnit
				Case Pressure.bar
					baseValue = nValue
				Case Pressure.kPa
					baseValue = nValue * 0.01
				Case Pressure.psi
					baseValue = nValue * 0.0689
				Case Pressure.mH2O
					baseValue = nValue * 0.0980665
			End Select
			Select Case ToUnit
				Case Pressure.bar
					result = baseValue
				Case Pressure.kPa
					result = baseValue / 0.01
				Case Pressure.psi
					result = baseValue / 0.0689
				Case Pressure.mH2O
					result = baseValue / 0.0980665
			End Select
			Return result
		End Function

		''' <summary>
		''' The base is mWS. Example: 2 bar is 20.4 mWS, which is 200 kPa. One psi counts as 0.703
		''' mWS, and 1 mbar as 0.0102.
		''' </summary>
		Public Shared Function ConvertWaterPressureDrop(ByVal nValue As Double, ByVal FromUnit As Integer, ByVal ToUnit As Integer) As Double
			Dim baseValue As Double = 0
			Dim result As Double = 0
			Select Case FromUnit
				Case WaterPressureDrop.mmWS
					baseValue = nValue * 0.001
				Case WaterPressureDrop.bar
					baseValue = nValue * 10.2
				Case WaterPressureDrop.kPa
					baseValue = nValue * 0.102
				Case WaterPressureDrop.psi
					baseValue = nValue * 0.703
				Case WaterPressureDrop.mbar
					baseValue = nValue * 0.0102
				Case WaterPressureDrop.mWS
					baseValue = nValue
			End Select
			Select Case ToUnit
				Case WaterPressureDrop.mmWS
					result = baseValue / 0.001
				Case WaterPressureDrop.bar
					result = baseValue / 10.2
				Case WaterPressureDrop.kPa
					result = baseValue / 0.102
				Case WaterPressureDrop.psi
					result = baseValue / 0.703
				Case WaterPressureDrop.mbar
					result = baseValue / 0.0102
				Case WaterPressureDrop.mWS
					result = baseValue
			End Select
			Return result
		End Function

		''' <summary>
		''' The base is kJ/(kg·K). Example: 1 Btu/(lb·°F) is about 4.189 kJ/(kg·K), so water's 4.19
		''' kJ/(kg·K) gives about 1.0.
		''' </summary>
		Public Shared Function ConvertSpecificHeat(ByVal nValue As Double, ByVal FromUnit As Integer, ByVal ToUnit As Integer) As Double
			Dim baseValue As Double = 0
			Dim result As Double = 0
			Select Case FromUnit
				Case SpecificHeat.btu_per_lb_F
					baseValue = nValue * 4.189359028068705
				Case SpecificHeat.kJ_per_kg_K
					baseValue = nValue
			End Select
			Select Case ToUnit
				Case SpecificHeat.btu_per_lb_F
					result = baseValue / 4.189359028068705
				Case SpecificHeat.kJ_per_kg_K
					result = baseValue
			End Select
			Return result
		End Function

		''' <summary>
		''' Unlike the other converters this one uses offsets, not just scale factors, since it
		''' converts points on the scale. Example: 68 °F gives (68 - 32) / 1.8 = 20 °C, which is
		''' 293.15 K. A span such as a 10 K rise belongs in ConvertTemperatureDifference, where no
		''' offset applies.
		''' </summary>
		Public Shared Function ConvertTemperature(ByVal nValue As Double, ByVal FromUnit As Integer, ByVal ToUnit As Integer) As Double
			Dim baseValue As Double = 0
			Dim result As Double = 0
			Select Case FromUnit
				Case Temperature.CelsiusDegrees
					baseValue = nValue
				Case Temperature.FahreneitDegrees
					baseValue = (nValue - 32) / 1.8
				Case Temperature.KelvinDegrees
					baseValue = nValue - 273.15
			End Select
			Select Case ToUnit
				Case Temperature.CelsiusDegrees
					result = baseValue
				Case Temperature.FahreneitDegrees
					result = baseValue * 1.8 + 32
				Case Temperature.KelvinDegrees
					result = baseValue + 273.15
			End Select
			Return result
		End Function

		''' <summary>
		''' The base is a kelvin step, which equals a Celsius step; a Fahrenheit step is 5/9 of it.
		''' Example: an 18 °F difference is 10 K, and 10 / (5 / 9) gives back 18. In VB, / is
		''' floating division, so 5 / 9 is about 0.556, not 0.
		''' </summary>
		Public Shared Function ConvertTemperatureDifference(ByVal nValue As Double, ByVal FromUnit As Integer, ByVal ToUnit As Integer) As Double
			Dim baseValue As Double = 0
			Dim result As Double = 0
			Select Case FromUnit
				Case TemperatureDifference.FahreneitDegrees
					baseValue = nValue * 5 / 9
				Case TemperatureDifference.KelvinDegrees
					baseValue = nValue
				Case TemperatureDifference.CelsiusDegrees
					baseValue = nValue
			End Select
			Select Case ToUnit
				Case TemperatureDifference.FahreneitDegrees
					result = baseValue / (5 / 9)
				Case TemperatureDifference.KelvinDegrees
					result = baseValue
				Case TemperatureDifference.CelsiusDegrees
					result = baseValue
			End Select
			Return result
		End Function

		''' <summary>
		''' Same base, W/(m·K), and same factors as ConvertLinearThermalTransmittance. Example: 0.04
		''' W/(m·K) is about 0.0231 Btu/(h·ft·°F).
		''' </summary>
		Public Shared Function ConvertThermalConductivity(ByVal nValue As Double, ByVal FromUnit As Integer, ByVal ToUnit As Integer) As Double
			Dim baseValue As Double = 0
			Dim result As Double = 0
			Select Case FromUnit
				Case ThermalConductivity.watt_per_m_k
					baseValue = nValue
				Case ThermalConductivity.kcal_per_h_m_C
					baseValue = nValue * 1.163
				Case ThermalConductivity.btu_per_h_m_C
					baseValue = nValue * 0.2931
				Case ThermalConductivity.btu_per_h_ft_F
					baseValue = nValue * 1.731
			End Select
			Select Case ToUnit
				Case ThermalConductivity.watt_per_m_k
					result = baseValue
				Case ThermalConductivity.kcal_per_h_m_C
					result = baseValue / 1.163
				Case ThermalConductivity.btu_per_h_m_C
					result = baseValue / 0.2931
				Case ThermalConductivity.btu_per_h_ft_F
					result = baseValue / 1.731
			End Select
			Return result
		End Function

		''' <summary>
		''' The base is W/(m²·K). Example: 0.35 W/(m²·K) is about 0.0616 Btu/(h·ft²·°F), and 1
		''' kcal/(h·m²·°C) is 1.163 W/(m²·K).
		''' </summary>
		Public Shared Function ConvertThermalTransmittance(ByVal nValue As Double, ByVal FromUnit As Integer, ByVal ToUnit As Integer) As Double
			Dim baseValue As Double = 0
			Dim result As Double = 0
			Select Case FromUnit
				Case ThermalTransmittance.watt_per_m2_K
					baseValue = nValue
				Case ThermalTransmittance.kcal_per_h_m2_C
					baseValue = nValue * 1.163
				Case ThermalTransmittance.Btu_per_h_m2_C
					baseValue = nValue * 0.2931
				Case ThermalTransmittance.Btu_per_h_ft2_F
					baseValue = nValue * 5.678
			End Select
			Select Case ToUnit
				Case ThermalTransmittance.watt_per_m2_K
					result = baseValue
				Case ThermalTransmittance.kcal_per_h_m2_C
					result = baseValue / 1.163
				Case ThermalTransmittance.Btu_per_h_m2_C
					result = baseValue / 0.2931
				Case ThermalTransmittance.Btu_per_h_ft2_F
					result = baseValue / 5.678
			End Select
			Return result
		End Function

		''' <summary>
		''' The base is m²·K/W. The kcal and Btu/(h·m²·°C) factors are 1 / 1.163 and 1 / 0.2931, the
		''' reciprocals used by ConvertThermalTransmittance, so a resistance converts in step with
		''' its transmittance. Example: 5.678 ft²·h·°F/Btu is about 0.9993 m²·K/W.
		''' </summary>
		Public Shared Function ConvertThermalResistance(ByVal nValue As Double, ByVal FromUnit As Integer, ByVal ToUnit As Integer) As Double
			Dim baseValue As Double = 0
			Dim result As Double = 0
			Select Case FromUnit
				Case ThermalResistance.m2_K_per_W
					baseValue = nValue
				Case ThermalResistance.m2_h_C_per_kcal
					baseValue = nValue * 0.859845227858985
				Case ThermalResistance.m2_h_C_per_Btu
					baseValue = nValue * 3.4118048447628797
				Case ThermalResistance.ft2_h_F_per_Btu
					baseValue = nValue * 0.175994368180218
			End Select
			Select Case ToUnit
				Case ThermalResistance.m2_K_per_W
					result = baseValue
				Case ThermalResistance.m2_h_C_per_kcal
					result = baseValue / 0.859845227858985
				Case ThermalResistance.m2_h_C_per_Btu
					result = baseValue / 3.4118048447628797
				Case ThermalResistance.ft2_h_F_per_Btu
					result = baseValue / 0.175994368180218
			End Select
			Return result
		End Function

		''' <summary>
		''' The base is m³/h: 1 l/s = 3.6, 500 l/h = 0.5, and 1 gpm ≈ 0.2267. Water is taken at 1 kg a litre,
		''' so 1 kg/s = 3.6.
		''' </summary>
		Public Shared Function ConvertWaterFlowRate(ByVal nValue As Double, ByVal FromUnit As Integer, ByVal ToUnit As Integer) As Double
			Dim baseValue As Double = 0
			Dim result As Double = 0
			Select Case FromUnit
				Case WaterFlowRate.gpm
					' Example: 10 gpm is about 2.267 m³/h, which the second step turns into about
					' 0.630 l/s.
					baseValue = nValue * 0.2267174946
				Case WaterFlowRate.liters_per_hour
					baseValue = nValue * 0.001
				Case WaterFlowRate.liters_per_minute
					baseValue = nValue * 0.060000000001
				Case WaterFlowRate.liters_per_second
					baseValue = nValue * 3.6
				Case WaterFlowRate.m3_per_hour
					baseValue = nValue
				Case WaterFlowRate.kg_per_s
					baseValue = nValue * 3.6
			End Select
			Select Case ToUnit
				Case WaterFlowRate.gpm
					result = baseValue / 0.2267174946
				Case WaterFlowRate.liters_per_hour
					result = baseValue / 0.001
				Case WaterFlowRate.liters_per_minute
					result = baseValue / 0.060000000001
				Case WaterFlowRate.liters_per_second
					result = baseValue / 3.6
				Case WaterFlowRate.m3_per_hour
					result = baseValue
				Case WaterFlowRate.kg_per_s
					result = baseValue / 3.6
			End Select
			Return result
		End Function

		''' <summary>
		''' The base is kg. Here pounds are divided on the way in and multiplied on the way out, the
		''' other way round from the factor style elsewhere. Example: 10 lb is about 4.536 kg.
		''' </summary>
		Public Shared Function ConvertWeight(ByVal nValue As Double, ByVal FromUnit As Integer, ByVal ToUnit As Integer) As Double
			Dim baseValue As Double = 0
			Dim result As Double = 0
			Select Case FromUnit
				Case Weight.lbs
					baseValue = nValue / 2.2046226218
				Case Weight.kg
					baseValue = nValue
			End Select
			Select Case ToUnit
				Case Weight.lbs
					result = baseValue * 2.2046226218
				Case Weight.kg
					result = baseValue
			End Select
			Return result
		End Function

		''' <summary>
		''' The base is kg/m², with 1 lbs/ft² counted as 4.88 kg/m². Example: 10 lbs/ft² is 48.8
		''' kg/m².
		''' </summary>
		Public Shared Function ConvertWeightPerArea(ByVal nValue As Double, ByVal FromUnit As Integer, ByVal ToUnit As Integer) As Double
			Dim baseValue As Double = 0
			Dim result As Double = 0
			Select Case FromUnit
				Case WeightPerArea.lbs_per_ft2
					baseValue = nValue * 4.88
				Case WeightPerArea.kg_per_m2
					baseValue = nValue
			End Select
			Select Case ToUnit
				Case WeightPerArea.lbs_per_ft2
					result = baseValue / 4.88
				Case WeightPerArea.kg_per_m2
					result = baseValue
			End Select
			Return result
		End Function

		''' <summary>
		''' The base is m/s, with 1 ft/min = 0.00508 m/s. Example: 500 fpm is 2.54 m/s, and 1 m/s is
		''' about 196.85 fpm.
		''' </summary>
		Public Shared Function ConvertVelocity(ByVal nValue As Double, ByVal FromUnit As Integer, ByVal ToUnit As Integer) As Double
			Dim baseValue As Double = 0
			Dim result As Double = 0
			Select Case FromUnit
				Case Velocity.Feet_per_minute
					baseValue = nValue * 0.00508
				Case Velocity.Meters_per_second
					baseValue = nValue
			End Select
			Select Case ToUnit
				Case Velocity.Feet_per_minute
					result = baseValue / 0.00508
				Case Velocity.Meters_per_second
					result = baseValue
			End Select
			Return result
		End Function

		''' <summary>
		''' The base is m³, with 1 ft³ = 0.0283168344 m³. Example: 100 ft³ is about 2.832 m³.
		''' </summary>
		Public Shared Function ConvertVolume(ByVal nValue As Double, ByVal FromUnit As Integer, ByVal ToUnit As Integer) As Double
			Dim baseValue As Double = 0
			Dim result As Double = 0
			Select Case FromUnit
				Case Volume.m3
					baseValue = nValue
				Case Volume.ft3
					baseValue = nValue * 0.0283168344
			End Select
			Select Case ToUnit
				Case Volume.m3
					result = baseValue
				Case Volume.ft3
					result = baseValue / 0.0283168344
			End Select
			Return result
		End Function

		''' <summary>
		''' Widens to Double, converts, and narrows back with CSng, so the result carries only
		''' Single precision.
		''' </summary>
		Public Shared Function Convert(ByVal nValue As Single, ByVal FromUnit As Integer, ByVal ToUnit As Integer) As Single
			Return CSng(Convert(CDbl(nValue), FromUnit, ToUnit))
		End Function

		''' <summary>
		''' Main entry point for conversions between two unit codes. Equal codes come back
		''' untouched. Codes from different hundreds, a category with no case below, and a pair that
		''' a case does not handle also return the value unchanged rather than raising an error.
		''' Example: Convert(10, 802, 801) finds 8 = 8, picks Length, and returns 3.048.
		''' </summary>
		Public Shared Function Convert(ByVal nValue As Double, ByVal FromUnit As Integer, ByVal ToUnit As Integer) As Double
			If FromUnit = ToUnit Then
				Return nValue
			ElseIf FromUnit \ 100 <> ToUnit \ 100 Then
				Return nValue
			Else
				' FromUnit picks the category; the check above has already made sure ToUnit shares
				' it.
				Select Case GetUnitCategory(FromUnit)
					Case Categories.AirFlowRate
						Return ConvertAirFlowRate(nValue, FromUnit, ToUnit)
					Case Categories.AirFrictionLoss
						Return ConvertAirFrictionLoss(nValue, FromUnit, ToUnit)
					Case Categories.AirPressureDrop
						Return ConvertAirPressureDrop(nValue, FromUnit, ToUnit)
					Case Categories.AirTightness
						Return ConvertAirTightness(nValue, FromUnit, ToUnit)
					Case Categories.Area
						Return ConvertArea(nValue, FromUnit, ToUnit)
					Case Categories.Capacity
						Return ConvertCapacity(nValue, FromUnit, ToUnit)
					Case Categories.Currency
						' Only the Drachmas/Euro pair has a rate: 1000 Drachmas / 340.75 is about
						' 2.935 Euro. Other pairs run off the end of this case to the final
						' Return.
						If FromUnit = Currency.Drachmas And ToUnit = Currency.Euro Then
							Return nValue / 340.75
						End If
						If FromUnit = Currency.Euro And ToUnit = Currency.Drachmas Then
							Return nValue * 340.75
						End If
					Case Categories.CircuitWaterFlowRate
						Return ConvertCircuitWaterFlowRate(nValue, FromUnit, ToUnit)
					Case Categories.Density
						Return ConvertDensity(nValue, FromUnit, ToUnit)
					Case Categories.Dimensions
						Return ConvertDimensions(nValue, FromUnit, ToUnit)
					Case Categories.Energy
						Return ConvertEnergy(nValue, FromUnit, ToUnit)
					Case Categories.Force
						Return ConvertForce(nValue, FromUnit, ToUnit)
					Case Categories.FrictionLoss
						Return ConvertFrictionLoss(nValue, FromUnit, ToUnit)
					Case Categories.HeatTransfer
						Return ConvertHeatTransfer(nValue, FromUnit, ToUnit)
					Case Categories.HeatFlowRate
						Return ConvertHeatFlowRate(nValue, FromUnit, ToUnit)
					Case Categories.HeatCapacityPerArea
						Return ConvertHeatCapacityPerArea(nValue, FromUnit, ToUnit)
					Case Categories.KiloPower
						Return ConvertKiloPower(nValue, FromUnit, ToUnit)
					Case Categories.KinematicViscocity
						Return ConvertKinematicViscocity(nValue, FromUnit, ToUnit)
					Case Categories.Length
						Return ConvertLength(nValue, FromUnit, ToUnit)
					Case Categories.LinearThermalTransmittance
						Return ConvertLinearThermalTransmittance(nValue, FromUnit, ToUnit)
					Case Categories.Power
						Return ConvertPower(nValue, FromUnit, ToUnit)
					Case Categories.Pressure
						Return ConvertPressure(nValue, FromUnit, ToUnit)
					Case Categories.WaterPressureDrop
						Return ConvertWaterPressureDrop(nValue, FromUnit, ToUnit)
					Case Categories.SpecificHeat
						Return ConvertSpecificHeat(nValue, FromUnit, ToUnit)
					Case Categories.Temperature
						Return ConvertTemperature(nValue, FromUnit, ToUnit)
					Case Categories.TemperatureDifference
						Return ConvertTemperatureDifference(nValue, FromUnit, ToUnit)
					Case Categories.ThermalConductivity
						Return ConvertThermalConductivity(nValue, FromUnit, ToUnit)
					Case Categories.ThermalTransmittance
						Return ConvertThermalTransmittance(nValue, FromUnit, ToUnit)
					Case Categories.ThermalResistance
						Return ConvertThermalResistance(nValue, FromUnit, ToUnit)
					Case Categories.WaterFlowRate
						Return ConvertWaterFlowRate(nValue, FromUnit, ToUnit)
					Case Categories.Weight
						Return ConvertWeight(nValue, FromUnit, ToUnit)
					Case Categories.WeightPerArea
						Return ConvertWeightPerArea(nValue, FromUnit, ToUnit)
					Case Categories.Velocity
						Return ConvertVelocity(nValue, FromUnit, ToUnit)
					Case Categories.Volume
						Return ConvertVolume(nValue, FromUnit, ToUnit)
					Case Categories.Typography
						' Only cm to twip (×567, so 2 cm = 1134 twips) and pt to twip (×20) are
						' handled. The reverse directions, and cm to pt, return the value
						' unchanged.
						If FromUnit = Typography.cm And ToUnit = Typography.twip Then
							Return nValue * 567
						End If
						If FromUnit = Typography.pt And ToUnit = Typography.twip Then
							Return nValue * 20
						End If
				End Select
				' Reached for categories without a case here, for a FromUnit without a category,
				' and for pairs that the Currency and Typography cases do not cover.
				Return nValue
			End If
		End Function

#End Region

		''' <summary>
		''' Turns a pipe size given as a number of inches into a thread label: fractions from 1/2 up
		''' to 2 1/2 in listed steps, other values as whole numbers.
		''' </summary>
		Public Shared Function MMToInches(ByVal nDN As Double) As String

			Dim inchValue As String

			' Select Case compares the Double exactly, so 1.2 or 0.499 fall to Case Else.
			Select Case nDN
				Case Is = 0
					inchValue = ""
				Case Is = 0.5
					inchValue = "1/2"
				Case Is = 0.75
					inchValue = "3/4"
				Case Is = 1
					inchValue = "1"
				Case Is = 1.25
					inchValue = "1 1/4"
				Case Is = 1.5
					inchValue = "1 1/2"
				Case Is = 1.75
					inchValue = "1 3/4"
				Case Is = 2
					inchValue = "2"
				Case Is = 2.5
					inchValue = "2 1/2"
				Case Else
					' Format with "#####" rounds to a whole number and prints nothing for zero. So
					' 3 gives "3", 2.75 gives "3", and 0.3 gives an empty text.
					inchValue = Trim(Format(nDN, "#####"))
			End Select
			' The text is R, a space, the size and an inch mark. Example: 1.25 gives R 1 1/4
			' followed by the inch mark, and 0 gives R followed straight by the mark.
			Return "R " & inchValue & """"

		End Function
		''' <summary>
		''' Builds one report line: it converts the value 1 from FromUnit to ToUnit through Convert
		''' and places the result between the two unit descriptions, e.g. 1 W against about 3.412
		''' Btu/h.
		''' </summary>
		Public Shared Function TestConv(ByVal UnitCategory As Integer, ByVal FromUnit As Integer, ByVal ToUnit As Integer) As String

			Dim value As Double = 1
			Dim valToUnit As Double = Convert(value, FromUnit, ToUnit)

			Dim frUn As String = GetUnitDescription(FromUnit)
			Dim toUn As String = GetUnitDescription(ToUnit)

			' Math.Round keeps three decimals; the CSng step then holds the value at Single
			' precision before it goes back into the Double.
			valToUnit = CSng(Math.Round(valToUnit, 3))

			Return value.ToString() + " " + frUn + "  =  " + valToUnit.ToString() + " " + toUn

		End Function

		''' <summary>
		''' Builds a multi-line text of sample conversions, one heading per group. Each group lists
		''' 1 of a unit in the other units and then the reverse direction, so factors can be checked
		''' both ways.
		''' </summary>
		Public Shared Function TestConversions() As String

			Dim result As String = ""

			result &= Environment.NewLine & Environment.NewLine & "Power" & Environment.NewLine
			' 1 W gives 1 / 0.2931, about 3.412 Btu/h, and 1 / 1.163, about 0.86 kcal/h.
			result &= TestConv(CInt(Categories.Power), CInt(Power.Watt), CInt(Power.BTU_per_hour)) & Environment.NewLine
			result &= TestConv(CInt(Categories.Power), CInt(Power.Watt), CInt(Power.kcal_per_hour)) & Environment.NewLine

			result &= Environment.NewLine
			result &= TestConv(CInt(Categories.Power), CInt(Power.BTU_per_hour), CInt(Power.Watt)) & Environment.NewLine
			result &= TestConv(CInt(Categories.Power), CInt(Power.kcal_per_hour), CInt(Power.Watt)) & Environment.NewLine

			result &= Environment.NewLine & Environment.NewLine

			'AirFlow
			result &= Environment.NewLine & Environment.NewLine & "AirFlow" & Environment.NewLine
			' 1 cfm is 1.699 m³/h, which is about 0.472 l/s.
			result &= TestConv(CInt(Categories.AirFlowRate), CInt(AirFlowRate.CFM), CInt(AirFlowRate.liters_per_s)) & Environment.NewLine
			result &= TestConv(CInt(Categories.AirFlowRate), CInt(AirFlowRate.CFM), CInt(AirFlowRate.m3_per_hour)) & Environment.NewLine

			result &= Environment.NewLine
			result &= TestConv(CInt(Categories.AirFlowRate), CInt(AirFlowRate.liters_per_s), CInt(AirFlowRate.CFM)) & Environment.NewLine
			result &= TestConv(CInt(Categories.AirFlowRate), CInt(AirFlowRate.m3_per_hour), CInt(AirFlowRate.CFM)) & Environment.NewLine

			'Currency
			result &= Environment.NewLine & Environment.NewLine & "Currency" & Environment.NewLine
			' 1 Drachma gives about 0.003 Euro after rounding, and 1 Euro gives 340.75 Drachmas.
			result &= TestConv(CInt(Categories.Currency), CInt(Currency.Drachmas), CInt(Currency.Euro)) & Environment.NewLine

			result &= Environment.NewLine
			result &= TestConv(CInt(Categories.Currency), CInt(Currency.Euro), CInt(Currency.Drachmas)) & Environment.NewLine

			'Length
			result &= Environment.NewLine & Environment.NewLine & "Length" & Environment.NewLine
			' 1 ft gives 0.305 m after rounding, and 1 m gives about 3.281 ft.
			result &= TestConv(CInt(Categories.Length), CInt(Length.feet), CInt(Length.meter)) & Environment.NewLine

			result &= Environment.NewLine
			result &= TestConv(CInt(Categories.Length), CInt(Length.meter), CInt(Length.feet)) & Environment.NewLine


			'Pressure
			result &= Environment.NewLine & Environment.NewLine & "Pressure" & Environment.NewLine

			' These lines use WaterPressureDrop codes under the Pressure heading, so the figures
			' come from ConvertWaterPressureDrop: 1 mWS is about 0.098 bar, 9.804 kPa, 98.039 mbar
			' and 1.422 psi.
			result &= TestConv(CInt(Categories.WaterPressureDrop), CInt(WaterPressureDrop.mWS), CInt(WaterPressureDrop.bar)) & Environment.NewLine
			result &= TestConv(CInt(Categories.WaterPressureDrop), CInt(WaterPressureDrop.mWS), CInt(WaterPressureDrop.kPa)) & Environment.NewLine
			result &= TestConv(CInt(Categories.WaterPressureDrop), CInt(WaterPressureDrop.mWS), CInt(WaterPressureDrop.mbar)) & Environment.NewLine
			result &= TestConv(CInt(Categories.WaterPressureDrop), CInt(WaterPressureDrop.mWS), CInt(WaterPressureDrop.psi)) & Environment.NewLine

			result &= Environment.NewLine
			result &= TestConv(CInt(Categories.WaterPressureDrop), CInt(WaterPressureDrop.bar), CInt(WaterPressureDrop.mWS)) & Environment.NewLine
			result &= TestConv(CInt(Categories.WaterPressureDrop), CInt(WaterPressureDrop.kPa), CInt(WaterPressureDrop.mWS)) & Environment.NewLine
			result &= TestConv(CInt(Categories.WaterPressureDrop), CInt(WaterPressureDrop.mbar), CInt(WaterPressureDrop.mWS)) & Environment.NewLine
			result &= TestConv(CInt(Categories.WaterPressureDrop), CInt(WaterPressureDrop.psi), CInt(WaterPressureDrop.mWS)) & Environment.NewLine

			'Pressure Drop
			result &= Environment.NewLine & Environment.NewLine & "Pressure Drop" & Environment.NewLine

			result &= TestConv(CInt(Categories.FrictionLoss), CInt(FrictionLoss.mmWS_per_m), CInt(FrictionLoss.mbar_per_m)) & Environment.NewLine
			' Converting mmWS/m to itself returns 1 straight from Convert's equal-code check.
			result &= TestConv(CInt(Categories.FrictionLoss), CInt(FrictionLoss.mmWS_per_m), CInt(FrictionLoss.mmWS_per_m)) & Environment.NewLine
			result &= TestConv(CInt(Categories.FrictionLoss), CInt(FrictionLoss.mmWS_per_m), CInt(FrictionLoss.Pa_per_m)) & Environment.NewLine
			result &= TestConv(CInt(Categories.FrictionLoss), CInt(FrictionLoss.mmWS_per_m), CInt(FrictionLoss.kPa_per_m)) & Environment.NewLine
			result &= TestConv(CInt(Categories.FrictionLoss), CInt(FrictionLoss.mmWS_per_m), CInt(FrictionLoss.psi_per_100_feet)) & Environment.NewLine

			result &= Environment.NewLine
			result &= TestConv(CInt(Categories.FrictionLoss), CInt(FrictionLoss.mbar_per_m), CInt(FrictionLoss.mmWS_per_m)) & Environment.NewLine
			result &= TestConv(CInt(Categories.FrictionLoss), CInt(FrictionLoss.mmWS_per_m), CInt(FrictionLoss.mmWS_per_m)) & Environment.NewLine
			result &= TestConv(CInt(Categories.FrictionLoss), CInt(FrictionLoss.Pa_per_m), CInt(FrictionLoss.mmWS_per_m)) & Environment.NewLine
			result &= TestConv(CInt(Categories.FrictionLoss), CInt(FrictionLoss.kPa_per_m), CInt(FrictionLoss.mmWS_per_m)) & Environment.NewLine
			result &= TestConv(CInt(Categories.FrictionLoss), CInt(FrictionLoss.psi_per_100_feet), CInt(FrictionLoss.mmWS_per_m)) & Environment.NewLine

			'Temperature
			result &= Environment.NewLine & Environment.NewLine & "Temperature " & Environment.NewLine
			' These lines show the offset: 1 °C is 33.8 °F and 274.15 K, and 1 °F is about -17.222
			' °C.
			result &= TestConv(CInt(Categories.Temperature), CInt(Temperature.CelsiusDegrees), CInt(Temperature.FahreneitDegrees)) & Environment.NewLine
			result &= TestConv(CInt(Categories.Temperature), CInt(Temperature.CelsiusDegrees), CInt(Temperature.KelvinDegrees)) & Environment.NewLine

			result &= Environment.NewLine
			result &= TestConv(CInt(Categories.Temperature), CInt(Temperature.FahreneitDegrees), CInt(Temperature.CelsiusDegrees)) & Environment.NewLine
			result &= TestConv(CInt(Categories.Temperature), CInt(Temperature.FahreneitDegrees), CInt(Temperature.KelvinDegrees)) & Environment.NewLine

			'Velocity
			result &= Environment.NewLine & Environment.NewLine & "Velocity" & Environment.NewLine
			' 1 fpm is 0.005 m/s after rounding, and 1 m/s is about 196.85 fpm.
			result &= TestConv(CInt(Categories.Velocity), CInt(Velocity.Feet_per_minute), CInt(Velocity.Meters_per_second)) & Environment.NewLine

			result &= Environment.NewLine
			result &= TestConv(CInt(Categories.Velocity), CInt(Velocity.Meters_per_second), CInt(Velocity.Feet_per_minute)) & Environment.NewLine


			'WaterFlow
			result &= Environment.NewLine & Environment.NewLine & "Waterflow" & Environment.NewLine
			' 1 m³/h is about 4.411 gpm, 16.667 l/min and 0.278 l/s.
			result &= TestConv(CInt(Categories.WaterFlowRate), CInt(WaterFlowRate.m3_per_hour), CInt(WaterFlowRate.gpm)) & Environment.NewLine
			result &= TestConv(CInt(Categories.WaterFlowRate), CInt(WaterFlowRate.m3_per_hour), CInt(WaterFlowRate.liters_per_minute)) & Environment.NewLine
			result &= TestConv(CInt(Categories.WaterFlowRate), CInt(WaterFlowRate.m3_per_hour), CInt(WaterFlowRate.liters_per_second)) & Environment.NewLine

			result &= Environment.NewLine
			result &= TestConv(CInt(Categories.WaterFlowRate), CInt(WaterFlowRate.gpm), CInt(WaterFlowRate.m3_per_hour)) & Environment.NewLine
			result &= TestConv(CInt(Categories.WaterFlowRate), CInt(WaterFlowRate.liters_per_minute), CInt(WaterFlowRate.m3_per_hour)) & Environment.NewLine
			result &= TestConv(CInt(Categories.WaterFlowRate), CInt(WaterFlowRate.liters_per_second), CInt(WaterFlowRate.m3_per_hour)) & Environment.NewLine

			Return result
		End Function
	End Class
#End Region

#Region "Units" 'convertions of length, area, volume, force, mass ...etc

	''' <summary>
	''' The numbers match GetDefaultUnit's UnitSystem cases 0 and 1. UserDefined makes setUnitSystem
	''' leave the selected units as they are.
	''' </summary>
	Public Enum UnitSystems
		Metric = 0
		English = 1
		UserDefined = 2
	End Enum

	''' <summary>
	''' Raised by the Unit_ setters and by UnitSystem after a change while _RaiseEvents is True, and
	''' by setUnit when asked. It carries no data, so handlers read the new units from the object.
	''' </summary>
	Public Event UnitsChanged()

	''' <summary>
	''' Each category is a multiple of 100, and its units take the codes just above it (Length 800:
	''' m 801 to mm 805). GetUnitCategory and Convert's hundreds test depend on this. A category's
	''' name must match a Unit_ property suffix, ignoring case, for the Unit default property and
	''' setUnit to find its selection.
	''' </summary>
	Public Enum Categories
		Power = 100
		Temperature = 200
		AirFlowRate = 300
		WaterFlowRate = 400
		Velocity = 500
		FrictionLoss = 600
		WaterPressureDrop = 700
		Length = 800
		Energy = 900
		Currency = 1000
		Weight = 1100
		WeightPerArea = 1200
		ThermalTransmittance = 1300
		LinearThermalTransmittance = 1400
		ThermalResistance = 1500
		Density = 1600
		SpecificHeat = 1700
		HeatTransfer = 1800
		KiloPower = 1900
		Dimensions = 2000
		Area = 2100
		Volume = 2200
		TemperatureDifference = 2300
		CircuitWaterFlowRate = 2400
		HeatFlowRate = 2500
		ThermalConductivity = 2600
		AirFrictionLoss = 2700
		AirPressureDrop = 2800
		AirTightness = 2900
		KinematicViscocity = 3000
		AirAbsoluteHumidity = 3100
		HeatCapacityPerArea = 3200
		Typography = 3300
		Capacity = 3400
		OilConsumption = 3500
		OilFlowRate = 3600
		Pressure = 3700
		Enthalpy = 3800
		Frequency = 3900
		Voltage = 4000
		Current = 4100
		ElectricWatt = 4200
		ElectrickiloWatt = 4300
		Rotation = 4400
		ElectricResistance = 4500
		ElectricInsulation = 4600
		CurrentResidual = 4700
		BreakingCapacity = 4800
		LetThroughEnergy = 4900
		Percent = 5000
		ElectricVA = 5100
		ElectrickiloVA = 5200
		BatteryCapacity = 5300
		BatteryEnergyCapacity = 5400
		AnnualElectricalConsumption = 5500
		WeightPerLength = 6000
		CapacitancePerLength = 6100
		ResistancePerLength = 6200
		LuminousFlux = 7000
		Illuminance = 7100
		SoundPowerLevel = 9000
		SoundPressureLevel = 9100
		''' <summary>
		''' Force and Stress are declared after the 9000s, but only the values count; their codes
		''' still lie in the 8000s.
		''' </summary>
		Force = 8000
		Stress = 8100
	End Enum
	''' <summary>
	''' Codes 101 to 105. ConvertPower handles all five, but GetPowerRelatedUnit matches only the
	''' first three.
	''' </summary>
	Public Enum Power
		Watt = 101
		kcal_per_hour = 102
		BTU_per_hour = 103
		''' <summary>kW per m² of surface: the unit the weather files keep solar heat gain factors in; converting it to another power unit gives that unit per m².</summary>
		kWPerM2 = 104
		''' <summary>Kilowatt: 1 kW = 1000 W; the unit cooling loads are stored in.</summary>
		kW = 105
	End Enum
	''' <summary>
	''' A category with one unit needs no converter: two codes of it are equal, so Convert returns
	''' at its first check.
	''' </summary>
	Public Enum SoundPowerLevel
		dbA = 9001
	End Enum
	Public Enum SoundPressureLevel
		dbA = 9101
	End Enum
	Public Enum Illuminance
		Lux = 7101
	End Enum
	Public Enum LuminousFlux
		Lumen = 7001
	End Enum
	''' <summary>
	''' Centigrades is an alias with code 201, so Select Case on either name reaches the same
	''' branch. The description table gives 201 to 203 as °C, °F and K.
	''' </summary>
	Public Enum Temperature
		CelsiusDegrees = 201
		FahreneitDegrees = 202
		KelvinDegrees = 203
		''' <summary>Degrees Celsius (centigrade).</summary>
		Centigrades = CelsiusDegrees
	End Enum

	''' <summary>
	''' Codes 2301 to 2303 follow by auto-increment in the same order as Temperature's. Each
	''' temperature unit therefore has a difference unit with the same last digit, which the
	''' Unit_Temperature setter selects alongside it.
	''' </summary>
	Public Enum TemperatureDifference
		CelsiusDegrees = Categories.TemperatureDifference + 1
		FahreneitDegrees
		KelvinDegrees
	End Enum
	''' <summary>
	''' The codes are 301 m³/h, 302 l/s, 303 cfm and 304 m³/s; m3_s is an alias of 304.
	''' </summary>
	Public Enum AirFlowRate
		m3_per_hour = Categories.AirFlowRate + 1
		liters_per_s
		CFM
		''' <summary>Cubic metres per second, the SI unit the psychrometric calculations take.</summary>
		m3_per_s
		''' <summary>Cubic metres per second (as m3_per_s).</summary>
		m3_s = m3_per_s
	End Enum
	''' <summary>The unit code of cubic metres per second of air.</summary>
	Public Const m3_s As Integer = AirFlowRate.m3_per_s
	''' <summary>
	''' 1001 is Euro and 1002 Drachmas; Convert's Currency case uses the fixed rate between them.
	''' </summary>
	Public Enum Currency
		Euro = Categories.Currency + 1
		Drachmas
	End Enum
	''' <summary>
	''' The codes are 401 m³/h, 402 l/s, 403 gpm, 404 l/min and 405 l/h. kg_per_s is set explicitly
	''' to 406, and m3_h is an alias of 401.
	''' </summary>
	Public Enum WaterFlowRate
		m3_per_hour = Categories.WaterFlowRate + 1
		liters_per_second
		gpm
		liters_per_minute
		liters_per_hour
		''' <summary>Kilograms of water per second (1 kg/s = 1 l/s).</summary>
		kg_per_s = Categories.WaterFlowRate + 6
		''' <summary>Cubic metres per hour (as m3_per_hour).</summary>
		m3_h = m3_per_hour
	End Enum
	''' <summary>
	''' The codes are 2401 l/h, 2402 l/min, 2403 l/s and 2404 m³/h; l_h is an alias of 2401.
	''' </summary>
	Public Enum CircuitWaterFlowRate
		liters_per_hour = Categories.CircuitWaterFlowRate + 1
		liters_per_minute
		liters_per_second
		''' <summary>Cubic metres per hour (valve Kv values are given in m³/h).</summary>
		m3_per_h
		''' <summary>Litres per hour (as liters_per_hour).</summary>
		l_h = liters_per_hour
	End Enum

	''' <summary>
	''' 501 is m/s and 502 ft/min; m_per_s is an alias of 501.
	''' </summary>
	Public Enum Velocity
		Meters_per_second = Categories.Velocity + 1
		Feet_per_minute
		''' <summary>Metres per second (as Meters_per_second).</summary>
		m_per_s = Meters_per_second
	End Enum
	Public Enum FrictionLoss
		mmWS_per_m = Categories.FrictionLoss + 1
		Pa_per_m
		''' <summary>
		''' kPa_per_m takes 606 and mbar_per_m resets the count to 603, so psi_per_100_feet is 604
		''' and mWS_per_m 605. These numbers match the description table; changing them would change
		''' the text and factor a stored code gets.
		''' </summary>
		kPa_per_m = Categories.FrictionLoss + 6
		mbar_per_m = Categories.FrictionLoss + 3
		psi_per_100_feet
		mWS_per_m
		''' <summary>Millimetres of water column per metre (as mmWS_per_m).</summary>
		mmH2Ο_per_m = mmWS_per_m
	End Enum
	''' <summary>
	''' The codes are 701 mWS, 702 kPa, 703 bar, 704 psi, 705 mbar and 706 mmWS; mmH2O is an alias
	''' of 706.
	''' </summary>
	Public Enum WaterPressureDrop
		mWS = Categories.WaterPressureDrop + 1
		kPa
		bar
		psi
		mbar
		mmWS
		''' <summary>Millimetres of water column (as mmWS).</summary>
		mmH2O = mmWS
	End Enum
	''' <summary>
	''' The base unit of a measure, by the measure's name (the unit values are kept in).
	''' </summary>
	Public Enum Measures
		''' <summary>
		''' The full Global path keeps the names Length and WaterFlowRate from resolving to this
		''' enum's own members.
		''' </summary>
		Length = Global.VelmeMex.Units.Length.meter
		WaterFlowRate = Global.VelmeMex.Units.WaterFlowRate.m3_per_hour
	End Enum
	''' <summary>
	''' The units the piping calculations keep and compute their values in, by the value's name: flow
	''' in m³/h (a circuit's in l/h), velocity in m/s, pipe pressure drop in mmWS/m, length in m,
	''' temperature in °C, heat load in W. Converting from these gives the value in a view unit.
	''' </summary>
	Public Enum ViewUnit
		WaterFlowRate = Global.VelmeMex.Units.WaterFlowRate.m3_per_hour
		CircuitWaterFlowRate = Global.VelmeMex.Units.CircuitWaterFlowRate.liters_per_hour
		WaterVelocity = Global.VelmeMex.Units.Velocity.Meters_per_second
		WaterPressureDrop = Global.VelmeMex.Units.FrictionLoss.mmWS_per_m
		Length = Global.VelmeMex.Units.Length.meter
		Temperature = Global.VelmeMex.Units.Temperature.CelsiusDegrees
		HeatLoad = Global.VelmeMex.Units.Power.Watt
	End Enum
	''' <summary>
	''' The length units by use: lengths in metres, small lengths (dimensions) in millimetres.
	''' </summary>
	Public Enum eUnitType
		Length = Global.VelmeMex.Units.Length.meter
		LengthSmall = Global.VelmeMex.Units.Dimensions.mm
	End Enum
	''' <summary>
	''' Units named by the quantity and its SI expression.
	''' </summary>
	Public Class UnitQuantity
		Public Enum Number
			''' <summary>Cubic metres per 3600 s: m³/h.</summary>
			Water_VolumeFlowRate_m3Per3600s = Global.VelmeMex.Units.WaterFlowRate.m3_per_hour
			''' <summary>Kilopascal.</summary>
			Water_PressureDrop_kPa = Global.VelmeMex.Units.WaterPressureDrop.kPa
		End Enum
	End Class
	''' <summary>
	''' The codes are 801 m, 802 ft, 803 cm, 804 in and 805 mm. These differ from Dimensions' 2001
	''' and 2002; ConvertDimensionsToLength works with these Length codes.
	''' </summary>
	Public Enum Length
		meter = Categories.Length + 1
		feet
		cm
		inch
		mm
	End Enum

	''' <summary>
	''' The codes are 901 kcal, 902 J, 903 kWh, 904 Btu and 905 MJ.
	''' </summary>
	Public Enum Energy
		KCal = Categories.Energy + 1
		Joule
		kWh
		Btu
		''' <summary>Megajoule: 1 MJ = 1 000 000 J.</summary>
		MJ
	End Enum

	''' <summary>
	''' 8001 is kp, 8002 N and 8003 libf, all converted through ConvertForce.
	''' </summary>
	Public Enum Force
		kp = Categories.Force + 1
		N
		libf
	End Enum

	''' <summary>
	''' 1101 is kg and 1102 lbs.
	''' </summary>
	Public Enum Weight
		kg = Categories.Weight + 1
		lbs
	End Enum
	Public Enum WeightPerArea
		kg_per_m2 = Categories.WeightPerArea + 1
		lbs_per_ft2
		''' <summary>Kilograms per square metre (as kg_per_m2).</summary>
		kgPerm2 = kg_per_m2
	End Enum

	''' <summary>
	''' The codes are 1301 W/(m²·K), 1302 kcal, 1303 Btu per m² and 1304 Btu per ft²; w_per_m2_k is
	''' an alias of 1301.
	''' </summary>
	Public Enum ThermalTransmittance
		watt_per_m2_K = Categories.ThermalTransmittance + 1
		kcal_per_h_m2_C
		Btu_per_h_m2_C
		Btu_per_h_ft2_F
		''' <summary>W/(m²·K) (as watt_per_m2_K).</summary>
		w_per_m2_k = watt_per_m2_K
	End Enum
	Public Enum LinearThermalTransmittance
		watt_per_m_k = Categories.LinearThermalTransmittance + 1
		kcal_per_h_m_C
		Btu_per_h_m_C
		Btu_per_h_ft_F
		''' <summary>W/(m·K) (as watt_per_m_k).</summary>
		w_per_m_per_k = watt_per_m_k
	End Enum
	''' <summary>
	''' The codes are 1501 to 1504, from m²·K/W to ft²·h·°F/Btu, in the same order as
	''' ThermalTransmittance.
	''' </summary>
	Public Enum ThermalResistance
		m2_K_per_W = Categories.ThermalResistance + 1
		m2_h_C_per_kcal
		m2_h_C_per_Btu
		ft2_h_F_per_Btu
	End Enum

	Public Enum Density
		kg_per_m3 = Categories.Density + 1
		lb_per_ft3
		''' <summary>Kilograms per cubic metre (as kg_per_m3).</summary>
		kgPerm3 = kg_per_m3
	End Enum

	Public Enum SpecificHeat
		kJ_per_kg_K = Categories.SpecificHeat + 1
		btu_per_lb_F
		''' <summary>kJ/(kg·°C): a step of one °C is one K (as kJ_per_kg_K).</summary>
		kJ_kgC = kJ_per_kg_K
	End Enum
	Public Enum Stress
		N_per_mm2 = Categories.Stress + 1
	End Enum
	Public Enum HeatTransfer
		watt_per_K = Categories.HeatTransfer + 1
		kcal_per_h_C
		Btu_per_h_C
		Btu_per_h_F
	End Enum
	''' <summary>
	''' 1901 is kW, 1902 Mcal/h and 1903 kBtu/h; GetPowerRelatedUnit maps W, kcal/h and Btu/h to
	''' them in that order.
	''' </summary>
	Public Enum KiloPower
		kWatt = Categories.KiloPower + 1
		Mcal_per_hour
		kBTU_per_hour
	End Enum
	''' <summary>
	''' 2001 is mm and 2002 inch; the Unit_Length setter picks one of the two.
	''' </summary>
	Public Enum Dimensions
		mm = Categories.Dimensions + 1
		inch
	End Enum

	Public Enum Area
		m2 = Categories.Area + 1
		ft2
	End Enum

	''' <summary>
	''' 2201 is m³, 2202 ft³ and 2203 liter. The description table has no 2203 entry, so that code's
	''' description is empty.
	''' </summary>
	Public Enum Volume
		m3 = Categories.Volume + 1
		ft3
		liter
	End Enum

	''' <summary>
	''' The codes are 2501 W/m², 2502 kcal, 2503 Btu per m² and 2504 Btu per ft².
	''' </summary>
	Public Enum HeatFlowRate
		w_per_m2 = Categories.HeatFlowRate + 1
		kcal_per_h_m2
		btu_per_h_m2
		btu_per_h_ft2
	End Enum

	''' <summary>
	''' The codes are 2601 to 2604, in the same order as LinearThermalTransmittance; w_per_m_per_k
	''' is an alias of 2601.
	''' </summary>
	Public Enum ThermalConductivity
		watt_per_m_k = Categories.ThermalConductivity + 1
		kcal_per_h_m_C
		btu_per_h_m_C
		btu_per_h_ft_F
		''' <summary>W/(m·K) (as watt_per_m_k).</summary>
		w_per_m_per_k = watt_per_m_k
	End Enum
	''' <summary>
	''' 2701 is Pa/m and 2702 mmWS/m.
	''' </summary>
	Public Enum AirFrictionLoss
		Pa_per_m = Categories.AirFrictionLoss + 1
		mmWS_per_m
	End Enum
	Public Enum AirPressureDrop
		Pa = Categories.AirPressureDrop + 1
		mmWS
		''' <summary>Pascal (as Pa).</summary>
		PressureInPa = Pa
	End Enum
	Public Enum AirTightness
		m3_per_m2_per_hour = Categories.AirTightness + 1
		ft3_per_ft2_per_hour
	End Enum
	''' <summary>
	''' 3001 is m²/s, 3002 ft²/s and 3003 cSt.
	''' </summary>
	Public Enum KinematicViscocity
		m2_per_second = Categories.KinematicViscocity + 1
		ft2_per_second
		''' <summary>Centistokes: 1 cSt = 1 mm²/s = 0.000001 m²/s.</summary>
		Centistokes
	End Enum
	Public Enum AirAbsoluteHumidity
		g_per_kg = Categories.AirAbsoluteHumidity + 1
	End Enum
	Public Enum HeatCapacityPerArea
		kJ_per_m2_K = Categories.HeatCapacityPerArea + 1
		btu_per_ft2_F
		''' <summary>kJ/(m²·K) (as kJ_per_m2_K).</summary>
		kJ_m2K = kJ_per_m2_K
	End Enum

	''' <summary>
	''' cm takes the category code itself (3300) instead of 3301, so twip is 3301 and pt 3302.
	''' GetUnitCategory(3300) is still 3300, and the description table has no Typography entries.
	''' </summary>
	Public Enum Typography
		cm = Categories.Typography
		twip
		pt
	End Enum

	''' <summary>
	''' 3401 is litres, 3402 gallons and 3403 m³.
	''' </summary>
	Public Enum Capacity
		lit = Categories.Capacity + 1
		gal
		''' <summary>Cubic metres: 1 m³ = 1000 lit.</summary>
		m3
	End Enum

	Public Enum OilConsumption
		kg_per_h = Categories.OilConsumption + 1
	End Enum
	Public Enum OilFlowRate
		lit_per_min = Categories.OilFlowRate + 1
	End Enum
	''' <summary>
	''' The codes are 3701 bar, 3702 kPa, 3703 psi and 3704 mH2O.
	''' </summary>
	Public Enum Pressure
		bar = Categories.Pressure + 1
		kPa
		psi
		''' <summary>Metres of water column: 1 mH2O = 9.80665 kPa = 0.0980665 bar.</summary>
		mH2O
	End Enum
	Public Enum Enthalpy
		kj_per_kg = Categories.Enthalpy + 1
	End Enum
	Public Enum Frequency
		Hz = Categories.Frequency + 1
	End Enum
	Public Enum Voltage
		V = Categories.Voltage + 1
	End Enum
	Public Enum Current
		A = Categories.Current + 1
	End Enum
	Public Enum ElectricWatt
		W = Categories.ElectricWatt + 1
	End Enum
	Public Enum ElectrickiloWatt
		kW = Categories.ElectrickiloWatt + 1
	End Enum
	Public Enum Rotation
		RPM = Categories.Rotation + 1
	End Enum
	Public Enum ElectricResistance
		Ohm = Categories.ElectricResistance + 1
	End Enum
	Public Enum ElectricInsulation
		MOhm = Categories.ElectricInsulation + 1
	End Enum
	Public Enum CurrentResidual
		mA = Categories.CurrentResidual + 1
	End Enum
	Public Enum BreakingCapacity
		kA = Categories.BreakingCapacity + 1
	End Enum
	Public Enum LetThroughEnergy
		A2s = Categories.LetThroughEnergy + 1
	End Enum
	Public Enum PerCent
		Percent = Categories.Percent + 1
	End Enum
	Public Enum ElectricVA
		VA = Categories.ElectricVA + 1
	End Enum
	Public Enum ElectrickiloVA
		kVA = Categories.ElectrickiloVA + 1
	End Enum
	Public Enum BatteryCapacity
		Ah = Categories.BatteryCapacity + 1
	End Enum

	Public Enum BatteryEnergyCapacity
		kWh = Categories.BatteryEnergyCapacity + 1
	End Enum
	Public Enum AnnualElecticalConsumption
		kWh_per_year = Categories.AnnualElectricalConsumption + 1
	End Enum
	''' <summary>
	''' 6001 is kg/km and 6002 kg/m.
	''' </summary>
	Public Enum WeightPerLength
		kg_per_km = Categories.WeightPerLength + 1
		kg_per_m
	End Enum
	Public Enum CapacitancePerLength
		microFarad_per_km = Categories.CapacitancePerLength + 1
	End Enum
	Public Enum ResistancePerLength
		Ohm_per_km = Categories.ResistancePerLength + 1
	End Enum

#End Region

#Region "Selected Units"

	''' <summary>
	''' Each instance gets a new Guid at construction. The copy constructor does not copy it, so a
	''' copy has its own identity.
	''' </summary>
	Private _guid As Guid = Guid.NewGuid

	''' <summary>
	''' Cleared by setUnitSystem while it rewrites the units, so that a system change raises one
	''' UnitsChanged instead of one per property. It is set back to True at the end of that loop.
	''' </summary>
	Private _RaiseEvents As Boolean = True

	''' <summary>
	''' Identity required by ISerializable; the setter lets a stored Guid replace the generated one.
	''' </summary>
	Public Property guid As Guid Implements ISerializable.guid
		Get
			Return _guid
		End Get
		Set(value As Guid)
			_guid = value
		End Set
	End Property

	''' <summary>
	''' Starts at 0 (Metric) without applying any defaults; the field initializers alone give the
	''' starting selection.
	''' </summary>
	Private _UnitSystem As TInteger = New TInteger(0)
	''' <summary>
	''' Selecting a system rewrites the Unit_ properties to that system's defaults. UserDefined (2)
	''' stores the number and leaves the units alone.
	''' </summary>
	Public Property UnitSystem As Integer
		Get
			Return _UnitSystem.Value
		End Get
		Set(value As Integer)
			' Stored before setUnitSystem runs, so setPowerRelatedUnits, which reads UnitSystem
			' during that loop, sees the new system.
			_UnitSystem.Value = value
			setUnitSystem(CType(value, UnitSystems))

			' setUnitSystem has set _RaiseEvents back to True by now, so this is the single event
			' for the whole change.
			If _RaiseEvents Then
				RaiseEvent UnitsChanged()
			End If
		End Set
	End Property


	''' <summary>
	''' Pattern of the Unit_ properties below: a TInteger field holds the code, and the setter
	''' stores any integer without checking its category, then raises UnitsChanged unless
	''' _RaiseEvents is cleared. The names after "Unit_" are what the Unit default property and
	''' setUnit look up.
	''' </summary>
	Private _AnnualElectricalConsumption As TInteger = New TInteger(Units.AnnualElecticalConsumption.kWh_per_year)
	Public Property Unit_AnnualElectricalConsumption As Integer
		Get
			Return _AnnualElectricalConsumption.Value
		End Get
		Set(value As Integer)
			_AnnualElectricalConsumption.Value = value

			If _RaiseEvents Then
				RaiseEvent UnitsChanged()
			End If
		End Set
	End Property
	Private _AirAbsoluteHumidity As TInteger = New TInteger(Units.AirAbsoluteHumidity.g_per_kg)
	Public Property Unit_AirAbsoluteHumidity As Integer
		Get
			Return _AirAbsoluteHumidity.Value
		End Get
		Set(value As Integer)
			_AirAbsoluteHumidity.Value = value

			If _RaiseEvents Then
				RaiseEvent UnitsChanged()
			End If
		End Set
	End Property
	Private _AirFlowRate As TInteger = New TInteger(Units.AirFlowRate.m3_per_hour)
	Public Property Unit_AirFlowRate As Integer
		Get
			Return _AirFlowRate.Value
		End Get
		Set(value As Integer)
			_AirFlowRate.Value = value

			If _RaiseEvents Then
				RaiseEvent UnitsChanged()
			End If
		End Set
	End Property
	Private _AirFrictionLoss As TInteger = New TInteger(Units.AirFrictionLoss.Pa_per_m)
	Public Property Unit_AirFrictionLoss As Integer
		Get
			Return _AirFrictionLoss.Value
		End Get
		Set(value As Integer)
			_AirFrictionLoss.Value = value

			If _RaiseEvents Then
				RaiseEvent UnitsChanged()
			End If
		End Set
	End Property
	Private _AirPressureDrop As TInteger = New TInteger(Units.AirPressureDrop.Pa)
	Public Property Unit_AirPressureDrop As Integer
		Get
			Return _AirPressureDrop.Value
		End Get
		Set(value As Integer)
			_AirPressureDrop.Value = value

			If _RaiseEvents Then
				RaiseEvent UnitsChanged()
			End If
		End Set
	End Property
	Private _AirTightness As TInteger = New TInteger(Units.AirTightness.m3_per_m2_per_hour)
	Public Property Unit_AirTightness As Integer
		Get
			Return _AirTightness.Value
		End Get
		Set(value As Integer)
			_AirTightness.Value = value

			If _RaiseEvents Then
				RaiseEvent UnitsChanged()
			End If
		End Set
	End Property
	''' <summary>
	''' No setter: the area unit follows Unit_Length (m² for metric lengths, ft² otherwise).
	''' setUnitSystem skips it by name.
	''' </summary>
	Private _Area As TInteger = New TInteger(Units.Area.m2)
	Public ReadOnly Property Unit_Area As Integer
		Get
			Return _Area.Value
		End Get
	End Property
	Private _BreakingCapacity As TInteger = New TInteger(Units.BreakingCapacity.kA)
	Public Property Unit_BreakingCapacity As Integer
		Get
			Return _BreakingCapacity.Value
		End Get
		Set(value As Integer)
			_BreakingCapacity.Value = value

			If _RaiseEvents Then
				RaiseEvent UnitsChanged()
			End If
		End Set
	End Property
	Private _BatteryCapacity As TInteger = New TInteger(Units.BatteryCapacity.Ah)
	Public Property Unit_BatteryCapacity As Integer
		Get
			Return _BatteryCapacity.Value
		End Get
		Set(value As Integer)
			_BatteryCapacity.Value = value

			If _RaiseEvents Then
				RaiseEvent UnitsChanged()
			End If
		End Set
	End Property
	Private _BatteryEnergyCapacity As TInteger = New TInteger(Units.BatteryEnergyCapacity.kWh)
	Public Property Unit_BatteryEnergyCapacity As Integer
		Get
			Return _BatteryEnergyCapacity.Value
		End Get
		Set(value As Integer)
			_BatteryEnergyCapacity.Value = value

			If _RaiseEvents Then
				RaiseEvent UnitsChanged()
			End If
		End Set
	End Property
	Private _Capacity As TInteger = New TInteger(Units.Capacity.lit)
	Public Property Unit_Capacity As Integer
		Get
			Return _Capacity.Value
		End Get
		Set(value As Integer)
			_Capacity.Value = value

			If _RaiseEvents Then
				RaiseEvent UnitsChanged()
			End If
		End Set
	End Property

	Private _CapacitancePerlength As TInteger = New TInteger(Units.CapacitancePerLength.microFarad_per_km)
	Public Property Unit_CapacitancePerLengh As Integer
		Get
			Return _CapacitancePerlength.Value
		End Get
		Set(value As Integer)
			_CapacitancePerlength.Value = value

			If _RaiseEvents Then
				RaiseEvent UnitsChanged()
			End If
		End Set
	End Property
	Private _Currency As TInteger = New TInteger(Units.Currency.Euro)
	Public Property Unit_Currency As Integer
		Get
			Return _Currency.Value
		End Get
		Set(value As Integer)
			_Currency.Value = value

			If _RaiseEvents Then
				RaiseEvent UnitsChanged()
			End If
		End Set
	End Property

	Private _CircuitWaterFlowRate As TInteger = New TInteger(Units.CircuitWaterFlowRate.liters_per_hour)
	Public Property Unit_CircuitWaterFlowRate As Integer
		Get
			Return _CircuitWaterFlowRate.Value
		End Get
		Set(value As Integer)
			_CircuitWaterFlowRate.Value = value

			If _RaiseEvents Then
				RaiseEvent UnitsChanged()
			End If
		End Set
	End Property
	Private _Current As TInteger = New TInteger(Units.Current.A)
	Public Property Unit_Current As Integer
		Get
			Return _Current.Value
		End Get
		Set(value As Integer)
			_Current.Value = value

			If _RaiseEvents Then
				RaiseEvent UnitsChanged()
			End If
		End Set
	End Property
	Private _CurrentResidual As TInteger = New TInteger(Units.CurrentResidual.mA)
	Public Property Unit_CurrentResidual As Integer
		Get
			Return _CurrentResidual.Value
		End Get
		Set(value As Integer)
			_CurrentResidual.Value = value

			If _RaiseEvents Then
				RaiseEvent UnitsChanged()
			End If
		End Set
	End Property
	Private _Density As TInteger = New TInteger(Units.Density.kg_per_m3)
	Public Property Unit_Density As Integer
		Get
			Return _Density.Value
		End Get
		Set(value As Integer)
			_Density.Value = value

			If _RaiseEvents Then
				RaiseEvent UnitsChanged()
			End If
		End Set
	End Property
	''' <summary>
	''' No setter: Unit_Length sets mm or inch here, and the copy constructor copies the field
	''' directly.
	''' </summary>
	Private _Dimensions As TInteger = New TInteger(Units.Dimensions.mm)
	Public ReadOnly Property Unit_Dimensions As Integer
		Get
			Return _Dimensions.Value
		End Get
	End Property
	Private _ElectrickiloWatt As TInteger = New TInteger(Units.ElectrickiloWatt.kW)
	Public Property Unit_ElectrickiloWatt As Integer
		Get
			Return _ElectrickiloWatt.Value
		End Get
		Set(value As Integer)
			_ElectrickiloWatt.Value = value

			If _RaiseEvents Then
				RaiseEvent UnitsChanged()
			End If
		End Set
	End Property
	Private _ElectrickiloVA As TInteger = New TInteger(Units.ElectrickiloVA.kVA)
	Public Property Unit_ElectrickiloVA As Integer
		Get
			Return _ElectrickiloVA.Value
		End Get
		Set(value As Integer)
			_ElectrickiloVA.Value = value

			If _RaiseEvents Then
				RaiseEvent UnitsChanged()
			End If
		End Set
	End Property
	Private _ElectricInsulation As TInteger = New TInteger(Units.ElectricInsulation.MOhm)
	Public Property Unit_ElectricInsulation As Integer
		Get
			Return _ElectricInsulation.Value
		End Get
		Set(value As Integer)
			_ElectricInsulation.Value = value

			If _RaiseEvents Then
				RaiseEvent UnitsChanged()
			End If
		End Set
	End Property
	Private _ElectricResistance As TInteger = New TInteger(Units.ElectricResistance.Ohm)
	Public Property Unit_ElectricResistance As Integer
		Get
			Return _ElectricResistance.Value
		End Get
		Set(value As Integer)
			_ElectricResistance.Value = value

			If _RaiseEvents Then
				RaiseEvent UnitsChanged()
			End If
		End Set
	End Property
	Private _ElectricWatt As TInteger = New TInteger(Units.ElectricWatt.W)
	Public Property Unit_ElectricWatt As Integer
		Get
			Return _ElectricWatt.Value
		End Get
		Set(value As Integer)
			_ElectricWatt.Value = value

			If _RaiseEvents Then
				RaiseEvent UnitsChanged()
			End If
		End Set
	End Property
	Private _ElectricVA As TInteger = New TInteger(Units.ElectricVA.VA)
	Public Property Unit_ElectricVA As Integer
		Get
			Return _ElectricVA.Value
		End Get
		Set(value As Integer)
			_ElectricVA.Value = value

			If _RaiseEvents Then
				RaiseEvent UnitsChanged()
			End If
		End Set
	End Property
	''' <summary>
	''' Starts at kcal, while GetDefaultUnit gives J for the metric system, so setting UnitSystem to
	''' 0 replaces it with J.
	''' </summary>
	Private _Energy As TInteger = New TInteger(Units.Energy.KCal)
	Public Property Unit_Energy As Integer
		Get
			Return _Energy.Value
		End Get
		Set(value As Integer)
			_Energy.Value = value

			If _RaiseEvents Then
				RaiseEvent UnitsChanged()
			End If
		End Set
	End Property
	Private _Enthalpy As TInteger = New TInteger(Units.Enthalpy.kj_per_kg)
	Public Property Unit_Enthalpy As Integer
		Get
			Return _Enthalpy.Value
		End Get
		Set(value As Integer)
			_Enthalpy.Value = value

			If _RaiseEvents Then
				RaiseEvent UnitsChanged()
			End If
		End Set
	End Property
	''' <summary>
	''' Starts at kp. GetDefaultUnit has no Force entry for either system, so setting a system
	''' writes the 0 it returns here.
	''' </summary>
	Private _Force As TInteger = New TInteger(Units.Force.kp)
	Public Property Unit_Force As Integer
		Get
			Return _Force.Value
		End Get
		Set(value As Integer)
			_Force.Value = value

			If _RaiseEvents Then
				RaiseEvent UnitsChanged()
			End If
		End Set
	End Property

	Private _Frequency As TInteger = New TInteger(Units.Frequency.Hz)
	Public Property Unit_Frequency As Integer
		Get
			Return _Frequency.Value
		End Get
		Set(value As Integer)
			_Frequency.Value = value

			If _RaiseEvents Then
				RaiseEvent UnitsChanged()
			End If
		End Set
	End Property
	Private _FrictionLoss As TInteger = New TInteger(Units.FrictionLoss.mmWS_per_m)
	Public Property Unit_FrictionLoss As Integer
		Get
			Return _FrictionLoss.Value
		End Get
		Set(value As Integer)
			_FrictionLoss.Value = value

			If _RaiseEvents Then
				RaiseEvent UnitsChanged()
			End If
		End Set
	End Property
	Private _HeatCapacityPerArea As TInteger = New TInteger(Units.HeatCapacityPerArea.kJ_per_m2_K)
	Public Property Unit_HeatCapacityPerArea As Integer
		Get
			Return _HeatCapacityPerArea.Value
		End Get
		Set(value As Integer)
			_HeatCapacityPerArea.Value = value

			If _RaiseEvents Then
				RaiseEvent UnitsChanged()
			End If
		End Set
	End Property
	Private _HeatFlowRate As TInteger = New TInteger(Units.HeatFlowRate.w_per_m2)
	Public Property Unit_HeatFlowRate As Integer
		Get
			Return _HeatFlowRate.Value
		End Get
		Set(value As Integer)
			_HeatFlowRate.Value = value

			If _RaiseEvents Then
				RaiseEvent UnitsChanged()
			End If
		End Set
	End Property
	Private _HeatTransfer As TInteger = New TInteger(Units.HeatTransfer.watt_per_K)
	Public Property Unit_HeatTransfer As Integer
		Get
			Return _HeatTransfer.Value
		End Get
		Set(value As Integer)
			_HeatTransfer.Value = value

			If _RaiseEvents Then
				RaiseEvent UnitsChanged()
			End If
		End Set
	End Property
	Private _Illuminance As TInteger = New TInteger(Units.Illuminance.Lux)
	Public Property Unit_Illuminance As Integer
		Get
			Return _Illuminance.Value
		End Get
		Set(value As Integer)
			_Illuminance.Value = value

			If _RaiseEvents Then
				RaiseEvent UnitsChanged()
			End If
		End Set
	End Property
	Private _KiloPower As TInteger = New TInteger(Units.KiloPower.kWatt)
	Public Property Unit_KiloPower As Integer
		Get
			Return _KiloPower.Value
		End Get
		Set(value As Integer)
			_KiloPower.Value = value

			If _RaiseEvents Then
				RaiseEvent UnitsChanged()
			End If
		End Set
	End Property
	Private _KinematicViscocity As TInteger = New TInteger(Units.KinematicViscocity.m2_per_second)
	Public Property Unit_KinematicViscocity As Integer
		Get
			Return _KinematicViscocity.Value
		End Get
		Set(value As Integer)
			_KinematicViscocity.Value = value

			If _RaiseEvents Then
				RaiseEvent UnitsChanged()
			End If
		End Set
	End Property
	Private _Length As TInteger = New TInteger(Units.Length.meter)
	Public Property Unit_Length As Integer
		Get
			Return _Length.Value
		End Get
		Set(value As Integer)
			' The stored code is written first, and the derived units are then set from that same
			' value.
			_Length.Value = value

			'Update dimensions too
			If (value = Units.Length.cm Or value = Units.Length.mm Or value = Units.Length.meter) Then
				_Dimensions.Value = Units.Dimensions.mm
				_Area.Value = Units.Area.m2
				_Volume.Value = Units.Volume.m3
			Else
				_Dimensions.Value = Units.Dimensions.inch
				_Area.Value = Units.Area.ft2
				_Volume.Value = Units.Volume.ft3
			End If

			If _RaiseEvents Then
				RaiseEvent UnitsChanged()
			End If
		End Set
	End Property
	Private _LetThroughEnergy As TInteger = New TInteger(Units.LetThroughEnergy.A2s)
	Public Property Unit_LetThroughEnergy As Integer
		Get
			Return _LetThroughEnergy.Value
		End Get
		Set(value As Integer)
			_LetThroughEnergy.Value = value

			If _RaiseEvents Then
				RaiseEvent UnitsChanged()
			End If
		End Set
	End Property
	Private _LinearThermalTransmittance As TInteger = New TInteger(Units.LinearThermalTransmittance.watt_per_m_k)
	Public Property Unit_LinearThermalTransmittance As Integer
		Get
			Return _LinearThermalTransmittance.Value
		End Get
		Set(value As Integer)
			_LinearThermalTransmittance.Value = value

			If _RaiseEvents Then
				RaiseEvent UnitsChanged()
			End If
		End Set
	End Property
	Private _LuminousFlux As TInteger = New TInteger(Units.LuminousFlux.Lumen)
	Public Property Unit_LuminousFlux As Integer
		Get
			Return _LuminousFlux.Value
		End Get
		Set(value As Integer)
			_LuminousFlux.Value = value

			If _RaiseEvents Then
				RaiseEvent UnitsChanged()
			End If
		End Set
	End Property
	Private _OilConsumption As TInteger = New TInteger(Units.OilConsumption.kg_per_h)
	Public Property Unit_OilConsumption As Integer
		Get
			Return _OilConsumption.Value
		End Get
		Set(value As Integer)
			_OilConsumption.Value = value

			If _RaiseEvents Then
				RaiseEvent UnitsChanged()
			End If
		End Set
	End Property
	Private _OilFlowRate As TInteger = New TInteger(Units.OilFlowRate.lit_per_min)
	Public Property Unit_OilFlowRate As Integer
		Get
			Return _OilFlowRate.Value
		End Get
		Set(value As Integer)
			_OilFlowRate.Value = value

			If _RaiseEvents Then
				RaiseEvent UnitsChanged()
			End If
		End Set
	End Property
	Private _PerCent As TInteger = New TInteger(Units.PerCent.Percent)
	Public Property Unit_PerCent As Integer
		Get
			Return _PerCent.Value
		End Get
		Set(value As Integer)
			_PerCent.Value = value

			If _RaiseEvents Then
				RaiseEvent UnitsChanged()
			End If
		End Set
	End Property
	Private _Power As TInteger = New TInteger(Units.Power.Watt)
	Public Property Unit_Power As Integer
		Get
			Return _Power.Value
		End Get
		Set(value As Integer)
			_Power.Value = value

			' Runs before the event, so handlers see the linked units already updated. Through
			' Unit_KiloPower's setter this raises UnitsChanged once more when events are on.
			setPowerRelatedUnits(value)

			If _RaiseEvents Then
				RaiseEvent UnitsChanged()
			End If
		End Set
	End Property
	Private _WaterPressureDrop As TInteger = New TInteger(Units.WaterPressureDrop.mWS)
	Public Property Unit_WaterPressureDrop As Integer
		Get
			Return _WaterPressureDrop.Value
		End Get
		Set(value As Integer)
			_WaterPressureDrop.Value = value

			If _RaiseEvents Then
				RaiseEvent UnitsChanged()
			End If
		End Set
	End Property

	Private _Pressure As TInteger = New TInteger(Units.Pressure.bar)
	Public Property Unit_Pressure As Integer
		Get
			Return _Pressure.Value
		End Get
		Set(value As Integer)
			_Pressure.Value = value

			If _RaiseEvents Then
				RaiseEvent UnitsChanged()
			End If
		End Set
	End Property
	Private _ResistancePerLength As TInteger = New TInteger(Units.ResistancePerLength.Ohm_per_km)
	Public Property Unit_ResistancePerLengh As Integer
		Get
			Return _ResistancePerLength.Value
		End Get
		Set(value As Integer)
			_ResistancePerLength.Value = value

			If _RaiseEvents Then
				RaiseEvent UnitsChanged()
			End If
		End Set
	End Property
	Private _Rotation As TInteger = New TInteger(Units.Rotation.RPM)
	Public Property Unit_Rotation As Integer
		Get
			Return _Rotation.Value
		End Get
		Set(value As Integer)
			_Rotation.Value = value

			If _RaiseEvents Then
				RaiseEvent UnitsChanged()
			End If
		End Set
	End Property
	Private _SoundPowerLevel As TInteger = New TInteger(Units.SoundPowerLevel.dbA)
	Public Property Unit_SoundPowerLevel As Integer
		Get
			Return _SoundPowerLevel.Value
		End Get
		Set(value As Integer)
			_SoundPowerLevel.Value = value

			If _RaiseEvents Then
				RaiseEvent UnitsChanged()
			End If
		End Set
	End Property
	Private _SoundPressureLevel As TInteger = New TInteger(Units.SoundPressureLevel.dbA)
	Public Property Unit_SoundPressureLevel As Integer
		Get
			Return _SoundPressureLevel.Value
		End Get
		Set(value As Integer)
			_SoundPressureLevel.Value = value

			If _RaiseEvents Then
				RaiseEvent UnitsChanged()
			End If
		End Set
	End Property
	Private _SpecificHeat As TInteger = New TInteger(Units.SpecificHeat.kJ_per_kg_K)
	Public Property Unit_SpecificHeat As Integer
		Get
			Return _SpecificHeat.Value
		End Get
		Set(value As Integer)
			_SpecificHeat.Value = value

			If _RaiseEvents Then
				RaiseEvent UnitsChanged()
			End If
		End Set
	End Property
	Private _Stress As TInteger = New TInteger(Units.Stress.N_per_mm2)
	Public Property Unit_Stress As Integer
		Get
			Return _Stress.Value
		End Get
		Set(value As Integer)
			_Stress.Value = value

			If _RaiseEvents Then
				RaiseEvent UnitsChanged()
			End If
		End Set
	End Property
	Private _Temperature As TInteger = New TInteger(Units.Temperature.CelsiusDegrees)
	Public Property Unit_Temperature As Integer
		Get
			Return _Temperature.Value
		End Get
		Set(value As Integer)
			_Temperature.Value = value

			' Keeps the difference unit on the same scale, for example °F gives a °F difference. A
			' code outside the three leaves _TemperatureDifference as it was.
			Select Case CType(value, Temperature)
				Case Temperature.CelsiusDegrees
					_TemperatureDifference.Value = TemperatureDifference.CelsiusDegrees
				Case Temperature.FahreneitDegrees
					_TemperatureDifference.Value = TemperatureDifference.FahreneitDegrees
				Case Temperature.KelvinDegrees
					_TemperatureDifference.Value = TemperatureDifference.KelvinDegrees
			End Select


			If _RaiseEvents Then
				RaiseEvent UnitsChanged()
			End If
		End Set
	End Property
	Private _TemperatureDifference As TInteger = New TInteger(Units.TemperatureDifference.CelsiusDegrees)
	Public Property Unit_TemperatureDifference As Integer
		Get
			Return _TemperatureDifference.Value
		End Get
		Set(value As Integer)
			_TemperatureDifference.Value = value

			If _RaiseEvents Then
				RaiseEvent UnitsChanged()
			End If
		End Set
	End Property

	Private _ThermalConductivity As TInteger = New TInteger(Units.ThermalConductivity.watt_per_m_k)
	Public Property Unit_ThermalConductivity As Integer
		Get
			Return _ThermalConductivity.Value
		End Get
		Set(value As Integer)
			_ThermalConductivity.Value = value

			If _RaiseEvents Then
				RaiseEvent UnitsChanged()
			End If
		End Set
	End Property
	Private _ThermalResistance As TInteger = New TInteger(Units.ThermalResistance.m2_K_per_W)
	Public Property Unit_ThermalResistance As Integer
		Get
			Return _ThermalResistance.Value
		End Get
		Set(value As Integer)
			_ThermalResistance.Value = value

			If _RaiseEvents Then
				RaiseEvent UnitsChanged()
			End If
		End Set
	End Property

	Private _ThermalTransmittance As TInteger = New TInteger(Units.ThermalTransmittance.watt_per_m2_K)
	Public Property Unit_ThermalTransmittance As Integer
		Get
			Return _ThermalTransmittance.Value
		End Get
		Set(value As Integer)
			_ThermalTransmittance.Value = value

			If _RaiseEvents Then
				RaiseEvent UnitsChanged()
			End If
		End Set
	End Property
	Private _Typography As TInteger = New TInteger(Units.Typography.cm)
	Public Property Unit_Typography As Integer
		Get
			Return _Typography.Value
		End Get
		Set(value As Integer)
			_Typography.Value = value

			If _RaiseEvents Then
				RaiseEvent UnitsChanged()
			End If
		End Set
	End Property
	Private _Velocity As TInteger = New TInteger(Units.Velocity.Meters_per_second)
	Public Property Unit_Velocity As Integer
		Get
			Return _Velocity.Value
		End Get
		Set(value As Integer)
			_Velocity.Value = value

			If _RaiseEvents Then
				RaiseEvent UnitsChanged()
			End If
		End Set
	End Property
	Private _Voltage As TInteger = New TInteger(Units.Voltage.V)
	Public Property Unit_Voltage As Integer
		Get
			Return _Voltage.Value
		End Get
		Set(value As Integer)
			_Voltage.Value = value

			If _RaiseEvents Then
				RaiseEvent UnitsChanged()
			End If
		End Set
	End Property
	''' <summary>
	''' No setter: Unit_Length sets m³ or ft³ here.
	''' </summary>
	Private _Volume As TInteger = New TInteger(Units.Volume.m3)
	Public ReadOnly Property Unit_Volume As Integer
		Get
			Return _Volume.Value
		End Get

	End Property
	Private _WaterFlowRate As TInteger = New TInteger(Units.WaterFlowRate.m3_per_hour)
	Public Property Unit_WaterFlowRate As Integer
		Get
			Return _WaterFlowRate.Value
		End Get
		Set(value As Integer)
			_WaterFlowRate.Value = value

			If _RaiseEvents Then
				RaiseEvent UnitsChanged()
			End If
		End Set
	End Property
	Private _Weight As TInteger = New TInteger(Units.Weight.kg)
	Public Property Unit_Weight As Integer
		Get
			Return _Weight.Value
		End Get
		Set(value As Integer)
			_Weight.Value = value

			If _RaiseEvents Then
				RaiseEvent UnitsChanged()
			End If
		End Set
	End Property
	Private _WeightPerArea As TInteger = New TInteger(Units.WeightPerArea.kg_per_m2)
	Public Property Unit_WeightPerArea As Integer
		Get
			Return _WeightPerArea.Value
		End Get
		Set(value As Integer)
			_WeightPerArea.Value = value

			If _RaiseEvents Then
				RaiseEvent UnitsChanged()
			End If
		End Set
	End Property
	Private _WeightPerLength As TInteger = New TInteger(Units.WeightPerLength.kg_per_m)
	Public Property Unit_WeightPerLengh As Integer
		Get
			Return _WeightPerLength.Value
		End Get
		Set(value As Integer)
			_WeightPerLength.Value = value

			If _RaiseEvents Then
				RaiseEvent UnitsChanged()
			End If
		End Set
	End Property

	''' <summary>
	''' Returns the code selected for a category, or -1 when the category or its property cannot be
	''' found. ConvertFromUnit-style callers such as Convert and UpdateObjectViewUnits read the
	''' selection through it.
	''' </summary>
	Default Public ReadOnly Property [Unit](ByVal unitCategory As Integer) As Integer
		Get
			' The argument goes through GetUnitCategory, so a category (800) and any unit of it
			' (802) both work.
			Dim cat As Integer = UnitConverter.GetUnitCategory(unitCategory)
			If cat = -1 Then
				Return -1
			End If
			Dim c As Categories = CType(cat, Categories)

			' The property name is "Unit_" plus the enum name, matched without case, so
			' Categories.Percent finds Unit_PerCent.
			Dim UnitProperty As PropertyInfo = Me.GetType().GetProperty("Unit_" & c.ToString(), BindingFlags.IgnoreCase Or BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.FlattenHierarchy)

			If UnitProperty IsNot Nothing Then
				' GetValue returns an Object holding the boxed Integer, which CInt unboxes.
				Return CInt(UnitProperty.GetValue(Me, Nothing))
			End If
			Return -1

		End Get
	End Property

#End Region

#Region "Constructor"

	''' <summary>
	''' The field initializers run as part of construction and give the starting selection.
	''' </summary>
	Public Sub New()
		MyBase.New()

	End Sub

	''' <summary>
	''' Copies the code held in each listed field of other into this object's own TInteger fields,
	''' which the initializers create before this body runs, so the two objects share no fields.
	''' Writing fields directly skips the setters: no linked units are recomputed and no
	''' UnitsChanged is raised. _guid and _UnitSystem are not listed, so the copy keeps its new Guid
	''' and UnitSystem 0; other must not be Nothing.
	''' </summary>
	Public Sub New(ByVal other As Units)
		Dim DefaultUnit As New Units

		With Me

			._AirAbsoluteHumidity.Value = other._AirAbsoluteHumidity.Value
			._AirFlowRate.Value = other._AirFlowRate.Value
			._AirFrictionLoss.Value = other._AirFrictionLoss.Value
			._AirPressureDrop.Value = other._AirPressureDrop.Value
			._AirTightness.Value = other._AirTightness.Value
			._Area.Value = other._Area.Value
			._BreakingCapacity.Value = other._BreakingCapacity.Value
			._Capacity.Value = other._Capacity.Value
			._CapacitancePerlength.Value = other._CapacitancePerlength.Value
			._Currency.Value = other._Currency.Value
			._CircuitWaterFlowRate.Value = other._CircuitWaterFlowRate.Value
			._Current.Value = other._Current.Value
			._CurrentResidual.Value = other._CurrentResidual.Value
			._Density.Value = other._Density.Value
			._Dimensions.Value = other._Dimensions.Value
			._ElectricResistance.Value = other._ElectricResistance.Value
			._ElectricInsulation.Value = other._ElectricInsulation.Value
			._ElectricWatt.Value = other._ElectricWatt.Value
			._ElectrickiloWatt.Value = other._ElectrickiloWatt.Value
			._ElectricVA.Value = other._ElectricVA.Value
			._ElectrickiloVA.Value = other._ElectrickiloVA.Value
			._Energy.Value = other._Energy.Value
			._Enthalpy.Value = other._Enthalpy.Value
			._FrictionLoss.Value = other._FrictionLoss.Value
			._HeatTransfer.Value = other._HeatTransfer.Value
			._HeatFlowRate.Value = other._HeatFlowRate.Value
			._HeatCapacityPerArea.Value = other._HeatCapacityPerArea.Value
			._Illuminance.Value = other._Illuminance.Value
			._KiloPower.Value = other._KiloPower.Value
			._KinematicViscocity.Value = other._KinematicViscocity.Value
			._LetThroughEnergy.Value = other._LetThroughEnergy.Value
			._Length.Value = other._Length.Value
			._LinearThermalTransmittance.Value = other._LinearThermalTransmittance.Value
			._LuminousFlux.Value = other._LuminousFlux.Value
			._OilConsumption.Value = other._OilConsumption.Value
			._PerCent.Value = other._PerCent.Value
			._Power.Value = other._Power.Value
			._Pressure.Value = other._Pressure.Value
			._ResistancePerLength.Value = other._ResistancePerLength.Value
			._Rotation.Value = other._Rotation.Value
			._SoundPowerLevel.Value = other._SoundPowerLevel.Value
			._SoundPressureLevel.Value = other._SoundPressureLevel.Value
			._SpecificHeat.Value = other._SpecificHeat.Value
			._Temperature.Value = other._Temperature.Value
			._TemperatureDifference.Value = other._TemperatureDifference.Value
			._ThermalTransmittance.Value = other._ThermalTransmittance.Value
			._ThermalResistance.Value = other._ThermalResistance.Value
			._ThermalConductivity.Value = other._ThermalConductivity.Value
			._Typography.Value = other._Typography.Value
			._WaterPressureDrop.Value = other._WaterPressureDrop.Value
			._WaterFlowRate.Value = other._WaterFlowRate.Value
			._Weight.Value = other._Weight.Value
			._WeightPerArea.Value = other._WeightPerArea.Value
			._WeightPerLength.Value = other._WeightPerLength.Value
			._Voltage.Value = other._Voltage.Value
			._Velocity.Value = other._Velocity.Value
			._Volume.Value = other._Volume.Value
		End With
	End Sub

#End Region

	''' <summary>
	''' Compares the selected codes field by field and returns False at the first difference. Guid
	''' and UnitSystem are not compared, so two objects with the same units under different systems
	''' count as equivalent. other must not be Nothing.
	''' </summary>
	Public Function EquivaletWith(ByVal other As Units) As Boolean
		If Me._AirAbsoluteHumidity.Value <> other._AirAbsoluteHumidity.Value Then
			Return False
		ElseIf Me._AirFlowRate.Value <> other._AirFlowRate.Value Then
			Return False
		ElseIf Me._AirFrictionLoss.Value <> other._AirFrictionLoss.Value Then
			Return False
		ElseIf Me._AirPressureDrop.Value <> other._AirPressureDrop.Value Then
			Return False
		ElseIf Me._AirTightness.Value <> other._AirTightness.Value Then
			Return False
		ElseIf Me._Area.Value <> other._Area.Value Then
			Return False
		ElseIf Me._BreakingCapacity.Value <> other._BreakingCapacity.Value Then
			Return False
		ElseIf Me._Capacity.Value <> other._Capacity.Value Then
			Return False
		ElseIf Me._CapacitancePerlength.Value <> other._CapacitancePerlength.Value Then
			Return False
		ElseIf Me._Currency.Value <> other._Currency.Value Then
			Return False
		ElseIf Me._CircuitWaterFlowRate.Value <> other._CircuitWaterFlowRate.Value Then
			Return False
		ElseIf Me._Current.Value <> other._Current.Value Then
			Return False
		ElseIf Me._CurrentResidual.Value <> other._CurrentResidual.Value Then
			Return False
		ElseIf Me._Density.Value <> other._Density.Value Then
			Return False
		ElseIf Me._Dimensions.Value <> other._Dimensions.Value Then
			Return False
		ElseIf Me._ElectricResistance.Value <> other._ElectricResistance.Value Then
			Return False
		ElseIf Me._ElectricInsulation.Value <> other._ElectricInsulation.Value Then
			Return False
		ElseIf Me._ElectricWatt.Value <> other._ElectricWatt.Value Then
			Return False
		ElseIf Me._ElectrickiloWatt.Value <> other._ElectrickiloWatt.Value Then
			Return False
		ElseIf Me._KinematicViscocity.Value <> other._KinematicViscocity.Value Then
			Return False
		ElseIf Me._ElectricVA.Value <> other._ElectricVA.Value Then
			Return False
		ElseIf Me._ElectrickiloVA.Value <> other._ElectrickiloVA.Value Then
			Return False
		ElseIf Me._Energy.Value <> other._Energy.Value Then
			Return False
		ElseIf Me._Enthalpy.Value <> other._Enthalpy.Value Then
			Return False
		ElseIf Me._Force.Value <> other._Force.Value Then
			Return False
		ElseIf Me._FrictionLoss.Value <> other._FrictionLoss.Value Then
			Return False
		ElseIf Me._HeatTransfer.Value <> other._HeatTransfer.Value Then
			Return False
		ElseIf Me._HeatFlowRate.Value <> other._HeatFlowRate.Value Then
			Return False
		ElseIf Me._HeatCapacityPerArea.Value <> other._HeatCapacityPerArea.Value Then
			Return False
		ElseIf Me._Illuminance.Value <> other._Illuminance.Value Then
			Return False
		ElseIf Me._KiloPower.Value <> other._KiloPower.Value Then
			Return False
		ElseIf Me._KinematicViscocity.Value <> other._KinematicViscocity.Value Then
			Return False
		ElseIf Me._LetThroughEnergy.Value <> other._LetThroughEnergy.Value Then
			Return False
		ElseIf Me._Length.Value <> other._Length.Value Then
			Return False
		ElseIf Me._LinearThermalTransmittance.Value <> other._LinearThermalTransmittance.Value Then
			Return False
		ElseIf Me._LuminousFlux.Value <> other._LuminousFlux.Value Then
			Return False
		ElseIf Me._OilConsumption.Value <> other._OilConsumption.Value Then
			Return False
		ElseIf Me._OilFlowRate.Value <> other._OilFlowRate.Value Then
			Return False
		ElseIf Me._PerCent.Value <> other._PerCent.Value Then
			Return False
		ElseIf Me._Power.Value <> other._Power.Value Then
			Return False
		ElseIf Me._Pressure.Value <> other._Pressure.Value Then
			Return False
		ElseIf Me._ResistancePerLength.Value <> other._ResistancePerLength.Value Then
			Return False
		ElseIf Me._Rotation.Value <> other._Rotation.Value Then
			Return False
		ElseIf Me._SoundPowerLevel.Value <> other._SoundPowerLevel.Value Then
			Return False
		ElseIf Me._SoundPressureLevel.Value <> other._SoundPressureLevel.Value Then
			Return False
		ElseIf Me._SpecificHeat.Value <> other._SpecificHeat.Value Then
			Return False
		ElseIf Me._Stress.Value <> other._Stress.Value Then
			Return False
		ElseIf Me._Temperature.Value <> other._Temperature.Value Then
			Return False
		ElseIf Me._TemperatureDifference.Value <> other._TemperatureDifference.Value Then
			Return False
		ElseIf Me._ThermalTransmittance.Value <> other._ThermalTransmittance.Value Then
			Return False
		ElseIf Me._ThermalResistance.Value <> other._ThermalResistance.Value Then
			Return False
		ElseIf Me._ThermalConductivity.Value <> other._ThermalConductivity.Value Then
			Return False
		ElseIf Me._Typography.Value <> other._Typography.Value Then
			Return False
		ElseIf Me._WaterPressureDrop.Value <> other._WaterPressureDrop.Value Then
			Return False
		ElseIf Me._WaterFlowRate.Value <> other._WaterFlowRate.Value Then
			Return False
		ElseIf Me._Weight.Value <> other._Weight.Value Then
			Return False
		ElseIf Me._WeightPerArea.Value <> other._WeightPerArea.Value Then
			Return False
		ElseIf Me._WeightPerLength.Value <> other._WeightPerLength.Value Then
			Return False
		ElseIf Me._Voltage.Value <> other._Voltage.Value Then
			Return False
		ElseIf Me._Velocity.Value <> other._Velocity.Value Then
			Return False
		ElseIf Me._Volume.Value <> other._Volume.Value Then
			Return False
		Else
			Return True
		End If
	End Function

#Region "Conversions"

	''' <summary>
	''' Converts a dimension to a length unit: inches when the target is imperial, millimetres
	''' otherwise. The dimension is read with Length's own mm and inch codes so that Convert sees
	''' one category.
	''' </summary>
	Public Shared Function ConvertDimensionsToLength(ByVal value As Double, ByVal lengthUnit As Integer) As Double
		Dim dimensionsUnit As Length = Length.mm
		' Only feet and inch take the value as inches; every other code, meter and cm included,
		' takes it as millimetres. Example: 1500 with meter gives 1.5, and 12 with feet gives 1. A
		' lengthUnit outside the 800s makes Convert return the value unchanged.
		If lengthUnit = Length.feet Or lengthUnit = Length.inch Then
			dimensionsUnit = Length.inch
		End If
		Return UnitConverter.Convert(value, dimensionsUnit, lengthUnit)
	End Function

	''' <summary>
	''' The unit the products' dimensions are given in: mm, as ConvertDimensionsToLength takes them
	''' for metric lengths.
	''' </summary>
	Public Shared ReadOnly Property DimensionsUnit As Integer = Dimensions.mm

	''' <summary>
	''' How many of a dimensions unit make one metre: 1000 for mm, 39.37 for inch. Example: 100 /
	''' MultiplierToMeter(mm) is 0.1 m.
	''' </summary>
	Public Shared Function MultiplierToMeter(ByVal dimensionsUnit As Integer) As Double
		' ConvertDimensions(1, unit, mm) is 1 for mm and 25.4 for inch, so the result is 1000, or
		' 1000 / 25.4 which is about 39.37. A code that ConvertDimensions does not know gives 0
		' there, and the Double division then gives positive infinity.
		Return 1000.0 / UnitConverter.ConvertDimensions(1, dimensionsUnit, Dimensions.mm)
	End Function

	''' <summary>
	''' The base is the metric default from GetDefaultUnit. Example: 10 ft gives 3.048 m, and 68 °F
	''' gives 20 °C. When the category has no metric default, the 0 returned makes Convert hand back
	''' the value unchanged.
	''' </summary>
	Public Shared Function ConvertToBaseUnit(ByVal value As Double, ByVal fromUnit As Integer) As Double
		Dim unitCat As Integer = UnitConverter.GetUnitCategory(fromUnit)
		Dim baseUnit As Integer = UnitConverter.GetDefaultUnit(unitCat)
		Return UnitConverter.Convert(value, fromUnit, baseUnit)
	End Function

	''' <summary>
	''' The reverse of ConvertToBaseUnit: the value is taken in the category's metric default and
	''' converted to toUnit. Example: 3.048 with Length.feet gives 10.
	''' </summary>
	Public Shared Function ConvertFromBaseUnit(ByVal value As Double, ByVal toUnit As Integer) As Double
		Dim unitCat As Integer = UnitConverter.GetUnitCategory(toUnit)
		Dim baseUnit As Integer = UnitConverter.GetDefaultUnit(unitCat)
		Return UnitConverter.Convert(value, baseUnit, toUnit)
	End Function

	''' <summary>
	''' Treats value as being in this object's selected unit of toUnit's category and converts it to
	''' toUnit. Example: with Unit_Length = feet, Convert(10, Length.meter) gives 3.048. If no Unit_
	''' property is found, Unit returns -1, whose hundreds (0) differ, so the value comes back
	''' unchanged.
	''' </summary>
	Public Function Convert(ByVal value As Double, ByVal toUnit As Integer) As Double
		Dim unitCat As Integer = UnitConverter.GetUnitCategory(toUnit)
		Return UnitConverter.Convert(value, Me.Unit(unitCat), toUnit)
	End Function
	''' <summary>
	''' Shared shortcut to UnitConverter.Convert, for callers that hold only the Units type.
	''' </summary>
	Public Shared Function Convert(ByVal value As Double, ByVal fromUnit As Integer, ByVal toUnit As Integer) As Double
		Return UnitConverter.Convert(value, fromUnit, toUnit)
	End Function

	''' <summary>
	''' Selects value as the unit of its own category by calling the matching Unit_ property through
	''' reflection, so that setter's side effects apply. The setter itself raises UnitsChanged when
	''' _RaiseEvents is True; lRaiseEvent True raises it once more here. A code with no category, or
	''' a category with no matching property, changes nothing.
	''' </summary>
	Public Sub setUnit(ByVal value As Integer, Optional ByVal lRaiseEvent As Boolean = False)

		Dim cat As Integer = UnitConverter.GetUnitCategory(value)
		If cat = -1 Then
			Exit Sub
		End If
		Dim c As Categories = CType(cat, Categories)

		' String.Format writes the enum by its name, the same text that ToString gives in the Unit
		' default property.
		Dim UnitProperty As PropertyInfo = Me.GetType().GetProperty(String.Format("Unit_{0}", c), BindingFlags.IgnoreCase Or BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.FlattenHierarchy)

		If UnitProperty IsNot Nothing Then
			UnitProperty.SetValue(Me, value, Nothing)
			If lRaiseEvent Then
				RaiseEvent UnitsChanged()
			End If
		End If

	End Sub

	''' <summary>
	''' Rewrites each settable Unit_ property to GetDefaultUnit's choice for the given system,
	''' reading the category from the code the property currently holds.
	''' </summary>
	Private Sub setUnitSystem(ByVal unitSystem As UnitSystems)
		If unitSystem = UnitSystems.UserDefined Then
			Exit Sub
		End If

		' These three have no setters; the Unit_Length setter sets them, so they are skipped by
		' name.
		Dim vars() As String = {"unit_dimensions", "unit_area", "unit_volume"}

		' Events are held back so that the many setter calls in the loop raise nothing; the
		' UnitSystem setter raises one event afterwards.
		_RaiseEvents = False
		Dim Properties As PropertyInfo() = Me.GetType.GetProperties(BindingFlag)
		For Each Property_ As PropertyInfo In Properties

			' Only Integer properties whose names start with unit_ count. UnitSystem, the default
			' Unit property and the String description properties fail this test.
			If (Property_.PropertyType() Is GetType(Integer)) And (Property_.Name.ToLowerInvariant().StartsWith("unit_")) Then
				If Array.IndexOf(vars, Property_.Name.ToLowerInvariant()) > -1 Then
					Continue For
				End If
				' The current code gives the category; a property holding -1, or a code without a
				' category, keeps its value.
				Dim UnitValue As Integer = CInt(Property_.GetValue(Me, Nothing))
				Dim UnitCat As Integer = UnitConverter.GetUnitCategory(UnitValue)

				If UnitValue <> -1 AndAlso UnitCat <> -1 Then


					' The setters with side effects (Unit_Length, Unit_Power, Unit_Temperature)
					' write linked units that equal the same system's defaults. The result
					' therefore does not depend on the order in which reflection returns the
					' properties.
					Dim DefaultUnit As Integer = UnitConverter.GetDefaultUnit(unitSystem, UnitCat)
					Property_.SetValue(Me, DefaultUnit, Nothing)

				End If
			End If
		Next
		_RaiseEvents = True

	End Sub

	''' <summary>
	''' Moves the kilo-power unit to the one built on the same power unit (W to kW, kcal/h to
	''' Mcal/h, Btu/h to kBtu/h) through its setter. For UnitSystem 0 it also sets the six thermal
	''' units on the same basis, writing the fields directly so no extra events fire; other systems
	''' keep their values. A power code that GetPowerRelatedUnit does not match, such as kW, writes
	''' 0.
	''' </summary>
	Private Sub setPowerRelatedUnits(ByVal powerUnit As Integer)
		Me.Unit_KiloPower = UnitConverter.GetPowerRelatedUnit(powerUnit, Units.Categories.KiloPower)
		If Me.UnitSystem <> 0 Then
			Exit Sub
		End If

		Me._ThermalTransmittance.Value = UnitConverter.GetPowerRelatedUnit(powerUnit, Units.Categories.ThermalTransmittance)
		Me._LinearThermalTransmittance.Value = UnitConverter.GetPowerRelatedUnit(powerUnit, Units.Categories.LinearThermalTransmittance)
		Me._ThermalResistance.Value = UnitConverter.GetPowerRelatedUnit(powerUnit, Units.Categories.ThermalResistance)
		Me._HeatTransfer.Value = UnitConverter.GetPowerRelatedUnit(powerUnit, Units.Categories.HeatTransfer)
		Me._ThermalConductivity.Value = UnitConverter.GetPowerRelatedUnit(powerUnit, Units.Categories.ThermalConductivity)
		Me._HeatFlowRate.Value = UnitConverter.GetPowerRelatedUnit(powerUnit, Units.Categories.HeatFlowRate)

	End Sub

	''' <summary>
	''' Maps each category to the description of the unit selected for it, found through the Integer
	''' Unit_ properties by reflection. Example: with Unit_Length = feet, the entry 800 holds "ft".
	''' Properties holding -1 or codes without a category are left out.
	''' </summary>
	Public Function GetUnitDescriptions(Optional ByVal inBrackets As Boolean = False) As Dictionary(Of Integer, String)
		Dim result As New Dictionary(Of Integer, String)
		Dim props As PropertyInfo() = Me.GetType().GetProperties(BindingFlag)
		Dim UnitProps As List(Of PropertyInfo) = (From p In props Where (p.PropertyType() Is GetType(Integer) AndAlso p.Name.ToLowerInvariant().StartsWith("unit_"))).ToList

		For Each p In UnitProps
			Dim unit As Integer = CInt(p.GetValue(Me, Nothing))
			Dim UnitCat = UnitConverter.GetUnitCategory(unit)
			If unit <> -1 AndAlso UnitCat <> -1 Then
				' When two properties hold codes of the same category, the first one found is
				' kept; ContainsKey guards Add, which would throw on a repeated key.
				If Not result.ContainsKey(UnitCat) Then
					result.Add(UnitCat, UnitConverter.GetUnitDescription(unit, inBrackets))
				End If
			End If
		Next

		Return result
	End Function

	Public Shared Function GetUnitDescription(ByVal unit As Integer, Optional ByVal inBrackets As Boolean = False) As String
		Return UnitConverter.GetUnitDescription(unit, inBrackets)
	End Function
	''' <summary>
	''' Gets the unit code for path on obj from PropertiesUtil.GetPropertyUnit and returns its text.
	''' A code missing from the table gives an empty text, or "[]" with brackets.
	''' </summary>
	Public Function GetPropertyUnitDescription(ByVal obj As Object, ByVal path As String, Optional ByVal inBrackets As Boolean = False) As String
		Dim unit As Integer = PropertiesUtil.GetPropertyUnit(obj, path)
		Return UnitConverter.GetUnitDescription(unit, inBrackets)
	End Function

	''' <summary>
	''' Walks obj's fields by reflection and sets each unit-bearing value to this object's selected
	''' unit of that value's category. It then does the same inside nested ISerializable objects,
	''' lists and dictionaries. Only the unit codes change here; no stored number is converted.
	''' </summary>
	Public Sub UpdateObjectViewUnits(ByVal obj As ISerializable)
		If obj Is Nothing Then Exit Sub

		Dim mFields() As FieldInfo = obj.GetType.GetFields(BindingFlag)

		For Each m As FieldInfo In mFields

			' An IHasUnit field gets its ViewUnit replaced only when the current one is a real
			' unit; -1 or a code without a category is left as it is.
			If GetType(IHasUnit).IsAssignableFrom(m.FieldType) Then

				Dim aItemValue As IHasUnit = CType(m.GetValue(obj), IHasUnit)
				Dim cat As Integer = UnitConverter.GetUnitCategory(aItemValue.ViewUnit)
				If Not aItemValue.ViewUnit = -1 And Not cat = -1 Then
					'Get The default View Unit in this Category
					Dim def As Integer = Me.Unit(cat)
					aItemValue.ViewUnit = def
				End If
			ElseIf GetType(Integer).IsAssignableFrom(m.FieldType) AndAlso m.Name.ToLowerInvariant.EndsWith("unit") Then
				Dim unit As Integer = CInt(m.GetValue(obj))
				Dim cat As Integer = UnitConverter.GetUnitCategory(unit)

				If Not unit = -1 And Not cat = -1 Then
					'Get The default View Unit in this Category
					Dim def As Integer = Me.Unit(cat)
					m.SetValue(obj, def)
				End If
			End If

			Dim lData = True

			' The nesting test runs for every field, after the unit handling above, so a field can
			' both carry a unit and hold nested data.
			lData = GetType(ISerializable).IsAssignableFrom(m.FieldType)
			If lData Then
				' A Nothing field value stops at the Nothing check at the top of the recursive
				' call.
				Me.UpdateObjectViewUnits(DirectCast(m.GetValue(obj), ISerializable))
			Else
				lData = GetType(ISerializableList).IsAssignableFrom(m.FieldType)
				If lData Then
					Me.ConvertListItems(DirectCast(m.GetValue(obj), ISerializableList))
				Else
					lData = GetType(ISerializableDictionary).IsAssignableFrom(m.FieldType)
					If lData Then
						Me.ConvertDictionaryItems(DirectCast(m.GetValue(obj), ISerializableDictionary))
					End If
				End If
			End If
		Next
	End Sub

	''' <summary>
	''' Sets view units inside a list. ISerializable items get their own ViewUnit set when they are
	''' IHasUnit and then have their fields walked; nested lists recurse; other IHasUnit items only
	''' get their ViewUnit set. Items of other types are skipped.
	''' </summary>
	Private Sub ConvertListItems(ByVal List As ISerializableList)

		' Items are changed in place; none are added or removed, so walking InnerList directly is
		' enough.
		For Each o As Object In List.InnerList

			If GetType(ISerializable).IsAssignableFrom(o.GetType) Then
				If GetType(IHasUnit).IsAssignableFrom(o.GetType) Then
					Dim aItemValue As IHasUnit = CType(o, IHasUnit)
					Dim cat As Integer = UnitConverter.GetUnitCategory(aItemValue.ViewUnit)
					If Not aItemValue.ViewUnit = -1 And Not cat = -1 Then
						'Get The default View Unit in this Category
						Dim def As Integer = Me.Unit(cat)
						aItemValue.ViewUnit = def
					End If
				End If
				Me.UpdateObjectViewUnits(CType(o, ISerializable))
			ElseIf GetType(ISerializableList).IsAssignableFrom(o.GetType) Then
				Me.ConvertListItems(DirectCast(o, ISerializableList))
			ElseIf GetType(IHasUnit).IsAssignableFrom(o.GetType) Then

				Dim aItemValue As IHasUnit = CType(o, IHasUnit)
				Dim cat As Integer = UnitConverter.GetUnitCategory(aItemValue.ViewUnit)
				If Not aItemValue.ViewUnit = -1 And Not cat = -1 Then
					'Get The default View Unit in this Category
					Dim def As Integer = Me.Unit(cat)
					aItemValue.ViewUnit = def
				End If

			End If


		Next

	End Sub
	''' <summary>
	''' Keys and values are walked the same way, since either may hold unit-bearing items.
	''' </summary>
	Private Sub ConvertDictionaryItems(ByVal dic As ISerializableDictionary)
		Me.ConvertListItems(dic.KeyList)
		Me.ConvertListItems(dic.ValueList)
	End Sub


	''' <summary>
	''' Builds a table of Integer columns, each added with a default code, and returns a new row of
	''' it filled by DataRowConversion.CopyObjectToRow. NewRow only creates a row with the table's
	''' columns and does not add it to t.Rows, so the caller gets a detached row.
	''' </summary>
	Public Function ToDataRow() As DataRow
		Dim t As New DataTable("Units")
		' ExtendedProperties is a free key/value collection on the DataTable; this entry travels
		' with the row's Table for whoever reads it.
		t.ExtendedProperties.Add("AlwaysContainsOneRow", True)

		Datatables.AddColumn(t, "UnitSystem", GetType(Integer), 0)

		Datatables.AddColumn(t, "Unit_AirFlow", GetType(Integer), AirFlowRate.m3_per_hour)
		Datatables.AddColumn(t, "Unit_Area", GetType(Integer), Area.m2)
		Datatables.AddColumn(t, "Unit_Currency", GetType(Integer), Currency.Euro)
		Datatables.AddColumn(t, "Unit_CircuitWaterFlow", GetType(Integer), CircuitWaterFlowRate.liters_per_hour)
		Datatables.AddColumn(t, "Unit_Density", GetType(Integer), Density.kg_per_m3)
		Datatables.AddColumn(t, "Unit_Dimensions", GetType(Integer), Dimensions.mm)
		Datatables.AddColumn(t, "Unit_Energy", GetType(Integer), Energy.KCal)
		Datatables.AddColumn(t, "Unit_HeatFlowRate", GetType(Integer), HeatFlowRate.w_per_m2)
		Datatables.AddColumn(t, "Unit_HeatTransfer", GetType(Integer), HeatTransfer.watt_per_K)
		Datatables.AddColumn(t, "Unit_KiloPower", GetType(Integer), KiloPower.kWatt)
		Datatables.AddColumn(t, "Unit_Length", GetType(Integer), Length.meter)
		Datatables.AddColumn(t, "Unit_LinearThermalTransmittance", GetType(Integer), LinearThermalTransmittance.watt_per_m_k)
		Datatables.AddColumn(t, "Unit_Power", GetType(Integer), Power.Watt)
		Datatables.AddColumn(t, "Unit_PressureDrop", GetType(Integer), WaterPressureDrop.mWS)
		Datatables.AddColumn(t, "Unit_FrictionLoss", GetType(Integer), FrictionLoss.mmWS_per_m)
		Datatables.AddColumn(t, "Unit_SpecificHeat", GetType(Integer), SpecificHeat.kJ_per_kg_K)
		Datatables.AddColumn(t, "Unit_HeatCapacityPerArea", GetType(Integer), HeatCapacityPerArea.kJ_per_m2_K)
		Datatables.AddColumn(t, "Unit_Temperature", GetType(Integer), Temperature.CelsiusDegrees)
		Datatables.AddColumn(t, "Unit_TemperatureDifference", GetType(Integer), TemperatureDifference.CelsiusDegrees)
		Datatables.AddColumn(t, "Unit_ThermalConductivity", GetType(Integer), ThermalConductivity.watt_per_m_k)
		Datatables.AddColumn(t, "Unit_ThermalResistance", GetType(Integer), ThermalResistance.m2_K_per_W)
		Datatables.AddColumn(t, "Unit_ThermalTransmittance", GetType(Integer), ThermalTransmittance.watt_per_m2_K)
		Datatables.AddColumn(t, "Unit_Velocity", GetType(Integer), Velocity.Meters_per_second)
		Datatables.AddColumn(t, "Unit_Volume", GetType(Integer), Volume.m3)
		Datatables.AddColumn(t, "Unit_WaterFlow", GetType(Integer), WaterFlowRate.m3_per_hour)
		Datatables.AddColumn(t, "Unit_Weight", GetType(Integer), Weight.kg)
		Datatables.AddColumn(t, "Unit_WeightPerArea", GetType(Integer), WeightPerArea.kg_per_m2)
		Datatables.AddColumn(t, "Unit_WeightPerLength", GetType(Integer), WeightPerLength.kg_per_m)

		Dim Row As DataRow = t.NewRow()
		Reflection.DataRowConversion.CopyObjectToRow(Me, Row)
		Return Row
	End Function


#End Region


#Region "Extension Methods"

	''' <summary>
	''' Finds the unit text of one named value on obj by field naming: a field "_" plus the name
	''' that holds an IHasUnit, or else an Integer field "_" plus the name plus "Unit". Example:
	''' "Flow" looks for _Flow, then _FlowUnit.
	''' </summary>
	Public Shared Function GetPropertyUnitText(ByVal obj As Object, ByVal sProperty As String, Optional ByVal inBrackets As Boolean = False) As String
		Dim unit As String = ""

		Dim fPropData As FieldInfo = obj.GetType().GetField(String.Format("_{0}", sProperty), BindingFlag)
		Dim fPropUnit As FieldInfo = obj.GetType().GetField(String.Format("_{0}Unit", sProperty), BindingFlag)
		' A field _X holding an IHasUnit wins over _XUnit. If neither exists, or _XUnit is not an
		' Integer, the text stays empty.
		If (Not fPropData Is Nothing AndAlso TypeOf (fPropData.GetValue(obj)) Is IHasUnit) Then
			unit = DirectCast(fPropData.GetValue(obj), IHasUnit).UnitText(inBrackets, True)
		ElseIf (Not fPropUnit Is Nothing AndAlso GetType(Integer).IsAssignableFrom(fPropUnit.FieldType)) Then
			unit = UnitConverter.GetUnitDescription(CInt(fPropUnit.GetValue(obj)), inBrackets)
		End If
		Return unit

	End Function
	''' <summary>
	''' Collects unit texts for every field of obj that holds an IHasUnit or is an Integer named
	''' like _XUnit, keyed by the value's name.
	''' </summary>
	Public Shared Function GetPropertyUnitTexts(ByVal obj As Object, Optional ByVal inBrackets As Boolean = False) As Dictionary(Of String, String)
		Dim col As New Dictionary(Of String, String)

		Dim Fields() As FieldInfo = obj.GetType().GetFields(BindingFlag)
		For Each FFi As FieldInfo In Fields
			If (TypeOf (FFi.GetValue(obj)) Is IHasUnit) Then
				Dim unit As IHasUnit = DirectCast(FFi.GetValue(obj), IHasUnit)
				' The key drops the first character of the field name: _Flow gives Flow.
				col.Add(FFi.Name.Substring(1), unit.UnitText(inBrackets, True))
			ElseIf (GetType(Integer).IsAssignableFrom(FFi.FieldType) AndAlso FFi.Name.StartsWith("_") AndAlso FFi.Name.EndsWith("Unit")) Then
				' Length - 5 drops the leading underscore and the trailing "Unit": _FlowUnit (9
				' characters) gives Substring(1, 4), which is Flow. If an IHasUnit field _Flow and
				' an Integer field _FlowUnit both exist, the second Add with the same key throws
				' ArgumentException.
				Dim p As String = FFi.Name.Substring(1, FFi.Name.Length - 5)
				col.Add(p, UnitConverter.GetUnitDescription(CInt(FFi.GetValue(obj)), inBrackets))
			End If
		Next
		Return col

	End Function

#End Region


	''' <summary>
	''' Texts of the currently selected units, without brackets, for display. Example: AreaUnit is
	''' "ft²" after Unit_Length is set to feet.
	''' </summary>
	Public ReadOnly Property AreaUnit As String
		Get
			Return GetUnitDescription(Unit_Area)
		End Get
	End Property
	Public ReadOnly Property ThermalTransmittanceUnit As String
		Get
			Return GetUnitDescription(Unit_ThermalTransmittance)
		End Get
	End Property
	Public ReadOnly Property LinearThermalTransmittanceUnit As String
		Get
			Return GetUnitDescription(Unit_LinearThermalTransmittance)
		End Get
	End Property
	Public ReadOnly Property HeatTransferUnit As String
		Get
			Return GetUnitDescription(Unit_HeatTransfer)
		End Get
	End Property
	Public ReadOnly Property LengthUnit As String
		Get
			Return GetUnitDescription(Unit_Length)
		End Get
	End Property
	Public ReadOnly Property ThermalConductivityUnit As String
		Get
			Return GetUnitDescription(Unit_ThermalConductivity)
		End Get
	End Property

	Public ReadOnly Property PowerUnit As String
		Get
			Return GetUnitDescription(Unit_Power)
		End Get
	End Property
	Public ReadOnly Property TemperatureUnit As String
		Get
			Return GetUnitDescription(Unit_Temperature)
		End Get
	End Property
	Public ReadOnly Property VolumeUnit As String
		Get
			Return GetUnitDescription(Unit_Volume)
		End Get
	End Property

End Class

''' <summary>
''' Units under the names another program of the family gives them: each enum holds units of the
''' Units category it stands for (PressureDrop: WaterPressureDrop, FlowRate: WaterFlowRate), with
''' the same codes.
''' </summary>
Public Class UnitsTypes
	''' <summary>
	''' mBar holds code 705, so values tagged with it convert as WaterPressureDrop.mbar.
	''' </summary>
	Public Enum PressureDrop
		mBar = Units.WaterPressureDrop.mbar
	End Enum
	Public Enum FlowRate
		kg_s = Units.WaterFlowRate.kg_per_s
	End Enum
	Public Enum WeightPerLength
		kg_m = Units.WeightPerLength.kg_per_m
	End Enum
End Class
