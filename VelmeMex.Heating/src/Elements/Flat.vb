' Extends the architectural flat with cooling data: a zone system number, air-conditioned area and
' volume summed from its rooms, peak loads with their month and hour, load variance factors, and a
' list of hourly cooling components. Both constructors subscribe to the list's add and remove
' events, which keep each component's Flat back-reference in step with its membership. Only the
' parameterized constructor calls Initialize, which points the shared PsychrometryData back at
' this flat; an instance built with the parameterless constructor needs Initialize called through
' INeedsInitialization. Per-area and per-volume loads are derived from Coil on every read, and
' ClearCoolingCalculationResults resets the list and every peak together.
Imports VelmeMex.Architectural
Imports VelmeMex.Math
Imports VelmeMex.Geometry
Imports VelmeMex.Products
Imports VelmeMex.Heating.Cooling
Imports VelmeMex.Undo
Imports VelmeMex.Localization
Imports VelmeMex.DataTypes

Namespace Elements

    Public Class Flat
        Inherits Architectural.Elements.Flat
        Implements DataTypes.INeedsInitialization

        ''' <summary>
        ''' Subscribes to the result list but does not call Initialize, so PsychrometryData.Flat
        ''' stays unset until something calls Initialize.
        ''' </summary>
        Public Sub New()
            AddHandler _CoolingCalculationResults.AddedItem, AddressOf _CoolingCalculationResults_AddedItem
            AddHandler _CoolingCalculationResults.RemovedItem, AddressOf _CoolingCalculationResults_RemovedItem
        End Sub

        Public Sub New(code As String, name As String, owner As String, project As HeatingProject)
            MyBase.New(code, name, owner, project)
            AddHandler _CoolingCalculationResults.AddedItem, AddressOf _CoolingCalculationResults_AddedItem
            AddHandler _CoolingCalculationResults.RemovedItem, AddressOf _CoolingCalculationResults_RemovedItem
            ' Runs after the base constructor and the event wiring, so the psychrometry
            ' back-reference is set before the constructor returns.
            Initialize()
        End Sub

        ''' <summary>
        ''' Only assigns the back-reference, so calling it again leaves the same state.
        ''' </summary>
        Public Sub Initialize() Implements INeedsInitialization.Initialize
            PsychrometryData.Flat = Me
        End Sub

        ''' <summary>
        ''' True for just the two fresh-air zone systems; every other SystemNo value returns False.
        ''' </summary>
        Public ReadOnly Property ZoneHasPsychrometry() As Boolean
            Get
                Select Case SystemNo
                    Case CoolingSettings.ZoneSystem.FanCoil_with_FreshAir,
                            CoolingSettings.ZoneSystem.HydronicRadiator_with_FreshAir

                        Return True

                    Case Else

                        Return False

                End Select
            End Get
        End Property

        ''' <summary>
        ''' Created by the field initializer, so it exists before either constructor body runs and
        ''' Initialize can reach it.
        ''' </summary>
        Private _PsychrometryData As New Cooling.PsychrometryData
        Public ReadOnly Property PsychrometryData() As Cooling.PsychrometryData
            Get
                Return _PsychrometryData
            End Get
        End Property

        ''' <summary>
        ''' Hides the base Project with a HeatingProject-typed view over the same _project field;
        ''' code holding a base-typed reference still goes through the base property.
        ''' </summary>
        Shadows Property Project() As HeatingProject
            Get
                Return _project
            End Get

            Set(ByVal value As HeatingProject)
                _project = value
            End Set
        End Property

        Private _SystemNo As New TInteger(4, "", "N1", 0, , 0.01, "SYSTEM_NO")
        ''' <summary>
        ''' The enum is kept as its integer in _SystemNo and converted on each get and set.
        ''' </summary>
        Public Property SystemNo() As CoolingSettings.ZoneSystem
            Get
                Return _SystemNo.Value
            End Get
            Set(Value As CoolingSettings.ZoneSystem)
                _SystemNo.Value = Value
            End Set
        End Property

        Public ReadOnly Property FullName As String
            Get
                ' Formatting the enum gives its member name, e.g. Name "A1" gives "A1 ,
                ' FanCoil_with_FreshAir".
                Return String.Format("{0} , {1}", Name, SystemNo)
            End Get
        End Property

        Private _AirConditionedAreaSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "Α", "N2", Decimal.MinValue, Decimal.MaxValue)
        Private _AirConditionedAreaUnit As Integer = 2101
        ''' <summary>
        ''' Recomputed on every read from GetRooms, counting only rooms with IsAirConditioned; no
        ''' such rooms gives 0. Rooms of 20 and 15 m2 that are conditioned plus a 10 m2 one that is
        ''' not give 35.
        ''' </summary>
        Public ReadOnly Property AirConditionedArea() As Double
            Get
                Dim aRooms As List(Of Architectural.Elements.Room) = (From r As Architectural.Elements.Room
                                                                  In GetRooms()
                                                                  Where r.IsAirConditioned).ToList

                Return (From r As Architectural.Elements.Room
                    In aRooms
                        Select r.Area).Sum
            End Get
        End Property

        Private _AirConditionedVolumeSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "V", "N2", Decimal.MinValue, Decimal.MaxValue)
        Private _AirConditionedVolumeUnit As Integer = 2201
        ''' <summary>
        ''' Each conditioned room contributes Area × Height: 20 m2 × 3 m plus 15 m2 × 2.8 m gives 60
        ''' + 42 = 102.
        ''' </summary>
        Public ReadOnly Property AirConditionedVolume() As Double
            Get
                Dim aRooms As List(Of Architectural.Elements.Room) = (From r As Architectural.Elements.Room
                                                                  In GetRooms()
                                                                  Where r.IsAirConditioned).ToList

                Return (From r As Architectural.Elements.Room
                    In aRooms
                        Select r.Area * r.Height).Sum
            End Get
        End Property

        Private ReadOnly Property UnitP() As String
            Get
                Return "W"
            End Get
        End Property

        Private ReadOnly Property UnitA() As String
            Get
                Return "m2"
            End Get
        End Property

        Private ReadOnly Property UnitV() As String
            Get
                Return "m3"
            End Get
        End Property

        ''' <summary>
        ''' The label is built from the constant unit properties and reads "W/m2".
        ''' </summary>
        Private _CoolingLoadPerAreaSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0,
                String.Format("{0}/{1}", UnitP, UnitA),
                "N2", Decimal.MinValue, Decimal.MaxValue)

        ''' <summary>
        ''' The zero check avoids dividing by an empty area and returns 0 instead. With Coil 7000
        ''' and an area of 35, the result is 200. The area is summed twice per read.
        ''' </summary>
        Public ReadOnly Property CoolingLoadPerArea() As Double
            Get
                If AirConditionedArea > 0 Then
                    Return Coil / AirConditionedArea
                Else

                    Return 0

                End If
            End Get
        End Property

        Private _CoolingLoadPerVolumeSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0,
                String.Format("{0}/{1}", UnitP, UnitV),
                "N2", Decimal.MinValue, Decimal.MaxValue)

        ''' <summary>
        ''' Same guard as the per-area load: Coil 7000 over a volume of 102 gives about 68.63.
        ''' </summary>
        Public ReadOnly Property CoolingLoadPerVolume() As Double
            Get
                If AirConditionedVolume > 0 Then
                    Return Coil / AirConditionedVolume
                Else

                    Return 0

                End If
            End Get
        End Property

        ''' <summary>
        ''' The AddedItem and RemovedItem handlers keep each component's Flat reference matching
        ''' this list.
        ''' </summary>
        Private _CoolingCalculationResults As New TList(Of HourlyComponent)
        Public ReadOnly Property CoolingCalculationResults As TList(Of HourlyComponent)
            Get
                Return _CoolingCalculationResults
            End Get
        End Property

        ''' <summary>
        ''' The people, lighting and misc factors are built with identical arguments. The envelope
        ''' factor differs only in its fifth and sixth arguments, which are 100 and 200 instead of 0
        ''' and 100.
        ''' </summary>
        Private _PeopleVarianceFactor As New TDoubleU(100, 5001, "", "N1", 0, 100, 1, "PEOPLE_FA")
        Public Property PeopleVarianceFactor() As Double
            Get
                Return _PeopleVarianceFactor.Value
            End Get
            Set(Value As Double)
                _PeopleVarianceFactor.Value = Value
            End Set
        End Property

        Private _LightingVarianceFactor As New TDoubleU(100, 5001, "", "N1", 0, 100, 1, "LITE_FA")
        Public Property LightingVarianceFactor() As Double
            Get
                Return _LightingVarianceFactor.Value
            End Get
            Set(Value As Double)
                _LightingVarianceFactor.Value = Value
            End Set
        End Property

        Private _MiscVarianceFactor As New TDoubleU(100, 5001, "", "N1", 0, 100, 1, "MISC_FA")
        Public Property MiscVarianceFactor() As Double
            Get
                Return _MiscVarianceFactor.Value
            End Get
            Set(Value As Double)
                _MiscVarianceFactor.Value = Value
            End Set
        End Property

        Private _EnvelopeVarianceFactor As New TDoubleU(100, 5001, "", "N1", 100, 200, 1, "ENVEL_FA")
        Public Property EnvelopeVarianceFactor() As Double
            Get
                Return _EnvelopeVarianceFactor.Value
            End Get
            Set(Value As Double)
                _EnvelopeVarianceFactor.Value = Value
            End Set
        End Property

        ''' <summary>
        ''' RSH, RLH and Coil, together with their month and hour fields, are all zeroed by
        ''' ClearCoolingCalculationResults. Coil also feeds CoolingLoadPerArea and
        ''' CoolingLoadPerVolume.
        ''' </summary>
        Private _RSH As New TDoubleU(0, 101, "RSH", "N0", 0, , 0.01, "FLA_Q_SPAC")
        Public Property RSH() As Double
            Get
                Return _RSH.Value
            End Get
            Set(Value As Double)
                _RSH.Value = Value
            End Set
        End Property

        Private _RLH As New TDoubleU(0, 101, "RLH", "N0", 0, , 0.01, "FLA_Q_LATE")
        Public Property RLH() As Double
            Get
                Return _RLH.Value
            End Get
            Set(Value As Double)
                _RLH.Value = Value
            End Set
        End Property

        ''' <summary>
        ''' Clearing sets the month and hour fields to 0, so a cleared flat reports month and hour 0
        ''' rather than their starting values.
        ''' </summary>
        Private _MonthSpace As New TInteger(1, "", "N0", 0, , 0.01, "MONTH_SPAC")
        Public Property MonthSpace() As Integer
            Get
                Return _MonthSpace.Value
            End Get
            Set(Value As Integer)
                _MonthSpace.Value = Value
            End Set
        End Property

        Private _HourSpace As New TInteger(1, "", "N0", 0, , 0.01, "HOUR_SPACE")
        Public Property HourSpace() As Integer
            Get
                Return _HourSpace.Value
            End Get
            Set(Value As Integer)
                _HourSpace.Value = Value
            End Set
        End Property

        Private _Coil As New TDoubleU(0, 101, "COIL", "N0", 0, , 0.01, "FLA_Q_COIL")
        Public Property Coil() As Double
            Get
                Return _Coil.Value
            End Get
            Set(Value As Double)
                _Coil.Value = Value
            End Set
        End Property

        Private _MonthCoil As New TInteger(1, "", "N0", 0, , 0.01, "MONTH_COIL")
        Public Property MonthCoil() As Integer
            Get
                Return _MonthCoil.Value
            End Get
            Set(Value As Integer)
                _MonthCoil.Value = Value
            End Set
        End Property

        Private _HourCoil As New TInteger(1, "", "N0", 0, , 0.01, "HOUR_COIL")
        Public Property HourCoil() As Integer
            Get
                Return _HourCoil.Value
            End Get
            Set(Value As Integer)
                _HourCoil.Value = Value
            End Set
        End Property

        ''' <summary>
        ''' Zeroes every peak and its month and hour after emptying the list, so both per-area and
        ''' per-volume loads read 0 afterwards. SystemNo and the variance factors are left
        ''' unchanged.
        ''' </summary>
        Public Sub ClearCoolingCalculationResults()
            CoolingCalculationResults.Clear()
            RSH = 0
            MonthSpace = 0
            HourSpace = 0
            RLH = 0
            Coil = 0
            MonthCoil = 0
            HourCoil = 0
        End Sub

        ''' <summary>
        ''' Claims the component for this flat and drops any room link, so an item in this list is a
        ''' flat-level result and never room-level.
        ''' </summary>
        Private Sub _CoolingCalculationResults_AddedItem(
        sender As IList(Of HourlyComponent),
        item As HourlyComponent)

            item.Flat = Me
            item.Room = Nothing

        End Sub

        ''' <summary>
        ''' Detaches the component fully, so a removed item points at neither this flat nor a room.
        ''' </summary>
        Private Sub _CoolingCalculationResults_RemovedItem(
        sender As IList(Of HourlyComponent),
        item As HourlyComponent)

            item.Flat = Nothing
            item.Room = Nothing

        End Sub

    End Class

End Namespace
