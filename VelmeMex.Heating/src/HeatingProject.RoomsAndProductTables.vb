' Provides the heating project's rooms, settings collections, underfloor circuits, location and
' product tables. Heating rooms are linked to architectural rooms by reference identity, and the
' per-flat totals sum only heated rooms through that link. Default product tables are kept as
' ObjectReference wrappers keyed by the product category's name.
' EnsureAtLeastOneDefaultTableForEachProductCategory and SetAsDefault write those entries, and the
' typed Default*Table properties read them back through GetDefaultTable under the same key. The
' pipe accessory methods map library tables and models to project copies by guid, creating and
' registering a copy the first time one is requested so that later calls return that same
' instance.
#Region "Imports"

Imports VelmeMex.Architectural
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Applications
Imports VelmeMex.Climatisation
Imports VelmeMex.CrossDomain
Imports VelmeMex.CrossDomain.Products
Imports VelmeMex.DataTypes
Imports VelmeMex.Heating.Libraries
Imports VelmeMex.Heating.Products
Imports VelmeMex.Models
Imports VelmeMex.NationalStandards
Imports VelmeMex.Piping
Imports VelmeMex.Piping.Elements
Imports VelmeMex.Piping.Products
Imports VelmeMex.Products
Imports VelmeMex.Products.Pricing
Imports VelmeMex.Projects
Imports VelmeMex.Libraries
Imports VelmeMex.TSystem.ComponentModel
Imports VelmeMex.Units
Imports VelmeMex.Drawings
#End Region


Partial Public Class HeatingProject
    Inherits Project

#Region "Rooms"
    ''' <summary>
    ''' Keeps rooms whose Flat is the given flat by reference, flattens their surfaces and keeps
    ''' those of the requested cooling type. Because the query is deferred LINQ, it is re-evaluated
    ''' on each enumeration and reflects later changes to the building. Passing Nothing selects the
    ''' surfaces of rooms that have no flat.
    ''' </summary>
    Public ReadOnly Property GetFlatSurfaces(flat As Architectural.Elements.Flat, surfacetype As SurfaceCoolingType) As IEnumerable(Of Architectural.Elements.Surface)
        Get
            Dim flatRooms As IEnumerable(Of Architectural.Elements.Room) = Building.Rooms.Where(Function(r) r.Flat Is flat)
            Return flatRooms.SelectMany(Function(r) r.Surfaces).Where(Function(s) s.CoolingType = surfacetype)
        End Get
    End Property

    ''' <summary>
    ''' With neither argument, the backing list itself is returned, so changes made through it
    ''' change the project. Otherwise each filter applies only when its argument is given, and both
    ''' must hold when both are given. Flat membership is tested with flat.GetRooms(), called once
    ''' per candidate room, and the floor is matched by reference.
    ''' </summary>
    Public ReadOnly Property Rooms(Optional flat As Elements.Flat = Nothing, Optional floor As Architectural.Elements.Floor = Nothing) As IList(Of Room)
        Get
            If floor Is Nothing And flat Is Nothing Then
                Return _Rooms
            Else
                Return _Rooms.GetItems(Function(item) (flat Is Nothing OrElse flat.GetRooms().Contains(item.ArchRoom)) AndAlso (floor Is Nothing OrElse item.ArchRoom.Floor Is floor), "", System.ComponentModel.ListSortDirection.Ascending)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Linear search by reference identity that returns the first heating room wrapping the
    ''' architectural room. Returns Nothing for a null argument or when no heating room wraps it.
    ''' </summary>
    Public Function GetRoom(archroom As Architectural.Elements.Room) As Room
        If archroom Is Nothing Then
            Return Nothing
        Else
            For Each heatingRoom As Room In _Rooms
                If heatingRoom.ArchRoom Is archroom Then Return heatingRoom
            Next
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Sums QN over the flat's heated rooms and skips unheated ones; a flat with no heated rooms
    ''' gives 0. Every heated room must have a heating Room, because a Nothing from GetRoom is
    ''' dereferenced directly. Each call to GetRoom is a linear scan, so the cost grows with flat
    ''' rooms times project rooms.
    ''' </summary>
    Public Function GetFlatHeatLosses(flat As Elements.Flat) As Double
        Dim losses As Double = 0
        For Each flatRoom As Architectural.Elements.Room In flat.GetRooms()
            If flatRoom.IsHeated Then losses += GetRoom(flatRoom).QN
        Next
        Return losses
    End Function

    ''' <summary>
    ''' Built the same way as GetFlatHeatLosses, with the same precondition, but it sums the heating
    ''' rooms' Area. For example, heated rooms of 12 and 18 plus an unheated 5 give 30.
    ''' </summary>
    Public Function GetFlatRoomsArea(flat As Elements.Flat) As Double
        Dim area As Double = 0
        For Each flatRoom As Architectural.Elements.Room In flat.GetRooms()
            If flatRoom.IsHeated Then area += GetRoom(flatRoom).Area
        Next
        Return area
    End Function
