' Exposes the heating project's piping data through IProjectWithPiping and derives which building
' element feeds which from its pipe routes. It also ties climate data to the maximum U-values of
' construction and opening types. Floor queries and room lists filter the building's elements into
' new lists on every read. GetParent scans the pipe routes, GetConnectedElements turns that into a
' child-to-parent map, and GetPipeRoutesConnectingElements matches that map back to Direct routes.
' NationalStandard is resolved lazily from a stored guid. Setting NationalStandard or Location
' re-runs InitializeUmaxValues, and ClimateZone exists only while both are set.
Option Explicit On
Option Infer Off
Option Strict On

Imports VectorDraw.Geometry
Imports VelmeMex.Documents
Imports VelmeMex.Projects
Imports VelmeMex.Piping
Imports VelmeMex.Piping.Products
Imports VelmeMex.Architectural
Imports System.Drawing
Imports Sketches = VelmeMex.Piping.Sketches
Imports System.Linq
Imports VelmeMex.NationalStandards.StringFunctions
Imports VelmeMex.NationalStandards
Imports VelmeMex.Products.CrossDomain
Imports VelmeMex.Heating.Tools
Imports VelmeMex.NationalStandards.Climate
Imports VelmeMex.DataTypes
Imports VelmeMex.TSystem.ComponentModel

Partial Public Class HeatingProject
    Inherits Project
    Implements IProjectWithUnits, IProjectWithBuilding, VelmeMex.Products.Pricing.IProjectWithQuantityEstimationAndPricing, IProjectWithPiping, VelmeMex.Products.IProjectWithProducts,
        IProjectWithClimateData, IProjectWithLocation, IProjectWithConstructionTypes

    ' Building           
    Private Sub SetDefaultUserElevations()
        'add the default user elevations
        If _Building.UserElevations.Count = 0 Then
            ' Defaults are added only when the building has no user elevations yet, so calling
            ' this on a project that already has some adds neither duplicates nor overrides.
            _Building.UserElevations.Add(New Architectural.Elements.UserElevation("Underfloor", -0.05, Color.Red))
            _Building.UserElevations.Add(New Architectural.Elements.UserElevation("Bellow ceiling", 2.8, Color.GreenYellow))
        End If
    End Sub

    '///////////////////////////////////////////////////////////////////////////////
    '//                  P I P I N G    O B J E C T S
    '//////////////////////////////////////////////////////////////////////////////

#Region "Get Floor Objects"

    Private Sub UnitsChangedHandler()
        ' Passes the whole project so the units object can refresh the project's object views
        ' after a units change.
        _Units.UpdateObjectViewUnits(Me)
    End Sub

    Public ReadOnly Property GetFloorManifolds(MyFloor As Architectural.Elements.Floor) As IList(Of VelmeMex.Piping.Elements.Manifold)
        Get
            ' A new list is built on each read, so adding to or removing from the result does not
            ' change the building; the typed loop variable casts each element returned for this
            ' type and floor.
            Dim manifolds As New ExtendedList(Of VelmeMex.Piping.Elements.Manifold)
            For Each manifold As VelmeMex.Piping.Elements.Manifold In _Building.GetElements(GetType(VelmeMex.Piping.Elements.Manifold), MyFloor)
                manifolds.Add(manifold)
            Next
            Return manifolds
        End Get
    End Property

    Public ReadOnly Property GetFloorRadiators(MyFloor As Architectural.Elements.Floor) As IList(Of Elements.Radiator)
        Get
            Dim radiators As New ExtendedList(Of Elements.Radiator)
            ' Same pattern as the manifold query: a fresh list of the floor's radiators on every
            ' read.
            For Each radiator As Elements.Radiator In _Building.GetElements(GetType(Elements.Radiator), MyFloor)
                radiators.Add(radiator)
            Next
            Return radiators
        End Get
    End Property

    Public ReadOnly Property GetFloorFanCoilUnits(MyFloor As Architectural.Elements.Floor) As IList(Of Elements.FanCoilUnit)
        Get
            Dim fanCoilUnits As New ExtendedList(Of Elements.FanCoilUnit)
            ' Same pattern again for fan coil units on the given floor.
            For Each fanCoilUnit As Elements.FanCoilUnit In _Building.GetElements(GetType(Elements.FanCoilUnit), MyFloor)
                fanCoilUnits.Add(fanCoilUnit)
            Next
            Return fanCoilUnits
        End Get
    End Property

