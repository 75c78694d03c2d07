' Holds one electrical test record: a GUID identity for serialization, a set of measured
' quantities and a free-text deviation note. The quantities are insulation resistance, RCD current
' and voltage, loop and line impedance, fault current and voltage drop. Each quantity lives in a
' typed field that carries its unit, label and number format, while the public properties read and
' write only the bare value. The nested Types enum classifies measurements, and the shared
' TypeName turns a type into its display label.
Imports VelmeMex.Imaging
Imports VelmeMex.DataTypes

Namespace Elements

    Public Class Measurement
        Implements VelmeMex.DataTypes.ISerializable
        ''' <summary>
        ''' Each new instance gets a fresh GUID. The setter lets a caller replace it, for example to
        ''' keep the identity of a stored record.
        ''' </summary>
        Private _GUID As System.Guid = System.Guid.NewGuid()
        Property guid() As System.Guid Implements DataTypes.ISerializable.guid
            Get
                Return _GUID
            End Get
            Set(ByVal Value As System.Guid)
                _GUID = Value
            End Set
        End Property

        ''' <summary>
        ''' Values are grouped by tens: 1–2 voltage and phase sequence, 11–12 continuity and
        ''' insulation, 21–25 RCD tests, 31–32 impedances, 41 earth, 99 other. The aliases share
        ''' numbers, so code switching on them cannot tell UnDefined, None and All apart, nor Other
        ''' from General.
        ''' </summary>
        Enum Types
            ''' <summary>No type: as a filter it selects every group.</summary>
            UnDefined = 0
            Voltage = 1
            phaseSequence = 2
            Continuity = 11
            Riso = 12
            RCD_all = 21
            RCD_trip_current = 22
            RCD_trip_time = 23
            RCD_Uc = 24
            RCD_AUTO = 25
            ZLoop = 31
            ZLINE = 32
            EARTH = 41
            Other = 99
            ''' <summary>No type, as a filter every group: the same as UnDefined.</summary>
            [None] = UnDefined
            All = UnDefined
            ''' <summary>General measurements, the same as Other.</summary>
            General = Other
        End Enum

        ''' <summary>
        ''' RisoWith and RisoWithout share the label "Riso", the megaohm unit and two decimals, so
        ''' only the field name tells the two insulation readings apart. Every numeric field starts
        ''' at 0.
        ''' </summary>
        Private _RisoWith As New TDoubleU(0, UnitsEnum.electrical_ohm_Mohm, "Riso", "N2", New Decimal(New Integer() {-1, -1, -1, System.Int32.MinValue}), New Decimal(New Integer() {-1, -1, -1, 0}), 1, "", "", True, "", VelmeMex.DataTypes.SchemaInfo.PropType.Normal, False, "")
        Private _RisoWithout As New TDoubleU(0, UnitsEnum.electrical_ohm_Mohm, "Riso", "N2", New Decimal(New Integer() {-1, -1, -1, System.Int32.MinValue}), New Decimal(New Integer() {-1, -1, -1, 0}), 1, "", "", True, "", VelmeMex.DataTypes.SchemaInfo.PropType.Normal, False, "")
        ''' <summary>
        ''' RCD test current is in milliamps and test voltage in volts, each shown with one decimal.
        ''' </summary>
        Private _RCDImess As New TDoubleU(0, UnitsEnum.electrical_I_mA, "Imess", "N1", New Decimal(New Integer() {-1, -1, -1, System.Int32.MinValue}), New Decimal(New Integer() {-1, -1, -1, 0}), 1, "", "", True, "", VelmeMex.DataTypes.SchemaInfo.PropType.Normal, False, "")
        Private _RCDVmess As New TDoubleU(0, UnitsEnum.electrical_Voltage_V, "Vmess", "N1", New Decimal(New Integer() {-1, -1, -1, System.Int32.MinValue}), New Decimal(New Integer() {-1, -1, -1, 0}), 1, "", "", True, "", VelmeMex.DataTypes.SchemaInfo.PropType.Normal, False, "")
        ''' <summary>
        ''' Zs and ZLine are in ohms with two decimals, and Ik is in amps with one decimal. These
        ''' units are fixed here and cannot be seen through the Double properties.
        ''' </summary>
        Private _Zs As New TDoubleU(0, UnitsEnum.electrical_ohm_ohm, "Zs", "N2", New Decimal(New Integer() {-1, -1, -1, System.Int32.MinValue}), New Decimal(New Integer() {-1, -1, -1, 0}), 1, "", "", True, "", VelmeMex.DataTypes.SchemaInfo.PropType.Normal, False, "")
        Private _Ik As New TDoubleU(0, UnitsEnum.electrical_I_A, "Ik", "N1", New Decimal(New Integer() {-1, -1, -1, System.Int32.MinValue}), New Decimal(New Integer() {-1, -1, -1, 0}), 1, "", "", True, "", VelmeMex.DataTypes.SchemaInfo.PropType.Normal, False, "")
        ''' <summary>
        ''' Deviation starts as "-" rather than empty, so an untouched record shows a dash.
        ''' </summary>
        Private _Deviation As New TString("-", True, "", "", "", VelmeMex.DataTypes.SchemaInfo.PropType.None, "")
        Private _ZLine As New TDoubleU(0, UnitsEnum.electrical_ohm_ohm, "ZLine", "N2", New Decimal(New Integer() {-1, -1, -1, System.Int32.MinValue}), New Decimal(New Integer() {-1, -1, -1, 0}), 1, "", "", True, "", VelmeMex.DataTypes.SchemaInfo.PropType.Normal, False, "")
        ''' <summary>
        ''' Voltage drop is stored in percent with one decimal.
        ''' </summary>
        Private _DU As New TDoubleU(0, UnitsEnum.electrical_power_percent, "ΔU", "N1", New Decimal(New Integer() {-1, -1, -1, System.Int32.MinValue}), New Decimal(New Integer() {-1, -1, -1, 0}), 1, "", "", True, "", VelmeMex.DataTypes.SchemaInfo.PropType.Normal, False, "")

        ''' <summary>
        ''' Each of these properties passes straight to its field's Value, with no unit conversion
        ''' or range check here. Callers must give values already in the field's unit, for example
        ''' RisoWith in megaohms and RCDImess in milliamps.
        ''' </summary>
        Property RisoWith() As Double
            Get
                Return _RisoWith.Value
            End Get
            Set(value As Double)
                _RisoWith.Value = value
            End Set
        End Property

        Property RisoWithout() As Double
            Get
                Return _RisoWithout.Value
            End Get
            Set(value As Double)
                _RisoWithout.Value = value
            End Set
        End Property

        Property RCDImess() As Double
            Get
                Return _RCDImess.Value
            End Get
            Set(value As Double)
                _RCDImess.Value = value
            End Set
        End Property

        Property RCDVmess() As Double
            Get
                Return _RCDVmess.Value
            End Get
            Set(value As Double)
                _RCDVmess.Value = value
            End Set
        End Property

        Property Zs() As Double
            Get
                Return _Zs.Value
            End Get
            Set(value As Double)
                _Zs.Value = value
            End Set
        End Property

        Property ZLine() As Double
            Get
                Return _ZLine.Value
            End Get
            Set(value As Double)
                _ZLine.Value = value
            End Set
        End Property

        Property DU() As Double
            Get
                Return _DU.Value
            End Get
            Set(value As Double)
                _DU.Value = value
            End Set
        End Property

        Property Ik() As Double
            Get
                Return _Ik.Value
            End Get
            Set(value As Double)
                _Ik.Value = value
            End Set
        End Property

        Property Deviation() As String
            Get
                Return _Deviation.Value
            End Get
            Set(value As String)
                _Deviation.Value = value
            End Set
        End Property

        ''' <summary>
        ''' Returns a Greek label, most of them with an English term in parentheses. Other and Case
        ''' Else give the same text, so UnDefined, None, All and any value outside the enum, such as
        ''' CType(50, Types), all read like Other. General lands on the Other case because it has
        ''' the same value, 99.
        ''' </summary>
        Shared Function TypeName(ByVal n As Types) As String
            Select Case n
                Case Types.Continuity
                    Return "ΕΛΕΓΧΟΣ ΣΥΝΕΧΕΙΑΣ (R-LOW)"
                Case Types.EARTH
                    Return "ΓΕΙΩΣΗ (EARTH)"
                Case Types.Other
                    Return "ΆΛΛΗ"
                Case Types.phaseSequence
                    Return "ΔΙΑΔΟΧΗ ΦΑΣΕΩΝ"
                Case Types.RCD_all
                    Return "ΔΔΡ (RCD)"
                Case Types.RCD_AUTO
                    Return "ΔΔΡ ΑΥΤΟΜΑΤΑ (RCD AUTO)"
                Case Types.RCD_trip_current
                    Return "ΔΔΡ ΡΕΥΜΑ ΑΠΟΖΕΥΞΗΣ (RCD Tripout current)"
                Case Types.RCD_trip_time
                    Return "ΔΔΡ ΧΡΟΝΟΣ ΑΠΟΖΕΥΞΗΣ (RCD Tripout time)"
                Case Types.RCD_Uc
                    Return "ΔΔΡ ΤΑΣΗ ΕΠΑΦΗΣ (RCD Uc)"
                Case Types.Riso
                    Return "ΑΝΤΙΣΤΑΣΗ ΜΟΝΩΣΗΣ (R-ISO)"
                Case Types.Voltage
                    Return "ΤΑΣΗ (VOLTAGE)"
                Case Types.ZLINE
                    Return "ΣΥΝΘΕΤΗ ΑΝΤΙΣΤΑΣΗ ΓΡΑΜΜΗΣ (Z-LINE)"
                Case Types.ZLoop
                    Return "ΣΥΝΘΕΤΗ ΑΝΤΙΣΤΑΣΗ ΒΡΟΧΟΥ ΣΦΑΛΜΑΤΟΣ (Z-LOOP)"
                Case Else
                    Return "ΆΛΛΗ"
            End Select
        End Function

    End Class

End Namespace