#End Region

#Region "Properties"
    ''' <summary>
    ''' Each property in this region returns its backing field directly, so callers share and can
    ''' modify the live object rather than a copy.
    ''' </summary>
    Public ReadOnly Property Engineers As TList(Of VelmeMex.Models.Engineer)
        Get
            Return _Engineers
        End Get
    End Property

    Public ReadOnly Property HeatingSettings As CentralHeating
        Get
            Return _CentralHeating
        End Get
    End Property

    Public ReadOnly Property CoolingSettings As CoolingSettings
        Get
            Return _CoolingSettings
        End Get
    End Property

    Public ReadOnly Property PsychrometryChartSettings As PsychrometryChartSettings
        Get
            Return _PsychrometryChartSettings
        End Get
    End Property

    Public ReadOnly Property FloorHeatingSettings As FloorHeatingSettings
        Get
            Return _FloorHeatingSettings
        End Get
    End Property

    Public ReadOnly Property RadiatorSettings As RadiatorSettings
        Get
            Return _RadiatorSettings
        End Get
    End Property

    Public ReadOnly Property Drawings As DrawingsFolder
        Get
            Return _Drawings
        End Get
    End Property

    Public ReadOnly Property Schedules As IList(Of Schedule)
        Get
            Return _Schedules
        End Get
    End Property

    Public ReadOnly Property LocalShadings As IList(Of Architectural.Elements.LocalShading)
        Get
            Return _LocalShadings
        End Get
    End Property
#End Region