#End Region

#Region "Piping"

    Public ReadOnly Property RiserSettings As VelmeMex.Piping.RiserSettings Implements IProjectWithPiping.RiserSettings
        Get
            Return _RiserSettings
        End Get
    End Property

    Public ReadOnly Property HydronicTreeSettings As VelmeMex.Piping.HydronicTreeSettings Implements IProjectWithPiping.HydronicTreeSettings
        Get
            Return _HydronicTreeSettings
        End Get
    End Property

    Public ReadOnly Property PipeSettings As VelmeMex.Piping.PipeSettings Implements IProjectWithPiping.PipeSettings
        Get
            Return _PipeSettings
        End Get
    End Property

    Public ReadOnly Property PipeRoutes As IList(Of VelmeMex.Piping.Elements.PipeRoute) Implements IProjectWithPiping.PipeRoutes
        Get
            Return _PipeRoutes
        End Get
    End Property

    Public ReadOnly Property RiserColumns As IList(Of VelmeMex.Piping.Elements.RiserColumn) Implements IProjectWithPiping.RiserColumns
        Get
            Return _RiserColumns
        End Get
    End Property

    Public ReadOnly Property HydronicTree As VelmeMex.Piping.HydronicTree Implements IProjectWithPiping.HydronicTree
        Get
            Return _HydronicTree
        End Get
    End Property

    Public ReadOnly Property DefaultValues As VelmeMex.Piping.IDefaultValues Implements IProjectWithPiping.DefaultValues
        Get
            ' Created on first access and then reused, so every caller shares one defaults object
            ' bound to this project.
            If _PipingDefaultValues Is Nothing Then _PipingDefaultValues = New PipingDefaultValues(Me)
            Return _PipingDefaultValues
        End Get
    End Property

    Public ReadOnly Property PipesCollection(pipeType As PipeTable.TubeType) As ExtendedList(Of PipeTable) Implements IProjectWithPiping.PipesCollection
        Get
            ' Maps each tube type to its product collection; any other enum value reaches the
            ' exception below.
            If pipeType = PipeTable.TubeType.FlexiblePipe Then
                Return FlexiblePipes
            ElseIf pipeType = PipeTable.TubeType.RigidPipe Then
                Return RigidPipes
            ElseIf pipeType = PipeTable.TubeType.FlexibleDuct Then
                Return FlexibleDucts
            Else
                Throw New Exception("Undefined pipe type")
            End If
        End Get
    End Property

    Public ReadOnly Property ApplicationID As VelmeMex.Applications.IDs Implements IProjectWithPiping.ApplicationID
        Get
            Return VelmeMex.Applications.IDs.Heating
        End Get
    End Property

    Public Function GetPipeRoutesConnectingElements(Optional floor As Architectural.Elements.Floor = Nothing) As Dictionary(Of VelmeMex.Piping.Elements.PipeRoute, VelmeMex.TSystem.Tuple(Of Architectural.Elements.Element, Architectural.Elements.Element)) Implements IProjectWithPiping.GetPipeRoutesConnectingElements
        Dim result As New Dictionary(Of VelmeMex.Piping.Elements.PipeRoute, VelmeMex.TSystem.Tuple(Of Architectural.Elements.Element, Architectural.Elements.Element))
        ' For each child-to-parent pair, finds the first Direct route whose FromElement is the
        ' parent and whose ToElement is the child. The result maps route to (child, parent). Each
        ' key is a distinct element and a route has only one ToElement, so a route can match at
        ' most one pair and Add never sees a duplicate route. Pairs whose parent is Nothing match
        ' only routes with no FromElement.
        For Each pair As KeyValuePair(Of Architectural.Elements.Element, Architectural.Elements.Element) In GetConnectedElements(floor)
            For Each route As VelmeMex.Piping.Elements.PipeRoute In PipeRoutes
                If route.RouteType = VelmeMex.Piping.Elements.PipeRoute.RouteTypes.Direct AndAlso route.FromElement Is pair.Value AndAlso route.ToElement Is pair.Key Then
                    result.Add(DirectCast(route, Elements.PipeRoute), New VelmeMex.TSystem.Tuple(Of Architectural.Elements.Element, Architectural.Elements.Element)(pair.Key, pair.Value))
                    Exit For
                End If
            Next
        Next
        Return result
    End Function

    Public Function GetConnectedElements(Optional floor As Architectural.Elements.Floor = Nothing) As Dictionary(Of Architectural.Elements.Element, Architectural.Elements.Element)
        Dim connected As New Dictionary(Of Architectural.Elements.Element, Architectural.Elements.Element)
        For Each element As Architectural.Elements.Element In Building.Elements
            Select Case True
                ' Generators, emitters, manifolds and underfloor circuits are always recorded,
                ' even when GetParent finds no feeding route and the parent is Nothing.
                Case TypeOf element Is Elements.HeatGenerator OrElse TypeOf element Is Elements.HeatEmitter OrElse TypeOf element Is VelmeMex.Piping.Elements.Manifold OrElse TypeOf element Is Elements.UnderfloorCircuit
                    connected.Add(element, GetParent(element))
                Case TypeOf element Is VelmeMex.Piping.Elements.PipeFitting
                    Dim fitting As VelmeMex.Piping.Elements.PipeFitting = DirectCast(element, VelmeMex.Piping.Elements.PipeFitting)
                    ' Only supply-side fittings are considered; return fittings are skipped.
                    ' Branches are always recorded with their parent. A coupling with no pipes is
                    ' skipped. If its first connected pipe ends at it, it is recorded with its
                    ' parent, otherwise with Nothing.
                    If fitting.PipeFluid = VelmeMex.Piping.Elements.PipeRunningFluid.Supply Then
                        If fitting.Type = VelmeMex.Piping.Elements.PipeFitting.FittingType.Branch Then
                            connected.Add(element, GetParent(element))
                        ElseIf fitting.Type = VelmeMex.Piping.Elements.PipeFitting.FittingType.Coupling Then
                            If fitting.ConnectedPipes.Count > 0 Then
                                If fitting.ConnectedPipes.FirstItem.ToFitting Is fitting Then
                                    connected.Add(element, GetParent(element))
                                Else
                                    connected.Add(element, Nothing)
                                End If
                            End If
                        End If
                    End If
            End Select
        Next
        Return connected
    End Function

    Public Function GetParent(element As Architectural.Elements.Element) As Architectural.Elements.Element
        ' Routes are checked in list order, and the first match wins. A route matches when its
        ' ToElement is the element or, for heat-emitter and underfloor-circuit routes, when the
        ' element is in the route's emitter or circuit list. Returns Nothing when no route reaches
        ' the element.
        For Each route As Elements.PipeRoute In PipeRoutes
            If route.ToElement IsNot Nothing AndAlso route.ToElement Is element Then Return route.FromElement
            Select Case route.RouteType
                Case VelmeMex.Piping.Elements.PipeRoute.RouteTypes.HeatEmitters
                    For Each emitter As Elements.HeatEmitter In route.HeatEmitters
                        If emitter Is element Then Return route.FromElement
                    Next
                Case VelmeMex.Piping.Elements.PipeRoute.RouteTypes.UnderFloorCircuit
                    For Each circuit As Elements.UnderfloorCircuit In route.UnderFloorCircuits
                        If circuit Is element Then Return route.FromElement
                    Next
                Case Else
                    If route.ToElement IsNot Nothing AndAlso route.ToElement Is element Then Return route.FromElement
            End Select
        Next
        Return Nothing
    End Function

    Public Function GetRiser(document As VelmeMex.Drawings.Document) As VelmeMex.Piping.Sketches.Riser Implements IProjectWithPiping.GetRiser
        ' Each call builds a new heating riser sketch for the given drawing document; nothing is
        ' cached.
        Return New VelmeMex.Heating.Sketches.Riser(document, Me)
    End Function

    Public Function GetPipingSystemTypes() As List(Of VelmeMex.Piping.PipingSystem.Types) Implements IProjectWithPiping.GetPipingSystemTypes
        ' A new list of the seven system types is returned on every call, so callers may change it
        ' freely.
        Return New List(Of VelmeMex.Piping.PipingSystem.Types) From {
            VelmeMex.Piping.PipingSystem.Types.HeatingSupply,
            VelmeMex.Piping.PipingSystem.Types.HeatingReturn,
            VelmeMex.Piping.PipingSystem.Types.CoolingSupply,
            VelmeMex.Piping.PipingSystem.Types.CoolingReturn,
            VelmeMex.Piping.PipingSystem.Types.DomesticHotWater,
            VelmeMex.Piping.PipingSystem.Types.DomesticColdWater,
            VelmeMex.Piping.PipingSystem.Types.Drainage}
    End Function

    Public Function GetPipeTables(systemType As PipeTable.TubeType) As IEnumerable(Of PipeTable) Implements IProjectWithPiping.GetPipeTables
        Dim tables As Dictionary(Of PipeTable.TubeType, ExtendedList(Of PipeTable))
        ' Built from the backing fields on each call; a tube type not in the dictionary throws
        ' KeyNotFoundException instead of the explicit exception in PipesCollection.
        tables = New Dictionary(Of PipeTable.TubeType, ExtendedList(Of PipeTable)) From {
            {PipeTable.TubeType.FlexiblePipe, _FlexiblePipes},
            {PipeTable.TubeType.RigidPipe, _RigidPipes},
            {PipeTable.TubeType.FlexibleDuct, _FlexibleDucts}}
        Return tables(systemType)
    End Function

    Public Sub ClearAllElements() Implements IProjectWithPiping.ClearAllElements
        ' Clears elements, rooms, routes and risers, then trims floors and flats down to their
        ' first entry. Building.Floors.First() and Building.Flats.First() throw if either
        ' collection is empty, so at least one floor and one flat must exist.
        Building.Elements.Clear()
        Building.Rooms.Clear()
        PipeRoutes.Clear()
        RiserColumns.Clear()
        Rooms(Nothing, Nothing).Clear()
        ' ToList copies the remaining floors before removing them, since removing from a
        ' collection while enumerating it would throw.
        For Each floor As Architectural.Elements.Floor In Building.Floors.Skip(1).ToList()
            Building.Floors.Remove(floor)
        Next
        Building.ActiveFloor = Building.Floors.First()
        For Each flat As Architectural.Elements.Flat In Building.Flats.Skip(1).ToList()
            Building.Flats.Remove(flat)
        Next
        Building.ActiveFlat = Building.Flats.First()
        ' The active floor is reset before its selection is cleared, so the selection cleared is
        ' that of the kept floor.
        Building.ActiveFloor.Selection.Clear()
    End Sub

    Public Function TakeSnapshot() As VelmeMex.Piping.Tests.ProjectSnapshot Implements IProjectWithPiping.TakeSnapshot
        ' Fills an off-screen TreeView with the project tree and stores its text form in the
        ' snapshot, so two snapshots can be compared as plain text.
        Dim tools As New HeatingExtraTools(Me)
        Dim tree As New System.Windows.Forms.TreeView()
        tools.ProjectTree = tree
        tools.UpdateProjectTree()
        Dim snapshot As New VelmeMex.Piping.Tests.ProjectSnapshot(Me) With {
            .ProjectTreeTextualRepresentation = VelmeMex.WindowsForms.TreeviewExtensions.GetTextualRepresentation(tools.ProjectTree, Nothing)}
        Return snapshot
    End Function

