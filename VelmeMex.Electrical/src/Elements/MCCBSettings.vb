Option Strict On

#Region " Imports "

Imports System.ComponentModel
Imports VelmeMex.DataTypes


Imports VelmeMex.Electrical.Libraries
Imports VelmeMex.Geometry
Imports VelmeMex.Localization
Imports VelmeMex.Models
Imports VelmeMex.TSystem
Imports VelmeMex.TSystem.ComponentModel

#End Region

Namespace Elements

    Partial Public Class MCCBSettings
        Inherits ProtectiveDeviceSettings

        #Region " Enumerations "
        
        Public Enum MCCBProtectionFunctions
            LI
            LSI
            LSIG
            I
        End Enum

        Public Enum MCCBProtectionUnits
            ThermoMagnetic
            Electronic
        End Enum

        Public Enum MCCBTimeDelay
            t_is_k
            t_is_k_to_I_square
        End Enum
        
        #End Region

        #Region " Properties "
        
        #Region " I1 "

        Private ReadOnly Property _I1_to_InSchema As SchemaInfo
            Get
                Select Case ProtectionUnit
                    Case MCCBProtectionUnits.Electronic
                        Return Me._I1_eu_to_In.SchemaInfo
                    Case MCCBProtectionUnits.ThermoMagnetic
                        Return Me._I1_tmu_to_In.SchemaInfo
                    Case Else
                        Throw New Exception("Unexpected value for Libraries.Material.MCCBProtectionUnits")
                End Select
            End Get
        End Property

        Public Property I1_to_In As Double
            Get
                Select Case ProtectionUnit
                    Case MCCBProtectionUnits.Electronic
                        Return _I1_eu_to_In.Value
                    Case MCCBProtectionUnits.ThermoMagnetic
                        Return _I1_tmu_to_In.Value
                    Case Else
                        Throw New Exception("Unexpected value for Libraries.Material.MCCBProtectionUnits")
                End Select
            End Get
            Set(value As Double)'--
                Select Case ProtectionUnit
                    Case MCCBProtectionUnits.Electronic
                        _I1_eu_to_In.Value = value
                    Case MCCBProtectionUnits.ThermoMagnetic
                        _I1_tmu_to_In.Value = value
                    Case Else
                        Throw New Exception("Unexpected value for Libraries.Material.MCCBProtectionUnits")
                End Select
                RaiseEvent_CurveDataChanged(Me)
            End Set
        End Property
        
        #End Region

        #Region " I2 "

        Public Property I2_to_In As Double
            Get
                Return _I2_to_In.Value
            End Get
            Set(value As Double)'--
                _I2_to_In.Value = value
                RaiseEvent_CurveDataChanged(Me)
            End Set
        End Property
        
        #End Region

        Private _ProtectionFunction As New TInteger(1, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "", SchemaInfo.PropType.Numeric, "")

        Public ReadOnly Property ProtectionUnit As MCCBProtectionUnits
            Get
                Select Me.ProtectiveDevice.CharacteristicsGroup.DeviceType
                    Case CharacteristicsGroup.DeviceTypes.MCCBElectronic
                        Return MCCBProtectionUnits.Electronic
                    Case CharacteristicsGroup.DeviceTypes.MCCBThermoMagnetic
                        Return MCCBProtectionUnits.ThermoMagnetic
                End Select
                Return MCCBProtectionUnits.Electronic
            End Get
        End Property

        Public Property ProtectionFunction As MCCBProtectionFunctions
            Get
                Return CType(_ProtectionFunction.Value, MCCBProtectionFunctions)
            End Get
            Set(value As MCCBProtectionFunctions)
                _ProtectionFunction.Value = value
                RaiseEvent_CurveDataChanged(Me)
                RaiseEvent_AvailableOptionsChanged(Me, "ProtectionFunction")
            End Set
        End Property

        Private ReadOnly Property _I1Schema As SchemaInfo
            Get
                Return SchemaInfo.GetSchemaInfo(
                    Convert.ToDouble(Me._I1_to_InSchema.Max) * Me.In,
                    "I1",
                    "N2",
                    New Decimal(Convert.ToDouble(Me._I1_to_InSchema.Min) * Me.In),
                    New Decimal(Convert.ToDouble(Me._I1_to_InSchema.Max) * Me.In),
                    Decimal.One,
                    "",
                    "",
                    False,
                    "",
                    SchemaInfo.PropType.Computed,
                    False,
                    "")
            End Get
        End Property

        Public Property I1 As Double
            Get
                If Me.Adjustable_I1 Then
                    Return Me.I1_to_In * Me.In
                Else
                    Return Convert.ToDouble(Me._I1_to_InSchema.Max) * Me.In ' The Maximum setting when not Adjustable
                End If
            End Get
            Set(ByVal value As Double)'--
                If Me.Adjustable_I1 Then
                    Me.I1_to_In = value / Me.In
                Else
                    Throw New Exception("I1 is not Adjustable")
                End If
            End Set
        End Property

        Public ReadOnly Property I1_corr As Double
            Get
                Return I1 * 1.175
            End Get
        End Property

        Private ReadOnly Property _I2Schema As SchemaInfo
            Get
                Return SchemaInfo.GetSchemaInfo(
                    Convert.ToDouble(Me._I2_to_In.SchemaInfo.Max) * Me.In,
                    "I2",
                    "N0",
                    New Decimal(Convert.ToDouble(Me._I2_to_In.SchemaInfo.Min) * Me.In),
                    New Decimal(Convert.ToDouble(Me._I2_to_In.SchemaInfo.Max) * Me.In),
                    Decimal.One,
                    "",
                    "",
                    False,
                    "",
                    SchemaInfo.PropType.Computed,
                    False,
                    "")
            End Get
        End Property

        Public Property I2 As Double
            Get
                Return Me.I2_to_In * Me.In
            End Get
            Set(ByVal value As Double)'--
                Me.I2_to_In = value / Me.In
            End Set
        End Property
        
        Private ReadOnly Property _I3Schema As SchemaInfo
            Get
                Return SchemaInfo.GetSchemaInfo(
                    Convert.ToDouble(Me._I3_to_InSchema.Max) * Me.In,
                    "I3",
                    "N0",
                    New Decimal(Convert.ToDouble(Me._I3_to_InSchema.Min) * Me.In),
                    New Decimal(Convert.ToDouble(Me._I3_to_InSchema.Max) * Me.In),
                    Decimal.One,
                    "",
                    "",
                    False,
                    "",
                    SchemaInfo.PropType.Computed,
                    False,
                    "")
            End Get
        End Property

        Public Property I3 As Double
            Get
                If Me.Adjustable_I3 Then
                    Return Me.I3_to_In * Me.In
                Else
                    Return Convert.ToDouble(Me._I3_to_InSchema.Max) * Me.In ' The Maximum setting when not Adjustable
                End If
            End Get
            Set(ByVal value As Double)'--
                If Me.Adjustable_I3 Then
                    Me.I3_to_In = value / Me.In
                Else
                    Throw New Exception("I3 is not adjustable")
                End If
            End Set
        End Property

        Private _t1 As New TDoubleU(20.0#, -1, "", "N0", 5, 30, 1, "", "", True, "", SchemaInfo.PropType.Numeric, False, "")
        Private _t2 As New TDoubleU(0.5, -1, "", "N2", 0.05, 0.5, 0.01, "", "", True, "", SchemaInfo.PropType.Numeric, False, "")
        Private _t2_mode As New TInteger(1, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "", SchemaInfo.PropType.Numeric, "")

        Public Property t1 As Double
            Get
                Return _t1.Value
            End Get
            Set(value As Double)'--
                _t1.Value = value
                RaiseEvent_CurveDataChanged(Me)
            End Set
        End Property

        Public Property t2 As Double
            Get
                Return _t2.Value
            End Get
            Set(value As Double)'--
                _t2.Value = value
                RaiseEvent_CurveDataChanged(Me)
            End Set
        End Property

        Private _I3_tmu_to_In As New TDoubleU(10.0R, -1, "", "N2", 5, 10, 0.5, "", "", True, "", SchemaInfo.PropType.Numeric, False, "")
        Private _I3_eu_to_In As New TDoubleU(10.0R, -1, "", "N2", 1.5, 15, 0.5, "", "", True, "", SchemaInfo.PropType.Numeric, False, "")

        Private _Adjustable_I1 As New TBoolean(True, True, "", "", "", SchemaInfo.PropType.Logical, "YesNo", "")
        Private _Adjustable_I3 As New TBoolean(True, True, "", "", "", SchemaInfo.PropType.Logical, "YesNo", "")
        
        Private ReadOnly Property _I3_to_InSchema As SchemaInfo
            Get
                Select Case ProtectionUnit
                    Case MCCBProtectionUnits.Electronic
                        Return Me._I3_eu_to_In.SchemaInfo
                    Case MCCBProtectionUnits.ThermoMagnetic
                        Return Me._I3_tmu_to_In.SchemaInfo
                    Case Else
                        Throw New Exception("Unexpected value for Libraries.Material.MCCBProtectionUnits")
                End Select
            End Get
        End Property

        Public Property I3_to_In As Double
            Get
                Select Case ProtectionUnit
                    Case MCCBProtectionUnits.Electronic
                        Return _I3_eu_to_In.Value
                    Case MCCBProtectionUnits.ThermoMagnetic
                        Return _I3_tmu_to_In.Value
                    Case Else
                        Throw New Exception("Unexpected value for Libraries.Material.MCCBProtectionUnits")
                End Select
            End Get
            Set(value As Double)'--
                Select Case ProtectionUnit
                    Case MCCBProtectionUnits.Electronic
                        _I3_eu_to_In.Value = value
                    Case MCCBProtectionUnits.ThermoMagnetic
                        _I3_tmu_to_In.Value = value
                    Case Else
                        Throw New Exception("Unexpected value for Libraries.Material.MCCBProtectionUnits")
                End Select
                RaiseEvent_CurveDataChanged(Me)
            End Set
        End Property
        
        Private ReadOnly Property _I4Schema As SchemaInfo
            Get
                Return SchemaInfo.GetSchemaInfo(
                    Convert.ToDouble(Me._I4_to_In.SchemaInfo.Max) * Me.In,
                    "I4",
                    "N0",
                    New Decimal(Convert.ToDouble(Me._I4_to_In.SchemaInfo.Min) * Me.In),
                    New Decimal(Convert.ToDouble(Me._I4_to_In.SchemaInfo.Max) * Me.In),
                    Decimal.One,
                    "",
                    "",
                    False,
                    "",
                    SchemaInfo.PropType.Computed,
                    False,
                    "")
            End Get
        End Property

        Public Property I4 As Double
            Get
                Return Me.I4_to_In * Me.In
            End Get
            Set(ByVal value As Double)'--
                Me.I4_to_In = value / Me.In
            End Set
        End Property

        Public Property I4_to_In As Double
            Get
                Return _I4_to_In.Value
            End Get
            Set(value As Double)'--
                _I4_to_In.Value = value
                RaiseEvent_CurveDataChanged(Me)
            End Set
        End Property

        Private _I4_to_In As New TDoubleU(0.5, -1, "", "N2", 0.2, 1, 0.1, "", "", True, "", SchemaInfo.PropType.Numeric, False, "")
        Private _t4 As New TDoubleU(0.5, -1, "", "N2", 0.05, 0.5, 0.01, "", "", True, "", SchemaInfo.PropType.Numeric, False, "")
        Private _t4_mode As New TInteger(1, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "", SchemaInfo.PropType.Numeric, "")

        Public Property t4 As Double
            Get
                Return _t4.Value
            End Get
            Set(value As Double)'--
                _t4.Value = value
                RaiseEvent_CurveDataChanged(Me)
            End Set
        End Property

        Public Property t4_mode As MCCBTimeDelay
            Get
                Return CType(_t4_mode.Value, MCCBTimeDelay)
            End Get
            Set(value As MCCBTimeDelay)
                _t4_mode.Value = value
                RaiseEvent_CurveDataChanged(Me)
            End Set
        End Property

        Public Property t2_mode As MCCBTimeDelay
            Get
                Return CType(_t2_mode.Value, MCCBTimeDelay)
            End Get
            Set(value As MCCBTimeDelay)
                _t2_mode.Value = value
                RaiseEvent_CurveDataChanged(Me)
                RaiseEvent_AvailableOptionsChanged(Me, "t2_mode")
            End Set
        End Property

        Public Property Adjustable_I3 As Boolean
            Get
                Return _Adjustable_I3.Value
            End Get
            Set(value As Boolean)'--
                _Adjustable_I3.Value = value
                RaiseEvent_AvailableOptionsChanged(Me, "Adjustable_I3")
            End Set
        End Property

        Public Property Adjustable_I1 As Boolean
            Get
                Return _Adjustable_I1.Value
            End Get
            Set(value As Boolean)'--
                _Adjustable_I1.Value = value
                RaiseEvent_AvailableOptionsChanged(Me, "Adjustable_I1")
            End Set
        End Property

        Public Overrides ReadOnly Property CurvesImageDeployed As String
            Get
                Select Case True
                    Case Me.ProtectionUnit = MCCBProtectionUnits.Electronic AndAlso Me.ProtectionFunction = MCCBProtectionFunctions.LI
                        Return "Curves\" & "mccb_eu_li.png"
                    Case Me.ProtectionUnit = MCCBProtectionUnits.Electronic AndAlso Me.ProtectionFunction = MCCBProtectionFunctions.LSI AndAlso t2_mode = MCCBTimeDelay.t_is_k
                        Return "Curves\" & "mccb_eu_lsi2.png"
                    Case Me.ProtectionUnit = MCCBProtectionUnits.Electronic AndAlso Me.ProtectionFunction = MCCBProtectionFunctions.LSI AndAlso t2_mode = MCCBTimeDelay.t_is_k_to_I_square
                        Return "Curves\" & "mccb_eu_lsi1.png"
                    Case Me.ProtectionUnit = MCCBProtectionUnits.Electronic AndAlso Me.ProtectionFunction = MCCBProtectionFunctions.LSIG
                        Return ""
                    Case Me.ProtectionUnit = MCCBProtectionUnits.ThermoMagnetic AndAlso Me.Adjustable_I1 AndAlso Me.Adjustable_I3
                        Return "Curves\" & "mccb_tmu_both_adjustable.png"
                    Case Me.ProtectionUnit = MCCBProtectionUnits.ThermoMagnetic AndAlso Not Me.Adjustable_I1 AndAlso Me.Adjustable_I3
                        Return "Curves\" & "mccb_tmu_i3_adjustable.png"
                    Case Me.ProtectionUnit = MCCBProtectionUnits.ThermoMagnetic AndAlso Me.Adjustable_I1 AndAlso Not Me.Adjustable_I3
                        Return "Curves\" & "mccb_tmu_i1_adjustable.png"
                    Case Me.ProtectionUnit = MCCBProtectionUnits.ThermoMagnetic AndAlso Not Me.Adjustable_I1 AndAlso Not Me.Adjustable_I3
                        Return "Curves\" & "mccb_tmu_fixed.png"
                End Select
                Return ""
            End Get
        End Property

        Default Public ReadOnly Property FindPointWithCondition_I_square_times_t_equals_k_NOT_USED(ByVal p1 As Point, ByVal I2 As Double) As Point
            Get
                Dim x As Double = p1.X
                Dim y As Double = p1.Y
                Dim x_new As Double
                Dim y_new As Double
                x_new = I2
                y_new = (x / I2) ^ 2 * y
                Return New Point(x_new, y_new, 0, -1, -1)
            End Get
        End Property

        Public ReadOnly Property SinglelineSettingsBlock As String
            Get
                Select Case ProtectionUnit
                    Case MCCBProtectionUnits.ThermoMagnetic
                        Return "MCCB_SETTINGS_TMU.dwg"
                    Case Else
                        If Me.ProtectionFunction = MCCBProtectionFunctions.LSI OrElse Me.ProtectionFunction = MCCBProtectionFunctions.LSIG Then
                            Return "MCCB_Settings_EU_LSI.dwg"
                        Else
                            Return "MCCB_Settings_EU_LI.dwg"
                        End If
                End Select
            End Get
        End Property

        Public ReadOnly Property AvailableFunctions As List(Of MCCBProtectionFunctions)
            Get
                Select Case Me.ProtectionUnit
                    Case MCCBProtectionUnits.Electronic
                        Return New List(Of MCCBProtectionFunctions) From {MCCBProtectionFunctions.LI, MCCBProtectionFunctions.LSI, MCCBProtectionFunctions.LSIG}
                    Case MCCBProtectionUnits.ThermoMagnetic
                        Return New List(Of MCCBProtectionFunctions) From {MCCBProtectionFunctions.LI}
                End Select
                Return New List(Of MCCBProtectionFunctions)
            End Get
        End Property

        Public ReadOnly Property IsIAvailable As Boolean
            Get
                Return True
            End Get
        End Property
        
        Public ReadOnly Property IsLAvailable As Boolean
            Get
                Return Me.ProtectionFunction = MCCBProtectionFunctions.LI _
                    OrElse Me.ProtectionFunction = MCCBProtectionFunctions.LSI _
                    OrElse Me.ProtectionFunction = MCCBProtectionFunctions.LSIG
            End Get
        End Property

        Public ReadOnly Property IsSAvalaible As Boolean
            Get
                Return Me.ProtectionUnit = MCCBProtectionUnits.Electronic AndAlso Me.ProtectionFunction = MCCBProtectionFunctions.LSI _
                    OrElse Me.ProtectionFunction = MCCBProtectionFunctions.LSIG
            End Get
        End Property

        Public ReadOnly Property IsGAvailable As Boolean
            Get
                Return Me.ProtectionUnit = MCCBProtectionUnits.Electronic AndAlso Me.ProtectionFunction = MCCBProtectionFunctions.LSIG
            End Get
        End Property

        Public ReadOnly Property IsT1Available As Boolean
            Get
                Return Me.ProtectionUnit = MCCBProtectionUnits.Electronic
            End Get
        End Property
        
        Public ReadOnly Property IsAdjustableI1Available As Boolean
            Get
                Return Me.ProtectionUnit = MCCBProtectionUnits.ThermoMagnetic
            End Get
        End Property
        
        Public ReadOnly Property IsAdjustableI3Available As Boolean
            Get
                Return Me.ProtectionUnit = MCCBProtectionUnits.ThermoMagnetic
            End Get
        End Property

        Public ReadOnly Property IsI1toInAvailable As Boolean
            Get
                Return Me.ProtectionUnit = MCCBProtectionUnits.Electronic OrElse Me.Adjustable_I1
            End Get
        End Property

        Public ReadOnly Property IsI3toInAvailable As Boolean
            Get
                Return Me.ProtectionUnit = MCCBProtectionUnits.Electronic OrElse Me.Adjustable_I3
            End Get
        End Property
        
        #End Region
    
        #Region " Methods "
        
        Private ReadOnly Property ElectronicUnit_UpperCurve As ExtendedList(Of Point)
            Get
                Dim tolerance_p1 As Double = 1.2
                Dim tolerance_p2 As Double = 1.1

                Dim p1, p2, p3, p4, p5, p6, p7, p8, p1_base As Point

                p1 = New Point(tolerance_p1 * Me.I1, 7200, 0)
                p2 = New Point(tolerance_p2 * Me.I3, 0.03, 0)
                p3 = New Point(Me.Ics * 1000, 0.03, 0)
                p4 = New Point(Me.Ics * 1000, 0.01, 0)

                p1_base = New Point(6 * Me.I1, Me.t1, 0)
                p1_base.Y *= tolerance_p1 ' Shift the point vertically
                p5 = p1_base.OnSameCurve(Point.CurveFormulas.x_square_times_y_equal_k, tolerance_p1 * Me.I1)
                p6 = p1_base.OnSameCurve(Point.CurveFormulas.x_square_times_y_equal_k, tolerance_p2 * Me.I3)

                Select Case ProtectionFunction
                    Case MCCBProtectionFunctions.LI, MCCBProtectionFunctions.I
                        Return New ExtendedList(Of Point) From {p1, p5, p6, p2, p3, p4}

                    Case MCCBProtectionFunctions.LSI, MCCBProtectionFunctions.LSIG
                        If I2 < I3 Then
                            p7 = p1_base.OnSameCurve(Point.CurveFormulas.x_square_times_y_equal_k, tolerance_p2 * Me.I2)
                            p5 = p1_base.OnSameCurve(Point.CurveFormulas.x_square_times_y_equal_k, tolerance_p1 * Me.I1)
                            p8 = New Point(tolerance_p2 * Me.I2, tolerance_p1 * Me.t2, 0)
                            p6.X = tolerance_p2 * Me.I3
                            p6.Y = tolerance_p1 * Me.t2

                            Select Case Me.t2_mode
                                Case MCCBTimeDelay.t_is_k
                                    ' Nothing
                                Case MCCBTimeDelay.t_is_k_to_I_square
                                    Dim p1_curve As New Point(8 * Me.I1, Me.t2, 0)
                                    p1_curve.Y *= tolerance_p1
                                    p8 = p1_curve.OnSameCurve(Point.CurveFormulas.x_square_times_y_equal_k, tolerance_p2 * Me.I2)
                                    p6 = p1_curve.OnSameCurve(Point.CurveFormulas.x_square_times_y_equal_k, tolerance_p2 * Me.I3)
                            End Select

                            Return New ExtendedList(Of Point) From {p1, p5, p7, p8, p6, p2, p3, p4}
                        Else
                            Return New ExtendedList(Of Point) From {p1, p5, p6, p2, p3, p4}
                        End If

                End Select

                Return New ExtendedList(Of Point)

            End Get
        End Property

        Private ReadOnly Property ElectronicUnit_LowerCurve As ExtendedList(Of Point)
            Get
                Dim tolerance_p1 As Double = 1.05
                Dim tolerance_p2 As Double = 0.85
                Dim tolerance_I2 As Double = 0.9
                Dim tolerance_t As Double = 0.8

                Dim p1, p2, p3, p4, p5, p6, p1_base As Point

                p1 = New Point(tolerance_p1 * Me.I1, 7200, 0)
                p2 = New Point(tolerance_p2 * Me.I3, 0.01, 0)

                'Find new p1 coordinates, below the original p1
                p1_base = New Point(6 * Me.I1, Me.t1, 0)
                p1_base.Y *= tolerance_t ' Shift the point vertically
                p3 = p1_base.OnSameCurve(Point.CurveFormulas.x_square_times_y_equal_k, tolerance_p1 * Me.I1)
                p4 = p1_base.OnSameCurve(Point.CurveFormulas.x_square_times_y_equal_k, tolerance_p2 * Me.I3)

                Select Case ProtectionFunction
                    Case MCCBProtectionFunctions.LI, MCCBProtectionFunctions.I
                        Return New ExtendedList(Of Point) From {p1, p3, p4, p2}

                    Case MCCBProtectionFunctions.LSI, MCCBProtectionFunctions.LSIG
                        If I2 < I3 Then
                            p6 = p1_base.OnSameCurve(Point.CurveFormulas.x_square_times_y_equal_k, tolerance_I2 * Me.I2)
                            p3 = p1_base.OnSameCurve(Point.CurveFormulas.x_square_times_y_equal_k, tolerance_p1 * Me.I1)
                            p5 = New Point(tolerance_I2 * Me.I2, tolerance_t * Me.t2, 0)
                            p4.X = tolerance_p2 * Me.I3
                            p4.Y = tolerance_t * Me.t2

                            Select Case Me.t2_mode
                                Case MCCBTimeDelay.t_is_k
                                    ' Nothing
                                Case MCCBTimeDelay.t_is_k_to_I_square
                                    Dim p1_curve As New Point(8 * Me.I1, Me.t2, 0)
                                    p1_curve.Y *= tolerance_t
                                    p5 = p1_curve.OnSameCurve(Point.CurveFormulas.x_square_times_y_equal_k, tolerance_I2 * Me.I2)
                                    p4 = p1_curve.OnSameCurve(Point.CurveFormulas.x_square_times_y_equal_k, tolerance_p2 * Me.I3)
                            End Select

                            Return New ExtendedList(Of Point) From {p1, p3, p6, p5, p4, p2}
                        Else
                            Return New ExtendedList(Of Point) From {p1, p3, p4, p2}
                        End If
                End Select

                Return New ExtendedList(Of Point)

            End Get
        End Property

        Private Function ShiftPointHorizontally(ByVal p0 As Point, ByVal TolerancePercent As Double) As Point
            Dim Factor As Double = 1 + TolerancePercent / 100
            Return New Point(p0.X * Factor, p0.Y, p0.Z)
        End Function

        Private Function ShiftPointVertically(ByVal p0 As Point, ByVal TolerancePercent As Double) As Point
            Dim Factor As Double = 1 + TolerancePercent / 100
            Return New Point(p0.X, p0.Y * Factor, p0.Z)
        End Function
        
        Public Overrides ReadOnly Property GetLowerCurve(ByVal CurveKind As CharacteristicDevice.CurvesTypes, _
                                                         Optional ByVal MediumVoltageTrafoRatio As Double = 1) As ExtendedList(Of Point)
            Get
                Dim _lowercurve As ExtendedList(Of Point)
                _lowercurve = New ExtendedList(Of Point)

                Select Case CurveKind
                    Case Libraries.CharacteristicDevice.CurvesTypes.Damage,
                         Libraries.CharacteristicDevice.CurvesTypes.Clearing
                        Dim CharDevice = Me.ProtectiveDevice.CharacteristicsGroup.GetDevice(Me.ProtectiveDevice.ProtectiveDeviceIn)
                        With New Libraries.CharacteristicCurve(CharDevice.Curve(CurveKind))
                            Return .LowerCurve
                        End With
                    Case Libraries.CharacteristicDevice.CurvesTypes.Tripping
                        Select Case Me.ProtectionUnit
                            Case MCCBProtectionUnits.Electronic
                                Return ElectronicUnit_LowerCurve
                            Case MCCBProtectionUnits.ThermoMagnetic
                                Return ThermoMagneticUnit_LowerCurve
                        End Select
                End Select

                Return _lowercurve
            End Get
        End Property

        Public Overrides ReadOnly Property GetUpperCurve(ByVal CurveKind As CharacteristicDevice.CurvesTypes, _
                                                         Optional ByVal MediumVoltageTrafoRatio As Double = 1) As ExtendedList(Of Point)
            Get
                Dim _uppercurve As ExtendedList(Of Point)
                _uppercurve = New ExtendedList(Of Point)

                Select Case CurveKind
                    Case Libraries.CharacteristicDevice.CurvesTypes.Damage,
                         Libraries.CharacteristicDevice.CurvesTypes.Clearing
                        Dim CharDevice = Me.ProtectiveDevice.CharacteristicsGroup.GetDevice(Me.ProtectiveDevice.ProtectiveDeviceIn)
                        With New Libraries.CharacteristicCurve(CharDevice.Curve(CurveKind))
                            Return .UpperCurve
                        End With
                    Case Libraries.CharacteristicDevice.CurvesTypes.Tripping
                        Select Case Me.ProtectionUnit
                            Case MCCBProtectionUnits.Electronic
                                Return ElectronicUnit_UpperCurve
                            Case MCCBProtectionUnits.ThermoMagnetic
                                Return ThermoMagneticUnit_UpperCurve
                        End Select
                End Select

                Return _uppercurve
            End Get
        End Property

        Private ReadOnly Property ThermoMagneticUnit_UpperCurve As ExtendedList(Of Point)
            Get
                ' The ThermoMagnetic has no options and the lower curve points are well characterizated
                ' to be recostructed.
                ' The Setting curve is a translation of the trip curve

                Dim ReturnValue As New ExtendedList(Of Point)
                Dim CharDevice As CharacteristicDevice = Me.ProtectiveDevice.CharacteristicsGroup.GetDevice(Me.ProtectiveDevice.ProtectiveDeviceIn)

                Dim TripCurvePoints As ExtendedList(Of Point) = CharDevice.Curve(CharacteristicDevice.CurvesTypes.Tripping).UpperCurve
                If TripCurvePoints.Count = 0 Then
                    Return ReturnValue
                End If

                If Not Me.Adjustable_I1 And Not Me.Adjustable_I3 Then
                    ReturnValue.AddRange(TripCurvePoints)
                    Return ReturnValue
                Else
                    '\
                    '          p1[0] .\
                    '                |  \
                    '           p2[1]|    \
                    '                '._____\
                    Dim p1_Original, p2_Original As Point
                    Dim p1_Shifted As New List(Of Point)
                    Dim p2_Shifted As List(Of Point)

                    For i As Integer = 0 To TripCurvePoints.Count - 4

                        Dim p1 As New Point(TripCurvePoints(i))
                        If Me.Adjustable_I1 Then
                            p1.X *= Me.I1_to_In
                        End If
                        p1_Shifted.Add(p1)
                    Next

                    p1_Original = New Point(p1_Shifted(p1_Shifted.Count - 1))

                    p2_Shifted = New List(Of Point)
                    For i As Integer = TripCurvePoints.Count - 4 To TripCurvePoints.Count - 1
                        Dim p1 As New Point(TripCurvePoints(i))
                        If Me.Adjustable_I3 Then
                            If i <= TripCurvePoints.Count - 3 Then
                                p1.X *= (Me.I3_to_In / 10)
                            End If
                        End If
                        p2_Shifted.Add(p1)
                    Next
                    Dim p1_Shifted_0 As New Point(p2_Shifted(0))
                    p2_Original = New Point(p2_Shifted(1))

                    If p1_Original.X <= p1_Shifted_0.X Then
                        '      p  \
                        '     /    \p_Shifted(0)
                        '       \   |
                        '        \  |
                        '         \ |p_Shifted(1)
                        '          \|
                        '           \
                        p2_Shifted(0) = p1_Original.OnSameCurve(Point.CurveFormulas.x_square_times_y_equal_k, p1_Shifted_0.X)

                    Else
                        ' p1_original and p2_Orginal curve are not aligned 
                        Dim OriginalPolyline As New Polyline(p1_Shifted, False)
                        Dim Intersections As List(Of Point) = OriginalPolyline.LineIntersections(New Line(p1_Shifted_0, p2_Original), True)
                        If Intersections IsNot Nothing Then
                            Dim IntersectionPoint As Point = Intersections(0)
                            Dim p1_Shifted_intersected As New List(Of Point)
                            For j As Integer = 0 To p1_Shifted.Count - 1
                                Dim P As New Point(p1_Shifted(j))
                                If P.X < IntersectionPoint.X Then
                                    p1_Shifted_intersected.Add(P)
                                Else
                                    Exit For
                                End If
                            Next
                            p1_Shifted_intersected.Add(IntersectionPoint)
                            p1_Shifted = p1_Shifted_intersected
                            p2_Shifted(0) = IntersectionPoint
                        End If

                    End If

                    ReturnValue.AddRange(p1_Shifted)
                    ReturnValue.AddRange(p2_Shifted)

                    Return ReturnValue
                End If
            End Get
        End Property
                
        Private ReadOnly Property ThermoMagneticUnit_LowerCurve As ExtendedList(Of Point)
            Get
                ' The ThermoMagnetic has no options and the lower curve points are well characterizated
                ' to be recostructed.
                ' The Setting curve is a translation of the trip curve

                Dim ReturnValue As New ExtendedList(Of Point)
                Dim CharDevice As CharacteristicDevice = Me.ProtectiveDevice.CharacteristicsGroup.GetDevice(Me.ProtectiveDevice.ProtectiveDeviceIn)

                Dim TripCurvePoints As ExtendedList(Of Point) = CharDevice.Curve(CharacteristicDevice.CurvesTypes.Tripping).LowerCurve
                If TripCurvePoints.Count = 0 Then
                    Return ReturnValue
                End If

                If Not Me.Adjustable_I1 And Not Me.Adjustable_I3 Then
                    ReturnValue.AddRange(TripCurvePoints)
                    Return ReturnValue
                Else
                    '\
                    '          p1[0] .\
                    '                |  \
                    '           p2[1]|   \
                    '                '._____\
                    Dim p1_Original, p2_Original As Point
                    Dim p1_Shifted As New List(Of Point)
                    Dim p2_Shifted As List(Of Point)

                    For i As Integer = 0 To TripCurvePoints.Count - 2
                        Dim p1 As New Point(TripCurvePoints(i))
                        If Me.Adjustable_I1 Then
                            p1.X *= Me.I1_to_In
                        End If
                        p1_Shifted.Add(p1)
                    Next

                    p1_Original = New Point(p1_Shifted(p1_Shifted.Count - 1))

                    ' For i> n-3, only X coordinate has to be scaled
                    p2_Shifted = New List(Of Point)
                    For i As Integer = TripCurvePoints.Count - 2 To TripCurvePoints.Count - 1
                        Dim p1 As New Point(TripCurvePoints(i))
                        If Me.Adjustable_I3 Then
                            p1.X *= (Me.I3_to_In / 10)
                        End If
                        p2_Shifted.Add(p1)
                    Next

                    Dim p1_Shifted_0 As New Point(p2_Shifted(0))
                    p2_Original = New Point(p2_Shifted(1))

                    If p1_Original.X <= p1_Shifted_0.X Then
                        '      p  \
                        '     /    \p_Shifted(0)
                        '       \   |
                        '        \  |
                        '         \ |p_Shifted(1)
                        '          \|
                        '           \
                        p2_Shifted(0) = p1_Original.OnSameCurve(Point.CurveFormulas.x_square_times_y_equal_k, p1_Shifted_0.X)

                    Else
                        ' p1_original and p2_Orginal curve are not aligned 
                        Dim OriginalPolyline As New Polyline(p1_Shifted, False)
                        Dim Intersections As List(Of Point) = OriginalPolyline.LineIntersections(New Line(p1_Shifted_0, p2_Original), True)
                        If Intersections IsNot Nothing Then
                            Dim IntersectionPoint As Point = Intersections(0)
                            Dim p1_Shifted_intersected As New List(Of Point)
                            For j As Integer = 0 To p1_Shifted.Count - 1
                                Dim P As New Point(p1_Shifted(j))
                                If P.X < IntersectionPoint.X Then
                                    p1_Shifted_intersected.Add(P)
                                Else
                                    Exit For
                                End If
                            Next
                            p1_Shifted_intersected.Add(IntersectionPoint)
                            p1_Shifted = p1_Shifted_intersected
                            p2_Shifted(0) = IntersectionPoint
                        End If

                    End If

                    ReturnValue.AddRange(p1_Shifted)
                    ReturnValue.AddRange(p2_Shifted)

                    Return ReturnValue
                End If
            End Get
        End Property

        Private _I1_eu_to_In As New TDoubleU(1.0R, -1, "", "N2", 0.4, 1, 0.1, "", "", True, "", SchemaInfo.PropType.Numeric, False, "")
        Private _I1_tmu_to_In As New TDoubleU(1.0R, -1, "", "N2", 0.7, 1, 0.1, "", "", True, "", SchemaInfo.PropType.Numeric, False, "")
        Private _I2_to_In As New TDoubleU(5.0R, -1, "", "N2", 1.1, 10, 0.1, "", "", True, "", SchemaInfo.PropType.Numeric, False, "")
        
        Public Sub New()
            MyBase.New
        End Sub

        Public Sub New(ByVal obj As IProtectiveDeviceCurves)
            MyBase.New(obj)
        End Sub

        #End Region

    End Class

End Namespace