#Region "Underfloor Circuits"
    ''' <summary>
    ''' Copies every underfloor circuit that the building reports for the floor into a new list.
    ''' Adding to or removing from the result does not change the building.
    ''' </summary>
    Public ReadOnly Property UnderFloorCircuits(MyFloor As Architectural.Elements.Floor) As ExtendedList(Of Elements.UnderfloorCircuit)
        Get
            Dim circuits As New ExtendedList(Of Elements.UnderfloorCircuit)
            For Each circuit As Elements.UnderfloorCircuit In _Building.GetElements(GetType(Elements.UnderfloorCircuit), MyFloor)
                circuits.Add(circuit)
            Next
            Return circuits
        End Get
    End Property

    ''' <summary>
    ''' With no manifold, returns circuits from all floors. With a manifold, only circuits on the
    ''' manifold's own floor are examined, and each one is kept if its return pipe ends at the
    ''' manifold or its supply pipe starts there. Either pipe may be Nothing.
    ''' </summary>
    Public ReadOnly Property UnderFloorCircuits(Optional manifold As Piping.Elements.Manifold = Nothing) As IList(Of Elements.UnderfloorCircuit)
        Get
            Dim circuits As New ExtendedList(Of Elements.UnderfloorCircuit)
            If manifold Is Nothing Then
                For Each circuit As Elements.UnderfloorCircuit In _Building.GetElements(GetType(Elements.UnderfloorCircuit), Nothing)
                    circuits.Add(circuit)
                Next
                Return circuits
            Else
                For Each circuit As Elements.UnderfloorCircuit In _Building.GetElements(GetType(Elements.UnderfloorCircuit), manifold.Floor)
                    ' The flag keeps a circuit whose two pipes both connect to this manifold from
                    ' being added twice.
                    Dim added As Boolean = False
                    If circuit.ReturnPipe IsNot Nothing Then
                        If circuit.ReturnPipe.ToManifold Is manifold Then
                            circuits.Add(circuit)
                            added = True
                        End If
                    End If
                    If Not added Then
                        If circuit.SupplyPipe IsNot Nothing Then
                            If circuit.SupplyPipe.FromManifold Is manifold Then circuits.Add(circuit)
                        End If
                    End If
                Next
                Return circuits
            End If
        End Get
    End Property

    Public ReadOnly Property ManifoldRadiators(manifold As Piping.Elements.Manifold) As IList(Of Elements.Radiator)
        Get
            Return New ExtendedList(Of Elements.Radiator)
        End Get
    End Property
#End Region

#Region "Location"
    ''' <summary>
    ''' Both location members read _Location without a null check, so it must be set before they are
    ''' called.
    ''' </summary>
    Public Overrides Function GetLocationName() As String
        Return _Location.Name
    End Function

    Public Overrides Function GetLocationLatitude() As Double
        Return _Location.Latitude
    End Function
#End Region

#Region "Default Product Tables"
    ''' <summary>
    ''' Considers every category except Other. A category whose project table list already has
    ''' entries is left untouched, even if no default is recorded for it. An empty one receives the
    ''' first table of the cached Standard library, built with a fresh Units, and that table becomes
    ''' the default under category.ToString(), the same key the Default*Table properties use.
    ''' </summary>
    Private Sub EnsureAtLeastOneDefaultTableForEachProductCategory()
        For Each category As VelmeMex.Products.Categories In VelmeMex.Products.Manager.Instance.ProductCategories
            If category <> VelmeMex.Products.Categories.Other Then
                ' DirectCast requires the value returned by GetProductTables to implement the
                ' non-generic IList; otherwise it throws InvalidCastException.
                Dim tables As IList = DirectCast(GetProductTables(category), IList)
                If tables.Count > 0 Then
                    Continue For
                End If
                Dim library As ProductsLibrary = VelmeMex.Products.Manager.Instance.GetCachedLibrary(category, VelmeMex.Libraries.LibraryType.Standard, New Units())
                ' First() throws InvalidOperationException if the standard library has no tables
                ' for the category.
                tables.Add(library.Tables.First())
                ' Index 0 is the table just added, because the list was empty before the Add.
                SetAsDefault(category.ToString(), CType(tables(0), ModelTable))
            End If
        Next
    End Sub

    ''' <summary>
    ''' Checks the defaults of every category and compares by guid rather than by reference, so a
    ''' different instance with the same guid also counts as a default. Wrappers whose Obj is
    ''' Nothing are skipped.
    ''' </summary>
    Public Function IsDefault(table As ModelTable) As Boolean
        For Each reference As ObjectReference In _DefaultProductTables.Values
            If reference.Obj IsNot Nothing Then
                If reference.Obj.guid = table.guid Then Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Returns Nothing when no default is recorded under the name. The CType throws
    ''' InvalidCastException if the stored object is not a ModelTable.
    ''' </summary>
    Public Function GetDefaultTable(equipmentTypeName As String) As ModelTable
        If _DefaultProductTables.ContainsKey(equipmentTypeName) Then
            Return CType(_DefaultProductTables(equipmentTypeName).Obj, ModelTable)
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Removing first lets the Add succeed when an entry already exists for the name. A new wrapper
    ''' replaces the old one, so undo changes built earlier by DefaultTableChanges still target the
    ''' old, detached wrapper.
    ''' </summary>
    Public Sub SetAsDefault(equipmentName As String, table As ModelTable)
        _DefaultProductTables.Remove(equipmentName)
        _DefaultProductTables.Add(equipmentName, New ObjectReference With {.Obj = table})
    End Sub

    ''' <summary>
    ''' The undoable changes that make newTable the default where oldTable is (a family reset to its library copy).
    ''' </summary>
    Public Function DefaultTableChanges(oldTable As ModelTable, newTable As ModelTable) As List(Of Undo.UndoableChange)
        ' Matches by reference, unlike IsDefault, and yields one change for each wrapper holding
        ' oldTable, so every category using that table switches together. If none do, the list is
        ' empty. The changes are only built here; applying them is left to the caller.
        Return _DefaultProductTables.Values.Where(Function(r) r.Obj Is oldTable).Select(Function(r) New Undo.UndoableChange(r, "Obj", newTable, oldTable)).ToList
    End Function

    ''' <summary>
    ''' Each typed default property looks up its category's name and casts the result. It returns
    ''' Nothing when no default exists and throws InvalidCastException if the stored table is of
    ''' another type.
    ''' </summary>
    Public ReadOnly Property DefaultRadiatorTable As Products.RadiatorTable
        Get
            Return CType(GetDefaultTable(VelmeMex.Products.Categories.Radiator.ToString()), Products.RadiatorTable)
        End Get
    End Property

    Public ReadOnly Property DefaultAirDiffuserTable As Products.AirDiffuserTable
        Get
            Return CType(GetDefaultTable(VelmeMex.Products.Categories.AirDiffuser.ToString()), Products.AirDiffuserTable)
        End Get
    End Property

    Public ReadOnly Property DefaultHRVTable As Products.HRVTable
        Get
            Return CType(GetDefaultTable(VelmeMex.Products.Categories.HRV.ToString()), Products.HRVTable)
        End Get
    End Property

    ''' <summary>
    ''' The table collections below return their backing lists directly, so adding a table to one of
    ''' them adds it to the project.
    ''' </summary>
    Public ReadOnly Property Radiators As ExtendedList(Of Products.RadiatorTable)
        Get
            Return _Radiators
        End Get
    End Property

    Public ReadOnly Property DefaultFCUTable As Products.FCUTable
        Get
            Return CType(GetDefaultTable(VelmeMex.Products.Categories.FCU.ToString()), Products.FCUTable)
        End Get
    End Property

    Public ReadOnly Property FCUs As ExtendedList(Of Products.FCUTable)
        Get
            Return _FCUs
        End Get
    End Property

    Public ReadOnly Property DefaultHeatBoilerTable As Products.HeatBoilerTable
        Get
            Return CType(GetDefaultTable(VelmeMex.Products.Categories.HeatBoiler.ToString()), Products.HeatBoilerTable)
        End Get
    End Property

    Public ReadOnly Property HeatingBoilers As ExtendedList(Of Products.HeatBoilerTable)
        Get
            Return _HeatingBoilers
        End Get
    End Property

    Public ReadOnly Property AirDiffusers As ExtendedList(Of Products.AirDiffuserTable)
        Get
            Return _AirDiffusers
        End Get
    End Property

    Public ReadOnly Property HRVs As ExtendedList(Of Products.HRVTable)
        Get
            Return _HRVs
        End Get
    End Property

    Public ReadOnly Property DXSplitSystems As ExtendedList(Of Products.DXAirConditionerSplitSystemTable)
        Get
            Return _DXSplitSystems
        End Get
    End Property

    Public ReadOnly Property DXAirConditionerOutDoorUnitTables As ExtendedList(Of Products.DXAirConditionerOutDoorUnitTable)
        Get
            Return _DXAirConditionerOutDoorUnitTables
        End Get
    End Property

    ''' <summary>
    ''' Visual Basic identifiers are case-insensitive, so _DXAirConditionerinDoorUnitTables is the
    ''' same field as _DXAirConditionerInDoorUnitTables.
    ''' </summary>
    Public ReadOnly Property DXAirConditionerInDoorUnitTables As ExtendedList(Of Products.DXAirConditionerInDoorUnitTable)
        Get
            Return _DXAirConditionerinDoorUnitTables
        End Get
    End Property

    Public ReadOnly Property DefaultDXAirConditionerSplitSystemTable As Products.DXAirConditionerSplitSystemTable
        Get
            Return CType(GetDefaultTable(VelmeMex.Products.Categories.DXAirConditionerSplitSystem.ToString()), Products.DXAirConditionerSplitSystemTable)
        End Get
    End Property

    Public ReadOnly Property DefaultDXAirConditionerOutDoorUnitTable As Products.DXAirConditionerOutDoorUnitTable
        Get
            Return CType(GetDefaultTable(VelmeMex.Products.Categories.DXAirConditionerOutDoorUnit.ToString()), Products.DXAirConditionerOutDoorUnitTable)
        End Get
    End Property

    Public ReadOnly Property DefaultDXAirConditionerInDoorUnitTable As Products.DXAirConditionerInDoorUnitTable
        Get
            Return CType(GetDefaultTable(VelmeMex.Products.Categories.DXAirConditionerInDoorUnit.ToString()), Products.DXAirConditionerInDoorUnitTable)
        End Get
    End Property

    Public ReadOnly Property RectangularDucts As ExtendedList(Of Piping.Products.PipeTable)
        Get
            Return _RectangularDucts
        End Get
    End Property

    Public ReadOnly Property DefaultGasBoilerTable As CrossDomain.Products.GasBoilerTable
        Get
            Return CType(GetDefaultTable(VelmeMex.Products.Categories.GasBoiler.ToString()), CrossDomain.Products.GasBoilerTable)
        End Get
    End Property

    Public ReadOnly Property DefaultBufferTankTable As CrossDomain.Products.BufferTankTable
        Get
            Return CType(GetDefaultTable(VelmeMex.Products.Categories.BufferTank.ToString()), CrossDomain.Products.BufferTankTable)
        End Get
    End Property

    Public ReadOnly Property GasBoilers As ExtendedList(Of CrossDomain.Products.GasBoilerTable)
        Get
            Return _GasBoilers
        End Get
    End Property

    Public ReadOnly Property Burners As ExtendedList(Of Products.BurnerTable)
        Get
            Return _Burners
        End Get
    End Property

    Public ReadOnly Property ExpansionTanks As ExtendedList(Of Products.ExpansionTankTable)
        Get
            Return _ExpansionTanks
        End Get
    End Property

    Public ReadOnly Property DefaultCirculatorPumpTable As Piping.Products.PumpTable
        Get
            Return CType(GetDefaultTable(VelmeMex.Products.Categories.CirculatorPump.ToString()), Piping.Products.PumpTable)
        End Get
    End Property

    Public ReadOnly Property Pumps As ExtendedList(Of Piping.Products.PumpTable)
        Get
            Return _Pumps
        End Get
    End Property

    Public ReadOnly Property RigidPipes As ExtendedList(Of Piping.Products.PipeTable)
        Get
            Return _RigidPipes
        End Get
    End Property

    Public ReadOnly Property FlexiblePipes As ExtendedList(Of Piping.Products.PipeTable)
        Get
            Return _FlexiblePipes
        End Get
    End Property

    Public ReadOnly Property FlexibleDucts As ExtendedList(Of Piping.Products.PipeTable)
        Get
            Return _FlexibleDucts
        End Get
    End Property

    Public ReadOnly Property DefaultDHWBoilerTable As CrossDomain.Products.DHWBoilerTable
        Get
            Return CType(GetDefaultTable(VelmeMex.Products.Categories.DHWBoiler.ToString()), CrossDomain.Products.DHWBoilerTable)
        End Get
    End Property

    Public ReadOnly Property DHWBoilers As ExtendedList(Of CrossDomain.Products.DHWBoilerTable)
        Get
            Return _DHWBoilers
        End Get
    End Property

    Public ReadOnly Property BufferTanks As ExtendedList(Of CrossDomain.Products.BufferTankTable)
        Get
            Return _BufferTanks
        End Get
    End Property

    Public ReadOnly Property DefaultHeatPumpTable As Products.HeatPumpTable
        Get
            Return CType(GetDefaultTable(VelmeMex.Products.Categories.HeatPump.ToString()), Products.HeatPumpTable)
        End Get
    End Property

    Public ReadOnly Property HeatPumps As ExtendedList(Of Products.HeatPumpTable)
        Get
            Return _HeatPumps
        End Get
    End Property

    Public ReadOnly Property DefaultManifoldTable As Piping.Products.ManifoldTable
        Get
            Return CType(GetDefaultTable(VelmeMex.Products.Categories.Manifold.ToString()), Piping.Products.ManifoldTable)
        End Get
    End Property

    Public ReadOnly Property Manifolds As ExtendedList(Of Piping.Products.ManifoldTable)
        Get
            Return _Manifolds
        End Get
    End Property

    ''' <summary>
    ''' Manifold, CustomMadeManifold and BoilerRoomManifold share the ManifoldTable type but use
    ''' separate keys, so each keeps its own default.
    ''' </summary>
    Public ReadOnly Property DefaultCustomMadeManifoldTable As Piping.Products.ManifoldTable
        Get
            Return CType(GetDefaultTable(VelmeMex.Products.Categories.CustomMadeManifold.ToString()), Piping.Products.ManifoldTable)
        End Get
    End Property

    Public ReadOnly Property CustomMadeManifolds As ExtendedList(Of Piping.Products.ManifoldTable)
        Get
            Return _CustomMadeManifolds
        End Get
    End Property

    Public ReadOnly Property DefaultBoilerRoomManifoldTable As Piping.Products.ManifoldTable
        Get
            Return CType(GetDefaultTable(VelmeMex.Products.Categories.BoilerRoomManifold.ToString()), Piping.Products.ManifoldTable)
        End Get
    End Property

    Public ReadOnly Property BoilerRoomManifolds As ExtendedList(Of Piping.Products.ManifoldTable)
        Get
            Return _BoilerRoomManifolds
        End Get
    End Property

    Public ReadOnly Property DefaultUFHPlateTable As Products.UFHPlateTable
        Get
            Return CType(GetDefaultTable(VelmeMex.Products.Categories.UFHPlate.ToString()), Products.UFHPlateTable)
        End Get
    End Property

    Public ReadOnly Property UFHPlates As ExtendedList(Of Products.UFHPlateTable)
        Get
            Return _UFHPlates
        End Get
    End Property

    ''' <summary>
    ''' Exposes the quotation through the IProjectWithQuantityEstimationAndPricing interface member.
    ''' </summary>
    Public ReadOnly Property ProductPrices As VelmeMex.Products.Pricing.ProjectQuotation Implements VelmeMex.Products.Pricing.IProjectWithQuantityEstimationAndPricing.ProductPrices
        Get
            Return _ProductPrices
        End Get
    End Property