#End Region

#Region "Products"

    Public Function UnusedPipeAccessories() As List(Of PipeAccessoryTable) Implements IProjectWithPiping.UnusedPipeAccessories
        Dim unused As New List(Of PipeAccessoryTable)
        ' An accessory counts as unused when TableUsages returns an empty collection for it.
        For Each accessory As PipeAccessoryTable In PipeAccessories
            If TableUsages(accessory).Count = 0 Then unused.Add(accessory)
        Next
        Return unused
    End Function

    Public Sub AddOrResetPipeTable(pipeTable As PipeTable) Implements IProjectWithPiping.AddOrResetPipeTable
        ' The cast relies on GetPipeTables returning the stored ExtendedList itself, so the
        ' removal and addition below change the project's own collection.
        Dim tables As ExtendedList(Of PipeTable) = DirectCast(GetPipeTables(pipeTable.Type), ExtendedList(Of PipeTable))
        ' Tables are matched by guid, not by reference, so a new instance with the same guid
        ' replaces the stored one.
        Dim existing As PipeTable = tables.FirstOrDefault(Function(t As PipeTable) t.guid = pipeTable.guid)
        If existing IsNot Nothing Then
            tables.Remove(existing)
            ' The old table is removed before the reset changes are applied. The incoming table is
            ' then appended, so a replaced table moves to the end of the list.
            Me.ProjectLibrariesManager.ApplyResetProductTableChanges(existing, pipeTable, Nothing, False)
        End If
        tables.Add(pipeTable)
    End Sub