#End Region

#Region "Helper Methods"
    ''' <summary>
    ''' Gathers every product reference whose table is this exact instance, matched by reference
    ''' rather than by guid. It searches the radiator settings, each piping system, each pipe route,
    ''' each floor heating system and each building element that implements IHasProductReferences.
    ''' An unused table yields an empty list.
    ''' </summary>
    Public Function TableUsages(table As ModelTable) As List(Of IProductReference)
        Dim usages As New List(Of IProductReference)
        For Each reference As IProductReference In Me.RadiatorSettings.GetProductReferences()
            If table Is reference.ProductTable Then usages.Add(reference)
        Next
        For Each pipeSystem As PipingSystem In PipeSettings.PipingSystems
            For Each reference As IProductReference In pipeSystem.GetProductReferences()
                If table Is reference.ProductTable Then usages.Add(reference)
            Next
        Next
        For Each route As PipeRoute In PipeRoutes
            For Each reference As IProductReference In route.GetProductReferences()
                If table Is reference.ProductTable Then usages.Add(reference)
            Next
        Next
        For Each floorSystem As Libraries.FloorHeatingSystem In Me.FloorHeatingSettings.Systems
            For Each reference As IProductReference In floorSystem.GetProductReferences()
                If table Is reference.ProductTable Then usages.Add(reference)
            Next
        Next
        For Each buildingElement As Architectural.Elements.Element In _Building.Elements
            ' Elements that do not implement IHasProductReferences carry no product references and
            ' are skipped.
            If TypeOf buildingElement Is IHasProductReferences Then
                Dim withReferences As IHasProductReferences = CType(buildingElement, IHasProductReferences)
                For Each reference As IProductReference In withReferences.GetProductReferences()
                    If table Is reference.ProductTable Then usages.Add(reference)
                Next
            End If
        Next
        Return usages
    End Function

    ''' <summary>
    ''' Counts circuits on all floors whose floor heating system is this instance, compared by
    ''' reference. Passing Nothing counts circuits that have no system.
    ''' </summary>
    Public Function FloorSystemUsage(FSystem As Libraries.FloorHeatingSystem) As Integer
        Dim usage As Integer = 0
        For Each circuit As Elements.UnderfloorCircuit In _Building.GetElements(GetType(Elements.UnderfloorCircuit), Nothing)
            If circuit.FloorHeatingSystem Is FSystem Then usage += 1
        Next
        Return usage
    End Function
#End Region

#Region "Pipe Accessories"
    ''' <summary>
    ''' Implements the IProjectWithPiping member and returns the live list that
    ''' GetSameAccessoryTable appends to.
    ''' </summary>
    Public ReadOnly Property PipeAccessories As ExtendedList(Of Piping.Products.PipeAccessoryTable) Implements IProjectWithPiping.PipeAccessories
        Get
            Return _PipeAccessories
        End Get
    End Property

    ''' <summary>
    ''' Finds the project table whose guid, compared as a string, matches the library table's guid.
    ''' If none matches, a copy is made and registered, so every later call with the same library
    ''' table returns that one instance. A null argument returns Nothing.
    ''' </summary>
    Public Function GetSameAccessoryTable(libInstance As Piping.Products.PipeAccessoryTable) As Piping.Products.PipeAccessoryTable Implements IProjectWithPiping.GetSameAccessoryTable
        If libInstance Is Nothing Then
            Return Nothing
        Else
            Dim projectTable As Piping.Products.PipeAccessoryTable = Nothing
            For Each accessoryTable As Piping.Products.PipeAccessoryTable In _PipeAccessories
                If libInstance.guid.ToString() = accessoryTable.guid.ToString() Then
                    projectTable = accessoryTable
                    Exit For
                End If
            Next
            If projectTable Is Nothing Then
                projectTable = VelmeMex.Reflection.CopyUtil.GetCopy(Of Piping.Products.PipeAccessoryTable)(libInstance)
                ' The guids are set explicitly after copying so that the guid match above succeeds
                ' next time.
                projectTable.guid = libInstance.guid
                ' Each copied model gets its library model's guid by position, which
                ' GetSameAccessoryModel relies on for lookup. This assumes the copy lists its
                ' models in the same order as the library.
                For Each libModel As VelmeMex.Products.Model In libInstance.Models
                    projectTable.Models(libInstance.Models.IndexOf(libModel)).guid = libModel.guid
                Next
                ' Units are applied before the table is added, so the project never lists a copy
                ' without them.
                _Units.UpdateObjectViewUnits(projectTable)
                _PipeAccessories.Add(projectTable)
            End If
            Return projectTable
        End If
    End Function

    ''' <summary>
    ''' Maps each library table in order, so the result has the same count and holds Nothing where
    ''' an input entry is Nothing. As a side effect, project copies may be created and added.
    ''' </summary>
    Public Function GetSameAccessoriesFromProject(libInstances As IList(Of Piping.Products.PipeAccessoryTable)) As List(Of Piping.Products.PipeAccessoryTable)
        Dim projectTables As New List(Of Piping.Products.PipeAccessoryTable)
        For Each libInstance As Piping.Products.PipeAccessoryTable In libInstances
            projectTables.Add(GetSameAccessoryTable(libInstance))
        Next
        Return projectTables
    End Function

    ''' <summary>
    ''' Resolves the project table first, creating it if needed, and then looks the model up by
    ''' guid. If the guid is not found, it falls back to the library model's position, or to index 0
    ''' when that position is invalid.
    ''' </summary>
    Public Function GetSameAccessoryModel(libInstance As Piping.Products.PipeAccessoryModel) As Piping.Products.PipeAccessoryModel Implements IProjectWithPiping.GetSameAccessoryModel
        If libInstance Is Nothing Then
            Return Nothing
        Else
            Dim projectTable As Piping.Products.PipeAccessoryTable = GetSameAccessoryTable(libInstance.PipeAccessoryTable)
            Dim projectModel As VelmeMex.Products.Model = projectTable.GetModel(libInstance.guid)
            If projectModel Is Nothing Then
                Dim index As Integer = libInstance.PipeAccessoryTable.Models.IndexOf(libInstance)
                ' Example: a library model at index 3 whose project table has 2 models falls back
                ' to index 0. A model missing from its own table gives -1, which also falls back
                ' to 0. If the project table has no models, Models(0) throws.
                If index < 0 OrElse Not index < projectTable.Models.Count Then index = 0
                projectModel = projectTable.Models(index)
            End If
            Return CType(projectModel, Piping.Products.PipeAccessoryModel)
        End If
    End Function
#End Region

End Class