#End Region

#Region "Climate Zone & Elevations"

    ''' <summary>
    ''' Handles the addition of opening types, taking their Umax from the climate zone
    ''' of the selected national standard (if a national standard is selected).
    ''' </summary>
    Private Sub OTypeAddedHandler(OType As Architectural.Elements.OpeningType)
        ' ClimateZone is non-null only when both a national standard and a location are set;
        ' otherwise the opening type keeps its current UMax.
        If Not ClimateZone Is Nothing Then
            OType.UMax = ClimateZone.GetOpeningTypeUMax(OType.UmaxCategory, Me)
        End If
    End Sub

    ''' <summary>
    ''' Handles the addition of construction types, taking their Umax from the climate zone
    ''' of the selected national standard (if a national standard is selected).
    ''' </summary>
    Private Sub CTypeAddedHandler(ConType As Architectural.Elements.ConstructionType)
        ' Same rule as for opening types: Umax is taken from the climate zone only when both
        ' standard and location are set.
        If Not ClimateZone Is Nothing Then
            ConType.Umax = ClimateZone.GetConstructionTypeUMax(ConType.UmaxCategory, Me)
        End If
    End Sub

    Public Property NationalStandard As VelmeMex.NationalStandards.NationalStandard Implements IProjectWithClimateData.NationalStandard
        Get
            ' The program library of standards is loaded with the project's units, and the first
            ' standard whose lower-cased guid equals the stored guid is chosen. If none matches,
            ' the field stays Nothing and the lookup runs again on the next read.
            If _NationalStandard Is Nothing Then
                Dim standards As New VelmeMex.NationalStandards.Libraries.NationalStandards(VelmeMex.Libraries.LibraryType.Program, Me.Units)
                _NationalStandard = (From std As VelmeMex.NationalStandards.NationalStandard In standards.Standards
                                     Where std.guid.ToString().ToLower(System.Globalization.CultureInfo.InvariantCulture) = _NationalStandardGuid.Value.ToLowerInvariant()
                                     Select std).FirstOrDefault()
            End If
            Return DirectCast(_NationalStandard, VelmeMex.NationalStandards.NationalStandard)
        End Get
        Set(value As VelmeMex.NationalStandards.NationalStandard)
            _NationalStandard = value
            ' The value must not be Nothing, since its guid is read here. The guid is stored
            ' lower-cased so that the getter's comparison matches. Umax values are then recomputed
            ' for the new standard.
            _NationalStandardGuid.Value = value.guid.ToString().ToLower(System.Globalization.CultureInfo.InvariantCulture)
            InitializeUmaxValues()
        End Set
    End Property

    Public Property Location As VelmeMex.WeatherFiles.Location Implements IProjectWithClimateData.Location
        Get
            Return _Location
        End Get
        Set(Value As VelmeMex.WeatherFiles.Location)
            _Location = Value
            ' Changing the location can change the effective climate zone, so Umax values are
            ' recomputed; Nothing is accepted here and leaves ClimateZone as Nothing.
            InitializeUmaxValues()
        End Set
    End Property

    Public Property MaximumUValuesSource As VelmeMex.NationalStandards.MaximumUValuesDefinedByUser.MaximumUValuesSource Implements IProjectWithClimateData.MaximumUValuesSource
        Get
            ' The source is stored as an integer and converted to the enum on each read.
            Return CType(_MaximumUValuesSource.Value, VelmeMex.NationalStandards.MaximumUValuesDefinedByUser.MaximumUValuesSource)
        End Get
        Set(Value As VelmeMex.NationalStandards.MaximumUValuesDefinedByUser.MaximumUValuesSource)
            _MaximumUValuesSource.Value = CInt(Value)
        End Set
    End Property

    Public ReadOnly Property MaximumUValuesDefinedByUser As VelmeMex.NationalStandards.MaximumUValuesDefinedByUser Implements IProjectWithClimateData.MaximumUValuesDefinedByUser
        Get
            Return _MaximumUValuesDefinedByUser
        End Get
    End Property

    Public ReadOnly Property ClimateZone As VelmeMex.NationalStandards.ClimateZone
        Get
            ' Computed on every read rather than cached, so it follows later changes to the
            ' standard or the location.
            If NationalStandard IsNot Nothing AndAlso Location IsNot Nothing Then
                Return NationalStandard.EffectiveClimateZoneOfLocation(Location)
            Else
                Return Nothing
            End If
        End Get
    End Property

    Public ReadOnly Property ViewSettings As ViewSettings
        Get
            Return _ViewSettings
        End Get
    End Property

    Public ReadOnly Property HeatedRooms As IList(Of Room)
        Get
            ' Rooms(Nothing, Nothing) is filtered by each architectural room's heated flag into a
            ' new list on every read.
            Return Rooms(Nothing, Nothing).Where(Function(r As Room) r.ArchRoom.IsHeated).ToList()
        End Get
    End Property

    Public ReadOnly Property AirConditionedRooms As IList(Of Room)
        Get
            ' Same filter as HeatedRooms, using the air-conditioned flag.
            Return Rooms(Nothing, Nothing).Where(Function(r As Room) r.ArchRoom.IsAirConditioned).ToList()
        End Get
    End Property

#Region "IProjectWithBuilding"

    Public ReadOnly Property Building As VelmeMex.Architectural.Elements.Building Implements VelmeMex.Architectural.IProjectWithBuilding.Building, VelmeMex.Piping.IProjectWithPiping.Building
        Get
            Return _Building
        End Get
    End Property

    Public Function GetNewFloor(name As String, elevation As Double) As VelmeMex.Architectural.Elements.Floor Implements IProjectWithBuilding.GetNewFloor
        Return New Architectural.Elements.Floor(name, elevation, Building)
    End Function

    Public ReadOnly Property DomainSpecificData As Object Implements IProjectWithBuilding.DomainSpecificData, IProjectWithPiping.DomainSpecificData
        Get
            ' Both the building and the piping interfaces expose the heating settings as their
            ' domain-specific data.
            Return Me.HeatingSettings
        End Get
    End Property

#End Region

#End Region

End Class
